''' <summary>
''' A commercial document on its way into the ERP: header, lines, the origin documents it comes from,
''' the documents the insert created, the lot/serial rows of a simple insert, and the outcome.
''' </summary>
Public Class VelvovoDocComercial

    ''' <summary>
    ''' Created with each instance, like DocsOriginais and DocsCriados below, so callers can fill
    ''' Header, Lines and both key lists without testing for Nothing first.
    ''' </summary>
    Public Property Header As New VelvovoDocComHeader
    Public Property Lines As New List(Of VelvovoDocComLine)
    ''' <summary>
    ''' Starts as Info with empty text, so a document that nothing marks otherwise reads as not in
    ''' error.
    ''' </summary>
    Public Property Res As New Result(Result.EnumResultType.Info, "")
    Public Property DocsOriginais As New List(Of VelvovoDocComKey)
    Public Property DocsCriados As New List(Of VelvovoDocComKey)
    ''' <summary>
    ''' Unlike the members above it has no initializer and stays Nothing until a caller assigns a
    ''' table, so code reading it must test for Nothing first.
    ''' </summary>
    Public Property LotsNumSer As DataTable

End Class

''' <summary>Header of a VelvovoDocComercial. Data and DataCarga are "dd-MM-yyyy" text.</summary>
Public Class VelvovoDocComHeader

    Public Property ExternalId As String = ""
    Public Property UseSimpleInsert As Boolean
    Public Property SaidaDeStock As Boolean
    Public Property ModeloImpressao As String = ""
    Public Property TipoDocumento As String = ""
    Public Property Serie As String = ""
    Public Property NossoNoDocumento As Long
    Public Property Ano As Integer
    Public Property TipoMovimento As String = ""
    Public Property TipoTerceiro As Integer
    Public Property Terceiro As String = ""
    Public Property DescontoCabecalho As Double
    Public Property Sector As String = ""
    Public Property Finaliza As Boolean
    Public Property GeraMovContabilistico As Boolean
    Public Property Imprime As Boolean
    Public Property Observacoes As String = ""
    Public Property DataCarga As String = ""
    Public Property HoraCarga As String = ""
    Public Property TipoPreco As Integer
    Public Property Moeda As String = ""
    ''' <summary>
    ''' Starts at 1 rather than the 0 every other Double field gets, so a header built without a
    ''' currency rate still carries a non-zero one.
    ''' </summary>
    Public Property Cambio As Double = 1
    Public Property IVAIncluido As Integer
    ''' <summary>
    ''' Kept as "dd-MM-yyyy" text, so comparing or sorting two headers by it works on the
    ''' characters, not on the date; parse it before any date arithmetic.
    ''' </summary>
    Public Property Data As String = ""
    ''' <summary>A BaseXGCOApi.NextOrigemDocumento value.</summary>
    Public Property Origem As Integer
    Public Property VossoNoDocumento As String = ""
    Public Property DOCREFNUMBERCODE_ORIGINAL As String = ""
    Public Property DOCREFNUMBER_ORIGINAL As String = ""
    Public Property FEGLNEMPRESA As String = ""
    Public Property FEIDDEPTERCEIRO As String = ""
    Public Property FETPDOCOUTRO As String = ""
    Public Property DTPRESTACAO As String = ""
    Public Property Reason As String = ""
    Public Property DocReference As String = ""
    Public Property CodigoPostalDescarga As String = ""
    Public Property LocalCarga As String = ""
    Public Property MoradaDescarga As String = ""
    Public Property LocalDescarga As String = ""
    Public Property PaisDescarga As String = ""
    Public Property OndeCobrar As String = ""
    Public Property OndeEntregarDoc As String = ""
    Public Property OndeEnviarDoc As String = ""
    Public Property RegimeIva As String = ""
    Public Property Vendedor As String = ""
    Public Property NumeroContribuinte As String = ""
    Public Property Matricula As String = ""
    Public Property MatriculaReboque As String = ""
    Public Property MeioDeTransporte As String = ""
    Public Property ModoExpedicao As String = ""
    Public Property ModoDePagamento As String = ""
    Public Property PrazoPagamento As String = ""
    Public Property Processo As String = ""

End Class

