Imports Xunit
Imports velvovoKernel2022S

Public Class IniFileTests
    <Fact>
    Public Sub ReadsAndWrites()
        Dim p As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(p, "[Ligação]" & vbLf & "Servidor=127.0.0.1" & vbLf)
        Dim ini As New IniFile(p)
        Assert.Equal("127.0.0.1", ini.Read("Servidor", "Ligação"))
        Assert.Equal("", ini.Read("Nada", "Ligação"))
    End Sub
End Class
