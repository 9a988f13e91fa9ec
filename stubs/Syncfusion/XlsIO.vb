Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

' Stand-in for Syncfusion.XlsIO, which cannot be had here: the members that the program calls, with
' the reading and writing of .xlsx and .xls files handed on to NPOI. Rows and columns are counted
' from 1, as in XlsIO; NPOI counts them from 0.
Namespace Syncfusion.XlsIO
    Public Enum ExcelHAlign
        HAlignCenter
    End Enum

    Public Enum ExcelOpenType
        Automatic
    End Enum

    Public Enum ExcelExportDataTableOptions
        ComputedFormulaValues
    End Enum

    ''' <summary>
    ''' Dispose does nothing here and ThrowNotSavedOnDestroy is never read, so an unsaved workbook
    ''' is never reported, unlike XlsIO, which throws on disposal when that flag is set and a
    ''' workbook was not saved.
    ''' </summary>
    Public Class ExcelEngine
        Implements IDisposable

        Public ReadOnly Property Excel As New IApplication
        Public Property ThrowNotSavedOnDestroy As Boolean

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class IApplication
        Public ReadOnly Property Workbooks As New IWorkbooks
    End Class

    Public Class IWorkbooks
        Public Function Create(ByVal nFolhas As Integer) As IWorkbook
            Return New IWorkbook(Nothing, nFolhas)
        End Function

        Public Function Open(ByVal sFicheiro As String, Optional ByVal nTipo As ExcelOpenType = ExcelOpenType.Automatic) As IWorkbook
            Using oFicheiro As New IO.FileStream(sFicheiro, IO.FileMode.Open, IO.FileAccess.Read)
                Return New IWorkbook(WorkbookFactory.Create(oFicheiro), 0)
            End Using
        End Function
    End Class

    Public Class IWorkbook
        Private mLivro As NPOI.SS.UserModel.IWorkbook
        Private ReadOnly mFolhas As Integer

        Friend Sub New(ByVal oLivro As NPOI.SS.UserModel.IWorkbook, ByVal nFolhas As Integer)
            mLivro = oLivro
            mFolhas = nFolhas
        End Sub

        Public ReadOnly Property Worksheets(ByVal nIndice As Integer) As IWorksheet
            Get
                Return New IWorksheet(Livro(".xlsx").GetSheetAt(nIndice))
            End Get
        End Property

        Public Sub SaveAs(ByVal sFicheiro As String)
            Dim oLivro As NPOI.SS.UserModel.IWorkbook = Livro(sFicheiro)
            Using oFicheiro As New IO.FileStream(sFicheiro, IO.FileMode.Create)
                oLivro.Write(oFicheiro)
            End Using
        End Sub

        Public Sub Close()
            mLivro?.Close()
        End Sub

        ' A new workbook takes its format from the name of the file it is first saved to.
        Private Function Livro(ByVal sFicheiro As String) As NPOI.SS.UserModel.IWorkbook
            If mLivro Is Nothing Then
                If sFicheiro.EndsWith(".xls", StringComparison.OrdinalIgnoreCase) Then
                    mLivro = New NPOI.HSSF.UserModel.HSSFWorkbook
                Else
                    mLivro = New NPOI.XSSF.UserModel.XSSFWorkbook
                End If
                For nI As Integer = 1 To mFolhas
                    mLivro.CreateSheet()
                Next
            End If
            Return mLivro
        End Function
    End Class

    Public Class IWorksheet
        Private ReadOnly mFolha As ISheet

        Friend Sub New(ByVal oFolha As ISheet)
            mFolha = oFolha
        End Sub

        Public WriteOnly Property Name As String
            Set(ByVal sNome As String)
                mFolha.Workbook.SetSheetName(mFolha.Workbook.GetSheetIndex(mFolha), sNome)
            End Set
        End Property

        ' An address such as "A1:N1", in either case.
        Public ReadOnly Property Range(ByVal sEndereco As String) As IRange
            Get
                Return New IRange(mFolha, CellRangeAddress.ValueOf(sEndereco.ToUpper))
            End Get
        End Property

        ' From the first to the last row and column that hold a cell; none on an empty sheet.
        Public ReadOnly Property UsedRange As IRange
            Get
                Dim nPrimeira As Integer = Integer.MaxValue
                Dim nUltima As Integer = 0
                For nLinha As Integer = mFolha.FirstRowNum To mFolha.LastRowNum
                    Dim oLinha As IRow = mFolha.GetRow(nLinha)
                    If oLinha IsNot Nothing AndAlso oLinha.LastCellNum > 0 Then
                        nPrimeira = Math.Min(nPrimeira, oLinha.FirstCellNum)
                        nUltima = Math.Max(nUltima, oLinha.LastCellNum - 1)
                    End If
                Next
                If nPrimeira > nUltima Then Return New IRange(mFolha, Nothing)
                Return New IRange(mFolha, New CellRangeAddress(mFolha.FirstRowNum, mFolha.LastRowNum, nPrimeira, nUltima))
            End Get
        End Property

        ' Moves the rows from nLinha on one down, leaving an empty row at nLinha.
        Public Sub InsertRow(ByVal nLinha As Integer)
            If nLinha - 1 <= mFolha.LastRowNum Then mFolha.ShiftRows(nLinha - 1, mFolha.LastRowNum, 1)
        End Sub

        Public Sub ImportDataTable(ByVal dtTabela As DataTable, ByVal bNomesColunas As Boolean, ByVal nLinha As Integer, ByVal nColuna As Integer)
            If bNomesColunas Then
                For nC As Integer = 0 To dtTabela.Columns.Count - 1
                    IRange.Celula(mFolha, nLinha - 1, nColuna - 1 + nC).SetCellValue(dtTabela.Columns(nC).ColumnName)
                Next
                nLinha += 1
            End If
            For nL As Integer = 0 To dtTabela.Rows.Count - 1
                For nC As Integer = 0 To dtTabela.Columns.Count - 1
                    Escrever(IRange.Celula(mFolha, nLinha - 1 + nL, nColuna - 1 + nC), dtTabela.Rows(nL)(nC))
                Next
            Next
        End Sub

        ' Every row of the range, the first included, with each cell's value; a formula gives its
        ' computed value and an empty cell DBNull.
        Public Function ExportDataTable(ByVal oIntervalo As IRange, ByVal nOpcoes As ExcelExportDataTableOptions) As DataTable
            Dim oEndereco As CellRangeAddress = oIntervalo.mEndereco
            Dim dtTabela As New DataTable
            If oEndereco Is Nothing Then Return dtTabela
            For nC As Integer = oEndereco.FirstColumn To oEndereco.LastColumn
                dtTabela.Columns.Add("Column" & (nC - oEndereco.FirstColumn + 1), GetType(Object))
            Next
            For nL As Integer = oEndereco.FirstRow To oEndereco.LastRow
                Dim oLinha As IRow = mFolha.GetRow(nL)
                Dim aValores(dtTabela.Columns.Count - 1) As Object
                For nC As Integer = 0 To aValores.Length - 1
                    aValores(nC) = Valor(oLinha?.GetCell(oEndereco.FirstColumn + nC))
                Next
                dtTabela.Rows.Add(aValores)
            Next
            Return dtTabela
        End Function

        Private Shared Function Valor(ByVal oCelula As ICell) As Object
            If oCelula Is Nothing Then Return DBNull.Value
            Dim nTipo As CellType = oCelula.CellType
            If nTipo = CellType.Formula Then nTipo = oCelula.CachedFormulaResultType
            Select Case nTipo
                Case CellType.String
                    Return oCelula.StringCellValue
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(oCelula) Then Return oCelula.DateCellValue
                    Return oCelula.NumericCellValue
                Case CellType.Boolean
                    Return oCelula.BooleanCellValue
                Case Else
                    Return DBNull.Value
            End Select
        End Function

        ' A date goes in with a date format unless the cell already has a format of its own.
        Private Sub Escrever(ByVal oCelula As ICell, ByVal oValor As Object)
            Select Case Type.GetTypeCode(oValor.GetType)
                Case TypeCode.DBNull
                Case TypeCode.Boolean
                    oCelula.SetCellValue(CBool(oValor))
                Case TypeCode.DateTime
                    oCelula.SetCellValue(CDate(oValor))
                    If oCelula.CellStyle.DataFormat = 0 Then
                        CellUtil.SetCellStyleProperty(oCelula, CellUtil.DATA_FORMAT, mFolha.Workbook.CreateDataFormat.GetFormat("dd-MM-yyyy"))
                    End If
                Case TypeCode.String, TypeCode.Char, TypeCode.Object
                    oCelula.SetCellValue(oValor.ToString)
                Case Else
                    oCelula.SetCellValue(CDbl(oValor))
            End Select
        End Sub
    End Class

    Public Class IRange
        Private ReadOnly mFolha As ISheet
        Friend ReadOnly mEndereco As CellRangeAddress

        Friend Sub New(ByVal oFolha As ISheet, ByVal oEndereco As CellRangeAddress)
            mFolha = oFolha
            mEndereco = oEndereco
        End Sub

        Public WriteOnly Property Value As String
            Set(ByVal sValor As String)
                For Each oCelula As ICell In Celulas()
                    oCelula.SetCellValue(sValor)
                Next
            End Set
        End Property

        ' As in Excel, the merged cell keeps the value of the first.
        Public Sub Merge()
            For Each oCelula As ICell In Celulas().Skip(1)
                oCelula.SetBlank()
            Next
            mFolha.AddMergedRegion(mEndereco)
        End Sub

        Public WriteOnly Property HorizontalAlignment As ExcelHAlign
            Set(ByVal nAlinhamento As ExcelHAlign)
                ' The value given is ignored, so every cell of the range is centred whatever is
                ' passed, whereas XlsIO applies the alignment that is set.
                Estilo(CellUtil.ALIGNMENT, NPOI.SS.UserModel.HorizontalAlignment.Center)
            End Set
        End Property

        Public WriteOnly Property NumberFormat As String
            Set(ByVal sFormato As String)
                Estilo(CellUtil.DATA_FORMAT, mFolha.Workbook.CreateDataFormat.GetFormat(sFormato))
            End Set
        End Property

        Public WriteOnly Property ColumnWidth As Double
            Set(ByVal nLargura As Double)
                For nC As Integer = mEndereco.FirstColumn To mEndereco.LastColumn
                    mFolha.SetColumnWidth(nC, CInt(nLargura * 256))
                Next
            End Set
        End Property

        ' The cells in use on the range's first row, from column A.
        Public ReadOnly Property EntireRow As IRange
            Get
                ' XlsIO's EntireRow spans every column of the sheet for each row of the range.
                ' This one covers only the range's first row, up to that row's last cell, or A
                ' alone when the row holds no cells. Formatting set through it therefore reaches
                ' no further column.
                Dim oLinha As IRow = mFolha.GetRow(mEndereco.FirstRow)
                Dim nUltima As Integer = If(oLinha Is Nothing, 0, Math.Max(oLinha.LastCellNum - 1, 0))
                Return New IRange(mFolha, New CellRangeAddress(mEndereco.FirstRow, mEndereco.FirstRow, 0, nUltima))
            End Get
        End Property

        Public ReadOnly Property CellStyle As IStyle
            Get
                Return New IStyle(Me)
            End Get
        End Property

        Friend Shared Function Celula(ByVal oFolha As ISheet, ByVal nLinha As Integer, ByVal nColuna As Integer) As ICell
            Return CellUtil.GetCell(CellUtil.GetRow(nLinha, oFolha), nColuna)
        End Function

        Private Iterator Function Celulas() As IEnumerable(Of ICell)
            For nL As Integer = mEndereco.FirstRow To mEndereco.LastRow
                For nC As Integer = mEndereco.FirstColumn To mEndereco.LastColumn
                    Yield Celula(mFolha, nL, nC)
                Next
            Next
        End Function

        Private Sub Estilo(ByVal sPropriedade As String, ByVal oValor As Object)
            For Each oCelula As ICell In Celulas()
                CellUtil.SetCellStyleProperty(oCelula, sPropriedade, oValor)
            Next
        End Sub

        ' Gives each cell the font it has, with the size or the weight changed.
        Friend Sub MudarLetra(ByVal nTamanho As Double?, ByVal bNegrito As Boolean?)
            Dim oLivro As NPOI.SS.UserModel.IWorkbook = mFolha.Workbook
            For Each oCelula As ICell In Celulas()
                Dim oActual As NPOI.SS.UserModel.IFont = oLivro.GetFontAt(oCelula.CellStyle.FontIndex)
                Dim nAltura As Short = CShort(If(nTamanho, oActual.FontHeightInPoints) * 20)
                Dim bBold As Boolean = If(bNegrito, oActual.IsBold)
                Dim oLetra As NPOI.SS.UserModel.IFont = oLivro.FindFont(bBold, oActual.Color, nAltura, oActual.FontName, oActual.IsItalic,
                                                      oActual.IsStrikeout, oActual.TypeOffset, oActual.Underline)
                If oLetra Is Nothing Then
                    oLetra = oLivro.CreateFont
                    oLetra.FontName = oActual.FontName
                    oLetra.FontHeight = nAltura
                    oLetra.IsBold = bBold
                End If
                CellUtil.SetFont(oCelula, oLetra)
            Next
        End Sub
    End Class

    Public Class IStyle
        Public ReadOnly Property Font As IFont

        Friend Sub New(ByVal oIntervalo As IRange)
            Font = New IFont(oIntervalo)
        End Sub
    End Class

    Public Class IFont
        Private ReadOnly mIntervalo As IRange

        Friend Sub New(ByVal oIntervalo As IRange)
            mIntervalo = oIntervalo
        End Sub

        Public WriteOnly Property Size As Double
            Set(ByVal nTamanho As Double)
                mIntervalo.MudarLetra(nTamanho, Nothing)
            End Set
        End Property

        Public WriteOnly Property Bold As Boolean
            Set(ByVal bNegrito As Boolean)
                mIntervalo.MudarLetra(Nothing, bNegrito)
            End Set
        End Property
    End Class
End Namespace
