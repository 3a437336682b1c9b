' The tests share HelpDb's connection settings (Shared members) and the process environment: run them one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