''' <summary>
''' One line of a VelvovoDocComercial. TipoDeLinha 1 is an article, 4 a comment. The Use* flags ask
''' the ERP for its own default instead of the value given. After the insert the ERP fills
''' NumeroDaLinhaIns, QuantidadeSatisfeita and ArmazemSatisfacao.
''' </summary>
Public Class VelvovoDocComLine

    Public Property Armazem As String = ""
    Public Property Artigo As String = ""
    Public Property Descricao As String = ""
    Public Property UseDefaultDescricao As Boolean
    Public Property IdLinhaPicagem As Long
    Public Property StkUnEmbalagem As String = ""
    Public Property StkUnTransporte As String = ""
    Public Property StkFactorEmb As Double
    Public Property StkFactorTrp As Double
    Public Property StkArm As Double
    Public Property StkCtrlStock As Integer
    Public Property StkArtOuDesc As Integer
    Public Property Unidade As String = ""
    Public Property UseDefaultUnidade As Boolean
    ''' <summary>
    ''' Starts at 1, not 0 as the other Double fields of the line do, so a line whose factor is
    ''' never set still carries a non-zero value.
    ''' </summary>
    Public Property Factor As Double = 1
    Public Property LinhaOriginal As Integer
    Public Property LinhaRelacionada As Integer
    Public Property NumeroDaLinha As Integer
    Public Property NumeroDaLinhaIns As Integer
    Public Property NumeroOriginal As Long
    Public Property OrDoc As String = ""
    Public Property OrAno As Integer
    Public Property OrNum As Long
    Public Property OrSerie As String = ""
    Public Property OrLinha As Integer
    Public Property PrecoUnitario As Double
    Public Property UseDefaultPrecoUnitario As Boolean
    Public Property Quantidade As Double
    Public Property QuantidadeCopia As Double
    Public Property QuantidadeNecessaria As Double
    Public Property QuantidadeOriginal As Double
    Public Property QuantidadeSatisfeita As Double
    Public Property ArmazemSatisfacao As String = ""
    Public Property Desconto As String = ""
    Public Property UseDefaultDesconto As Boolean
    Public Property TaxaDesconto As Double
    Public Property DescontoValor As Double
    Public Property TaxaIva As Double
    Public Property UseDefaultTaxaIva As Boolean
    ''' <summary>
    ''' Starts at 1, so a new line is an article line unless it is set to 4 for a comment.
    ''' </summary>
    Public Property TipoDeLinha As Integer = 1
    Public Property ValorDescontoLinha As Double
    Public Property Vendedor As String = ""
    Public Property MotivoIsencao As String = ""
    Public Property EcotaxaProcessada As Boolean
    Public Property LanlaniaComRolo As String = ""
    Public Property LanlaniaComLocal As String = ""
    Public Property LanlaniaComLocalDest As String = ""
    Public Property NossoLote As String = ""
    Public Property VossoLote As String = ""
    Public Property DataValidadeLote As String = ""
    Public Property NumeroSerie As String = ""
    Public Property LinhaDeContagem As Integer
    Public Property UseDefaultPCMporArmazem As Boolean
    Public Property Estado As Integer
    Public Property InvGeraMovim As Boolean
    Public Property InvMensagem As String = ""

    ''' <summary>A copy of every field.</summary>
    Public Function Clone() As VelvovoDocComLine
        ' MemberwiseClone copies field by field; every field here is a String or a value type, and
        ' strings cannot be changed in place, so setting a field on the clone never alters the
        ' original line.
        Return CType(MemberwiseClone(), VelvovoDocComLine)
    End Function

End Class

''' <summary>
''' Key of an ERP commercial document: type, series, number, year. Two keys are equal when these
''' four are equal (Sector and Data play no part).
''' </summary>
Public Class VelvovoDocComKey

    Public Property TipoDocumento As String = ""
    Public Property Serie As String = ""
    Public Property Numero As Long
    Public Property Ano As Integer
    Public Property Sector As String = ""
    Public Property Data As String = ""

    ''' <summary>
    ''' A class that declares a Sub New with parameters loses the implicit parameterless
    ''' constructor; this one keeps New VelvovoDocComKey() and object-initializer syntax working.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(tipoDocumento As String, serie As String, numero As Long, ano As Integer)
        Me.TipoDocumento = tipoDocumento
        Me.Serie = serie
        Me.Numero = numero
        Me.Ano = ano
    End Sub

    ''' <summary>
    ''' String.Equals compares ordinally and case-sensitively, and Nothing differs from "". For
    ''' example, ("FT", "1", 10, 5) equals ("FT", "1", 10, 5) whatever Sector and Data hold, but not
    ''' ("ft", "1", 10, 5).
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        ' TryCast gives Nothing both for another type and for a Nothing argument, so the next line
        ' returns False in either case.
        Dim k As VelvovoDocComKey = TryCast(obj, VelvovoDocComKey)
        If k Is Nothing Then Return False
        Return String.Equals(TipoDocumento, k.TipoDocumento) AndAlso String.Equals(Serie, k.Serie) AndAlso Numero = k.Numero AndAlso Ano = k.Ano
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same four fields Equals compares, so equal keys always hash alike and the
        ' class can key a Dictionary or HashSet. Nothing hashes as "" here, which only makes such
        ' keys collide; they still compare unequal.
        Return (If(TipoDocumento, "") & "|" & If(Serie, "") & "|" & Numero.ToString() & "|" & Ano.ToString()).GetHashCode()
    End Function

End Class

''' <summary>A document equivalence: documents matching Origem are imported as Destino.</summary>
Public Class VelvovoDocComKeyPar

    ''' <summary>
    ''' Both parts are created with the pair, so Origem and Destino are never Nothing on a new
    ''' instance.
    ''' </summary>
    Public Property Origem As New VelvovoDocComKeyParte
    Public Property Destino As New VelvovoDocComKeyParte

End Class

''' <summary>One side of a VelvovoDocComKeyPar.</summary>
Public Class VelvovoDocComKeyParte

    Public Property TipoDocumento As String = ""
    ''' <summary>
    ''' An Integer here, while VelvovoDocComKey.Serie is a String, so comparing the two sides always
    ''' crosses a type boundary.
    ''' </summary>
    Public Property Serie As Integer
    Public Property Sector As String = ""
    Public Property DirecaoMovimento As String = ""
    Public Property Finaliza As Boolean

End Class
