Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.XlsIO

' Stand-in for Syncfusion's grid-to-Excel converter, which cannot be had here: it writes the grid's
' shown columns, a header row first and then its shown rows with their summary rows, through the
' XlsIO stand-in.
Namespace Syncfusion.GroupingGridExcelConverter
    Public Class ExcelExportingOptions
    End Class

    Public Class GridGroupingExcelConverterControl
        Public Property ExportStyle As Boolean

        Public Sub ExportToExcel(ByVal oGrelha As GridGroupingControl, ByVal sFicheiro As String, ByVal oOpcoes As ExcelExportingOptions)
            Dim oDescritor As GridTableDescriptor = oGrelha.TableDescriptor
            Dim asColunas() As String = oDescritor.Columns.Select(Function(c) c.Name).Where(Function(s) oDescritor.VisibleColumns.Contains(s)).ToArray
            Dim dtVista As DataTable = oGrelha.Vista().DefaultView.ToTable(False, asColunas)
            For Each oColuna As DataColumn In dtVista.Columns
                oColuna.ColumnName = oDescritor.Columns(oColuna.ColumnName).HeaderText
            Next

            Using oMotor As New ExcelEngine
                Dim oLivro As IWorkbook = oMotor.Excel.Workbooks.Create(1)
                oLivro.SaveAs(sFicheiro)
                oLivro = oMotor.Excel.Workbooks.Open(sFicheiro)
                oLivro.Worksheets(0).ImportDataTable(dtVista, True, 1, 1)
                oLivro.SaveAs(sFicheiro)
                oLivro.Close()
            End Using
        End Sub
    End Class
End Namespace
