''' <summary>
''' Manages isiPicking5_DocCab entries whose Estado is 0, using the connection string in Coneccao.
''' GetPicagensCab and GetPicagensLin return only those DocCab rows and their DocLin rows. Destino
''' is resolved from FORNEC when Tpterc is 1, from ARMAZENS when it is 3 or 4, and from Clientes
''' otherwise. Apagar deletes one Pic_Id from DocCab, DocLin, DocLotesSerie and KeyPic_KeyDoc. For
''' operation 40 it first sets Estado to 0 in isi_LOG_Rateio_Artigos for each rateio_LinId of that
''' Pic_Id, which must run before the DocLin rows are deleted. Fechar sets Estado to 1 with a
''' timestamped Observacoes note, so the entry leaves both lists.
''' </summary>
Public Class Picagens

    Private Const sSql_Picagens As String = "SELECT isiPicking5_Operacoes.Nome AS Operação, isiPicking5_DocCab.Pic_Id, isiPicking5_DocCab.DataHora, CASE WHEN isiPicking5_DocCab.Estado > 0 THEN 'Integrado' ELSE 'Por Integrar' END AS Estado, 
                         isiPicking5_Terminais.Nome AS Terminal, isiPicking5_DocCab.IntegrResultTexto AS Resultado
FROM            isiPicking5_DocCab INNER JOIN
                         isiPicking5_Operacoes ON isiPicking5_DocCab.CodOper = isiPicking5_Operacoes.CodOper INNER JOIN
                         isiPicking5_Terminais ON isiPicking5_DocCab.Terminal = isiPicking5_Terminais.Id
where isiPicking5_DocCab.Estado=0"

    Private Const sSql_Del1 As String = "DELETE FROM isiPicking5_DocCab WHERE (Pic_Id = N'{0}')"
    Private Const sSql_Del2 As String = "DELETE FROM isiPicking5_DocLin WHERE  (Pic_Id = N'{0}')"
    Private Const sSql_Del3 As String = "DELETE FROM isiPicking5_DocLotesSerie WHERE (Pic_Id = N'{0}')"
    Private Const sSql_Del4 As String = "DELETE FROM isiPicking5_KeyPic_KeyDoc WHERE (Pic_Id = N'{0}')"

    Private Const sSql_R1 As String = "SELECT isiPicking5_DocLin.rateio_LinId
                                                   FROM            isiPicking5_DocCab INNER JOIN isiPicking5_DocLin ON isiPicking5_DocCab.Pic_Id = isiPicking5_DocLin.Pic_Id
                                                   WHERE        (isiPicking5_DocCab.Estado = 0) AND (isiPicking5_DocCab.CodOper = 40) 
                                                                     AND (isiPicking5_DocCab.Pic_Id = N'{0}')"
    Private Const sSql_R2 As String = "UPDATE isi_LOG_Rateio_Artigos SET Estado = 0 WHERE  (Id = {0})"

    Private Const sSql_PicCab As String = "SELECT        isiPicking5_Operacoes.Nome AS Operação, isiPicking5_DocCab.Pic_Id AS Id, CASE isiPicking5_DocCab.Tpterc WHEN 1 THEN
                             (SELECT        NOME
                               FROM            FORNEC
                               WHERE        (CODIGO = isiPicking5_DocCab.Terceiro)) WHEN 4 THEN
                             (SELECT        NOME
                               FROM            ARMAZENS
                               WHERE        (CODIGO = isiPicking5_DocCab.Terceiro)) WHEN 3 THEN
                             (SELECT        NOME
                               FROM            ARMAZENS
                               WHERE        (CODIGO = isiPicking5_DocCab.Terceiro)) ELSE
                             (SELECT        NOME
                               FROM            Clientes
                               WHERE        (CODIGO = isiPicking5_DocCab.Terceiro)) END AS Destino, isiPicking5_Utilizadores.Nome AS Utilizador, isiPicking5_Terminais.Nome AS Terminal, isiPicking5_DocCab.DataHora AS [Data/Hora], 
                         isiPicking5_DocCab.IntegrResultTexto AS Mensagem,isiPicking5_DocCab.CodOper CodOper 
FROM            isiPicking5_DocCab INNER JOIN
                         isiPicking5_Operacoes ON isiPicking5_DocCab.CodOper = isiPicking5_Operacoes.CodOper INNER JOIN
                         isiPicking5_Utilizadores ON isiPicking5_DocCab.CodUtil = isiPicking5_Utilizadores.CodUtil INNER JOIN
                         isiPicking5_Terminais ON isiPicking5_DocCab.Terminal = isiPicking5_Terminais.Id
WHERE        (isiPicking5_DocCab.Estado = 0)
ORDER BY [Data/Hora]"

    Private Const sSql_PicLin As String = "SELECT        isiPicking5_DocLin.Pic_Id AS Id, isiPicking5_DocLin.KeyDoc AS Origem, isiPicking5_DocLin.Artigo, isiPicking5_DocLin.Nome, isiPicking5_DocLin.Qtd_Pic, isiPicking5_DocLin.Qtd_Nec, ARMAZENS.NOME AS Armazem, isiPicking5_DocLin.NumLinha AS Linha
FROM            isiPicking5_DocLin INNER JOIN
                         isiPicking5_DocCab ON isiPicking5_DocLin.Pic_Id = isiPicking5_DocCab.Pic_Id LEFT OUTER JOIN
                         ARMAZENS ON isiPicking5_DocLin.Armazem = ARMAZENS.CODIGO
WHERE        (isiPicking5_DocCab.Estado = 0)
ORDER BY Id, Origem, isiPicking5_DocLin.NumLinha"

    Private Const sSql_FechaPic As String = "UPDATE isiPicking5_DocCab SET Estado =1, Observacoes ='{0}' WHERE (Pic_Id = N'{1}')"
    Private myCs As String

    Public Property Coneccao As String
        Get
            Return myCs
        End Get
        Set(value As String)
            myCs = value
        End Set
    End Property

    Public Function GetPicagensCab() As DataTable
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        Return ad.DataTable_Get(sSql_PicCab)
    End Function
    Public Function GetPicagensLin() As DataTable
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        Return ad.DataTable_Get(sSql_PicLin)
    End Function
    Public Function Apagar(sPicId As String, iTipoOperacao As Integer) As Boolean
        Dim sSql As String = String.Empty
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}

        Try
            If iTipoOperacao = 40 Then
                sSql = String.Format(sSql_R1, Replace(sPicId, "'", "''"))
                Dim dt As DataTable = ad.DataTable_Get(sSql)
                For Each dr As DataRow In dt.Rows
                    sSql = String.Format(sSql_R2, dr(0))
                    ad.ExecutaSql(sSql)
                Next
            End If

            sSql = String.Format(sSql_Del1, Replace(sPicId, "'", "''"))
            ad.ExecutaSql(sSql)
            sSql = String.Format(sSql_Del2, Replace(sPicId, "'", "''"))
            ad.ExecutaSql(sSql)
            sSql = String.Format(sSql_Del3, Replace(sPicId, "'", "''"))
            ad.ExecutaSql(sSql)
            sSql = String.Format(sSql_Del4, Replace(sPicId, "'", "''"))
            ad.ExecutaSql(sSql)
            ad = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function Fechar(sPicId As String) As Boolean
        Dim sMotivo As String = Now.ToShortDateString & "-" & Now.ToShortTimeString & " - " & "Fechado pelo Backoffice."
        Dim sSql As String = String.Format(sSql_FechaPic, Replace(sMotivo, "'", "''"), Replace(sPicId, "'", "''"))
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}

        Try
            ad.ExecutaSql(sSql)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
End Class
