' Builds an Excel report of items per warehouse (stock, last purchase and sale dates, costs,
' pending orders and group), filtered by sales and purchase document types, an optional group and
' an optional client list that can be included or excluded. On load the form calls the index
' routines on oDados, clears its inputs and fills the document-type boxes from the session's .isi
' file. Bt_Excel_Click drives the export: it stores and rereads the document types, turns them and
' the clients into SQL condition fragments, and asks for a target file. It then fills the shared
' dtExcel through CarregaDetalheImp and passes it to GravaExcel, which lays titles, headers and
' column formats around the imported rows. LigaBD and Licenciamento set up the session and licence
' and end the process when setup fails.
Imports System.ComponentModel

Public Class FrmMapaOutlet
    ''' <summary>
    ''' Taken from sNomeAplicacao when the form is constructed; LigaBD uses it as the base name of
    ''' the .isi file under the user profile.
    ''' </summary>
    Dim sFicheiroisi As String = sNomeAplicacao
    Dim sPercurso As String
    Dim myQueroSair As Boolean = False
    Dim bValidar As Boolean = False
    ''' <summary>
    ''' Holds the last query result between CarregaDetalheImp and GravaExcel; it stays Nothing until
    ''' the first export runs.
    ''' </summary>
    Dim dtExcel As DataTable
    Dim oDados As New Cl_Dados
    Dim sLicenciamento As String

    Private Sub FrmMapaOutlet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs on every load, before the inputs are cleared or the parameters are read.
        VerificaIndices_isi()
        Limpar()

        ' Integer division centres the form in the working area, so the taskbar is left out of the
        ' calculation.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)
        ' * Configura a Form para aceitar KeyDown antes da selecção de controlos
        KeyPreview = True
        bValidar = False
        ' Reads Variaveis.mySession.FicheiroIni, which LigaBD sets; Load does not call LigaBD
        ' itself, so the session must already point at the .isi file.
        LerParametros()
        Label4.Text = ""
        Label3.Text = ""
    End Sub
    ''' <summary>
    ''' Resets only the group, the client list and the exclude flag; the document-type boxes keep
    ''' their values between exports.
    ''' </summary>
    Public Sub Limpar()
        Tb_Grupo.Text = ""
        Tb_Clientes.Text = ""
        Cb_Excluir.Checked = False
    End Sub

    Public Sub LigaBD()
        Dim Percurso As String = String.Empty

        KeyPreview = True
        '# Directoria
        Dim oBase As New Geral.Base
        '# Cria a directoria se NÃO existir
        oBase.Directoria_Criar(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno")
        oBase = Nothing

        Percurso = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\" & sFicheiroisi & ".isi"
        ' Carrega o ficheiro de Sessão/Ligação com os valores por defeito.
        Variaveis.mySession = New DorlaTec.cl_sessao With {
            .FicheiroIni = Percurso
        }
        Dim ConnectionString As String = String.Empty
        Dim ServerName As String = String.Empty
        Dim SqlUser As String = String.Empty
        Dim SqlPassword As String = String.Empty
        Dim sDatabaseName As String = String.Empty
        Dim oIni As New Geral.ini With {
            .FicheiroIni = Percurso
        }
        '#Verifica se os valores de ligação estão presentes
        If Not System.IO.File.Exists(Variaveis.mySession.FicheiroIni) Then
            Dim oBaseDados As New Geral.Base
            If Not oBaseDados.Ligacaodados_Criar(Variaveis.mySession.FicheiroIni) Then
                oBaseDados = Nothing
                End
            End If
        Else
            If oIni.Ler("SQL", "Servidor", False) = "" Or oIni.Ler("Sql", "Username", False) = "" Or oIni.Ler("Sql", "Password", False) = "" Or oIni.Ler("Sql", "Empresa", False) = "" Then
                Dim oBaseDados As New Geral.Base
                If Not oBaseDados.Ligacaodados_Criar(Variaveis.mySession.FicheiroIni) Then
                    oBaseDados = Nothing
                    End

                End If
            End If
        End If
        Dim oBase2 As New Geral.Base
        ' The five variables go in empty and are copied into the session only when this call
        ' returns True; on False the session keeps only the file path set above.
        If oBase2.LigacaoBaseDados(ConnectionString, ServerName, SqlUser, SqlPassword, sDatabaseName, Variaveis.mySession.FicheiroIni) Then
            With Variaveis.mySession
                .ConnectionString = ConnectionString
                .Servidor = ServerName.ToString
                .SqlUser = SqlUser.ToString
                .SqlPassword = SqlPassword.ToString
                .NomeBaseDados = sDatabaseName
                ' The same file as Percurso, written in the same case for file systems that tell case apart.
                .FicheiroIni = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\" & sFicheiroisi & ".isi"
            End With
        End If
        oBase2 = Nothing
        Dim oSistema As New Geral.Sistema
        oSistema = Nothing
        ' Percurso is the same per-user path that was assigned to FicheiroIni.
        sPercurso = Percurso
    End Sub

    Private Sub Bt_cancelar_Click(sender As Object, e As EventArgs) Handles Bt_cancelar.Click
        myQueroSair = True
        ' Cancel clears the filters but leaves the form open, unlike Bt_sair.
        Limpar()
    End Sub
    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        myQueroSair = True
        Me.Close()
    End Sub
    Private Sub FrmMapaOutlet_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        myQueroSair = True
        ' The close is never cancelled, so every exit path, including the close box, closes the
        ' form.
        e.Cancel = False
    End Sub
    Private Sub Bt_Grupo_Click(sender As Object, e As EventArgs) Handles Bt_Grupo.Click
        Dim oListagem As New Cl_Listas
        Dim sGrupo As String = oListagem.Grupos
        ' An empty return from the group list leaves the text unchanged and only puts focus back
        ' in the box.
        If sGrupo > "" Then
            Tb_Grupo.Text = sGrupo
            Tb_Grupo.Select()
            ' The TAB moves focus out of Tb_Grupo, which makes Tb_Grupo_Validating run on the
            ' chosen group; that handler resets bValidar.
            bValidar = True
            SendKeys.Send("{TAB}")
        Else
            Tb_Grupo.Select()
        End If
        oListagem = Nothing
    End Sub
    Private Sub Tb_Grupo_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_Grupo.KeyUp
        '# Teclas de funções
        Select Case e.KeyCode
                '...F1...F2...F3...F4...F5...F6...F7...F8...F9...F10...F11...F12
            Case Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12
                '...0...1...2...3...4...5...6...7...8...9........Numeric
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9
                '...NumPad
            Case Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9
                '...A...B...C...D...E...F...G...H...I...J...K...M
                '...N...O...P...Q...R...S...T...U...V...W...X...Y...Z
            Case Keys.A, Keys.B, Keys.C, Keys.D, Keys.E, Keys.F, Keys.G, Keys.H, Keys.I, Keys.J, Keys.K, Keys.M, Keys.N, Keys.O, Keys.P, Keys.Q, Keys.R, Keys.S, Keys.T, Keys.U, Keys.V, Keys.W, Keys.X, Keys.Y, Keys.Z
            Case Keys.L
                If e.Control Then
                    Bt_Grupo_Click(sender, e)
                End If
        End Select
    End Sub
    Private Sub Tb_Grupo_Validating(sender As Object, e As CancelEventArgs) Handles Tb_Grupo.Validating
        Dim oValida As New Cl_Validacoes
        ' An empty or blank group skips the lookup and is accepted, meaning no group filter.
        If Trim(Tb_Grupo.Text) > "" Then
            Dim aRetorno As List(Of String) = oValida.Grupo(Tb_Grupo.Text)
            ' A first element of "0" is treated as "group not found": the text is cleared and
            ' e.Cancel keeps focus in the box.
            If aRetorno(0) = "0" Then
                e.Cancel = True
                Tb_Grupo.Text = ""
                MsgBox("O Grupo indicado não existe!", MsgBoxStyle.Information, "Consultas iBD")

            Else
                e.Cancel = False
            End If
        End If
        bValidar = False
    End Sub
    Private Sub FrmMapaOutlet_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        '# Move o foco
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
        '# Move o foco
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
        End If
    End Sub
    Private Sub Bt_Excel_Click(sender As Object, e As EventArgs) Handles Bt_Excel.Click
        Dim sVenda As String
        Dim sCompra As String
        Dim aTemp() As String
        Dim sWhereVenda As String
        Dim sWhereCompra As String
        Dim aTemp2() As String
        Dim sWhereClientes As String
        Dim sTemp As String
        Dim nI As Int16
        ' Both document-type lists are required; the export stops here before anything is written
        ' to the .isi file.
        If Tb_Venda.Text = "" Or Tb_Compra.Text = "" Then
            MsgBox("Doc's Venda/Compra incorretos!", MsgBoxStyle.Information, "Consultas iBD")
            Exit Sub
        End If
        ' # Salva os valores antes da desligacao de variaveis
        Dim oIni As New Geral.ini With {
            .FicheiroIni = Variaveis.mySession.FicheiroIni
        }
        ' Values are stored and then read back, so the filters used are what the .isi file holds,
        ' and the next LerParametros restores them.
        oIni.Escrever("Diversos", "Venda", Tb_Venda.Text, False)
        oIni.Escrever("Diversos", "Compra", Tb_Compra.Text, False)

        sVenda = oIni.Ler("Diversos", "Venda", False)
        sCompra = oIni.Ler("Diversos", "Compra", False)
        oIni = Nothing

        ' For example "FT,NC" becomes "c.Tpdoc= 'FT' OR c.Tpdoc= 'NC' "; see Descodifica_Comum for
        ' how empty entries and quotes are handled.
        aTemp = Split(sVenda, ",")
        sWhereVenda = ""
        Call Descodifica_Comum(aTemp, sWhereVenda)
        aTemp = Split(sCompra, ",")
        sWhereCompra = ""
        Call Descodifica_Comum(aTemp, sWhereCompra)
        If Tb_Clientes.Text <> "" Then
            aTemp2 = Split(Tb_Clientes.Text, ",")
            If Cb_Excluir.Checked = False Then
                sWhereClientes = "c.Terceiro IN ("
            Else
                sWhereClientes = "c.Terceiro NOT IN ("
            End If
            sTemp = ""
            ' "C1,C2" builds "'C1','C2',"; the Mid below drops the trailing comma, giving
            ' "c.Terceiro IN ('C1','C2')". Unlike Descodifica_Comum, empty entries are kept here
            ' as ''.
            For nI = 0 To UBound(aTemp2)
                sTemp = sTemp & "'" & Replace(aTemp2(nI), "'", "''") & "',"
            Next
            sTemp = Mid(sTemp, 1, Len(sTemp) - 1)
            sTemp = sTemp & ")"
            sWhereClientes = sWhereClientes & sTemp
        Else
            sWhereClientes = ""
        End If
        Dim sFicheiroExcel As String = OpenFile_Excel()
        ' The extension check uses the last dot-separated piece: "report" and "a.csv" get ".xlsx"
        ' added ("a.csv.xlsx"), "a.XLS" is kept, and "C:\my.dir\report" also gets ".xlsx" because
        ' its last piece is "dir\report".
        Dim aFich() As String = Split(sFicheiroExcel, ".")
        If sFicheiroExcel <> "" Then
            If UBound(aFich) >= 1 Then
                If UCase(aFich(UBound(aFich))) = "XLS" Or UCase(aFich(UBound(aFich))) = "XLSX" Then

                Else
                    sFicheiroExcel = sFicheiroExcel & ".xlsx"
                End If
            Else
                sFicheiroExcel = sFicheiroExcel & ".xlsx"
            End If
        End If

        ' A cancelled dialog returns Nothing, which VB compares as equal to "", so no query runs
        ' and no file is written.
        If sFicheiroExcel <> "" Then
            Call CarregaDetalheImp(sWhereVenda, sWhereCompra, sWhereClientes)
            ' CarregaDetalheImp always leaves dtExcel set, either as a copy or as an empty clone,
            ' so this count is safe to read after it.
            If dtExcel.Rows.Count > 0 Then
                Call GravaExcel(sFicheiroExcel, Tb_Grupo.Text)
                Process.Start(sFicheiroExcel)
            Else
                MsgBox("Não existem linhas para as condições solicitadas!", MsgBoxStyle.Information, "Consultas iBD")
            End If
        End If
        ' Filters are cleared after every attempt, whether or not a file was produced.
        Bt_cancelar_Click(sender, e)

    End Sub
    Public Function OpenFile_Excel() As String

        Dim openFileDialog1 As New OpenFileDialog

        With openFileDialog1
            .AddExtension = True
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            ' The file does not need to exist, so the dialog also serves to name a new output
            ' file.
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With

        ' Show the Dialog.
        If openFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return openFileDialog1.FileName
        Else
            Return Nothing
        End If
    End Function

    Public Sub CarregaDetalheImp(sWhereVenda As String, sWhereCompra As String, sWhereClientes As String)
        ' All three condition strings and the group are handed straight to oDados.LerValores; an
        ' empty string is passed when there is no client filter.
        Dim dtTemp As DataTable = oDados.LerValores(sWhereVenda, sWhereCompra, sWhereClientes, Tb_Grupo.Text)

        If dtTemp.Rows.Count > 0 Then
            dtExcel = dtTemp.Copy

        Else
            ' Clone keeps only the column structure, so dtExcel has zero rows and Bt_Excel_Click
            ' shows the "no rows" message.
            dtExcel = dtTemp.Clone
        End If
    End Sub

    Public Sub LerParametros()
        Dim oIni As New Geral.ini With {
            .FicheiroIni = Variaveis.mySession.FicheiroIni
        }
        Tb_Venda.Text = oIni.Ler("Diversos", "Venda", False)
        Tb_Compra.Text = oIni.Ler("Diversos", "Compra", False)
        oIni = Nothing
    End Sub

    ''' <summary>
    ''' Appends one "c.Tpdoc= '…' " term per non-empty entry, joined with " OR ", to whatever sWhere
    ''' already holds. "FT,,NC" gives two terms, and an input of only empty entries leaves sWhere
    ''' unchanged. Single quotes are doubled, so "A'B" becomes 'A''B'.
    ''' </summary>
    Public Sub Descodifica_Comum(sTemp() As String, ByRef sWhere As String)
        Dim nI As Int16

        For nI = 0 To UBound(sTemp)
            If sTemp(nI) > "" Then
                If sWhere > "" Then
                    sWhere = sWhere & " OR "
                End If
                sWhere = sWhere & "c.Tpdoc= '" & Replace(sTemp(nI), "'", "''") & "' "

            End If
        Next
    End Sub

    Public Sub GravaExcel(sFicheiroExcel As String, sGrupo As String)
        Dim excelEngine As New Syncfusion.XlsIO.ExcelEngine
        Dim app As Syncfusion.XlsIO.IApplication = excelEngine.Excel
        Dim oWorkbook As Syncfusion.XlsIO.IWorkbook
        Dim oWorkSheet As Syncfusion.XlsIO.IWorksheet
        Dim oWorkbook2 As Syncfusion.XlsIO.IWorkbook
        Dim nLinhaCabecalho As Int16
        Dim nUltimaLinha As Long
        Dim Range As Syncfusion.XlsIO.IRange
        Dim sTexto As String = ""

        ' The empty workbook is saved and then reopened from disk, so any existing file at that
        ' path is overwritten before the report is written.
        oWorkbook = app.Workbooks.Create(1)
        oWorkbook.SaveAs(sFicheiroExcel)
        oWorkbook.Close()

        oWorkbook2 = app.Workbooks.Open(sFicheiroExcel)
        oWorkSheet = oWorkbook2.Worksheets(0)

        If sGrupo = "" Then
            sTexto = "Grupo: (Todos)"
        Else
            sTexto = "Grupo: " & sGrupo
        End If
        oWorkSheet.Range("A1:A1").Value = "Mapa Outlet"
        oWorkSheet.Range("A1:K1").Merge()
        oWorkSheet.Range("A1:K1").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
        Range = oWorkSheet.Range("A1:K1")
        ' EntireRow applies the font to the whole row, not only to the merged A:K cells.
        Range.EntireRow.CellStyle.Font.Size = 20
        Range.EntireRow.CellStyle.Font.Bold = True

        oWorkSheet.Range("A3:A3").Value = sTexto
        oWorkSheet.Range("A3:K3").Merge()
        oWorkSheet.Range("A3:K3").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
        Range = oWorkSheet.Range("A3:K3")
        Range.EntireRow.CellStyle.Font.Size = 15
        Range.EntireRow.CellStyle.Font.Bold = True
        ' Row 5 repeats the client filter as the user typed it, with "Somente" or "Exceto"
        ' following Cb_Excluir.
        If Tb_Clientes.Text = "" Then
            oWorkSheet.Range("A5:A5").Value = "Clientes: Todos"
        Else
            If Cb_Excluir.Checked = False Then
                oWorkSheet.Range("A5:A5").Value = "Clientes: Somente " & Tb_Clientes.Text & ""
            Else
                oWorkSheet.Range("A5:A5").Value = "Clientes: Exceto " & Tb_Clientes.Text & ""
            End If
        End If
        oWorkSheet.Range("A5:K5").Merge()
        oWorkSheet.Range("A5:K5").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
        Range = oWorkSheet.Range("A5:K5")
        Range.EntireRow.CellStyle.Font.Size = 15
        Range.EntireRow.CellStyle.Font.Bold = True

        oWorkSheet.Range("A6:A6").Value = "Data: " & Format(Now, "dd-MM-yyyy")

        ' Headers go in row 8 and data starts in row 9. With 5 rows nUltimaLinha is 13, so formats
        ' and widths cover rows 8 to 13.
        nLinhaCabecalho = 8
        nUltimaLinha = dtExcel.Rows.Count + nLinhaCabecalho

        oWorkSheet.Range("A" & nLinhaCabecalho & ":A" & nLinhaCabecalho).Value = "Artigo"
        oWorkSheet.Range("B" & nLinhaCabecalho & ":B" & nLinhaCabecalho).Value = "Descrição Artigo"
        oWorkSheet.Range("C" & nLinhaCabecalho & ":C" & nLinhaCabecalho).Value = "Armazém"
        oWorkSheet.Range("D" & nLinhaCabecalho & ":D" & nLinhaCabecalho).Value = "Stk Arm"
        oWorkSheet.Range("E" & nLinhaCabecalho & ":E" & nLinhaCabecalho).Value = "Dt Ult.Compra"
        oWorkSheet.Range("F" & nLinhaCabecalho & ":F" & nLinhaCabecalho).Value = "Dt Ult.Saída"
        oWorkSheet.Range("G" & nLinhaCabecalho & ":G" & nLinhaCabecalho).Value = "Ult.Compra"
        oWorkSheet.Range("H" & nLinhaCabecalho & ":H" & nLinhaCabecalho).Value = "Custo Médio"
        oWorkSheet.Range("I" & nLinhaCabecalho & ":I" & nLinhaCabecalho).Value = "Valor Linha"
        oWorkSheet.Range("J" & nLinhaCabecalho & ":J" & nLinhaCabecalho).Value = "Enc. Pend."
        oWorkSheet.Range("K" & nLinhaCabecalho & ":K" & nLinhaCabecalho).Value = "Grupo"

        oWorkSheet.Range("A" & nLinhaCabecalho & ":A" & nUltimaLinha).NumberFormat = "@"

        oWorkSheet.Range("A" & nLinhaCabecalho & ":A" & nUltimaLinha).ColumnWidth = 20
        oWorkSheet.Range("B" & nLinhaCabecalho & ":B" & nUltimaLinha).NumberFormat = "@"
        oWorkSheet.Range("B" & nLinhaCabecalho & ":B" & nUltimaLinha).ColumnWidth = 70
        oWorkSheet.Range("C" & nLinhaCabecalho & ":C" & nUltimaLinha).NumberFormat = "@"
        oWorkSheet.Range("C" & nLinhaCabecalho & ":C" & nUltimaLinha).ColumnWidth = 10
        ' Sections are positive;negative;zero;text, and the empty zero section shows zero values
        ' as blank cells.
        oWorkSheet.Range("D" & nLinhaCabecalho & ":D" & nUltimaLinha).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"
        oWorkSheet.Range("D" & nLinhaCabecalho & ":D" & nUltimaLinha).ColumnWidth = 10
        oWorkSheet.Range("E" & nLinhaCabecalho & ":E" & nUltimaLinha).NumberFormat = "dd-MM-yyyyy"
        oWorkSheet.Range("E" & nLinhaCabecalho & ":E" & nUltimaLinha).ColumnWidth = 15
        oWorkSheet.Range("F" & nLinhaCabecalho & ":F" & nUltimaLinha).NumberFormat = "dd-MM-yyyyy"
        oWorkSheet.Range("F" & nLinhaCabecalho & ":F" & nUltimaLinha).ColumnWidth = 15
        oWorkSheet.Range("G" & nLinhaCabecalho & ":G" & nUltimaLinha).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"
        oWorkSheet.Range("G" & nLinhaCabecalho & ":G" & nUltimaLinha).ColumnWidth = 12
        oWorkSheet.Range("H" & nLinhaCabecalho & ":H" & nUltimaLinha).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"
        oWorkSheet.Range("H" & nLinhaCabecalho & ":H" & nUltimaLinha).ColumnWidth = 12
        oWorkSheet.Range("I" & nLinhaCabecalho & ":I" & nUltimaLinha).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"
        oWorkSheet.Range("I" & nLinhaCabecalho & ":I" & nUltimaLinha).ColumnWidth = 12
        oWorkSheet.Range("J" & nLinhaCabecalho & ":J" & nUltimaLinha).NumberFormat = "### ### ##0.00;-### ### ##0.00;;@"
        oWorkSheet.Range("J" & nLinhaCabecalho & ":J" & nUltimaLinha).ColumnWidth = 12
        oWorkSheet.Range("K" & nLinhaCabecalho & ":K" & nUltimaLinha).NumberFormat = "@"
        oWorkSheet.Range("K" & nLinhaCabecalho & ":K" & nUltimaLinha).ColumnWidth = 30

        ' False leaves out the DataTable's column names, since the headers are written above; the
        ' table's columns map in order onto A..K.
        oWorkSheet.ImportDataTable(dtExcel, False, nLinhaCabecalho + 1, 1)

        oWorkSheet.Range("A" & nLinhaCabecalho & ":K" & nLinhaCabecalho).HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
        Range = oWorkSheet.Range("A" & nLinhaCabecalho & ":K" & nLinhaCabecalho)
        Range.EntireRow.CellStyle.Font.Bold = True
        oWorkbook2.SaveAs(sFicheiroExcel)
        oWorkbook2.Close()
        ' Disposing the engine after the save and close releases the workbook before Process.Start
        ' opens the file.
        excelEngine.Dispose()

    End Sub
    Public Sub Licenciamento()
        Dim oLicenca = New Geral.Licenca With {
            .Aplicacao = 56,
            .VersaoApp = My.Application.Info.Version.ToString
        }
        ' A failed check shows the licence message and then ends the whole process with End.
        If oLicenca.VerificaLicenca() = False Then
            MsgBox(oLicenca.Mensagem, vbCritical, "Consultas iBD")
            Me.Close()
            End
        End If
        ' Info is called before DataValidade and Cliente are read.
        oLicenca.Info()
        ' Counts calendar days from now to expiry. With 10 days left the warning shows; zero or
        ' negative values also fall under 16 and show it.
        Dim nDias As Long = DateDiff("d", Now, oLicenca.DataValidade)
        If nDias < 16 Then
            MsgBox("Faltam " & nDias & " dias para terminar a licença!", MsgBoxStyle.Information, "Consultas iBD")
        End If
        sLicenciamento = oLicenca.Cliente
    End Sub
    ''' <summary>
    ''' Passes each index name with its table to one of five separate oDados routines; two of them
    ''' target DOCGCLIN.
    ''' </summary>
    Public Sub VerificaIndices_isi()
        oDados.CriaIndice_1("isi_ARTIGOS_01", "ARTIGOS")
        oDados.CriaIndice_2("isi_ARTARM_01", "ARTARM")
        oDados.CriaIndice_3("isi_DOCGCCAB_01", "DOCGCCAB")
        oDados.CriaIndice_4("isi_DOCGCLIN_01", "DOCGCLIN")
        oDados.CriaIndice_5("isi_DOCGCLIN_02", "DOCGCLIN")
    End Sub
End Class
