''' <summary>
''' Tests that drive the outlet map, article classification and Bússola forms against the database,
''' then check the cells of the workbook produced or the rows the import wrote. Each test seeds rows
''' with Inserir, Cabecalho and Linha, fills in the form's boxes, clicks a button inside a Respostas
''' scope, and then reads the result back through Celula or oDados. Confirmar builds a one-sheet
''' workbook from its arguments and runs Bússola's pick and confirm steps on it.
''' BussolaMudaClientesEExcepcoes calls Confirmar three times in a row, so each later call acts on
''' the exception that the earlier call left behind.
''' </summary>
Public Class ExcelTestes
    ''' <summary>
    ''' Used only to read back client and discount rows after a Bússola import.
    ''' </summary>
    Private ReadOnly oDados As New Cl_Dados

    Public Sub New()
        Ligar()
        ' xUnit builds a new instance for each Fact, so this runs before every test and clears
        ' each table the tests insert into.
        Limpar("DocGCCab", "DocGCLin", "Artigos", "ArtArm", "Grupos", "Clientes", "Vendedor", "Grupos_Empresa", "isi_Excepcoes")
    End Sub

    <Fact>
    Public Sub MapaOutletEscreveOsArtigosDoGrupoSemOCliente()
        ' Only G1 is named in Grupos, while A3 is put in G2, so A3 falls outside the group filter
        ' used below.
        Inserir("Grupos", "Cod", "G1", "Descr", "Grupo Um")
        For Each asArtigo() As String In {({"A1", "G1"}), ({"A2", "G1"}), ({"A3", "G2"})}
            Inserir("Artigos", "Codigo", asArtigo(0), "Nome", "Artigo " & asArtigo(0), "Grupo", asArtigo(1), "ArtOuDes", 0, "Inactivo", 0)
            Inserir("ArtArm", "Artigo", asArtigo(0), "Armazem", "AR1", "Existenc", 10, "UltPCM", 2.5)
        Next
        ' This purchase of A1 on 5 January is the date the map later shows in E9.
        Cabecalho("FC", 1, New Date(2026, 1, 5))
        Linha("FC", 1, 1, "A1", "Armazem", "AR1", "Quant", 10)
        ' Orders pending: A1 for C1, A2 only for C2, who is left out, and A3 of another group.
        For Each asEncomenda() As String In {({"1", "C1", "A1"}), ({"2", "C2", "A2"}), ({"3", "C1", "A3"})}
            Cabecalho("ENC", asEncomenda(0), New Date(2026, 1, 6), "TpTerc", 2, "AreaG", 2, "Terceiro", asEncomenda(1))
            Linha("ENC", asEncomenda(0), 1, asEncomenda(2), "Armazem", "AR1", "Quant", 5)
        Next
        ' The workbook is written here, and Celula reads it back after the form closes.
        Dim sFicheiro As String = NovoFicheiro("mapa.xlsx")

        Using oForm As New FrmMapaOutlet, oRespostas As New Respostas(sFicheiro)
            oForm.Show()
            oForm.Tb_Venda.Text = "FT"
            ' A list may end with a comma.
            oForm.Tb_Compra.Text = "FC,"
            ' With Cb_Excluir checked, C2 becomes an exclusion rather than a filter, as the
            ' "Exceto C2" heading in A5 shows.
            oForm.Tb_Grupo.Text = "G1"
            oForm.Tb_Clientes.Text = "C2"
            oForm.Cb_Excluir.Checked = True
            CorrerAteAbrir(oForm.Bt_Excel)
        End Using

        ' Only A1 survives: A2's only order is for the excluded C2 and A3 is in G2, so row 9 is
        ' the single data row and A10 is empty.
        Assert.Equal("Clientes: Exceto C2", Celula(sFicheiro, "A5").StringCellValue)
        Assert.Equal({"Artigo", "Grupo"}, {Celula(sFicheiro, "A8").StringCellValue, Celula(sFicheiro, "K8").StringCellValue})
        Assert.Equal({"A1", "AR1"}, {Celula(sFicheiro, "A9").StringCellValue, Celula(sFicheiro, "C9").StringCellValue})
        Assert.Equal(New Date(2026, 1, 5), Celula(sFicheiro, "E9").DateCellValue.Value)
        ' J9 holds the pending order quantity of 5 for A1's order to C1.
        Assert.Equal(5, Celula(sFicheiro, "J9").NumericCellValue)
        Assert.Null(Celula(sFicheiro, "A10"))
        ' The sales document type typed into the form is stored in the ini file under
        ' Diversos/Venda.
        Assert.Equal("FT", New Geral.ini With {.FicheiroIni = FicheiroIsi}.Ler("Diversos", "Venda", False))
    End Sub

    <Fact>
    Public Sub ClassificacaoContaOsDiasEOsDocumentos()
        Inserir("Clientes", "Codigo", "C1", "Nome", "Cliente Um")
        Inserir("Vendedor", "Codigo", "V1", "Nome", "Ana")
        For Each sArtigo As String In {"A1", "A2", "A3"}
            Inserir("Artigos", "Codigo", sArtigo, "Nome", "Artigo " & sArtigo, "ArtOuDes", 0)
        Next
        Dim dEncomenda As New Date(2026, 1, 10)
        ' Only the Vendedor code V1 goes into the order, yet C9 shows the name Ana, so the report
        ' looks the salesperson up by code.
        Cabecalho("ENC", 1, dEncomenda, "AreaG", 2, "Terceiro", "C1", "Vendedor", "V1")
        ' A1 satisfied by a delivery 7 days later, A2 satisfied with no document, A3 pending.
        Linha("ENC", 1, 1, "A1", "Quant", 0, "QtdOrig", 3)
        Linha("ENC", 1, 2, "A2", "Quant", 0, "QtdOrig", 3)
        Linha("ENC", 1, 3, "A3", "Quant", 4, "QtdOrig", 4)
        Cabecalho("GR", 1, dEncomenda.AddDays(7), "AreaG", 1, "Terceiro", "C1")
        Linha("GR", 1, 1, "A1", "Quant", 3, "OrDoc", "ENC", "OrAno", 2026, "OrSerie", "A", "OrNum", 1, "OrLin", 1)
        Dim sFicheiro As String = NovoFicheiro("classificacao.xlsx")

        Using oForm As New FrmClassArtigos, oRespostas As New Respostas(sFicheiro)
            oForm.Show()
            oForm.dtp_PrData.Value = New Date(2026, 1, 1)
            oForm.dtp_UltData.Value = New Date(2026, 1, 31)
            CorrerAteAbrir(oForm.bt_Atual)
        End Using

        Assert.Equal({"IdDoc", "No Docs"}, {Celula(sFicheiro, "A8").StringCellValue, Celula(sFicheiro, "N8").StringCellValue})
        Assert.Equal("Ana", Celula(sFicheiro, "C9").StringCellValue)
        ' IdDoc is made of the type, year, series, number and line, joined by slashes.
        Assert.Equal({"ENC/2026/A/1/1", "ENC/2026/A/1/2", "ENC/2026/A/1/3"},
                     {Celula(sFicheiro, "A9").StringCellValue, Celula(sFicheiro, "A10").StringCellValue, Celula(sFicheiro, "A11").StringCellValue})
        ' K holds the days until an order line was satisfied: for A1, 17 Jan minus 10 Jan gives 7.
        ' A2, satisfied with no document, gets 9999, and A3, still pending, gets 0.
        Assert.Equal({7, 9999, 0}, {Celula(sFicheiro, "K9").NumericCellValue, Celula(sFicheiro, "K10").NumericCellValue, Celula(sFicheiro, "K11").NumericCellValue})
        ' L counts the days a line has been pending up to today, so only A3 has a value.
        Assert.Equal({0, 0, (Today - dEncomenda).Days}, {Celula(sFicheiro, "L9").NumericCellValue, Celula(sFicheiro, "L10").NumericCellValue, Celula(sFicheiro, "L11").NumericCellValue})
        ' The empty third section of the format hides zeros, so L9 and L10 show blank.
        Assert.Equal("### ##0;-### ##0;;@", Celula(sFicheiro, "L9").CellStyle.GetDataFormatString())
        ' N counts the linked documents: 1 for A1's delivery and 0 for the other two lines.
        Assert.Equal({1, 0, 0}, {Celula(sFicheiro, "N9").NumericCellValue, Celula(sFicheiro, "N10").NumericCellValue, Celula(sFicheiro, "N11").NumericCellValue})
    End Sub

    <Fact>
    Public Sub BussolaMudaClientesEExcepcoes()
        Inserir("Vendedor", "Codigo", "V1", "Nome", "Ana")
        Inserir("Vendedor", "Codigo", "V2", "Nome", "Bruno")
        Inserir("Grupos_Empresa", "Codigo", "GE1", "Descricao", "Grupo Norte")
        ' Both clients start with V2 as Vendedor and GesCnt, so any change below comes from the
        ' import.
        Inserir("Clientes", "Codigo", "C1", "Vendedor", "V2", "GesCnt", "V2")
        Inserir("Clientes", "Codigo", "C2", "Vendedor", "V2", "GesCnt", "V2")
        For Each sCodigo As String In {"9", "10"}
            ' Exception codes 9 and 10 are stored as text for another client. The new code 11
            ' expected below is one past the numeric maximum, because a text maximum would be "9".
            Inserir("isi_Excepcoes", "Codigo", sCodigo, "Linha", 1, "Cliente", "C9")
        Next

        ' Columns are client, flag, type, then group, brand, article, salesperson name, company
        ' group and discount. Lower-case "sim" is still applied, while an empty flag or "NAO"
        ' leaves C2 on V2.
        Confirmar({"C1", "", "", "SIM", "V", "", "", "", "ANA"},
                  {"C1", "", "", "sim", "GC", "", "", "", "", "Grupo Norte"},
                  {"C1", "", "", "SIM", "GA", "[G1]", "M1", "AN1", "", "", 0.15},
                  {"C2", "", "", "", "V", "", "", "", "ANA"},
                  {"C2", "", "", "NAO", "V", "", "", "", "ANA"})
        Dim oCliente As DataRow = oDados.LerCliente("C1").Rows(0)
        ' The "ANA" in the import matches the salesperson named Ana, so V1 is set as both Vendedor
        ' and GesCnt.
        Assert.Equal({"V1", "V1", "GE1"}, {oCliente("Vendedor"), oCliente("GesCnt"), oCliente("Grupo_Empresa")})
        Assert.Equal("V2", oDados.LerCliente("C2").Rows(0)("Vendedor"))
        Dim oExcepcao As DataRow = oDados.LerDesconto("G1", "M1", "C1", "AN1").Rows(0)
        ' The 0.15 fraction is stored as 15.
        Assert.Equal({"11", "15"}, {oExcepcao("Codigo"), CDec(oExcepcao("Desconto")).ToString("0")})

        ' A second import for the same key updates exception 11 in place instead of adding a new
        ' one.
        Confirmar({"C1", "", "", "SIM", "GA", "[G1]", "M1", "AN1", "", "", 0.2})
        oExcepcao = oDados.LerDesconto("G1", "M1", "C1", "AN1").Rows(0)
        Assert.Equal({"11", "20"}, {oExcepcao("Codigo"), CDec(oExcepcao("Desconto")).ToString("0")})

        ' A zero discount removes the exception.
        Confirmar({"C1", "", "", "SIM", "GA", "[G1]", "M1", "AN1", "", "", 0.0})
        Assert.Equal(0, oDados.LerDesconto("G1", "M1", "C1", "AN1").Rows.Count)
    End Sub

    <Fact>
    Public Sub BussolaComecaOsCodigosEmUm()
        ' The group is written without brackets here, and it is found just the same as "[G1]"
        ' above.
        Confirmar({"C1", "", "", "SIM", "GA", "G1", "M1", "AN1", "", "", 0.1})

        ' With no exceptions in the table, the first code is "1".
        Assert.Equal("1", oDados.LerDesconto("G1", "M1", "C1", "AN1").Rows(0)("Codigo"))
    End Sub

    <Fact>
    Public Sub SemDocumentosOuComLivroVazioAvisa()
        Using oForm As New FrmMapaOutlet, oRespostas As New Respostas
            oForm.Show()
            oForm.Tb_Venda.Text = ""
            oForm.Bt_Excel.PerformClick()
            ' The empty sales box is rejected with exactly one message before any workbook is
            ' asked for.
            Assert.Equal({"Doc's Venda/Compra incorretos!"}, oRespostas.Mensagens)
        End Using

        Dim sFicheiro As String = NovoFicheiro("vazio.xlsx")
        Using oLivro As New NPOI.XSSF.UserModel.XSSFWorkbook, oFicheiro As New IO.FileStream(sFicheiro, IO.FileMode.Create)
            oLivro.CreateSheet("Folha1")
            oLivro.Write(oFicheiro)
        End Using
        Using oForm As New FrmBussola, oRespostas As New Respostas(sFicheiro)
            oForm.Show()
            oForm.Bt_Folder.PerformClick()
            Assert.Equal({"Excel sem conteúdo!"}, oRespostas.Mensagens)
            ' A workbook with no rows leaves the confirm button disabled.
            Assert.False(oForm.BtConf.Enabled)
        End Using
    End Sub

    ' Writes the rows under a heading row into a workbook, picks it in Bússola and confirms it.
    Private Sub Confirmar(ParamArray aLinhas()() As Object)
        Dim sFicheiro As String = NovoFicheiro("bussola.xlsx")
        Dim oLivro As New NPOI.XSSF.UserModel.XSSFWorkbook
        Dim oFolha As NPOI.SS.UserModel.ISheet = oLivro.CreateSheet("Folha1")
        ' Row 0 is a heading row with only "Cliente" in A1, and the data starts on row 1.
        oFolha.CreateRow(0).CreateCell(0).SetCellValue("Cliente")
        For nL As Integer = 0 To aLinhas.Length - 1
            Dim oLinha As NPOI.SS.UserModel.IRow = oFolha.CreateRow(nL + 1)
            For nC As Integer = 0 To aLinhas(nL).Length - 1
                ' Doubles become numeric cells, non-empty strings become text cells, and ""
                ' creates no cell at all, so those columns are read as blank.
                If TypeOf aLinhas(nL)(nC) Is Double Then
                    oLinha.CreateCell(nC).SetCellValue(CDbl(aLinhas(nL)(nC)))
                ElseIf aLinhas(nL)(nC) <> "" Then
                    oLinha.CreateCell(nC).SetCellValue(CStr(aLinhas(nL)(nC)))
                End If
            Next
        Next
        ' FileMode.Create overwrites the file that an earlier call wrote under the same name.
        Using oFicheiro As New IO.FileStream(sFicheiro, IO.FileMode.Create)
            oLivro.Write(oFicheiro)
        End Using

        Using oForm As New FrmBussola, oRespostas As New Respostas(sFicheiro)
            oForm.Show()
            oForm.Bt_Folder.PerformClick()
            ' Picking a workbook with data rows must enable the confirm button before it is
            ' clicked.
            Assert.True(oForm.BtConf.Enabled)
            oForm.BtConf.PerformClick()
            Assert.Equal({"Tarefa concluída!"}, oRespostas.Mensagens)
        End Using
    End Sub
End Class
