Imports Syncfusion.Windows.Forms.Grid

' Stand-in for Syncfusion's grouping grid, which cannot be had here: a DataGridView that shows the
' rows of its DataSource grouped by GroupedColumns, each group followed by its summary rows, with the
' header text, width and format that TableDescriptor gives each column, and hides the columns
' removed from VisibleColumns. Group captions, expanding and collapsing, sorting and the filter bar
' are not rebuilt: their settings are kept and go unused.
Namespace Syncfusion.Windows.Forms.Grid
    Public Enum GridHorizontalAlignment
        Left
        Center
    End Enum

    Public Enum GridVerticalAlignment
        Middle
    End Enum

    Public Enum GridShowButtons
        Hide
    End Enum

    <Flags>
    Public Enum GridSelectionFlags
        Row = 1
        AlphaBlend = 2
    End Enum

    Public Enum GridShowCurrentCellBorder
        GrayWhenLostFocus
    End Enum

    Public Class GridStyleInfo
        Public Property HorizontalAlignment As GridHorizontalAlignment
        Public Property VerticalAlignment As GridVerticalAlignment
        Public Property Format As String = ""
        Public Property ShowButtons As GridShowButtons
        Public Property Interior As Syncfusion.Drawing.BrushInfo
    End Class
End Namespace

