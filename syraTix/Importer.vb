''' <summary>
''' Hands out the import providers of this library by name. velvovoPick5 is the picking provider
''' (DTGenericPicking5).
''' </summary>
Public Class Importer

    Public Enum CustomerProviders
        velvovoPick5
    End Enum

    Public Function Create(provider As CustomerProviders) As velvovoGcoConnector2022S.IDataProvider
        Select Case provider
            Case CustomerProviders.velvovoPick5
                Return New DTGenericPicking5()
        End Select
        Return Nothing
    End Function

    ''' <summary>Lets go of a provider from Create: its connections are closed by the caller
    ''' (ConnectionsClose), so nothing else is held.</summary>
    Public Sub Dispose(provider As velvovoGcoConnector2022S.IDataProvider)
    End Sub

End Class
