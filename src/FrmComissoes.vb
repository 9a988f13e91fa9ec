' Computes sales commissions from customer receipts in a date range and shows them in a grouped
' grid that can be exported to Excel. The calculate button runs ProcessarRecibos, which saves the
' parameter boxes to the ini file, builds SQL filter fragments and then walks receipt headers,
' their settled-document lines and the matching invoices through Cl_Comissoes queries, adding one
' row to dtFinal per invoice that has margin data. CalculaMargem and CalculaComissoes derive the
' margin and the two commission amounts, and CalculaComissoes reads the fields iSinal and iPaga
' that the loop sets just before the call. ActGrelha and ActGrelhaCampos then bind dtFinal to the
' grid, and the Excel button exports it with a title block. LerParametros fills the parameter
' boxes from the same ini keys when the form loads.
Imports System.ComponentModel
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping


Public Class FrmComissoes
#Region "Variaveis Globais"
    Dim bValidar As Boolean
    Dim oDados As New Cl_Dados
    Dim myQueroSair As Boolean = False
    Dim sMeses(11) As String
    Dim mLoadingMeses As Boolean
    Dim mLoadingAnos As Boolean
    Dim dtDetalheImp As DataTable
    Dim iAno As Int16
    Dim iMesI As Short
    Dim iMesF As Short
    ''' <summary>
    ''' Data-access object shared by every query step of the calculation: receipt headers and lines,
    ''' invoice headers, margins, document lines, type check and vendor commission settings.
    ''' </summary>
    Dim oComiss As New Cl_Comissoes
    Dim dMargemPadrao As Decimal

    ''' <summary>
    ''' Either +1 or -1 for the invoice being processed, taken from SinalCT. CalculaComissoes
    ''' multiplies both commissions by this field, so it must be set before that call.
    ''' </summary>
    Dim iSinal As Int16
    Dim DocRecibo As String
    ''' <summary>
    ''' Key of the settled invoice, built as TpDocL/AnoL/SerieL/NumdocL, and written to the IdDoc
    ''' column.
    ''' </summary>
    Dim DocLiquidado As String
    Dim dDataVenc As Date
    ''' <summary>
    ''' 1 when the commission counts and 0 when it does not. ComDoc and ComMargem are multiplied by
    ''' it, so a late payment shows a row with zero commissions.
    ''' </summary>
    Dim iPaga As Int16
    Dim dDataDocLiq As Date
    Dim dDataRecibo As Date
    Dim dValorRecebido As Decimal
    Dim dValorDocLiq As Decimal
    Dim dPerRecebidoFaturaSemDesc As Decimal
    Dim dTotalLiquido As Decimal
    Dim dValorFatura As Decimal
    ''' <summary>
    ''' Fraction of the invoice settled by the current receipt line (VlPago / VlOrig, 4 decimals).
    ''' It has no As clause, so it is an Object and is converted when passed to CalculaComissoes.
    ''' </summary>
    Dim dPerRecebidoFatura
    ''' <summary>
    ''' SQL fragment restricting receipt document types. It is rebuilt from scratch on every
    ''' calculation.
    ''' </summary>
    Dim WhereRec As String
    Dim iEspecial As Int16
    ''' <summary>
    ''' Result table bound to the grid. BuildDataTable replaces it at the start of each calculation,
    ''' so earlier results are dropped.
    ''' </summary>
    Dim dtFinal As New DataTable
    ''' <summary>
    ''' These four strings mirror the parameter boxes and the Comissoes section of the ini file,
    ''' filled by LerParametros and again by ProcessarRecibos.
    ''' </summary>
    Dim sTpDocRec As String
    Dim sTpDocPD As String
    Dim sDiasTol As String
    Dim sPortes As String
    ''' <summary>
    ''' Fragment that excludes product groups from the margin query. It stays empty when no group is
    ''' listed.
    ''' </summary>
    Dim WherePortes As String
#End Region
#Region "Load, Unload"
    ''' <summary>
    ''' Limpar sets the defaults first, the form is centred, KeyPreview lets FrmComissoes_KeyDown
    ''' see Enter and Escape before the focused control, and the saved parameters are loaded last.
    ''' </summary>
    Private Sub FrmComissoes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Limpar()
        ' Integer division centres the form on the working area. For example, a height of 1040 and
        ' a form of 600 give a top of 520 - 300 = 220.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - Me.Height \ 2
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - Me.Width \ 2
        KeyPreview = True
        bValidar = False
        LerParametros()
    End Sub

#End Region
#Region "Limpar"
    ''' <summary>
    ''' Resets the selection to defaults and hides the results. It is also reached after every
    ''' export through Bt_cancelar_Click.
    ''' </summary>
    Public Sub Limpar()
        Tb_PrVend.Text = ""
        ' Default upper end of the vendor range. With the empty lower box it forms the range
        ' passed to LerFaturas_Cab.
        Tb_UltVend.Text = "zzzzzzz"
        ' Builds "01-<month>-<year>" and lets CDate parse it with the current culture, giving the
        ' first day of the current month as the start date; the end date is now.
        dtp_PrData.Value = CDate("01-" & Month(Now) & "-" & Year(Now))
        dtp_UltData.Value = Now
        Grid.Visible = False
        Bt_Excel.Enabled = False
    End Sub
