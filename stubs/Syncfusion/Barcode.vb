' Stands in for the Syncfusion barcode control (Syncfusion.SfBarcode.Windows): SfBarcode draws the QR code of its
' Text, encoded by ZXing.Net, with the text under it when DisplayText is set.
Namespace Global.Syncfusion.Windows.Forms.Barcode

    Public Enum BarcodeSymbolType
        QRBarcode
    End Enum

    Public Enum BarcodeTextAlignment
        Left
        Center
        Right
    End Enum

    Public Class SfBarcode
        Inherits System.Windows.Forms.UserControl

        Private mDisplayText As Boolean = True

        Public Sub New()
            SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Property DarkBarColor As Color = Color.Black
        Public Property LightBarColor As Color = Color.White
        Public Property TextColor As Color = Color.Black
        Public Property TextGapHeight As Integer
        Public Property TextAlignment As BarcodeTextAlignment = BarcodeTextAlignment.Center
        ''' <summary>
        ''' Symbology and SymbologySettings are stored but OnPaint never reads them, so this stub
        ''' always draws a QR code, whereas the Syncfusion control draws whichever symbology is
        ''' selected, using its settings.
        ''' </summary>
        Public Property Symbology As BarcodeSymbolType
        Public Property SymbologySettings As Object

        Public Property DisplayText As Boolean
            Get
                Return mDisplayText
            End Get
            Set(value As Boolean)
                mDisplayText = value
                Invalidate()
            End Set
        End Property

        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(LightBarColor)
            If String.IsNullOrEmpty(Text) Then Return
            Dim textHeight As Integer = 0
            If mDisplayText Then textHeight = System.Windows.Forms.TextRenderer.MeasureText(Text, Font).Height + TextGapHeight
            Dim side As Integer = Math.Min(Width, Height - textHeight)
            If side <= 0 Then Return
            Dim matrix As ZXing.Common.BitMatrix = New ZXing.QrCode.QRCodeWriter().encode(Text, ZXing.BarcodeFormat.QR_CODE, 0, 0,
                New Dictionary(Of ZXing.EncodeHintType, Object) From {{ZXing.EncodeHintType.MARGIN, 1}, {ZXing.EncodeHintType.CHARACTER_SET, "UTF-8"}})
            Dim cell As Integer = Math.Max(1, side \ matrix.Width)
            Dim x0 As Integer = (Width - cell * matrix.Width) \ 2
            Using dark As New SolidBrush(DarkBarColor)
                For y As Integer = 0 To matrix.Height - 1
                    For x As Integer = 0 To matrix.Width - 1
                        If matrix(x, y) Then g.FillRectangle(dark, x0 + x * cell, y * cell, cell, cell)
                    Next
                Next
            End Using
            If mDisplayText Then
                Dim flags As System.Windows.Forms.TextFormatFlags = If(TextAlignment = BarcodeTextAlignment.Left, System.Windows.Forms.TextFormatFlags.Left,
                    If(TextAlignment = BarcodeTextAlignment.Right, System.Windows.Forms.TextFormatFlags.Right, System.Windows.Forms.TextFormatFlags.HorizontalCenter))
                System.Windows.Forms.TextRenderer.DrawText(g, Text, Font, New Rectangle(0, cell * matrix.Height + TextGapHeight, Width, textHeight), TextColor, flags Or System.Windows.Forms.TextFormatFlags.EndEllipsis)
            End If
        End Sub
    End Class

End Namespace
