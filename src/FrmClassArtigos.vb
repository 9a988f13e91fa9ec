' Builds an article classification report. The form collects an article code range, a date range,
' and group, family, subfamily and classification filters, and checks each code as its box loses
' focus. It then loads the matching rows, adds computed day and document counts to each row, and
' exports them to an Excel workbook the user picks. Each lookup button, also reachable with Ctrl+L
' in its box, fills the box from a list and sends Tab so that box's Validating handler checks the
' value. Group, family and subfamily form a chain: validating a non-empty group clears family and
' subfamily, and validating a non-empty family clears subfamily. bt_Atual_Click runs
' CarregaValores, OpenFile_Excel and GravaExcel in that order.
Imports System.ComponentModel
Imports Syncfusion.XlsIO

Public Class FrmClassArtigos

    ''' <summary>
    ''' Set to True by the cancel and exit buttons and when the form closes, and set back to False
    ''' at the end of each report run.
    ''' </summary>
    Dim myQueroSair As Boolean = False
    ''' <summary>
    ''' Set to True when a group or classification is picked from its list, and cleared by the Group
    ''' and Classification Validating handlers.
    ''' </summary>
    Dim bValidar As Boolean = False
    ''' <summary>
    ''' Data access object shared by the main report query and the per-row lookups in
    ''' CarregaValores.
    ''' </summary>
    Private oDados As New Cl_Dados

    Private Sub FrmClassArtigos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Limpar()
        ' Centres the form on the screen's working area, using integer division so Top and Left
        ' stay whole pixels.
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        ' KeyPreview lets FrmClassArtigos_KeyDown see Enter and Escape before the focused control
        ' does.
        Me.KeyPreview = True
    End Sub


    ''' <summary>
    ''' Restores the default filters: both dates set to now, the article range open from an empty
    ''' start to "zzzz", and every other filter empty.
    ''' </summary>
    Sub Limpar()
        dtp_PrData.Value = Now
        dtp_UltData.Value = Now
        Tb_PrArtigo.Text = ""
        ' "zzzz" serves as the default upper bound of the article code range.
        Tb_UltArtigo.Text = "zzzz"
        Tb_Grupo.Text = ""
        Tb_Fam.Text = ""
        Tb_SubFam.Text = ""
        Tb_Class.Text = ""
    End Sub

    Private Sub Bt_cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bt_cancelar.Click
        myQueroSair = True
        ' Only resets the filters; unlike Bt_sair_Click, the form stays open.
        Call Limpar()
    End Sub

    Private Sub Bt_sair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bt_sair.Click
        myQueroSair = True
        Me.Close()
    End Sub

    Private Sub FrmClassArtigos_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        myQueroSair = True
        e.Cancel = False
    End Sub

    Private Sub FrmClassArtigos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter is swallowed and replaced by Tab, so Enter moves to the next field and fires the
        ' left control's Validating handler.
        If (e.KeyData = Keys.Enter) Then
            e.SuppressKeyPress = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
        If (e.KeyData = Keys.Escape) Then
            e.SuppressKeyPress = True
            ' Escape becomes Shift+Tab, moving focus back to the previous field.
            System.Windows.Forms.SendKeys.Send("+{TAB}")
        End If
    End Sub

    Private Sub bt_PrArtigo_Click(sender As Object, e As EventArgs) Handles bt_PrArtigo.Click
        Dim oLista As New Cl_Listas
        Dim myArtigo As String = String.Empty

        myArtigo = oLista.Artigos
        ' A non-empty result means an article was chosen; an empty result just returns focus to
        ' the box.
        If myArtigo > "" Then
            Tb_PrArtigo.Text = myArtigo
            Tb_PrArtigo.Select()
            ' The Tab moves focus out of the box that was just filled, so any Validating handler
            ' on it runs at once.
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            Tb_PrArtigo.Select()
        End If
        oLista = Nothing
    End Sub

    Private Sub Bt_UltArt_Click(sender As Object, e As EventArgs) Handles Bt_UltArt.Click
        Dim oLista As New Cl_Listas
        Dim myArtigo As String = String.Empty

        myArtigo = oLista.Artigos
        If myArtigo > "" Then
            Tb_UltArtigo.Text = myArtigo
            Tb_UltArtigo.Select()
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            Tb_UltArtigo.Select()
        End If
        oLista = Nothing
    End Sub

    Private Sub Tb_PrArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_PrArtigo.KeyUp
        Select Case e.KeyCode
            Case Keys.L

                ' Ctrl+L in the box opens the same article list as the button next to it.
                If e.Control Then
                    bt_PrArtigo_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Tb_UltArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_UltArtigo.KeyUp
        Select Case e.KeyCode
            Case Keys.L

                If e.Control Then
                    Bt_UltArt_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Bt_Grupo_Click(sender As Object, e As EventArgs) Handles Bt_Grupo.Click
        Dim oLista As New Cl_Listas
        Dim myGrupo As String = String.Empty

        myGrupo = oLista.Grupos
        If myGrupo > "" Then
            Tb_Grupo.Text = myGrupo
            Tb_Grupo.Select()
            ' bValidar is raised before the Tab so it is set while Tb_Grupo_Validating runs, and
            ' that handler clears it.
            bValidar = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            Tb_Grupo.Select()
        End If
        oLista = Nothing
    End Sub

    Private Sub Tb_Grupo_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Grupo.KeyUp
        Select Case e.KeyCode
            Case Keys.L

                If e.Control Then
                    Bt_Grupo_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Tb_Grupo_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Grupo.Validating
        Dim oValida As New Cl_Validacoes
        Dim aRetorno As List(Of String)

        ' An empty or blank group skips the check, and family and subfamily are left as they are.
        If Trim(Tb_Grupo.Text) > "" Then
            aRetorno = oValida.Grupo(Tb_Grupo.Text)
            ' A first element of "0" from the validator is treated as "group not found".
            If aRetorno(0) = "0" Then
                ' Cancelling keeps focus in the group box. Because the text is also cleared, the
                ' next attempt to leave sees an empty box and passes.
                e.Cancel = True
                Tb_Grupo.Text = ""
                Tb_Fam.Text = ""
                Tb_SubFam.Text = ""
                MsgBox("O Grupo indicado não existe!", MsgBoxStyle.Information, "Consultas iBD")
            Else
                ' Even a valid group clears family and subfamily, so they must be chosen again
                ' under the new group.
                Tb_Fam.Text = ""
                Tb_SubFam.Text = ""
                e.Cancel = False
            End If
        End If
        bValidar = False
    End Sub

    Private Sub Bt_Fam_Click(sender As Object, e As EventArgs) Handles Bt_Fam.Click
        Dim oLista As New Cl_Listas
        Dim myFamilia As String = String.Empty

        ' The family list is filtered by the current group text, so a group should be chosen
        ' first.
        myFamilia = oLista.Familias(Tb_Grupo.Text)
        If myFamilia > "" Then
            Tb_Fam.Text = myFamilia
            Tb_Fam.Select()
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            Tb_Fam.Select()
        End If
        oLista = Nothing
    End Sub


    Private Sub Tb_Fam_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Fam.KeyUp
        Select Case e.KeyCode
            Case Keys.L

                If e.Control Then
                    Bt_Fam_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Tb_Fam_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Fam.Validating
        Dim oValida As New Cl_Validacoes
        Dim aRetorno As List(Of String)

        If Trim(Tb_Fam.Text) = "" Then
        Else
            ' Families are checked together with the current group, so the same family code can
            ' pass under one group and fail under another.
            aRetorno = oValida.Familia(Tb_Grupo.Text, Tb_Fam.Text)
            If aRetorno(0) = "0" Then
                e.Cancel = True
                MsgBox("A Família indicada não existe!", MsgBoxStyle.Information, "Consultas iBD")
                Tb_Fam.Text = ""
                Tb_SubFam.Text = ""
            Else
                ' A valid family clears the subfamily so it is re-entered under that family.
                Tb_SubFam.Text = ""
                e.Cancel = False
            End If
        End If
    End Sub


    Private Sub Bt_SubFam_Click(sender As Object, e As EventArgs) Handles Bt_SubFam.Click
        Dim oLista As New Cl_Listas
        Dim mySubFamilia As String = String.Empty

        ' Subfamilies are listed under both the group and the family currently entered.
        mySubFamilia = oLista.SubFamilias(Tb_Grupo.Text, Tb_Fam.Text)
        If mySubFamilia > "" Then
            Tb_SubFam.Text = mySubFamilia
            Tb_SubFam.Select()
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            Tb_SubFam.Select()
        End If
        oLista = Nothing
    End Sub

    Private Sub Tb_SubFam_Validating(sender As Object, e As CancelEventArgs) Handles Tb_SubFam.Validating
        Dim oValida As New Cl_Validacoes
        Dim aRetorno As List(Of String)

        If Trim(Tb_SubFam.Text) = "" Then
        Else
            ' The subfamily is checked against the group, family and subfamily together.
            aRetorno = oValida.SubFamilia(Tb_Grupo.Text, Tb_Fam.Text, Tb_SubFam.Text)

            If aRetorno(0) = "0" Then
                e.Cancel = True
                MsgBox("A SubFamília indicada não existe!", MsgBoxStyle.Information, "Consultas iBD")
                Tb_SubFam.Text = ""
            Else
                e.Cancel = False
            End If
        End If
    End Sub

    Private Sub Tb_SubFam_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_SubFam.KeyUp
        Select Case e.KeyCode
            Case Keys.L

                If e.Control Then
                    Bt_SubFam_Click(sender, e)
                End If
        End Select
    End Sub


    Private Sub Bt_Class_Click(sender As Object, e As EventArgs) Handles Bt_Class.Click
        Dim oLista As New Cl_Listas
        Dim myClasse As String = String.Empty

        myClasse = oLista.ClassArtigos
        If myClasse > "" Then
            Tb_Class.Text = myClasse
            Tb_Class.Select()
            bValidar = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            Tb_Class.Select()
        End If
        oLista = Nothing
    End Sub

    Private Sub Tb_Class_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Class.KeyUp
        Select Case e.KeyCode
            Case Keys.L

                If e.Control Then
                    Bt_Class_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Tb_Class_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Class.Validating
        Dim oValida As New Cl_Validacoes
        Dim aRetorno As List(Of String)

        ' As with the group, an empty classification is not checked and means no classification
        ' filter.
        If Trim(Tb_Class.Text) > "" Then
            aRetorno = oValida.Classe(Tb_Class.Text)
            If aRetorno(0) = "0" Then
                e.Cancel = True
                Tb_Class.Text = ""
                MsgBox("Classificação indicada não existe!", MsgBoxStyle.Information, "Consultas iBD")
            Else
                e.Cancel = False
            End If
        End If
        bValidar = False

    End Sub


    Private Sub bt_Atual_Click(sender As Object, e As EventArgs) Handles bt_Atual.Click
        Dim dtmyDt As New DataTable
        Dim sFicheiro As String
        Dim myStr() As String
        Dim sDtInicial As String = ""
        Dim sDtFinal As String = ""

        Call CarregaValores(dtmyDt, sDtInicial, sDtFinal)

        ' The file dialog opens only when the query returns rows; otherwise the message below is
        ' shown and the filters are kept.
        If dtmyDt.Rows.Count > 0 Then
            sFicheiro = OpenFile_Excel()
            myStr = Split(sFicheiro, ".")
            ' A cancelled dialog returns Nothing, which VB compares as equal to "", so no
            ' extension is added and nothing is written.
            If sFicheiro <> "" Then
                ' The path is split on dots and only the last piece is tested. For example,
                ' "report.xlsx" keeps its name, "report" becomes "report.xlsx", and "my.data"
                ' becomes "my.data.xlsx".
                If UBound(myStr) >= 1 Then '' Existe !!
                    If UCase(myStr(UBound(myStr))) = "XLS" Or UCase(myStr(UBound(myStr))) = "XLSX" Then
                    Else
                        sFicheiro = sFicheiro & ".xlsx"
                    End If
                Else
                    sFicheiro = sFicheiro & ".xlsx"
                End If
            End If
            If sFicheiro <> "" Then
                Call GravaExcel(sFicheiro, dtmyDt)
                ' Opens the saved workbook with the program the shell associates with its
                ' extension.
                System.Diagnostics.Process.Start(sFicheiro)
            End If
            ' After the dialog, whether a file was written or not, the filters are reset to their
            ' defaults, as in Mapa Outlet. When there is no data, they are kept so the user can
            ' adjust them.
            Call Bt_cancelar_Click(sender, e)
        Else
            MsgBox("Não existe informação para as condições solicitadas!", MsgBoxStyle.Information, "Consultas iBD")
        End If
        ' Clears the flag that Bt_cancelar_Click has just set.
        myQueroSair = False
    End Sub

    ''' <summary>
    ''' Fills myDt with the report rows and returns both dates as yyyy-MM-dd text through the ByRef
    ''' parameters. For each row it then works out DiasSat, DiasAtraso and NoDocs while advancing
    ''' the progress bar.
    ''' </summary>
    Sub CarregaValores(ByRef myDt As DataTable, ByRef sDataInicial As String, ByRef sDataFinal As String)
        Dim myDtAux As DataTable
        Dim nCount As Long
        Dim myStr() As String

        ' The dates go to the query as yyyy-MM-dd text rather than as date values.
        sDataInicial = Format(dtp_PrData.Value, "yyyy-MM-dd")
        sDataFinal = Format(dtp_UltData.Value, "yyyy-MM-dd")

        ' Every filter box goes to the query as typed, including the "zzzz" default upper bound
        ' and empty group, family, subfamily or classification.
        myDt = oDados.LerValores_Class(Tb_PrArtigo.Text, Tb_UltArtigo.Text, Tb_Grupo.Text, Tb_Fam.Text, Tb_SubFam.Text, sDataInicial, sDataFinal, Tb_Class.Text)
        If myDt.Rows.Count > 0 Then
            PB.Minimum = 0
            ' The bar runs from 0 to the row count and advances one step per row, so it is full
            ' after the last row.
            PB.Maximum = myDt.Rows.Count
            PB.Visible = True
            For Each myRow As DataRow In myDt.Rows
                ' Id must hold at least five "/"-separated parts. Parts 1, 3 and 4 are converted
                ' to Short, Long and Short for the two per-row lookups, and a shorter or
                ' non-numeric Id throws here.
                myStr = Split(CStr(myRow.Item("Id")), "/")
                ' Rows with zero quantity get DiasSat: the days from the row's Data to the Data of
                ' the first row returned by LerUltDocOriginal. For example, a row dated ten days
                ' before that document gives 10.
                If myRow.Item("Quant") = 0 Then         '' DiasSat
                    myDtAux = oDados.LerUltDocOriginal(myStr(0), CShort(myStr(1)), myStr(2), CLng(myStr(3)), CShort(myStr(4)))
                    If myDtAux.Rows.Count > 0 Then
                        myRow.Item("DiasSat") = DateDiff(DateInterval.Day, CDate(myRow.Item("Data")), CDate(myDtAux.Rows(0).Item("Data")))
                    Else
                        ' 9999 is written when LerUltDocOriginal returns no rows.
                        myRow.Item("DiasSat") = 9999
                    End If
                End If
                ' Rows with a positive quantity get DiasAtraso, the days from the row's Data to
                ' now. A negative quantity gets neither value.
                If myRow.Item("Quant") > 0 Then         '' DiasAtraso
                    myRow.Item("DiasAtraso") = DateDiff(DateInterval.Day, CDate(myRow.Item("Data")), Now)
                End If
                '' Num Docs
                myDtAux = oDados.LerNumeroDocs(myStr(0), CShort(myStr(1)), myStr(2), CLng(myStr(3)), CShort(myStr(4)))
                ' NoDocs is filled from the first row's Num only when LerNumeroDocs returns
                ' something; otherwise the column keeps whatever the query put there.
                If myDtAux.Rows.Count > 0 Then
                    myRow.Item("NoDocs") = myDtAux.Rows(0).Item("Num")
                End If
                nCount += 1
                ' Long is narrowed to Int for the progress bar, which is fine while the row count
                ' fits an Integer.
                PB.Value = CInt(nCount)
            Next
            PB.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or Nothing when the dialog is not confirmed with OK.
    ''' </summary>
    Public Function OpenFile_Excel() As String
        Dim dlg As New OpenFileDialog
        With dlg
            .AddExtension = True
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            ' CheckFileExists is False so the open dialog accepts a name that does not exist yet,
            ' letting the user pick a new output file.
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenFile_Excel = dlg.FileName
        Else
            OpenFile_Excel = Nothing
        End If
    End Function

    ''' <summary>
    ''' Writes the report to sFicheiroExcel: five merged title rows built from the current filter
    ''' boxes, a print date in row 6, column headers in row 8, and the DataTable from row 9 onward.
    ''' Any existing file at that path is overwritten.
    ''' </summary>
    Public Sub GravaExcel(ByVal sFicheiroExcel As String, ByVal mydt As DataTable)
        Dim ExcelEngine As New Syncfusion.XlsIO.ExcelEngine
        Dim workbook As Syncfusion.XlsIO.IWorkbook
        Dim worksheet As Syncfusion.XlsIO.IWorksheet
        Dim motorExcel As IApplication
        Dim nNumLinE As Long
        Dim nLinha As Short

        motorExcel = ExcelEngine.Excel
        ' Create primary Workbook with one worksheet  
        workbook = motorExcel.Workbooks.Create(1)
        '' para efeitos de gravar nome!
        workbook.SaveAs(sFicheiroExcel)
        ' The new workbook is saved, closed and then reopened from the file, so all later edits
        ' apply to the workbook loaded from sFicheiroExcel.
        workbook.Close()
        ' Open the workbook  
        workbook = motorExcel.Workbooks.Open(sFicheiroExcel)
        worksheet = workbook.Worksheets(0)
        worksheet.Range("A1:A1").Value = "Mapa Classificação Artigos"
        ' Each title row is merged across A to N, the same fourteen columns that the headers below
        ' use.
        worksheet.Range("A1:n1").Merge()
        worksheet.Range("A1:N1").HorizontalAlignment = ExcelHAlign.HAlignCenter
        With worksheet.Range("A1:N1")
            .EntireRow.CellStyle.Font.Size = 20
            .EntireRow.CellStyle.Font.Bold = True
        End With

        ' The subtitles are read from the form's controls, so they match the filters only while
        ' the boxes still hold the values used for the query.
        worksheet.Range("A2:A2").Value = "de  " & Format(dtp_PrData.Value, "dd-MM-yyyy") & " a " & Format(dtp_UltData.Value, "dd-MM-yyyy")
        worksheet.Range("A2:N2").Merge()
        worksheet.Range("A2:N2").HorizontalAlignment = ExcelHAlign.HAlignCenter
        With worksheet.Range("A2:N2")
            .EntireRow.CellStyle.Font.Size = 15
            .EntireRow.CellStyle.Font.Bold = True
        End With
        worksheet.Range("A3:A3").Value = "do Artigo " & Tb_PrArtigo.Text & " ao " & Tb_UltArtigo.Text
        worksheet.Range("A3:N3").Merge()
        worksheet.Range("A3:N3").HorizontalAlignment = ExcelHAlign.HAlignCenter
        With worksheet.Range("A3:N3")
            .EntireRow.CellStyle.Font.Size = 15
            .EntireRow.CellStyle.Font.Bold = True
        End With
        worksheet.Range("A4:A4").Value = "Grupo " & Tb_Grupo.Text & " Família " & Tb_Fam.Text & " SubFamília " & Tb_SubFam.Text
        worksheet.Range("A4:N4").Merge()
        worksheet.Range("A4:N4").HorizontalAlignment = ExcelHAlign.HAlignCenter
        With worksheet.Range("A4:N4")
            .EntireRow.CellStyle.Font.Size = 15
            .EntireRow.CellStyle.Font.Bold = True
        End With
        worksheet.Range("A5:A5").Value = "Classificação " & Tb_Class.Text
        worksheet.Range("A5:N5").Merge()
        worksheet.Range("A5:N5").HorizontalAlignment = ExcelHAlign.HAlignCenter
        With worksheet.Range("A5:N5")
            .EntireRow.CellStyle.Font.Size = 15
            .EntireRow.CellStyle.Font.Bold = True
        End With
        ' Row 6 holds the day the report was produced, and row 7 is left blank.
        worksheet.Range("A6:A6").Value = "Data: " & Format(Now, "dd-MM-yyyy")

        nLinha = 8
        ' nNumLinE is the last data row. For example, 3 rows give headers in row 8, data in rows 9
        ' to 11, and nNumLinE = 11, so the column formats below cover rows 8 to 11.
        nNumLinE = mydt.Rows.Count + nLinha
        '' IdDoc
        worksheet.Range("A" & nLinha & ":A" & nLinha).Value = "IdDoc"
        '' Data
        worksheet.Range("B" & nLinha & ":B" & nLinha).Value = "Data"
        '' Vendedor
        worksheet.Range("C" & nLinha & ":C" & nLinha).Value = "Vendedor"
        '' Cliente
        worksheet.Range("D" & nLinha & ":D" & nLinha).Value = "Cliente"
        '' NomeCliente
        worksheet.Range("E" & nLinha & ":E" & nLinha).Value = "Nome Cliente"
        '' Artigo
        worksheet.Range("F" & nLinha & ":F" & nLinha).Value = "Artigo"
        '' Designacao
        worksheet.Range("G" & nLinha & ":G" & nLinha).Value = "Designação Artigo"
        '' Quant
        worksheet.Range("H" & nLinha & ":H" & nLinha).Value = "Qtd Enc."
        '' Classe
        worksheet.Range("I" & nLinha & ":I" & nLinha).Value = "Classe"
        '' Satisfação
        worksheet.Range("J" & nLinha & ":J" & nLinha).Value = "Satisf"
        '' NoDiasSat
        worksheet.Range("K" & nLinha & ":K" & nLinha).Value = "No Dias Sat."
        '' NoDiasAtraso
        worksheet.Range("L" & nLinha & ":L" & nLinha).Value = "No Dias Atrs"
        '' QuantPendntes
        worksheet.Range("M" & nLinha & ":M" & nLinha).Value = "Qtd Pend."
        '' NoDocs
        worksheet.Range("N" & nLinha & ":N" & nLinha).Value = "No Docs"

        '' FORMATOS no Excel
        '' IdDoc
        worksheet.Range("A" & nLinha & ":A" & nNumLinE).NumberFormat = "@"
        ' Text format "@" keeps codes such as IdDoc as typed, so leading zeros are not lost.
        worksheet.Range("A" & nLinha & ":A" & nNumLinE).ColumnWidth = 20
        '' Data
        worksheet.Range("B" & nLinha & ":B" & nNumLinE).NumberFormat = "dd-MM-yyyyy"
        worksheet.Range("B" & nLinha & ":B" & nNumLinE).ColumnWidth = 11
        '' Vendedor
        worksheet.Range("C" & nLinha & ":C" & nNumLinE).NumberFormat = "@"
        worksheet.Range("C" & nLinha & ":C" & nNumLinE).ColumnWidth = 25
        '' Cliente
        worksheet.Range("D" & nLinha & ":D" & nNumLinE).NumberFormat = "@"
        worksheet.Range("D" & nLinha & ":D" & nNumLinE).ColumnWidth = 15
        '' NomeCliente
        worksheet.Range("E" & nLinha & ":E" & nNumLinE).NumberFormat = "@"
        worksheet.Range("E" & nLinha & ":E" & nNumLinE).ColumnWidth = 65
        '' Artigo 
        worksheet.Range("F" & nLinha & ":F" & nNumLinE).NumberFormat = "@"
        worksheet.Range("F" & nLinha & ":F" & nNumLinE).ColumnWidth = 15
        '' Designacao 
        worksheet.Range("G" & nLinha & ":G" & nNumLinE).NumberFormat = "@"
        worksheet.Range("G" & nLinha & ":G" & nNumLinE).ColumnWidth = 65
        '' QuantidadeEncomendada
        worksheet.Range("H" & nLinha & ":H" & nNumLinE).NumberFormat = "### ##0.00;-### ##0.00;;@"
        ' In this format the sections are positive;negative;zero;text. The empty third section
        ' shows zeros as blank cells, and "@" lets text pass through.
        worksheet.Range("H" & nLinha & ":H" & nNumLinE).ColumnWidth = 12
        '' Classe
        worksheet.Range("I" & nLinha & ":I" & nNumLinE).NumberFormat = "@"
        worksheet.Range("I" & nLinha & ":I" & nNumLinE).ColumnWidth = 7
        '' Satisfação
        worksheet.Range("J" & nLinha & ":J" & nNumLinE).NumberFormat = "@"
        worksheet.Range("J" & nLinha & ":J" & nNumLinE).ColumnWidth = 5
        '' NoDiasSat
        worksheet.Range("K" & nLinha & ":K" & nNumLinE).NumberFormat = "### ##0;-### ##0;;@"
        worksheet.Range("K" & nLinha & ":K" & nNumLinE).ColumnWidth = 12
        '' NoDiasAtraso
        worksheet.Range("L" & nLinha & ":L" & nNumLinE).NumberFormat = "### ##0;-### ##0;;@"
        worksheet.Range("L" & nLinha & ":L" & nNumLinE).ColumnWidth = 12
        '' QuantPendntes
        worksheet.Range("M" & nLinha & ":M" & nNumLinE).NumberFormat = "### ##0.00;-### ##0.00;;@"
        worksheet.Range("M" & nLinha & ":M" & nNumLinE).ColumnWidth = 12
        '' NoDocs
        worksheet.Range("N" & nLinha & ":N" & nNumLinE).NumberFormat = "### ##0;-### ##0;;@"
        worksheet.Range("N" & nLinha & ":N" & nNumLinE).ColumnWidth = 12

        ' The table is imported without its own column names, starting at row 9 and column A, so
        ' its columns must come in the order of the headers A to N.
        worksheet.ImportDataTable(mydt, False, nLinha + 1, 1)
        ' The header row is centred and bolded after the import so the data cells are not
        ' affected.
        worksheet.Range("A" & nLinha & ":N" & nLinha).HorizontalAlignment = ExcelHAlign.HAlignCenter
        With worksheet.Range("A" & nLinha & ":N" & nLinha)
            .EntireRow.CellStyle.Font.Bold = True
        End With

        ' Save the spreadsheet  
        workbook.SaveAs(sFicheiroExcel)
        ' The second SaveAs writes the filled sheet over the empty file saved earlier.
        workbook.Close()
        ' Disposing the engine releases the XlsIO resources once the workbook is closed.
        ExcelEngine.Dispose()
    End Sub

End Class
