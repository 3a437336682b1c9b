''' <summary>
''' One button of the back office's command bar. A main command carries its sub-commands; the Id
''' of a sub-command is the one Form1.OnComandoSelected opens.
''' </summary>
Public Class Comando
    Public Property Id As String = ""
    Public Property Name As String = ""
    Public Property Caption As String = ""
    ''' <summary>Index in Form1's ImageList2 (0 settings, 1 diagnostics, 4 search, 5 inventory).</summary>
    Public Property ImageIndex As Integer = -1
    Public Property SubComandos As New List(Of Comando)

    Public Sub New(id As String, name As String, caption As String, imageIndex As Integer)
        Me.Id = id
        Me.Name = name
        Me.Caption = caption
        Me.ImageIndex = imageIndex
    End Sub

    Public Function Add(id As String, name As String, caption As String) As Comando
        SubComandos.Add(New Comando(id, name, caption, -1))
        Return Me
    End Function
End Class

''' <summary>
''' The commands of the back office for a licence: main commands "0", "1", "3" and "4" (which
''' open nothing themselves) with the screens below them.
''' </summary>
Public Class Comandos

    Public ReadOnly Property ListaComandos As New List(Of Comando)

    Public Sub New(lic As Geral.Licenca)
        ListaComandos.Add(New Comando("0", "cmdInventario", "Inventário", 5) _
            .Add("5.1", "cmdInventarios", "Inventários") _
            .Add("5.2", "cmdInvContagens", "Contagens") _
            .Add("5.3", "cmdNaoContados", "Não Contados") _
            .Add("5.4", "cmdPreparacoes", "Preparações") _
            .Add("5.5", "cmdContagensManuais", "Contagens Manuais") _
            .Add("5.6", "cmdAnaliseContagens", "Análise de Contagens"))

        ListaComandos.Add(New Comando("1", "cmdPesquisa", "Pesquisa", 4) _
            .Add("992", "cmdPesqDoc100c", "Documentos Sage 100c"))

        ListaComandos.Add(New Comando("3", "cmdDiagnosticos", "Diagnósticos", 1) _
            .Add("7.1", "cmdOperacoes", "Operações do Integrador") _
            .Add("7.2", "cmdLeituras", "Leituras dos Terminais"))

        ListaComandos.Add(New Comando("4", "cmdConfiguracoes", "Configurações", 0) _
            .Add("6.1", "cmdSqlServer", "Base de Dados") _
            .Add("6.2", "cmdApi100c", "API Sage 100c") _
            .Add("6.3", "cmdInvParametros", "Parâmetros de Inventário") _
            .Add("6.4", "cmdTerminais", "Terminais"))
    End Sub

End Class