Namespace Syncfusion.Windows.Forms.Grid.Grouping
    Public Class GridGroupingControl
        Inherits DataGridView

        Public Event QueryCellStyleInfo(ByVal sender As Object, ByVal e As GridTableCellStyleInfoEventArgs)

        Public Property AlphaBlendSelectionColor As Color
        Public Property ShowCurrentCellBorderBehavior As GridShowCurrentCellBorder
        Public Property UseRightToLeftCompatibleTextBox As Boolean
        Public Property VersionInfo As String
        Public Property GridVisualStyles As Integer
        Public Property EnableAutoSize As Boolean
        Public Property AllowedOptimizations As Integer
        Public ReadOnly Property Table As New GridTable
        Public ReadOnly Property TableOptions As New GridTableOptions
        Public ReadOnly Property TopLevelGroupOptions As New GridGroupOptions
        Public ReadOnly Property TableModel As New GridTableModel
        Public ReadOnly Property TableDescriptor As New GridTableDescriptor

        Private mFonte As DataTable
        Private mLarguraTitulos As Integer

        ' The table of records; the grid shows Vista, laid out at the next paint.
        Public Shadows Property DataSource As Object
            Get
                Return mFonte
            End Get
            Set(ByVal oFonte As Object)
                mFonte = CType(oFonte, DataTable)
                mLarguraTitulos = 0
                TableDescriptor.Ler(mFonte)
                MyBase.DataSource = Nothing
            End Set
        End Property

        ' Before each paint the rows are laid out once for a new source and the columns take what
        ' their descriptors say.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If MyBase.DataSource Is Nothing AndAlso mFonte IsNot Nothing Then MyBase.DataSource = Vista()
            If [ReadOnly] = TableDescriptor.AllowEdit Then [ReadOnly] = Not TableDescriptor.AllowEdit
            If AllowUserToAddRows <> TableDescriptor.AllowNew Then AllowUserToAddRows = TableDescriptor.AllowNew
            If AllowUserToDeleteRows <> TableDescriptor.AllowRemove Then AllowUserToDeleteRows = TableDescriptor.AllowRemove
            For Each oColuna As DataGridViewColumn In Columns
                Dim oDescritor As GridColumnDescriptor = TableDescriptor.Columns(oColuna.DataPropertyName)
                Dim bVisivel As Boolean = TableDescriptor.VisibleColumns.Contains(oDescritor.Name)
                If oColuna.HeaderText <> oDescritor.HeaderText Then oColuna.HeaderText = oDescritor.HeaderText
                ' The column of the summary rows' captions is as wide as the longest of them.
                Dim nLargura As Integer = If(mLarguraTitulos > oDescritor.Width AndAlso oDescritor.Name = ColunaTitulo(), mLarguraTitulos, oDescritor.Width)
                If oColuna.Width <> nLargura Then oColuna.Width = nLargura
                If oColuna.DefaultCellStyle.Format <> oDescritor.Appearance.AnyRecordFieldCell.Format Then
                    oColuna.DefaultCellStyle.Format = oDescritor.Appearance.AnyRecordFieldCell.Format
                End If
                If oColuna.Visible <> bVisivel Then oColuna.Visible = bVisivel
                If oColuna.SortMode <> DataGridViewColumnSortMode.NotSortable Then oColuna.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            MyBase.OnPaint(e)
        End Sub

        ' What the grid shows: the records, grouped and followed by their groups' summary rows, and
        ' the summary rows of the whole table at the end. Its columns take any value, so that a
        ' summary row holds its caption and its formatted sums.
        Friend Function Vista() As DataTable
            Dim dtVista As New DataTable
            For Each oColuna As DataColumn In mFonte.Columns
                dtVista.Columns.Add(oColuna.ColumnName, GetType(Object))
            Next
            Agrupar(dtVista, New Syncfusion.Grouping.Group With {.Name = mFonte.TableName}, mFonte.Rows.Cast(Of DataRow), 0)
            Return dtVista
        End Function

        ' Adds a group's records, or its subgroups by the next grouped column in the order of their
        ' keys, then a row for each summary row descriptor: the sum of each summary column in its
        ' format, and in the first shown cell the caption that QueryCellStyleInfo gives.
        Private Sub Agrupar(ByVal dtVista As DataTable, ByVal oGrupo As Syncfusion.Grouping.Group, ByVal aoLinhas As IEnumerable(Of DataRow), ByVal nNivel As Integer)
            oGrupo.Records.AddRange(aoLinhas.Select(Function(r) New GridRecord With {.Linha = r}))
            If nNivel < TableDescriptor.GroupedColumns.Count Then
                Dim sColuna As String = TableDescriptor.GroupedColumns(nNivel)
                For Each aoSubgrupo In aoLinhas.GroupBy(Function(r) Convert.ToString(r(sColuna))).OrderBy(Function(g) g.Key)
                    Agrupar(dtVista, New Syncfusion.Grouping.Group With {.Name = sColuna}, aoSubgrupo, nNivel + 1)
                Next
            Else
                For Each oLinha As DataRow In aoLinhas
                    dtVista.Rows.Add(oLinha.ItemArray)
                Next
            End If
            For Each oResumo As GridSummaryRowDescriptor In TableDescriptor.SummaryRows
                Dim oTotal As DataRow = dtVista.Rows.Add()
                For Each oColuna As GridSummaryColumnDescriptor In oResumo.SummaryColumns
                    Dim dSoma As Double = aoLinhas.Where(Function(r) Not IsDBNull(r(oColuna.DataMember))).Sum(Function(r) CDbl(r(oColuna.DataMember)))
                    oTotal(oColuna.DataMember) = String.Format(oColuna.Format.Replace("{Sum:", "{0:"), dSoma)
                Next
                Dim oArgumentos As New GridTableCellStyleInfoEventArgs(DBNull.Value)
                oArgumentos.TableCellIdentity.TableCellType = 49
                oArgumentos.TableCellIdentity.DisplayElement.ParentGroup = oGrupo
                RaiseEvent QueryCellStyleInfo(Me, oArgumentos)
                oTotal(ColunaTitulo()) = oArgumentos.Style.CellValue
                mLarguraTitulos = Math.Max(mLarguraTitulos, TextRenderer.MeasureText(Convert.ToString(oTotal(ColunaTitulo())), Font).Width + 8)
            Next
        End Sub

        ' The first shown column, where a summary row's caption goes.
        Private Function ColunaTitulo() As String
            Return TableDescriptor.Columns.First(Function(c) TableDescriptor.VisibleColumns.Contains(c.Name)).Name
        End Function

        ' Each cell drawn raises QueryCellStyleInfo, whose handlers may change the value shown.
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            Dim oArgumentos As New GridTableCellStyleInfoEventArgs(e.Value)
            RaiseEvent QueryCellStyleInfo(Me, oArgumentos)
            e.Value = oArgumentos.Style.CellValue
            MyBase.OnCellFormatting(e)
        End Sub
    End Class

    Public Class GridTableCellStyleInfoEventArgs
        Inherits EventArgs

        Public ReadOnly Property TableCellIdentity As New GridTableCellIdentity
        Public ReadOnly Property Style As GridTableCellStyleInfo

        Friend Sub New(ByVal oValor As Object)
            Style = New GridTableCellStyleInfo With {.CellValue = oValor, .TableCellIdentity = TableCellIdentity}
        End Sub
    End Class

    Public Class GridTableCellStyleInfo
        Public Property CellValue As Object
        Public Property TableCellIdentity As GridTableCellIdentity
    End Class

    ' A summary row's caption cell is of type 49, its element's ParentGroup the group it sums.
    Public Class GridTableCellIdentity
        Public Property TableCellType As Integer
        Public Property DisplayElement As New Syncfusion.Grouping.Element
    End Class

    Public Class GridRecord
        Inherits Syncfusion.Grouping.Record

        Public Function GetValue(ByVal sColuna As String) As Object
            Return Linha(sColuna)
        End Function
    End Class

    Public Class GridTableDescriptor
        Private mAgrupadas As New List(Of String)
        Private mResumos As New List(Of GridSummaryRowDescriptor)

        Public Property AllowEdit As Boolean = True
        Public Property AllowNew As Boolean = True
        Public Property AllowRemove As Boolean = True
        Public ReadOnly Property Columns As New GridColumnDescriptorCollection
        Public ReadOnly Property VisibleColumns As New List(Of String)
        Public ReadOnly Property RecordFilters As New List(Of Object)

        ' Set to Nothing, the list starts empty again.
        Public Property GroupedColumns As List(Of String)
            Get
                Return mAgrupadas
            End Get
            Set(ByVal asColunas As List(Of String))
                mAgrupadas = If(asColunas, New List(Of String))
            End Set
        End Property

        Public Property SummaryRows As List(Of GridSummaryRowDescriptor)
            Get
                Return mResumos
            End Get
            Set(ByVal aoResumos As List(Of GridSummaryRowDescriptor))
                mResumos = If(aoResumos, New List(Of GridSummaryRowDescriptor))
            End Set
        End Property

        ' A descriptor for each column of the table, all of them visible.
        Friend Sub Ler(ByVal dtTabela As DataTable)
            Columns.Clear()
            VisibleColumns.Clear()
            For Each oColuna As DataColumn In dtTabela.Columns
                Columns.Add(New GridColumnDescriptor With {.Name = oColuna.ColumnName, .HeaderText = oColuna.ColumnName})
                VisibleColumns.Add(oColuna.ColumnName)
            Next
        End Sub
    End Class

    Public Class GridColumnDescriptorCollection
        Inherits ObjectModel.KeyedCollection(Of String, GridColumnDescriptor)

        Protected Overrides Function GetKeyForItem(ByVal oDescritor As GridColumnDescriptor) As String
            Return oDescritor.Name
        End Function
    End Class

    Public Class GridColumnDescriptor
        Public Property Name As String
        Public Property HeaderText As String
        Public Property Width As Integer = 100
        Public Property [ReadOnly] As Boolean
        Public Property AllowFilter As Boolean
        Public ReadOnly Property Appearance As New GridAppearance
        Public ReadOnly Property FilterRowOptions As New GridFilterRowOptions
    End Class

    Public Class GridAppearance
        Public ReadOnly Property AnyRecordFieldCell As New GridStyleInfo
        Public ReadOnly Property AnySummaryCell As New GridStyleInfo
    End Class

    Public Class GridFilterRowOptions
        Public Property AllowCustomFilter As Boolean
    End Class

    Public Class GridSummaryColumnDescriptor
        Public Property DataMember As String
        Public Property Format As String
        Public Property Name As String
        Public Property SummaryType As Syncfusion.Grouping.SummaryType
        Public ReadOnly Property Appearance As New GridAppearance
    End Class

    Public Class GridSummaryRowDescriptor
        Public ReadOnly Property SummaryColumns As New List(Of GridSummaryColumnDescriptor)
        Public ReadOnly Property Appearance As New GridAppearance

        Public Sub New(ByVal sNome As String, ByVal sTitulo As String, ByVal oColuna As GridSummaryColumnDescriptor)
            SummaryColumns.Add(oColuna)
        End Sub
    End Class

    Public Class GridTable
        Public Property DefaultRecordRowHeight As Integer
        Public Property DefaultColumnHeaderRowHeight As Integer

        Public Sub ExpandAllGroups()
        End Sub
    End Class

    Public Class GridTableOptions
        Public Property AllowSortColumns As Boolean
        Public Property ListBoxSelectionMode As SelectionMode
        Public Property ListBoxSelectionColorOptions As Integer
        Public Property AllowSelection As GridSelectionFlags
    End Class

    Public Class GridGroupOptions
        Public Property ShowAddNewRecordAfterDetails As Boolean
        Public Property ShowAddNewRecordBeforeDetails As Boolean
        Public Property ShowCaption As Boolean
        Public Property ShowFilterBar As Boolean
    End Class

    Public Class GridTableModel
        Public ReadOnly Property Options As New GridModelOptions
    End Class

    Public Class GridModelOptions
        Public Property AlphaBlendSelectionColor As Color
    End Class
End Namespace

Namespace Syncfusion.Grouping
    Public Enum SummaryType
        DoubleAggregate
    End Enum

    Public Class Element
        Public Property ParentGroup As Group
    End Class

    Public Class Group
        Public Property Name As String
        Public ReadOnly Property Records As New List(Of Record)
    End Class

    Public Class Record
        Public Property Linha As DataRow
    End Class
End Namespace

Namespace Syncfusion.Drawing
    Public Class BrushInfo
        Public ReadOnly Property BackColor As Color

        Public Sub New(ByVal oCor As Color)
            BackColor = oCor
        End Sub
    End Class
End Namespace

Namespace Syncfusion.GridHelperClasses
    ' The filter bar is not rebuilt: a grid wired to the filter stays as it is.
    Public Class GridDynamicFilter
        Public Sub WireGrid(ByVal oGrelha As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
        End Sub
    End Class
End Namespace
