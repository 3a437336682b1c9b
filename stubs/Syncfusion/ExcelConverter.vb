' Stands in for the Syncfusion grid-to-Excel converters (Syncfusion.GridConverter.Windows): writes the visible
' columns and records of a grouping grid to an .xls workbook through NPOI (HSSF).
Namespace Global.Syncfusion.GridExcelConverter

    <Flags>
    Public Enum ConverterOptions
        [Default] = 0
        ColumnHeaders = 1
        RowHeaders = 2
        Visible = 4
    End Enum

End Namespace

Namespace Global.Syncfusion.GroupingGridExcelConverter

    ''' <summary>
    ''' GroupingGridToExcel writes one sheet: a row of column headers, then one row per record, for the grid's
    ''' visible columns in display order. Numbers and dates keep their type (dates in the column's format, else
    ''' dd/MM/yyyy); combo-box cells write the text they show. ExportBorders draws thin borders around the cells.
    ''' </summary>
    Public Class GroupingGridExcelConverterControl
        Inherits Component

        Public Property ExportBorders As Boolean
        ''' <summary>
        ''' ExportStyle and the preview-row and plus-minus flags are stored but never read in this
        ''' stub, so no grid cell styles reach the sheet, unlike Syncfusion, which exports them when
        ''' ExportStyle is set.
        ''' </summary>
        Public Property ExportStyle As Boolean = True
        Public Property ExportPreviewRows As Boolean = True
        Public Property ExportGroupPlusMinus As Boolean = True
        Public Property ExportRecordPlusMinus As Boolean = True

        ''' <summary>
        ''' options is never read here, so the header row is always written, unlike Syncfusion,
        ''' where ConverterOptions decides whether column headers are exported.
        ''' </summary>
        Public Sub GroupingGridToExcel(grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, fileName As String, options As Syncfusion.GridExcelConverter.ConverterOptions)
            Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook()
            Dim sheet As NPOI.SS.UserModel.ISheet = wb.CreateSheet("Sheet1")
            Dim cols As List(Of Syncfusion.Windows.Forms.Grid.Grouping.GridColumnDescriptor) = grid.VisibleDescriptors()
            Dim formats As New Dictionary(Of String, NPOI.SS.UserModel.ICellStyle)

            Dim header As NPOI.SS.UserModel.IRow = sheet.CreateRow(0)
            Dim headerStyle As NPOI.SS.UserModel.ICellStyle = NewStyle(wb, Nothing)
            For i As Integer = 0 To cols.Count - 1
                Dim cell As NPOI.SS.UserModel.ICell = header.CreateCell(i)
                cell.SetCellValue(cols(i).HeaderText)
                cell.CellStyle = headerStyle
                sheet.SetColumnWidth(i, Math.Min(255 * 256, Math.Max(8, cols(i).Width \ 7) * 256))
            Next

            Dim items As IList = grid.RecordItems()
            For r As Integer = 0 To items.Count - 1
                Dim row As NPOI.SS.UserModel.IRow = sheet.CreateRow(r + 1)
                For i As Integer = 0 To cols.Count - 1
                    Dim col As Syncfusion.Windows.Forms.Grid.Grouping.GridColumnDescriptor = cols(i)
                    Dim st As Syncfusion.Windows.Forms.Grid.GridStyleInfo = col.Appearance.AnyRecordFieldCell
                    Dim value As Object = grid.FieldProperty(col.Name).GetValue(items(r))
                    Dim cell As NPOI.SS.UserModel.ICell = row.CreateCell(i)
                    Dim fmt As String = Nothing
                    If value Is Nothing OrElse IsDBNull(value) Then
                        cell.SetBlank()
                    ElseIf st.CellType = Syncfusion.Windows.Forms.Grid.GridCellTypeName.ComboBox Then
                        cell.SetCellValue(grid.CellStyle(items(r), col).Text)
                    ElseIf TypeOf value Is Date Then
                        cell.SetCellValue(CDate(value))
                        fmt = If(st.Format <> "", st.Format.Replace("hh", "HH"), "dd/MM/yyyy")
                    ElseIf TypeOf value Is Boolean Then
                        cell.SetCellValue(CBool(value))
                    ElseIf TypeOf value Is Byte OrElse TypeOf value Is Short OrElse TypeOf value Is Integer OrElse TypeOf value Is Long OrElse
                           TypeOf value Is Single OrElse TypeOf value Is Double OrElse TypeOf value Is Decimal Then
                        cell.SetCellValue(Convert.ToDouble(value))
                    Else
                        cell.SetCellValue(value.ToString())
                    End If
                    Dim key As String = If(fmt, "")
                    If Not formats.ContainsKey(key) Then formats(key) = NewStyle(wb, fmt)
                    cell.CellStyle = formats(key)
                Next
            Next

            Using fs As New System.IO.FileStream(fileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                wb.Write(fs)
            End Using
            wb.Close()
        End Sub

        Private Function NewStyle(wb As NPOI.HSSF.UserModel.HSSFWorkbook, format As String) As NPOI.SS.UserModel.ICellStyle
            Dim s As NPOI.SS.UserModel.ICellStyle = wb.CreateCellStyle()
            If format IsNot Nothing Then s.DataFormat = wb.CreateDataFormat().GetFormat(format)
            If ExportBorders Then
                s.BorderTop = NPOI.SS.UserModel.BorderStyle.Thin
                s.BorderBottom = NPOI.SS.UserModel.BorderStyle.Thin
                s.BorderLeft = NPOI.SS.UserModel.BorderStyle.Thin
                s.BorderRight = NPOI.SS.UserModel.BorderStyle.Thin
            End If
            Return s
        End Function
    End Class

End Namespace
