''' <summary>
''' Lets the user pick an Excel workbook, loads its first worksheet into dtExcel, and then applies
''' each flagged row as an update through oDados. Choosing a file through Bt_Folder fills dtExcel
''' via AbrirExcel, and BtConf is enabled only when that table has rows, so TrataExcel, which BtConf
''' runs, always has dtExcel loaded. TrataExcel reads fixed column positions: 0 is the client key, 3
''' the yes flag, 4 the row type, 5 to 7 the group, model and AreaNegocio filters, 8 a salesperson
''' name, 9 a company group and 10 a discount. Type V sets the client's salesperson, GC sets its
''' company group, and GA creates, updates or deletes a discount entry.
''' </summary>
Public Class FrmBussola
    Dim dtExcel As DataTable
    Dim oDados As New Cl_Dados

    Private Sub FrmBussola_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Limpar()
        ' Integer division centres the form in the working area: a 1040-pixel-high area and a
        ' 400-pixel-high form give a Top of 320.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)
        ' KeyPreview lets FrmBussola_KeyDown see keys before the focused control does, and the
        ' Enter/Escape navigation depends on that.
        Me.KeyPreview = True
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        Me.Close()
    End Sub

    Private Sub btCancGerar_Click(sender As Object, e As EventArgs) Handles btCancGerar.Click
        Limpar()
    End Sub

    Private Sub BtConf_Click(sender As Object, e As EventArgs) Handles BtConf.Click
        TrataExcel()
        MsgBox("Tarefa concluída!", vbInformation, "Consultas iBD")
        Tb_Folder.Text = ""
    End Sub

    Private Sub FrmBussola_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = False
    End Sub

    Sub Limpar()
        Tb_Folder.Text = ""
        ' BtConf stays disabled until EscolheFolder has loaded a non-empty sheet, so TrataExcel
        ' never runs before dtExcel is set.
        BtConf.Enabled = False
    End Sub

    Private Sub Bt_Folder_Click(sender As Object, e As EventArgs) Handles Bt_Folder.Click
        ' BtConf is disabled first, so a failed or cancelled choice leaves no way to process a
        ' previously loaded file.
        BtConf.Enabled = False
        EscolheFolder()
    End Sub

    Sub EscolheFolder()
        Dim sFolder As String
        sFolder = OpenFile_Excel()
        Try
            ' A cancelled dialog returns Nothing, which Visual Basic compares as equal to an empty
            ' string, so nothing is loaded.
            If sFolder <> "" Then
                Tb_Folder.Text = sFolder
                AbrirExcel(sFolder)
                If dtExcel.Rows.Count > 0 Then
                    BtConf.Enabled = True
                Else
                    MsgBox("Excel sem conteúdo!", vbInformation, "Consultas iBD")
                End If
            End If
        Catch ex As Exception
            ' Errors from opening or exporting the workbook land here. The path is cleared and
            ' focus returns to the folder button so the user can choose again.
            MsgBox(ex.Message, vbInformation, "Consultas iBD")
            Tb_Folder.Text = ""
            Bt_Folder.Select()
        End Try
    End Sub

    Private Sub FrmBussola_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Enter com Tab ------
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            ' Enter is swallowed and replaced by Tab to move to the next control, and Escape below
            ' sends Shift+Tab to move back.
            SendKeys.Send("{TAB}")
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
        End If
    End Sub

    Function OpenFile_Excel() As String
        Dim fdlg As New OpenFileDialog()
        With fdlg
            .AddExtension = True
            ' The *.xls* pattern matches .xls as well as longer extensions such as .xlsx and
            ' .xlsm.
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With

        If fdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return fdlg.FileName
        Else : Return Nothing
        End If
    End Function

    Sub AbrirExcel(sFile As String)
        Dim xlApp As New Syncfusion.XlsIO.ExcelEngine()
        Dim xlAppExcel As Syncfusion.XlsIO.IApplication
        Dim xlWorkBookExcel As Syncfusion.XlsIO.IWorkbook
        Dim xlWorksheet As Syncfusion.XlsIO.IWorksheet
        xlAppExcel = xlApp.Excel
        Try
            xlWorkBookExcel = xlAppExcel.Workbooks.Open(sFile)
            xlWorksheet = xlWorkBookExcel.Worksheets(0)
            ' Only the first worksheet's used range is exported, with formulas replaced by their
            ' computed values. dtExcel is replaced only if this export succeeds.
            dtExcel = xlWorksheet.ExportDataTable(xlWorksheet.UsedRange, Syncfusion.XlsIO.ExcelExportDataTableOptions.ComputedFormulaValues)
            xlWorkBookExcel.Close()
        Finally
            ' This runs whether or not opening succeeded. Turning off ThrowNotSavedOnDestroy keeps
            ' Dispose from raising an error for the unsaved workbook, so the engine is released.
            xlApp.ThrowNotSavedOnDestroy = False
            xlApp.Dispose()
        End Try
    End Sub

    Sub TrataExcel()
        Dim prcAtu As Integer = 0
        For Each rowExcel As DataRow In dtExcel.Rows
            prcAtu += 1
            ' The first row of dtExcel is skipped, and rows whose column 0 is null are ignored.
            If prcAtu > 1 Then
                If Not IsDBNull(rowExcel.Item(0)) Then
                    ' UCase makes the flag case-insensitive, so "sim" also counts; an empty cell
                    ' does not.
                    If UCase(TransformaEmString(rowExcel.Item(3))) = "SIM" Then
                        ' Row types other than V, GC and GA are ignored.
                        Select Case rowExcel.Item(4)

                            Case "V"
                                ProcessaVendedor(rowExcel)

                            Case "GC"
                                ProcessaGrupoClientes(rowExcel)

                            Case "GA"
                                If TransformaEmString(rowExcel.Item(5)) > "" Or
                                    TransformaEmString(rowExcel.Item(6)) > "" Or
                                    TransformaEmString(rowExcel.Item(7)) > "" Then
                                    ProcessaExcecao(rowExcel)
                                End If
                        End Select
                    End If
                End If
            End If
        Next
    End Sub

    Sub ProcessaVendedor(rowExcel As DataRow)
        Dim sNome As String
        Dim sCodigo As String
        Dim TbVendedor As DataTable

        ' The name is uppercased before lookup, and only the first matching salesperson's Codigo
        ' is used. Nothing changes unless both this lookup and the client lookup return rows.
        sNome = UCase(rowExcel.Item(8))
        TbVendedor = oDados.LerVendedorbyNome(sNome)
        If TbVendedor.Rows.Count > 0 Then
            sCodigo = TbVendedor.Rows(0).Item("Codigo")
            TbVendedor = oDados.LerCliente(rowExcel(0))
            If TbVendedor.Rows.Count > 0 Then
                ' The same code is written to both Vendedor and GesCnt.
                TbVendedor.Rows(0).Item("Vendedor") = sCodigo
                TbVendedor.Rows(0).Item("GesCnt") = sCodigo
                oDados.AtualizaCliente(TbVendedor, rowExcel(0))
            End If
        End If
    End Sub

    Sub ProcessaGrupoClientes(rowExcel As DataRow)
        Dim sCodigo As String
        Dim tbClientes As DataTable
        Dim tbGrupo As DataTable
        ' Column 9 is passed as read. The client is updated only when both the group lookup and
        ' the client lookup return a row.
        tbGrupo = oDados.LerGrupoEmpresa(rowExcel(9))
        If tbGrupo.Rows.Count > 0 Then
            sCodigo = tbGrupo.Rows(0).Item("Codigo")
            tbClientes = oDados.LerCliente(rowExcel(0))
            If tbClientes.Rows.Count > 0 Then
                tbClientes.Rows(0).Item("Grupo_Empresa") = sCodigo
                oDados.AtualizaCliente(tbClientes, rowExcel(0))
            End If
        End If
    End Sub

    Sub ProcessaExcecao(rowExcel As DataRow)
        Dim sGrupo As String
        Dim sModelo As String
        Dim dDesconto As Decimal
        Dim tbDescontos As DataTable
        Dim sCodigo As String
        Dim dtVazio As Date = CDate("30-12-1899")
        Dim sCliente As String
        Dim sAN As String

        ' Empty filter cells become the wildcard "*". A newly inserted row also stores Familia,
        ' SubFamilia, Artigo and GrupoCliente as "*".
        sGrupo = IIf(TransformaEmString(rowExcel.Item(5)) > "", rowExcel.Item(5), "*")
        sModelo = IIf(TransformaEmString(rowExcel.Item(6)) > "", rowExcel.Item(6), "*")
        sCliente = IIf(TransformaEmString(rowExcel.Item(0)) > "", rowExcel.Item(0), "*")
        sAN = IIf(TransformaEmString(rowExcel.Item(7)) > "", rowExcel.Item(7), "*")
        ' Column 10 is scaled by 100, so if TransformaEmDouble yields 0.15 the stored discount is
        ' 15.
        dDesconto = TransformaEmDouble(rowExcel.Item(10)) * 100

        ' Square brackets are stripped after the wildcard defaults are applied, so a cell "[M1]"
        ' is looked up and stored as M1. sCliente is not stripped.
        sModelo = Replace(sModelo, "[", "")
        sModelo = Replace(sModelo, "]", "")

        sGrupo = Replace(sGrupo, "[", "")
        sGrupo = Replace(sGrupo, "]", "")

        sAN = Replace(sAN, "[", "")
        sAN = Replace(sAN, "]", "")

        ' A positive discount updates the first matching entry or inserts a new one. Zero or a
        ' negative value deletes any matching entry.
        If dDesconto > 0 Then
            tbDescontos = oDados.LerDesconto(sGrupo, sModelo, sCliente, sAN)
            If tbDescontos.Rows.Count > 0 Then
                tbDescontos.Rows(0).Item("Desconto") = dDesconto
                oDados.AtualizaDesconto(tbDescontos, sGrupo, sModelo, sCliente, sAN)
            Else
                ' New codes are the highest existing code plus one, or 1 when there is no code yet
                ' (MaxCodigo is null): MaxCodigo 41 gives 42.
                tbDescontos = oDados.LerProximo()
                If tbDescontos.Rows.Count = 0 OrElse IsDBNull(tbDescontos.Rows(0).Item("MaxCodigo")) Then
                    sCodigo = 1
                Else
                    sCodigo = tbDescontos.Rows(0).Item("MaxCodigo") + 1
                End If
                ' The table returned here provides the columns for NewRow. The new row is added to
                ' it and saved with AtualizaDesconto.
                tbDescontos = oDados.LerDesconto("$#&", "$#&", "$$&&%%", "&&%%")

                Dim rowDesconto As DataRow
                rowDesconto = tbDescontos.NewRow
                rowDesconto("Codigo") = sCodigo
                rowDesconto("Nome") = ""
                ' Linha is set to 1 and both dates get the same dtVazio value. Cliente takes
                ' column 0 as read rather than sCliente.
                rowDesconto("Linha") = 1
                rowDesconto("AreaNegocio") = sAN
                rowDesconto("Grupo") = sGrupo
                rowDesconto("Familia") = "*"
                rowDesconto("SubFamilia") = "*"
                rowDesconto("Modelo") = sModelo
                rowDesconto("Artigo") = "*"
                rowDesconto("GrupoCliente") = "*"
                rowDesconto("Cliente") = rowExcel.Item(0)
                rowDesconto("DataInicio") = dtVazio
                rowDesconto("DataFim") = dtVazio
                rowDesconto("Desconto") = dDesconto
                rowDesconto("Acrescenta") = 0
                tbDescontos.Rows.Add(rowDesconto)
                oDados.AtualizaDesconto(tbDescontos, sGrupo, sModelo, sCliente, sAN)
            End If
        Else
            ' This read only checks that a match exists before ApagaDesconto is called with the
            ' same four keys.
            tbDescontos = oDados.LerDesconto(sGrupo, sModelo, sCliente, sAN)
            If tbDescontos.Rows.Count > 0 Then
                oDados.ApagaDesconto(sGrupo, sModelo, sCliente, sAN)
            End If
        End If

    End Sub

End Class
