' Stands in for the Syncfusion grid printing helpers (Syncfusion.GridHelperClasses.Windows): GridPrintDocumentAdv,
' a PrintDocument that paints the records of a grouping grid page by page between a header and a footer.
Namespace Global.Syncfusion.GridHelperClasses

    Public Class GridPrintHeaderFooterTemplateArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public Sub New(drawRectangle As Rectangle, graphics As Graphics, pageNumber As Integer, pageCount As Integer, cancel As Boolean)
            MyBase.New(cancel)
            Me.DrawRectangle = drawRectangle
            Me.Graphics = graphics
            Me.PageNumber = pageNumber
            Me.PageCount = pageCount
        End Sub

        Public ReadOnly Property DrawRectangle As Rectangle
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property PageNumber As Integer
        Public ReadOnly Property PageCount As Integer
    End Class

    ''' <summary>
    ''' Prints the visible columns and records of the grid whose TableControl it is given: each page has the
    ''' header band (HeaderHeight, drawn by DrawGridPrintHeader), the column headers and as many records as fit,
    ''' and the footer band (FooterHeight, drawn by DrawGridPrintFooter). ScaleColumnsToFitPage scales the
    ''' columns to the page width.
    ''' </summary>
    Public Class GridPrintDocumentAdv
        Inherits System.Drawing.Printing.PrintDocument

        Public Delegate Sub DrawGridHeaderFooterEventHandler(sender As Object, e As GridPrintHeaderFooterTemplateArgs)

        Public Event DrawGridPrintHeader As DrawGridHeaderFooterEventHandler
        Public Event DrawGridPrintFooter As DrawGridHeaderFooterEventHandler

        Private ReadOnly mGrid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
        Private mItems As IList
        Private mNextRecord As Integer
        Private mPageNumber As Integer
        Private mPageCount As Integer

        Public Sub New(tableControl As Syncfusion.Windows.Forms.Grid.Grouping.GridTableControl)
            mGrid = tableControl.GroupingControl
        End Sub

        Public Property HeaderHeight As Integer
        Public Property FooterHeight As Integer
        Public Property ScaleColumnsToFitPage As Boolean

        ''' <summary>
        ''' Every printed row gets the same height here: the font's text height plus 6 pixels,
        ''' whatever heights the grid rows have on screen. Syncfusion's document prints the grid's
        ''' own row heights.
        ''' </summary>
        Private Function RowHeight(g As Graphics) As Integer
            Return CInt(Math.Ceiling(g.MeasureString("Ag", mGrid.Font).Height)) + 6
        End Function

        Private Function RecordsPerPage(g As Graphics, bounds As Rectangle) As Integer
            Dim h As Integer = bounds.Height - HeaderHeight - FooterHeight - RowHeight(g)
            Return Math.Max(1, h \ RowHeight(g))
        End Function

        Protected Overrides Sub OnBeginPrint(e As System.Drawing.Printing.PrintEventArgs)
            MyBase.OnBeginPrint(e)
            mItems = New ArrayList(mGrid.RecordItems())
            mNextRecord = 0
            mPageNumber = 0
        End Sub

        ''' <summary>
        ''' Records print flat, in RecordItems order, and each cell is plain black text unless it is
        ''' a progress bar. Syncfusion's document prints through the grid's cell renderers, so group
        ''' captions and cell appearance match the screen.
        ''' </summary>
        Protected Overrides Sub OnPrintPage(e As System.Drawing.Printing.PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = e.MarginBounds
            If mPageNumber = 0 Then mPageCount = Math.Max(1, CInt(Math.Ceiling(mItems.Count / RecordsPerPage(g, area))))
            mPageNumber += 1

            Dim headerRect As New Rectangle(area.Left, area.Top, area.Width, HeaderHeight)
            Dim footerRect As New Rectangle(area.Left, area.Bottom - FooterHeight, area.Width, FooterHeight)
            If HeaderHeight > 0 Then RaiseEvent DrawGridPrintHeader(Me, New GridPrintHeaderFooterTemplateArgs(headerRect, g, mPageNumber, mPageCount, False))

            Dim cols As List(Of Syncfusion.Windows.Forms.Grid.Grouping.GridColumnDescriptor) = mGrid.VisibleDescriptors()
            Dim widths As New List(Of Single)
            Dim total As Single = 0
            For Each c As Syncfusion.Windows.Forms.Grid.Grouping.GridColumnDescriptor In cols
                Dim shown As System.Windows.Forms.DataGridViewColumn = mGrid.TableControl.Columns(c.Name)
                Dim w As Integer = If(shown Is Nothing, c.Width, shown.Width)
                widths.Add(w)
                total += w
            Next
            Dim scale As Single = If(ScaleColumnsToFitPage AndAlso total > 0, area.Width / total, 1.0F)

            Dim rh As Integer = RowHeight(g)
            Dim top As Integer = area.Top + HeaderHeight
            Dim per As Integer = RecordsPerPage(g, area)
            Dim last As Integer = Math.Min(mItems.Count, mNextRecord + per)
            Dim gridRect As New Rectangle(area.Left, top, CInt(Math.Min(area.Width, total * scale)), rh * (1 + last - mNextRecord))

            Using sf As New StringFormat() With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap},
                  headFont As New Font(mGrid.Font, FontStyle.Bold), lines As New Pen(Color.LightGray)
                Dim x As Single = area.Left
                g.FillRectangle(Brushes.Gainsboro, New RectangleF(area.Left, top, gridRect.Width, rh))
                For i As Integer = 0 To cols.Count - 1
                    Dim w As Single = widths(i) * scale
                    g.DrawString(cols(i).HeaderText, headFont, Brushes.Black, New RectangleF(x + 2, top, w - 4, rh), sf)
                    g.DrawLine(lines, x, top, x, gridRect.Bottom)
                    x += w
                Next
                g.DrawLine(lines, x, top, x, gridRect.Bottom)
                Dim y As Integer = top + rh
                g.DrawLine(lines, area.Left, y, x, y)
                For r As Integer = mNextRecord To last - 1
                    x = area.Left
                    For i As Integer = 0 To cols.Count - 1
                        Dim w As Single = widths(i) * scale
                        Dim st As Syncfusion.Windows.Forms.Grid.GridStyleInfo = mGrid.CellStyle(mItems(r), cols(i))
                        Dim cell As New RectangleF(x + 2, y, w - 4, rh)
                        If st.CellType = Syncfusion.Windows.Forms.Grid.GridCellTypeName.ProgressBar Then
                            Syncfusion.Drawing.BrushPaint.DrawProgressBar(g, Rectangle.Round(cell), st, mGrid.Font)
                        Else
                            sf.Alignment = If(st.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center, StringAlignment.Center,
                                           If(st.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Near))
                            g.DrawString(st.Text, mGrid.Font, Brushes.Black, cell, sf)
                        End If
                        x += w
                    Next
                    y += rh
                    g.DrawLine(lines, area.Left, y, x, y)
                Next
                sf.Alignment = StringAlignment.Near
            End Using
            If mGrid.TableModel.Properties.PrintFrame Then g.DrawRectangle(Pens.Black, gridRect)

            mNextRecord = last
            If FooterHeight > 0 Then RaiseEvent DrawGridPrintFooter(Me, New GridPrintHeaderFooterTemplateArgs(footerRect, g, mPageNumber, mPageCount, False))
            e.HasMorePages = mNextRecord < mItems.Count
        End Sub
    End Class

End Namespace