#End Region
#Region "Botões"
    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        Close()
    End Sub
    ''' <summary>
    ''' Closing is never cancelled here.
    ''' </summary>
    Private Sub FrmComissoes_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        e.Cancel = False
    End Sub

    Private Sub Bt_cancelar_Click(sender As Object, e As EventArgs) Handles Bt_cancelar.Click
        Limpar()
        Tb_PrVend.Select()
    End Sub

    ''' <summary>
    ''' Cl_Listas.Vendedores returns the chosen vendor code or an empty string. When a code is
    ''' chosen it fills the box and sends Tab to move focus on; otherwise focus goes back to the
    ''' box. Bt_UltVend_Click mirrors this for the upper bound.
    ''' </summary>
    Private Sub bt_PrVend_Click(sender As Object, e As EventArgs) Handles bt_PrVend.Click
        Dim oListar As New Cl_Listas
        Dim Escolhido As String = String.Empty

        Escolhido = oListar.Vendedores()

        ' Comparing with "" is true for any non-empty text. VB treats Nothing as "", so Nothing
        ' also counts as no choice.
        If Escolhido > "" Then
            Tb_PrVend.Text = Escolhido
            Tb_PrVend.Select()
            SendKeys.Send("{TAB}")
        Else
            Tb_PrVend.Select()
        End If
        oListar = Nothing
    End Sub
    Private Sub Bt_UltVend_Click(sender As Object, e As EventArgs) Handles Bt_UltVend.Click
        Dim oListar As New Cl_Listas
        Dim Escolhido As String = String.Empty

        Escolhido = oListar.Vendedores()

        If Escolhido > "" Then
            Tb_UltVend.Text = Escolhido
            Tb_UltVend.Select()
            SendKeys.Send("{TAB}")
        Else
            Tb_UltVend.Select()
        End If
        oListar = Nothing
    End Sub
    ''' <summary>
    ''' Ctrl+L in either vendor box opens the same picker as its button.
    ''' </summary>
    Private Sub Tb_PrVend_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_PrVend.KeyUp
        Select Case e.KeyCode
            Case Keys.L
                If e.Control Then
                    bt_PrVend_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Tb_UltVend_KeyUp(sender As Object, e As KeyEventArgs) Handles Tb_UltVend.KeyUp
        Select Case e.KeyCode
            Case Keys.L
                If e.Control Then
                    Bt_UltVend_Click(sender, e)
                End If
        End Select
    End Sub
    Private Sub bt_Calcular_Click(sender As Object, e As EventArgs) Handles bt_Calcular.Click
        ProcessarRecibos()
    End Sub
#End Region
#Region "Calcular Recibos"
    ''' <summary>
    ''' Steps run in a fixed order: save and check the parameters, build the WHERE fragments,
    ''' rebuild dtFinal, loop over receipts, then lines, then invoices, and finally show the grid or
    ''' a message. Rows are appended to dtFinal as they are found.
    ''' </summary>
    Public Sub ProcessarRecibos()
        Dim dtRec As DataTable
        Dim dtRecLin As DataTable
        Dim dtFat As DataTable
        Dim dtMrg As DataTable
        Dim dValorRec As Decimal
        Dim sCom As String
        Dim sDataI As String
        Dim sDataF As String
        Dim sTp As String
        Dim iTol As Int16 = 30
        Dim dComissCalculadaV As Decimal
        Dim dComissCalculadaM As Decimal
        Dim dt As DataTable

        Dim oIni As New Geral.ini
        oIni.FicheiroIni = mySession.FicheiroIni

        ' Parameters are written to the ini before any check, so even empty values are saved and
        ' reloaded next time.
        oIni.Escrever("Comissoes", "TpDocRec", Tb_Rec.Text, False)
        oIni.Escrever("Comissoes", "TpDocPd", Tb_PD.Text, False)
        oIni.Escrever("Comissoes", "DiasTol", Tb_Tol.Text, False)
        oIni.Escrever("Comissoes", "GrupoPortes", Tb_Portes.Text, False)
        sTpDocRec = Tb_Rec.Text
        sTpDocPD = Tb_PD.Text
        sDiasTol = Tb_Tol.Text
        sPortes = Tb_Portes.Text
        ' An empty tolerance falls back to 30 days. Otherwise CInt converts the text, and
        ' non-numeric text raises an exception that this method does not catch.
        If sDiasTol = "" Then
            iTol = 30
        Else
            iTol = CInt(sDiasTol)
        End If

        ' At least one of the receipt or PD type lists is required. This also guarantees that
        ' WhereRec gets its opening parenthesis before the closing one is appended below.
        If sTpDocRec = "" And sTpDocPD = "" Then
            MsgBox("Deve preencher os parâmetros!", MsgBoxStyle.Information, "Consultas solsaNo")
            Exit Sub
        End If

        ''Valores Data para ótenção dos recibos entre estas duas Datas
        sDataI = Format(dtp_PrData.Value, "yyyy-MM-dd")
        sDataF = Format(dtp_UltData.Value, "yyyy-MM-dd")

        ' Example: Rec "RE" and PD "PD,NC" give " and (c.Tpdoc IN ('RE') OR c.Tpdoc In
        ' ('PD','NC'))". With only PD "PD" the result is " and (c.Tpdoc In ('PD'))".
        WhereRec = ""
        WherePortes = ""
        sTp = Converter_String(Tb_Rec.Text)
        If sTp > "" Then
            WhereRec = " and (c.Tpdoc IN (" & sTp & ")"
        End If

        sTp = Converter_String(Tb_PD.Text)
        If sTp > "" Then
            If WhereRec = "" Then
                WhereRec = " and (c.Tpdoc In (" & sTp & ")"
            Else
                WhereRec = WhereRec & " OR c.Tpdoc In (" & sTp & ")"
            End If
        End If

        WhereRec = WhereRec & ")"

        ' Example: groups "TR" give " and a.Grupo not In ('TR')". LerMargem_Doc receives this, so
        ' those groups are left out of the margin totals.
        sTp = Converter_String(Tb_Portes.Text)
        If sTp > "" Then
            WherePortes = " and a.Grupo not In (" & sTp & ")"
        End If

        ' Must run before the loop, because rows are added to the new table it creates.
        BuildDataTable()

        '   Ir ler os Cabeçalhos dos recibos
        dtRec = oComiss.LerRecibos_Cab(iAno, sDataI, sDataF, WhereRec)
        If dtRec.Rows.Count > 0 Then
            PB.Visible = True
            ' The progress bar advances one step per receipt header.
            PB.Maximum = dtRec.Rows.Count
            PB.Value = 0
            For Each DtRecRow As DataRow In dtRec.Rows
                PB.Value += 1
                '       Se houver irei percorrer todos os recibos
                dValorRecebido = DtRecRow.Item("VlRegul")
                ' The receipt date is kept in a field and written to the Data column of every row
                ' from this receipt.
                dDataRecibo = DtRecRow.Item("Data")

                '       Ler coma Chave primária na Linhasreglimtes os documentos que estão nesa tabela
                dtRecLin = oComiss.LerRecibos_Lin(DtRecRow.Item("TpDoc"), DtRecRow.Item("Ano"), DtRecRow.Item("SeriePgt"), DtRecRow.Item("NumDoc"))

                If dtRecLin.Rows.Count > 0 Then
                    '           Se houver documentos no recibo
                    '       Procurar documentos lançados no recibos
                    For Each DtRecLinRow As DataRow In dtRecLin.Rows
                        ' Only lines whose settled document type makes VerificaFT return rows are
                        ' processed; all other lines are skipped.
                        If FT(DtRecLinRow.Item("TpDocL")) Then
                            '           Se existir FT na tabela de relação de faturas nos recibos, procuro os valores da fatura para calcular o que irei receber de comissões destas linhas
                            dDataVenc = DtRecLinRow.Item("DataVenc")
                            dDataDocLiq = DtRecLinRow.Item("DataDoc")

                            '           Próximo passo é calcular o valor dos 2 tipos de comissões calculadas de acordo com a percentagem recebidas em relação ao saldo do Cliente para a respectiva fatura

                            If DtRecRow.Item("Areag") = 6 Then
                                If CDate(Format(DtRecRow.Item("DtValor"), "yyyy-MM-dd")) > DateAdd("d", iTol, DtRecLinRow.Item("DataVenc")) Then
                                    iPaga = 0
                                Else
                                    iPaga = 1
                                End If
                            ElseIf DtRecRow.Item("Areag") = 7 Then
                                If CDate(Format(DtRecRow.Item("DtValor"), "yyyy-MM-dd")) > DateAdd("d", iTol, DtRecLinRow.Item("DataVenc")) Then
                                    iPaga = 0
                                Else
                                    iPaga = 1
                                End If
                            Else
                                iPaga = 0
                            End If

                            DocRecibo = DtRecRow.Item("TpDoc") & "/" & DtRecRow.Item("Ano") & "/" & DtRecRow.Item("SeriePgt") & "/" & DtRecRow.Item("NumDoc")

                            ' Example: VlPago 250 and VlOrig 1000 give 0.25. This fraction
                            ' pro-rates the value, margin and both commissions of the invoice.
                            dPerRecebidoFatura = Math.Round(DtRecLinRow.Item("VlPago") / DtRecLinRow.Item("VlOrig"), 4)
                            '           A Percentagem está calculada 
                            '           Resta saber quem lançou/cliente da fatura
                            dValorRec = DtRecLinRow.Item("VlPago") ' vai ter sempre que ter o valor original calculado - Valor do cliente
                            ' The invoice header is filtered by the vendor range in the two boxes,
                            ' so lines whose invoice belongs to a vendor outside the range return
                            ' no rows.
                            dtFat = oComiss.LerFaturas_Cab(DtRecLinRow.Item("TpDocL"), DtRecLinRow.Item("AnoL"), DtRecLinRow.Item("SerieL"), DtRecLinRow.Item("NumdocL"), Tb_PrVend.Text, Tb_UltVend.Text)
                            If dtFat.Rows.Count > 0 Then
                                '           Analizar os dados dos clientes que realmente pertencam aos vendedores indicados
                                For Each DtFatRow As DataRow In dtFat.Rows
                                    ' SinalCT 1 marks a positive document. Any other value makes
                                    ' the amounts negative and forces iPaga to 1, so these
                                    ' documents are counted whatever the timing rule decided
                                    ' above.
                                    If DtFatRow.Item("SinalCT") = 1 Then
                                        iSinal = 1
                                    Else
                                        iSinal = -1
                                        iPaga = 1
                                    End If

                                    DocLiquidado = DtRecLinRow.Item("TpDocL") & "/" & DtRecLinRow.Item("AnoL") & "/" & DtRecLinRow.Item("SerieL") & "/" & DtRecLinRow.Item("NumdocL")
                                    '                   Não é preciso fazer mais filtros pois já vão todos os clientes de todos os vendedores
                                    '           o iSinal tipifica o valor como positivo ou negativo
                                    '                   Esta informação é indifente para o calculo do valor a receber pois tenho a indicação da quantidade como o iSinal.
                                    '           Tenho que ir procurar as Margens destas faturas para calcular a Margem nas condições que sugeriram, excluindo grupos 
                                    dValorFatura = DtFatRow.Item("TotDoc")

                                    sCom = DtFatRow.Item("Vendedor")

                                    ' Margin totals cover the invoice's lines minus the excluded
                                    ' groups. Only the first row of the result is used below.
                                    dtMrg = oComiss.LerMargem_Doc(DtFatRow.Item("TpDoc"), DtFatRow.Item("Ano"), DtFatRow.Item("Serie"), DtFatRow.Item("NNumdoc"), WherePortes)
                                    dt = oComiss.LerLinhasDoc(DtFatRow.Item("TpDoc"), DtFatRow.Item("Ano"), DtFatRow.Item("Serie"), DtFatRow.Item("NNumdoc"))
                                    ' A row is added only when the margin query returns data;
                                    ' otherwise the invoice is silently skipped.
                                    If dtMrg.Rows.Count > 0 Then
                                        Dim dValorMrg As Decimal

                                        '   Vou calcular os valores totais (Todas as linhas deste Doc - Q/V)
                                        '   Vou calcular a Margem de Acordo com o valor passado, retirando algumas famílias
                                        '   Vamos calcular o rateio em função do valor pago e o valor em dívida

                                        dValorMrg = 0
                                        dTotalLiquido = 0
                                        dPerRecebidoFaturaSemDesc = Math.Round((dtMrg.Rows(0).Item("TotValor") + dtMrg.Rows(0).Item("TotIva")) / dValorFatura, 4)
                                        ' Example: TotValor 1000 and TotStock 600 give a margin of
                                        ' 400.
                                        dValorMrg = CalculaMargem(dtMrg.Rows(0).Item("TotValor"), dtMrg.Rows(0).Item("TotStock"))
                                        dTotalLiquido = CDec(dtMrg.Rows(0).Item("TotValor"))

                                        ' Fills the two ByRef results. The commission base is the
                                        ' invoice net total TotValor scaled by the paid fraction,
                                        ' not the receipt amount itself.
                                        CalculaComissoes(sCom, dValorMrg, dPerRecebidoFatura, dTotalLiquido, dComissCalculadaV, dComissCalculadaM)

                                        Dim dRow As DataRow = dtFinal.NewRow

                                        dRow("Vendedor") = DtFatRow.Item("Vendedor") & "/" & DtFatRow.Item("Nome")
                                        dRow("TpDoc") = DtRecRow.Item("TpDoc") & "/" & DtRecRow.Item("Descr")
                                        dRow("Data") = dDataRecibo
                                        dRow("DataValor") = DtRecRow.Item("DtValor")
                                        dRow("IdRec") = DtRecRow.Item("SeriePgt") & "/" & DtRecRow.Item("NumDoc")
                                        dRow("Cliente") = DtRecRow.Item("Terceiro")
                                        dRow("NomeCliente") = DtRecRow.Item("Nome")
                                        ' Real counts the days from the settled document date to
                                        ' the receipt date when Areag is 6, or to the value date
                                        ' otherwise. Example: 01-03 to 15-04 gives 45.
                                        If DtRecRow.Item("Areag") = 6 Then
                                            dRow("Real") = DateDiff("d", DtRecLinRow.Item("DataDoc"), DtRecRow.Item("Data"))
                                        Else
                                            dRow("Real") = DateDiff("d", DtRecLinRow.Item("DataDoc"), DtRecRow.Item("DtValor"))
                                        End If

                                        ' Tol is the allowed number of days: document date to due
                                        ' date, plus the tolerance. Example: DataDoc 01-03,
                                        ' DataVenc 31-03 and iTol 30 give 30 + 30 = 60.
                                        dRow("Tol") = DateDiff("d", DtRecLinRow.Item("DataDoc"), DtRecLinRow.Item("DataVenc")) + iTol
                                        dRow("IdDoc") = DocLiquidado
                                        ' Example: a net value of 1000 at 0.25 gives 250.00, and a
                                        ' margin of 400 at 0.25 gives 100.00 in the Margem column.
                                        dRow("ValorRecebido") = Math.Round(dTotalLiquido * dPerRecebidoFatura, 2)
                                        ' Multiplying by iPaga zeroes both commissions for late
                                        ' payments. The sign already comes from iSinal inside
                                        ' CalculaComissoes.
                                        dRow("ComDoc") = dComissCalculadaV * iPaga
                                        dRow("Margem") = Math.Round(dValorMrg * dPerRecebidoFatura, 2)
                                        dRow("ComMargem") = dComissCalculadaM * iPaga

                                        dtFinal.Rows.Add(dRow)
                                    End If

                                Next
                            End If
                        End If

                    Next
                End If
            Next
        End If

        PB.Visible = False
        ' An empty result hides the grid and disables export, so a previous result can't be
        ' exported after a calculation that found nothing.
        If dtFinal.Rows.Count > 0 Then
            Grid.Visible = True
            ActGrelha(False, False, False)
            ActGrelhaCampos()
            Bt_Excel.Enabled = True
        Else
            MsgBox("Não existe informação para As condições solicitadas!", MsgBoxStyle.Information, "Consultas solsaNo")
            Grid.Visible = False
            Bt_Excel.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns 0 whenever the sales value is 0, whatever the stock cost. Otherwise it returns value
    ''' minus cost rounded to 2 decimals, which can be negative. Example: 1000 and 600.456 give
    ''' 399.54.
    ''' </summary>
    Public Function CalculaMargem(vV As Decimal, vS As Decimal) As Decimal
        Dim Resultado As Decimal

        If vV = 0 Then
            Resultado = 0
        Else
            Resultado = Math.Round(vV - vS, 2)
        End If
        CalculaMargem = Resultado
    End Function

    ''' <summary>
    ''' True when VerificaFT returns at least one row for the type, false for an empty result.
    ''' </summary>
    Public Function FT(sTpDoc As String) As Boolean
        Dim dtVerifTp As DataTable

        dtVerifTp = oComiss.VerificaFT(sTpDoc)
        If dtVerifTp.Rows.Count > 0 Then
            FT = True
        Else
            FT = False
        End If

    End Function

    ''' <summary>
    ''' Reads the vendor's settings and turns both percentages into fractions. Comissao is applied
    ''' to the net value and Desconto_Maximo_Pos to the margin, each scaled by the paid fraction and
    ''' the iSinal field. Math.Round uses banker's rounding at midpoints.
    ''' </summary>
    Public Sub CalculaComissoes(sComer As String, dMargemDoc As Decimal, dPerRecebido As Decimal, dValorRecebidoFatura As Decimal, ByRef dComissCalculadaV As Decimal, ByRef dComissCalculadaM As Decimal)
        Dim dVlrComis As Decimal
        Dim dVlrDesc As Decimal

        '       Antes de passar o Comercial tenho de analizar se o pagamento atempado ou não

        Dim dtComissComercial As DataTable

        dtComissComercial = oComiss.LerComissComercial(sComer)

        If dtComissComercial.Rows.Count > 0 Then
            dVlrComis = dtComissComercial.Rows(0).Item("Comissao") / 100
            dVlrDesc = dtComissComercial.Rows(0).Item("Desconto_Maximo_Pos") / 100

            '       Tendo o pagamento a tempo e horas aplica aqui o valor da percentagem 
            'De acordo com o feedback, a comissão iniciada no doc. será sobre o valor, logo se não for feito o pagamento dentro do prazo, o mesmo corresponderá ao valor do documento e comissão calculada de 0
            dComissCalculadaV = Math.Round(((dVlrComis * dValorRecebidoFatura) * dPerRecebido) * iSinal, 2)

            ' Example: Desconto_Maximo_Pos 10, margin 400 and fraction 0.25 give 0.10 * 400 * 0.25
            ' = 10.00.
            dComissCalculadaM = Math.Round(((dVlrDesc * dMargemDoc) * dPerRecebido) * iSinal, 2)
        Else
            'Se não existir ou tiver definições não calcula e pois sobre a comissão sobre o Recibo
            dComissCalculadaV = 0
            ' The caller still adds its row, so a vendor without settings appears with zero
            ' commissions.
            dComissCalculadaM = 0
        End If
    End Sub
#End Region
#Region "Construção da Datatable Final"
    ''' <summary>
    ''' Column names must match those written in ProcessarRecibos and configured in ActGrelhaCampos.
    ''' Real and Tol are Decimal columns that hold DateDiff day counts.
    ''' </summary>
    Public Sub BuildDataTable()
        dtFinal = New DataTable

        dtFinal.Columns.Add("Vendedor", GetType(String))
        dtFinal.Columns.Add("TpDoc", GetType(String))
        dtFinal.Columns.Add("Data", GetType(Date))
        dtFinal.Columns.Add("DataValor", GetType(Date))
        dtFinal.Columns.Add("IdRec", GetType(String))
        dtFinal.Columns.Add("Cliente", GetType(String))
        dtFinal.Columns.Add("NomeCliente", GetType(String))
        dtFinal.Columns.Add("Real", GetType(Decimal))
        dtFinal.Columns.Add("Tol", GetType(Decimal))
        dtFinal.Columns.Add("IdDoc", GetType(String))
        dtFinal.Columns.Add("ValorRecebido", GetType(Decimal))
        dtFinal.Columns.Add("ComDoc", GetType(Decimal))
        dtFinal.Columns.Add("Margem", GetType(Decimal))
        dtFinal.Columns.Add("ComMargem", GetType(Decimal))
    End Sub
#End Region
#Region "Tratamento Grelha"
    ''' <summary>
    ''' The three flags set whether records can be added, removed or edited. ProcessarRecibos passes
    ''' False for all three, so the results are read-only.
    ''' </summary>
    Public Sub ActGrelha(ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)
        With Grid
            .GridVisualStyles = 9
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .AllowedOptimizations = 1
            .TableOptions.AllowSortColumns = True
            .TableOptions.ListBoxSelectionMode = System.Windows.Forms.SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = 1
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = System.Windows.Forms.BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' Binds dtFinal and groups it by Vendedor and then TpDoc. Both grouped columns are removed
    ''' from the visible columns because their values show in the group captions instead. It also
    ''' sets per-column filters, formats, expanded groups and a totals row.
    ''' </summary>
    Public Sub ActGrelhaCampos()
        With Grid
            .DataSource = dtFinal
            .TableOptions.AllowSelection = GridSelectionFlags.Row Or GridSelectionFlags.AlphaBlend
            .TableModel.Options.AlphaBlendSelectionColor = Color.Violet
            .TopLevelGroupOptions.ShowCaption = False


            .TableDescriptor.GroupedColumns = Nothing
            '       Definições e propriedades da Grelha e dos Objetos
            .TableDescriptor.GroupedColumns.Add("Vendedor")
            .TableDescriptor.GroupedColumns.Add("TpDoc")

            .TableDescriptor.RecordFilters.Clear()

            ' Wires the dynamic filter helper to the grid and shows the filter bar. The loop below
            ' enables filtering on every column without custom filters.
            Dim dynamicFilter As New Syncfusion.GridHelperClasses.GridDynamicFilter()
            dynamicFilter.WireGrid(Grid)
            .TopLevelGroupOptions.ShowFilterBar = True

            'Filtro está a determinar que os filtros sejam todos automáticos, sem definir nada grelha a grelha...pois esta é muito parecida!!
            For Each desc As GridColumnDescriptor In .TableDescriptor.Columns
                desc.AllowFilter = True
                desc.FilterRowOptions.AllowCustomFilter = False
            Next

            'Vendedor
            .TableDescriptor.Columns("Vendedor").Width = 90
            .TableDescriptor.Columns("Vendedor").HeaderText = "Vendedor"
            .TableDescriptor.Columns("Vendedor").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Vendedor").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("Vendedor")
            'TpDoc
            .TableDescriptor.Columns("TpDoc").Width = 90
            .TableDescriptor.Columns("TpDoc").HeaderText = "TpDoc"
            .TableDescriptor.Columns("TpDoc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("TpDoc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.VisibleColumns.Remove("TpDoc")
            'Data recibo
            .TableDescriptor.Columns("Data").Width = 80
            .TableDescriptor.Columns("Data").HeaderText = "Data Rec."
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.Format = "dd-MM-yyyy"
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Data").Appearance.AnyRecordFieldCell.ShowButtons = GridShowButtons.Hide
            .TableDescriptor.Columns("Data").ReadOnly = True
            'Data Valor
            .TableDescriptor.Columns("DataValor").Width = 80
            .TableDescriptor.Columns("DataValor").HeaderText = "Data Valor"
            .TableDescriptor.Columns("DataValor").Appearance.AnyRecordFieldCell.Format = "dd-MM-yyyy"
            .TableDescriptor.Columns("DataValor").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("DataValor").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("DataValor").Appearance.AnyRecordFieldCell.ShowButtons = GridShowButtons.Hide
            .TableDescriptor.Columns("DataValor").ReadOnly = True
            'IdRec
            .TableDescriptor.Columns("IdRec").Width = 90
            .TableDescriptor.Columns("IdRec").HeaderText = "Id Rec"
            .TableDescriptor.Columns("IdRec").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("IdRec").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("IdRec").ReadOnly = True
            'Cliente
            .TableDescriptor.Columns("Cliente").Width = 90
            .TableDescriptor.Columns("Cliente").HeaderText = "Cliente"
            .TableDescriptor.Columns("Cliente").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Cliente").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Cliente").ReadOnly = True
            'NomeCliente
            .TableDescriptor.Columns("NomeCliente").Width = 170
            .TableDescriptor.Columns("NomeCliente").HeaderText = "Nome Cliente"
            .TableDescriptor.Columns("NomeCliente").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("NomeCliente").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("NomeCliente").ReadOnly = True
            'Real
            .TableDescriptor.Columns("Real").Width = 60
            .TableDescriptor.Columns("Real").HeaderText = "Real"
            .TableDescriptor.Columns("Real").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Real").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' Three format sections: positive, negative, and zero, which is shown as blanks.
            .TableDescriptor.Columns("Real").Appearance.AnyRecordFieldCell.Format = "### ### ##0;-### ### ##0;  "
            .TableDescriptor.Columns("Real").ReadOnly = True
            'Tol
            .TableDescriptor.Columns("Tol").Width = 60
            .TableDescriptor.Columns("Tol").HeaderText = "Tol"
            .TableDescriptor.Columns("Tol").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Tol").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Tol").Appearance.AnyRecordFieldCell.Format = "### ### ##0;-### ### ##0;  "
            .TableDescriptor.Columns("Tol").ReadOnly = True
            'IdDoc
            .TableDescriptor.Columns("IdDoc").Width = 90
            .TableDescriptor.Columns("IdDoc").HeaderText = "Id Doc"
            .TableDescriptor.Columns("IdDoc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            .TableDescriptor.Columns("IdDoc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("IdDoc").ReadOnly = True
            'ValorRecebido
            .TableDescriptor.Columns("ValorRecebido").Width = 80
            .TableDescriptor.Columns("ValorRecebido").HeaderText = "Valor Rec."
            .TableDescriptor.Columns("ValorRecebido").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("ValorRecebido").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            ' Same three-section pattern as above, with two decimals for money amounts.
            .TableDescriptor.Columns("ValorRecebido").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;-### ### ##0.00;  "
            .TableDescriptor.Columns("ValorRecebido").ReadOnly = True
            'ComDoc
            .TableDescriptor.Columns("ComDoc").Width = 80
            .TableDescriptor.Columns("ComDoc").HeaderText = "Com Doc."
            .TableDescriptor.Columns("ComDoc").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("ComDoc").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ComDoc").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;-### ### ##0.00;  "
            .TableDescriptor.Columns("ComDoc").ReadOnly = True
            'Margem
            .TableDescriptor.Columns("Margem").Width = 90
            .TableDescriptor.Columns("Margem").HeaderText = "Margem"
            .TableDescriptor.Columns("Margem").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Margem").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Margem").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;-### ### ##0.00;  "
            .TableDescriptor.Columns("Margem").ReadOnly = True
            'ComMargem
            .TableDescriptor.Columns("ComMargem").Width = 90
            .TableDescriptor.Columns("ComMargem").HeaderText = "Com Mrg"
            .TableDescriptor.Columns("ComMargem").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Center
            .TableDescriptor.Columns("ComMargem").Appearance.AnyRecordFieldCell.VerticalAlignment = GridVerticalAlignment.Middle
            .TableDescriptor.Columns("ComMargem").Appearance.AnyRecordFieldCell.Format = "### ### ##0.00;-### ### ##0.00;  "
            .TableDescriptor.Columns("ComMargem").ReadOnly = True

            ' Expands every group so the records are visible at once instead of only the group
            ' headers.
            .Table.ExpandAllGroups()

            .TableDescriptor.SummaryRows = Nothing

            ' Sums ComDoc and ComMargem. The caption of each totals row is rewritten in
            ' Grid_QueryCellStyleInfo.
            Dim sc1 As New GridSummaryColumnDescriptor
            sc1.DataMember = "ComDoc"
            sc1.Format = "{Sum:## ### ##0.00}"
            sc1.Name = "Total1"
            sc1.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate
            sc1.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center

            Dim sc2 As New GridSummaryColumnDescriptor
            sc2.DataMember = "ComMargem"
            sc2.Format = "{Sum:## ### ##0.00}"
            sc2.Name = "Total2"
            sc2.SummaryType = Syncfusion.Grouping.SummaryType.DoubleAggregate
            sc2.Appearance.AnySummaryCell.HorizontalAlignment = GridHorizontalAlignment.Center

            Dim srd As New Syncfusion.Windows.Forms.Grid.Grouping.GridSummaryRowDescriptor("sum", "Totais", sc1)
            srd.SummaryColumns.AddRange(New GridSummaryColumnDescriptor() {sc2})
            ' Totals rows get a light yellow background, RGB 255, 231, 162.
            srd.Appearance.AnySummaryCell.Interior = New Syncfusion.Drawing.BrushInfo(Color.FromArgb(255, 231, 162))
            .TableDescriptor.SummaryRows.Add(srd)
        End With
    End Sub
