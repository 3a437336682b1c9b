' Holds application-wide constants, the alert colours, the shared connection string and a routine
' that gives every Syncfusion grouping grid the same look and permissions. FormataGrelha takes
' three flags that switch adding, editing and removing records on the grid's table descriptor.
' When all three flags are off, the grid is styled as a read-only list with a coloured selected
' row.
Imports Syncfusion.Grouping
Imports Syncfusion.GridHelperClasses
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms

Module Variaveis

    Public Const sNomeAplicacao = "isiPickingBackOffice"
    Public Const iNumeroAplicacao = 16

    Public myboxAlertBackColor As Color =  Color.FromArgb(0, 115, 198)
    Public myboxAlertForeColor As Color = Color.White
    ''' <summary>
    ''' Starts empty and is shared by the whole program through this module.
    ''' </summary>
    Public sConnectionString As String = String.Empty

    '--------------------------------------------------------------
    ' FORMATA GRELHAS
    ' Data Criacao : 12-12-2013
    '--------------------------------------------------------------
    Public Sub FormataGrelha(ByVal Grid As GridGroupingControl, ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)

        ' A grid that is Nothing is skipped without any error.
        If Grid Is Nothing = False Then
            With Grid

                .GridVisualStyles = GridVisualStyles.Metro
                .GridOfficeScrollBars = OfficeScrollBars.Metro

                .EnableAutoSize = True
                .Table.DefaultRecordRowHeight = 20

                .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.DisableCounters

                .ShowGroupDropArea = True
                .TableOptions.AllowSortColumns = True
                .TableOptions.ListBoxSelectionMode = System.Windows.Forms.SelectionMode.One

                ' Selection works on whole rows, not single cells.
                .TableOptions.AllowSelection = Syncfusion.Windows.Forms.Grid.GridSelectionFlags.Row

                ' The cast to GridModel is needed to reach the Options that set the blended
                ' selection colour.
                CType(.TableModel, GridModel).Options.AlphaBlendSelectionColor = Color.Orange

                .TableDescriptor.AllowEdit = bPodeEditar
                .TableDescriptor.AllowNew = bPodeAdicionar
                .TableDescriptor.AllowRemove = bPodeApagar

                ' Only when all three permissions are off is the current cell hidden and the
                ' selected row drawn with white text on navy.
                If bPodeAdicionar = False And _
                    bPodeEditar = False And _
                    bPodeApagar = False Then

                    .TableOptions.ListBoxSelectionCurrentCellOptions = GridListBoxSelectionCurrentCellOptions.HideCurrentCell
                    .TableOptions.ListBoxSelectionColorOptions = GridListBoxSelectionColorOptions.ApplySelectionColor
                    .TableOptions.SelectionTextColor = Color.White
                    .TableOptions.SelectionBackColor = Color.Navy

                End If

                .TopLevelGroupOptions.ShowCaption = False
                .GridGroupDropArea.DragColumnHeaderText = "Arraste para aqui para ordenar..."

                ' Any new-record row is placed after the detail rows, not before them.
                .TopLevelGroupOptions.ShowAddNewRecordAfterDetails = True
                .TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False

                .BorderStyle = System.Windows.Forms.BorderStyle.None

            End With

        End If

    End Sub

End Module
