Public Class ComissoesTestes
    Public Sub New()
        Ligar()
        Limpar("TpDoc", "Vendedor", "Clientes", "Artigos", "DocGCCab", "DocGCLin", "DocCCCab", "DocCCLin")
        Inserir("TpDoc", "Codigo", "RC", "Descr", "Recibo", "Entidade", 2, "AreaG", 6)
        For Each sTpDoc As String In {"FT", "NC"}
            Inserir("TpDoc", "Codigo", sTpDoc, "Descr", sTpDoc, "Entidade", 2, "AreaG", 4, "NatConta", 1)
        Next
        Inserir("Vendedor", "Codigo", "V1", "Nome", "Ana", "Comissao", 5, "Desconto_Maximo_Pos", 10)
        Inserir("Vendedor", "Codigo", "V9", "Nome", "Zé", "Comissao", 5, "Desconto_Maximo_Pos", 10)
        Inserir("Clientes", "Codigo", "C1", "Nome", "Cliente Um")
        Inserir("Artigos", "Codigo", "A1", "Grupo", "G1")
        Inserir("Artigos", "Codigo", "A9", "Grupo", "P")
        ' FT 1, a quarter paid on time, has a line of the carriage group P; FT 2 is paid late, NC 1 is
        ' a credit paid late and FT 3 is of a salesperson outside the range.
        For Each aFactura() As Object In {({"FT", 1, "V1", 1, 1107, 800, 500, 184}), ({"FT", 2, "V1", 1, 1000, 1000, 600, 0}),
                                          ({"NC", 1, "V1", -1, 200, 200, 100, 0}), ({"FT", 3, "V9", 1, 100, 100, 50, 0})}
            Cabecalho(aFactura(0), aFactura(1), New Date(2026, 2, 1), "Terceiro", "C1", "Vendedor", aFactura(2), "SinalCT", aFactura(3), "TotDoc", aFactura(4))
            Linha(aFactura(0), aFactura(1), 1, "A1", "Valor", aFactura(5), "VlMovStk", aFactura(6), "N_Iva_Linha", aFactura(7))
        Next
        Linha("FT", 1, 2, "A9", "Valor", 100, "VlMovStk", 0, "N_Iva_Linha", 23)
        Inserir("DocCCCab", "TpDoc", "RC", "SeriePgt", "R", "Ano", 2026, "NumDoc", 1, "Terceiro", "C1", "Data", New Date(2026, 3, 10),
                "DtValor", New Date(2026, 3, 10), "VlRegul", 1576.75, "AreaG", 6, "NVias", 0)
        For Each aLiquidado() As Object In {({"FT", 1, New Date(2026, 3, 1), 1107, 276.75}), ({"FT", 2, New Date(2026, 1, 1), 1000, 1000}),
                                            ({"NC", 1, New Date(2026, 1, 1), 200, 200}), ({"FT", 3, New Date(2026, 3, 1), 100, 100})}
            Inserir("DocCCLin", "TipoD", "RC", "SerieD", "R", "Ano", 2026, "NumD", 1, "TpDocL", aLiquidado(0), "SerieL", "A", "AnoL", 2026,
                    "NumDocL", aLiquidado(1), "DataDoc", New Date(2026, 2, 1), "DataVenc", aLiquidado(2), "VlOrig", aLiquidado(3), "VlPago", aLiquidado(4))
        Next
    End Sub

    ' Calcular on the receipts of March for the salespeople V1 to sUltVend.
    Private Function Calcular(ByVal oForm As FrmComissoes, ByVal oRespostas As Respostas, Optional ByVal sUltVend As String = "V2") As DataTable
        oForm.Show()
        oForm.dtp_PrData.Value = New Date(2026, 3, 1)
        oForm.dtp_UltData.Value = New Date(2026, 3, 31)
        oForm.Tb_PrVend.Text = "V1"
        oForm.Tb_UltVend.Text = sUltVend
        oForm.Tb_Rec.Text = "RC"
        oForm.Tb_PD.Text = "PD"
        oForm.Tb_Tol.Text = ""
        oForm.Tb_Portes.Text = "P"
        oForm.bt_Calcular.PerformClick()
        Return CType(oForm.Grid.DataSource, DataTable)
    End Function

    <Fact>
    Public Sub CalcularDaUmaLinhaPorFacturaDoVendedor()
        Using oForm As New FrmComissoes, oRespostas As New Respostas
            Dim dtLinhas As DataTable = Calcular(oForm, oRespostas)

            Assert.True(oForm.Grid.Visible)
            Assert.Equal({"FT/2026/A/1", "FT/2026/A/2", "NC/2026/A/1"}, dtLinhas.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("IdDoc"))))
            ' On time: 5% and 10% of the net value and of the margin without carriage, a quarter paid.
            Assert.Equal({200D, 10D, 75D, 7.5D}, {dtLinhas.Rows(0)("ValorRecebido"), dtLinhas.Rows(0)("ComDoc"), dtLinhas.Rows(0)("Margem"), dtLinhas.Rows(0)("ComMargem")})
            ' Late: nothing; a credit counts negative, late or not.
            Assert.Equal({0D, 0D}, {dtLinhas.Rows(1)("ComDoc"), dtLinhas.Rows(1)("ComMargem")})
            Assert.Equal({-10D, -10D}, {dtLinhas.Rows(2)("ComDoc"), dtLinhas.Rows(2)("ComMargem")})
        End Using
        ' The parameters are kept in the .isi and read back when the screen opens again.
        Using oForm As New FrmComissoes
            oForm.Show()
            Assert.Equal({"RC", "PD", "P"}, {oForm.Tb_Rec.Text, oForm.Tb_PD.Text, oForm.Tb_Portes.Text})
        End Using
    End Sub

    <Fact>
    Public Sub CalcularSemParametrosOuSemRecibosAvisa()
        Using oForm As New FrmComissoes, oRespostas As New Respostas
            oForm.Show()
            oForm.Tb_Rec.Text = ""
            oForm.Tb_PD.Text = ""
            oForm.bt_Calcular.PerformClick()
            oForm.Tb_Rec.Text = "RC"
            oForm.dtp_PrData.Value = New Date(2026, 4, 1)
            oForm.dtp_UltData.Value = New Date(2026, 4, 30)
            oForm.bt_Calcular.PerformClick()

            Assert.Equal({"Deve preencher os parâmetros!", "Não existe informação para As condições solicitadas!"}, oRespostas.Mensagens)
            Assert.False(oForm.Bt_Excel.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelEscreveAGrelhaAgrupadaComTotaisDebaixoDoTitulo()
        Dim sFicheiro As String = NovoFicheiro("comissoes.xlsx")
        Using oForm As New FrmComissoes, oRespostas As New Respostas(sFicheiro)
            Calcular(oForm, oRespostas, "V9")
            oForm.Bt_Excel.PerformClick()
        End Using

        Assert.Equal("Comissões", NPOI.SS.UserModel.WorkbookFactory.Create(sFicheiro).GetSheetName(0))
        Assert.Equal({"Data Rec.", "Id Doc", "Com Mrg"}, {"A8", "H8", "L8"}.Select(Function(s) Celula(sFicheiro, s).StringCellValue))
        Assert.Equal({"FT/2026/A/1", "FT/2026/A/2", "NC/2026/A/1", "FT/2026/A/3"}, {"H9", "H10", "H11", "H14"}.Select(Function(s) Celula(sFicheiro, s).StringCellValue))
        Assert.Equal(7.5, Celula(sFicheiro, "L9").NumericCellValue)
        ' Each salesperson's rows are followed by the totals of their receipt type and their own, and
        ' the whole table's come last: Com Doc. and Com Mrg, V1's 10 + 0 - 10 and 7,5 + 0 - 10.
        Assert.Equal({"Total Documento: RC/Recibo", "Total Vendedor: V1/Ana", "Total Documento: RC/Recibo", "Total Vendedor: V9/Zé", "Total Geral"},
                     {"A12", "A13", "A15", "A16", "A17"}.Select(Function(s) Celula(sFicheiro, s).StringCellValue))
        ' The format {Sum:## ### ##0.00} keeps its spaces where there are no digits.
        Assert.Equal({"0,00", "-2,50", "5,00", "5,00", "5,00", "2,50"}, {"J13", "L13", "J16", "L16", "J17", "L17"}.Select(Function(s) Celula(sFicheiro, s).StringCellValue.Replace(" ", "")))
        Assert.Null(Celula(sFicheiro, "A18"))
    End Sub

    <Fact>
    Public Sub ComissoesCalculadasPorMesLidasEApagadas()
        Limpar("isi_COM_ComissoesCalculadas")
        For Each nMes As Integer In {10, 9}
            Inserir("isi_COM_ComissoesCalculadas", "AnoProc", 2026, "MesProc", nMes, "Vendedor", "V1", "Especial", 0)
        Next
        Dim oComiss As New Cl_Comissoes

        Assert.Equal({"2026/09", "2026/10"}, oComiss.LerComissoes_Imp(2026, 1, 12, "V1", "V9", True).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Periodo"))))
        Assert.True(oComiss.ApagarComissoesCalculadas(9, 10, "2026"))
        Assert.Equal(0, oComiss.LerComCalculadas().Rows.Count)
        ' A delete that fails, here in a database without the table, says so.
        mySession.ConnectionString &= ";Database=information_schema"
        Assert.False(oComiss.ApagarComissoesCalculadas(9, 10, "2026"))
    End Sub
End Class