#End Region
#Region "Ler Parametros"
    ''' <summary>
    ''' Reads the same ini section and keys that ProcessarRecibos writes, and puts the values into
    ''' both the fields and the boxes.
    ''' </summary>
    Public Sub LerParametros()
        Dim oIni As New Geral.ini
        oIni.FicheiroIni = mySession.FicheiroIni

        sTpDocRec = oIni.Ler("Comissoes", "TpDocRec", False)
        sTpDocPD = oIni.Ler("Comissoes", "TpDocPD", False)
        sDiasTol = oIni.Ler("Comissoes", "DiasTol", False)
        sPortes = oIni.Ler("Comissoes", "GrupoPortes", False)
        Tb_Rec.Text = sTpDocRec
        Tb_PD.Text = sTpDocPD
        Tb_Tol.Text = sDiasTol
        Tb_Portes.Text = sPortes
    End Sub
#End Region
#Region "Mudar Campos com Key"
    ''' <summary>
    ''' With KeyPreview on, Enter moves focus forward and Escape moves it back. SuppressKeyPress
    ''' keeps the control from also handling the key. KeyData equality means only unmodified Enter
    ''' and Escape match.
    ''' </summary>
    Private Sub FrmComissoes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
        End If
    End Sub
#End Region
#Region "Converter String"
    ''' <summary>
    ''' Turns a comma list into a quoted SQL list: split on commas, wrap each item in single quotes
    ''' with embedded quotes doubled, then drop the final comma. Example: "RE,O'K" gives
    ''' "'RE','O''K'". Items are not trimmed, so "RE, PD" gives "'RE',' PD'", and empty input
    ''' returns "".
    ''' </summary>
    Public Function Converter_String(sTemp) As String
        Dim sTemp2() As String
        Converter_String = ""

        If sTemp > "" Then
            sTemp2 = Split(sTemp, ",")
            Converter_String = ""
            For x = 0 To UBound(sTemp2)
                Converter_String = Converter_String & "'" & Replace(sTemp2(x), "'", "''") & "',"
            Next

            Converter_String = Mid(Converter_String, 1, Len(Converter_String) - 1)
        End If
    End Function
#End Region
#Region "Totais Grelha"
    Private Sub Grid_QueryCellStyleInfo(ByVal sender As Object, ByVal e As Syncfusion.Windows.Forms.Grid.Grouping.GridTableCellStyleInfoEventArgs) Handles Grid.QueryCellStyleInfo
        ' For cells of TableCellType 49 the caption is built from the parent group. A group named
        ' Vendedor gets "Total Vendedor: " plus the vendor, TpDoc gets "Total Documento: " plus
        ' the type, and any other group name gets "Total Geral". Groups without records are left
        ' unchanged.
        If e.Style.TableCellIdentity.TableCellType = 49 Then
            Dim grp As Syncfusion.Grouping.Group = e.TableCellIdentity.DisplayElement.ParentGroup
            If Not IsNothing(grp) Then
                If grp.Records.Count > 0 Then
                    Select Case grp.Name
                        Case "Vendedor"
                            ' Every record in the group shares the grouped value, so reading the
                            ' last one gives the same text as any other.
                            Dim tr As Syncfusion.Windows.Forms.Grid.Grouping.GridRecord = CType(grp.Records(grp.Records.Count - 1), Syncfusion.Windows.Forms.Grid.Grouping.GridRecord)
                            e.Style.CellValue = "Total Vendedor: " + tr.GetValue("Vendedor")
                        Case "TpDoc"
                            Dim tr As Syncfusion.Windows.Forms.Grid.Grouping.GridRecord = CType(grp.Records(grp.Records.Count - 1), Syncfusion.Windows.Forms.Grid.Grouping.GridRecord)
                            e.Style.CellValue = "Total Documento: " + tr.GetValue("TpDoc")
                        Case Else
                            e.Style.CellValue = "Total Geral"
                    End Select
                End If
            End If
        End If
    End Sub
#End Region
#Region "Exportar Excel"
    ''' <summary>
    ''' Asks for a path, makes sure it ends in xls or xlsx, exports the grid, reopens the file to
    ''' add a title block, saves it and opens it with its associated program. The form is reset
    ''' afterwards whether or not the export worked.
    ''' </summary>
    Private Sub Bt_Excel_Click(sender As Object, e As EventArgs) Handles Bt_Excel.Click
        Dim sFile As String
        Dim stemp() As String

        sFile = OpenFile_Excel()
        ' The text after the last dot decides the extension: xls or xlsx is kept, and any other
        ' path gets .xlsx added.
        stemp = Split(sFile, ".")

        ' A cancelled dialog returns Nothing, which compares equal to "", so no extension is added
        ' and nothing is exported. Example: "C:\x.y\rel" splits into a last part "y\rel", so
        ' ".xlsx" is appended.
        If sFile <> "" Then
            If UBound(stemp) >= 1 Then
                If UCase(stemp(UBound(stemp))) = "XLS" Or UCase(stemp(UBound(stemp))) = "XLSX" Then
                Else
                    sFile = sFile & ".xlsx"
                End If
            Else
                sFile = sFile & ".xlsx"
            End If
        End If

        Dim dg As New Syncfusion.GroupingGridExcelConverter.GridGroupingExcelConverterControl

        Try
            If sFile <> "" Then
                ' Carries the grid's appearance into the workbook.
                dg.ExportStyle = True
                Dim exportingOptions As New Syncfusion.GroupingGridExcelConverter.ExcelExportingOptions()
                'Exporting to Excel
                dg.ExportToExcel(Grid, sFile, exportingOptions)

                ' The exported file is reopened with XlsIO so rows can be inserted above the data.
                ' Using disposes the engine when the block ends.
                Using excelengine As Syncfusion.XlsIO.ExcelEngine = New Syncfusion.XlsIO.ExcelEngine()
                    Dim iapplication As Syncfusion.XlsIO.IApplication = excelengine.Excel
                    Dim hssfworkbook As Syncfusion.XlsIO.IWorkbook = iapplication.Workbooks.Open(sFile, Syncfusion.XlsIO.ExcelOpenType.Automatic)
                    Dim iSheet As Syncfusion.XlsIO.IWorksheet = hssfworkbook.Worksheets(0)

                    'Inserir 7 Linhas no topo do Livro
                    iSheet.Name = "Comissões"
                    ' After these inserts the exported grid starts at row 8, leaving rows 1 to 7
                    ' for the title block.
                    iSheet.InsertRow(1)
                    iSheet.InsertRow(1)
                    iSheet.InsertRow(1)
                    iSheet.InsertRow(1)
                    iSheet.InsertRow(1)
                    iSheet.InsertRow(1)
                    iSheet.InsertRow(1)

                    ' Row 1 is styled but left empty.
                    With iSheet.Range("A1:A1")
                        .EntireRow.CellStyle.Font.Size = 16
                        .EntireRow.CellStyle.Font.Bold = True
                    End With

                    ' The title, vendor range and period each span columns A to L as one merged,
                    ' centred cell.
                    iSheet.Range("A2:L2").Value = "Comissões"
                    iSheet.Range("A2:L2").Merge()
                    iSheet.Range("A2:L2").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
                    With iSheet.Range("A2:L2")
                        .EntireRow.CellStyle.Font.Size = 20
                        .EntireRow.CellStyle.Font.Bold = True
                    End With

                    iSheet.Range("A3:L3").Value = "Vendedores: " & Tb_PrVend.Text & " a " & Tb_UltVend.Text
                    iSheet.Range("A3:L3").Merge()
                    iSheet.Range("A3:L3").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
                    With iSheet.Range("A3:L3")
                        .EntireRow.CellStyle.Font.Size = 14
                        .EntireRow.CellStyle.Font.Bold = True
                    End With

                    iSheet.Range("A4:L4").Value = "Período: " & Format(dtp_PrData.Value, "dd-MM-yyyy") & " a " & Format(dtp_UltData.Value, "dd-MM-yyyy")
                    iSheet.Range("A4:L4").Merge()
                    iSheet.Range("A4:L4").HorizontalAlignment = Syncfusion.XlsIO.ExcelHAlign.HAlignCenter
                    With iSheet.Range("A4:L4")
                        .EntireRow.CellStyle.Font.Size = 14
                        .EntireRow.CellStyle.Font.Bold = True
                    End With

                    ' The issue time goes in A6, and rows 5 and 7 stay blank.
                    iSheet.Range("A6:A6").Value = "Data Emissão: " & Format(Now, "dd-MM-yyyy HH:mm:ss")

                    ' Saves over the same file, then Process.Start opens it with the program
                    ' associated with its extension.
                    hssfworkbook.SaveAs(sFile)
                    System.Diagnostics.Process.Start(sFile)
                End Using
            End If
        Catch ex As Exception
            ' Any error in the export or the reopening is only shown in a message box.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Consultas solsaNo")
        End Try
        ' Runs Limpar, which hides the grid and disables this button, so a new calculation is
        ' needed before exporting again.
        Bt_cancelar_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Uses an open dialog with CheckFileExists off, so a new file name can be typed. It returns
    ''' Nothing when the dialog is cancelled.
    ''' </summary>
    Function OpenFile_Excel() As String

        Dim dlg As New OpenFileDialog

        With dlg
            .AddExtension = True
            ' The *.xls* pattern lists both xls and xlsx files.
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With
        If dlg.ShowDialog() = DialogResult.OK Then
            Return dlg.FileName
        End If
        Return Nothing
    End Function
#End Region
End Class
