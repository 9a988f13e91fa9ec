''' <summary>
''' Reads sales and current-account data for commission calculation and stores the calculated
''' commissions in isi_COM_ComissoesCalculadas, which the report methods read back. LerRecibos_Cab
''' gives the receipts in a value-date range; their lines, the invoice headers they settle, the
''' margin totals and the seller and group rates come from the other read methods. Every method
''' builds one SQL text, hands it to a new Geral.AcessoDados using mySession's connection string,
''' and returns a DataTable or the data layer's Boolean, so no state is kept between calls. Text
''' arguments pass through TextoSql, while numbers and the sWhere and sPortes fragments are
''' concatenated as given. GravaTabela and GravaEspecial insert without checking for existing rows,
''' so recalculating a period adds to earlier rows unless ApagarComissoesCalculadas first removed
''' that year and month range.
''' </summary>
Public Class Cl_Comissoes

    ''' <summary>
    ''' Returns current-account document headers with the client name and document type description.
    ''' The inner joins drop any document whose client or type code has no match, and sDataIn and
    ''' sDataFin must be text that SQL Server's Convert style 102 (yyyy.mm.dd) accepts.
    ''' </summary>
    Public Function LerRecibos_Cab(ByVal iAno As Short, ByVal sDataIn As String, ByVal sDataFin As String, ByVal sWhere As String) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select c.*,cl.Nome,t.Descr From DOCCCCAB as c inner Join Clientes as cl ON cl.Codigo=c.Terceiro inner Join TpDoc as t ON t.Codigo=c.TpDoc"
        ' sWhere is inserted verbatim right after the NVIAS condition, so it must be empty or
        ' begin with a connector such as " and ".
        sSql &= " WHERE (NVIAS <> - 1)  " & sWhere & ""
        ' Both bounds are inclusive; a bound given without a time is midnight, so DtValor values
        ' later on the final day fall outside the range.
        sSql &= " And c.DtValor >= Convert(DateTime, '" & TextoSql(sDataIn) & "', 102) and  c.DtValor <= Convert(DateTime, '" & TextoSql(sDataFin) & "', 102) "
        ' Sorting by value date, then payment series and number, gives the caller the receipts in
        ' chronological order with a stable order within a day.
        sSql &= " order by c.DtValor,c.seriepgt,c.numdoc"


        ' A new data access object per call means nothing is shared between methods; setting it to
        ' Nothing afterwards only drops this local reference.
        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing



        Return Rst
    End Function
    ''' <summary>
    ''' Returns the lines of one current-account document, keyed by type, number, series and year.
    ''' TpDoc is joined on the line's own Tpdocl, so each row carries the description of the
    ''' document that line refers to.
    ''' </summary>
    Public Function LerRecibos_Lin(ByVal sTpDoc As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNoDoc As Long) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select * From DOCCCLIN as l "
        sSql &= " inner Join Tpdoc as t on l.Tpdocl=t.Codigo "
        ' The number and year are concatenated as numerals; only the text keys are quote-escaped.
        sSql &= " where l.TipoD ='" & TextoSql(sTpDoc) & "' and l.NumD=" & lNoDoc & " and l.SerieD='" & TextoSql(sSerie) & "' and l.Ano=" & iAno & " "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function


    ''' <summary>
    ''' Returns the header of one invoice with its seller's name, but only when the seller code lies
    ''' between sVdP and sVdU inclusive. The result is empty otherwise, which lets the caller skip
    ''' invoices outside the seller range.
    ''' </summary>
    Public Function LerFaturas_Cab(ByVal sTpDoc As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNoDoc As Long, sVdP As String, sVdU As String) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select c.*,v.Nome From DocGCCab as c inner join Vendedor as v ON v.Codigo=c.Vendedor"
        sSql &= " where c.Tpdoc ='" & TextoSql(sTpDoc) & "' and c.NNumdoc=" & lNoDoc & " and c.Serie='" & TextoSql(sSerie) & "' and c.Ano=" & iAno & " "
        ' Codes compare as strings: with a range of "001" to "005", "003" is inside but "010" is
        ' not, because "010" sorts after "005".
        sSql &= " and c.Vendedor>='" & TextoSql(sVdP) & "' and c.Vendedor<='" & TextoSql(sVdU) & "' "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Returns exactly one row, because an aggregate has no GROUP BY here. Coalesce turns the sums
    ''' into 0 rather than NULL when no line matches, so callers can read TotValor, TotStock and
    ''' TotIva without NULL checks.
    ''' </summary>
    Public Function LerMargem_Doc(ByVal sTpDoc As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNoDoc As Long, sPortes As String) As DataTable

        Dim Rst As DataTable = Nothing
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select coalesce(sum(Valor),0) as TotValor,coalesce(Sum(VlMovStk),0) as TotStock,Coalesce(sum(N_Iva_Linha),0) as TotIva From DocGCLin as l "
        sSql &= " inner Join Artigos as a ON a.Codigo=l.Artigo "
        sSql &= " where l.Tpdocum ='" & TextoSql(sTpDoc) & "' and l.NNumdoc=" & lNoDoc & " and l.Serie='" & TextoSql(sSerie) & "' and l.Ano=" & iAno & " "
        ' Artigo>'' keeps only lines with a non-empty article code, and a NULL code fails the
        ' comparison too. sPortes is appended verbatim as an extra condition and must be empty or
        ' start with a connector.
        sSql &= " and l.Artigo>'' " & sPortes & ""

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Returns the same three sums per article group, for articles whose ArtouDes is 0, ordered by
    ''' group. There is no coalesce here, so a document with no qualifying lines gives zero rows,
    ''' not a row of zeros.
    ''' </summary>
    Public Function LerMargem_Doc_Grupo(ByVal sTpDoc As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNoDoc As Long) As DataTable

        Dim Rst As DataTable = Nothing
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select Grupo,sum(Valor)as TotValor,Sum(VlMovStk) as TotStock,sum(N_Iva_Linha) as TotIva From DocGCLin as l "
        sSql &= " inner Join Artigos as a ON a.Codigo=l.Artigo "
        sSql &= " where l.Tpdocum ='" & TextoSql(sTpDoc) & "' and l.NNumdoc=" & lNoDoc & " and l.Serie='" & TextoSql(sSerie) & "' and l.Ano=" & iAno & " "
        sSql &= " and l.Artigo>'' and a.ArtouDes=0 "
        sSql &= " Group by Grupo Order by Grupo "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function


    ''' <summary>
    ''' Returns the seller row for one code; an unknown code gives an empty table.
    ''' </summary>
    Public Function LerComissComercial(ByVal sComerc As String) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select * From Vendedor  "
        sSql &= " where Codigo ='" & TextoSql(sComerc) & "' "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Returns the isi_COM_Grupos rows for one group code; an empty table means the group has no
    ''' entry.
    ''' </summary>
    Public Function LerComissGrupo(ByVal sGrp As String) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select * From isi_COM_Grupos "
        sSql &= " where  Grupo='" & TextoSql(sGrp) & "'"

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Inserts one calculated commission row and returns the result of ExecutaSqlEmTransacao. The
    ''' parameter order differs from the column order: dValorBase fills ValorBaseComissao right
    ''' after ValorRecebimento, and iTemp fills Especial.
    ''' </summary>
    Public Function GravaTabela(ByVal sDocLiq As String, ByVal dDataDoc As DateTime, ByVal dDataVenc As DateTime, ByVal dValorDoc As Decimal, ByVal sDocRec As String, ByVal dDataRec As Date, _
                                ByVal dValorRec As Decimal, ByVal dMrg As Decimal, ByVal sGrp As String, ByVal dValorGrp As Decimal, ByVal dComBase As Decimal, ByVal dComCor As Decimal, ByVal sComer As String, ByVal dValorCom As Decimal, _
                                ByVal dValorPagar As Decimal, ByVal dValorBase As Decimal, iAnoProc As Short, iMesProc As Short, iTemp As Short) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False
        Dim cll As New Generic.List(Of String)

        sSql = "INSERT INTO [dbo].[isi_COM_ComissoesCalculadas] "
        sSql &= " ([AnoProc],[MesProc],[DocLiquidado],[DataDocLiquidado],[DataVenc],[ValorDocumentoLiq],[DocRecibo],[DataRecebimento],[ValorRecebimento],[ValorBaseComissao],[Margem],[Grupo]"
        sSql &= " ,[ValorGrupo],[ComBase],[ComCorrigida],[Vendedor],[ValorCom],[ValorPagar],Especial) "
        ' Dates are written as yyyy-MM-dd text, so any time part is dropped.
        sSql &= " VALUES (" & iAnoProc & "," & iMesProc & ",'" & TextoSql(sDocLiq) & "','" & Format(dDataDoc, "yyyy-MM-dd") & "', '" & Format(dDataVenc, "yyyy-MM-dd") & "' ,"
        ' Each Decimal is turned into text with the current culture, then a comma becomes a dot,
        ' so 12,50 under a comma culture is sent as '12.50'. The value is quoted and left for the
        ' server to convert to the column type.
        sSql &= " '" & Replace(dValorDoc, ",", ".") & "','" & TextoSql(sDocRec) & "' ,'" & Format(dDataRec, "yyyy-MM-dd") & "' ,'" & Replace(dValorRec, ",", ".") & "','" & Replace(dValorBase, ",", ".") & "','" & Replace(dMrg, ",", ".") & "', '" & TextoSql(sGrp) & "' ,'" & Replace(dValorGrp, ",", ".") & "' ,"
        ' iTemp goes unquoted into Especial. LerComissoes_Imp splits rows by Especial (1 or less
        ' versus 2), and LerComEspeciais selects 1.
        sSql &= " '" & Replace(dComBase, ",", ".") & "', '" & Replace(dComCor, ",", ".") & "', '" & TextoSql(sComer) & "','" & Replace(dValorCom, ",", ".") & "', '" & Replace(dValorPagar, ",", ".") & "'," & iTemp & " "
        sSql &= " ) "


        ' The list carries this single INSERT, so the transaction covers just this one row.
        cll.Add(sSql)

        Dim objDados As New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            bRet = .ExecutaSqlEmTransacao(cll)
        End With
        objDados = Nothing


        Return bRet
    End Function

    ''' <summary>
    ''' Runs the same query as LerRecibos_Lin and returns the lines of one current-account document.
    ''' </summary>
    Public Function LerPD_Lin(ByVal sTpDoc As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNoDoc As Long) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select * From DOCCCLIN as l "
        sSql &= " inner Join Tpdoc as t on l.Tpdocl=t.Codigo "
        sSql &= " where l.TipoD ='" & TextoSql(sTpDoc) & "' and l.NumD=" & lNoDoc & " and l.SerieD='" & TextoSql(sSerie) & "' and l.Ano=" & iAno & " "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Returns the TPDOC row for the code only when it has ENTIDADE 2 and AREAG 7, so a non-empty
    ''' table means the type passes this check.
    ''' </summary>
    Public Function VerificaPD(ByVal sTpDoc As String) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select * From TPDOC Where (ENTIDADE = 2) And (AREAG = 7) and Codigo='" & TextoSql(sTpDoc) & "' "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function
    ''' <summary>
    ''' Same check as VerificaPD with a different filter: AREAG 4, ENTIDADE 2 and NATCONTA 1.
    ''' </summary>
    Public Function VerificaFT(ByVal sTpDoc As String) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select * From TPDOC Where (AREAG = 4) AND (ENTIDADE = 2) AND (NATCONTA = 1) and Codigo='" & TextoSql(sTpDoc) & "' "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Returns every stored calculated row, with no filter and no ordering.
    ''' </summary>
    Public Function LerComCalculadas() As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados


        sSql = " Select * From isi_COM_ComissoesCalculadas  "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Deletes stored rows for one year and an inclusive month range; months 3 to 5 remove months
    ''' 3, 4 and 5. iAno is a String here, written quoted and escaped. It runs through ExecutaSql,
    ''' not the transaction list.
    ''' </summary>
    Public Function ApagarComissoesCalculadas(iMesI As Short, iMesF As Short, iAno As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False

        sSql = "DELETE FROM isi_COM_ComissoesCalculadas where AnoProc='" & TextoSql(iAno) & "' and MesProc>=" & iMesI & " and MesProc<=" & iMesF & " "

        Dim objDados As New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            bRet = .ExecutaSql(sSql)
        End With
        objDados = Nothing


        Return bRet
    End Function

    ''' <summary>
    ''' Builds the commission report as a UNION ALL of two selects with the same column list and
    ''' order, which the union requires. Rows with Especial 1 or less show the seller as code/name
    ''' from the joined Vendedor table, while Especial 2 rows show Vendedor exactly as stored.
    ''' </summary>
    Public Function LerComissoes_Imp(iAno As Short, iMesI As Short, iMesF As Short, sVendI As String, sVendF As String, bOrdem As Boolean) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados


        ' Periodo is year/two-digit month: month 3 becomes '00'+'3' = '003', and right(...,2)
        ' gives '03', so periods sort correctly as text.
        sSql = " Select cast(Anoproc as nvarchar(4))+'/'+right('00'+cast(mesproc as nvarchar(2)),2) as Periodo,Vendedor+'/'+v.Nome as Comercial,DocLiquidado, DataDocLiquidado, DataVenc, ValorDocumentoLiq, DocRecibo, DataRecebimento, ValorRecebimento, "
        sSql &= " Margem, Grupo, ValorGrupo, ValorBaseComissao, ComCorrigida, Vendedor+'/'+v.Nome as Comer,"
        sSql &= " ValorCom, ValorPagar "
        sSql &= " From isi_COM_ComissoesCalculadas  "
        sSql &= " left outer Join Vendedor as v ON v.Codigo=Vendedor"
        sSql &= " where AnoProc=" & iAno & " and MesProc>=" & iMesI & " and MesProc<=" & iMesF & " and Vendedor>='" & TextoSql(sVendI) & "' and Vendedor<='" & TextoSql(sVendF) & "'  and Especial<=1"
        ' UNION ALL keeps identical rows from both branches instead of removing duplicates.
        sSql &= " Union All "
        sSql &= " Select cast(Anoproc as nvarchar(4))+'/'+right('00'+cast(mesproc as nvarchar(2)),2) as Periodo,Vendedor as Comercial,DocLiquidado, DataDocLiquidado, DataVenc, ValorDocumentoLiq, DocRecibo, DataRecebimento, ValorRecebimento, "
        sSql &= " Margem, Grupo, ValorGrupo, ValorBaseComissao, ComCorrigida,Vendedor as Comer, "
        sSql &= " ValorCom, ValorPagar "
        sSql &= " From isi_COM_ComissoesCalculadas  "
        sSql &= " where AnoProc=" & iAno & " and MesProc>=" & iMesI & " and MesProc<=" & iMesF & " and Vendedor>='" & TextoSql(sVendI) & "' and Vendedor<='" & TextoSql(sVendF) & "'  and Especial=2"

        ' The ORDER BY applies to the whole union and uses the first select's aliases. bOrdem True
        ' groups the report by seller; False groups it by receipt.
        If bOrdem Then
            sSql &= " order by Periodo,Comercial,DataRecebimento "
        Else
            sSql &= " order by Periodo,DocRecibo,DataRecebimento "
        End If

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function

    ''' <summary>
    ''' Returns the Especial 1 rows for a year and month range. Select * with the join returns the
    ''' columns of both tables.
    ''' </summary>
    Public Function LerComEspeciais(iAno As Short, iMesI As Short, iMesF As Short) As DataTable
        Dim Rst As DataTable
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados


        sSql = " Select * "
        sSql &= " From isi_COM_ComissoesCalculadas  "
        sSql &= " left outer Join Vendedor as v ON v.Codigo=Vendedor"
        sSql &= " where AnoProc=" & iAno & " and MesProc>=" & iMesI & " and MesProc<=" & iMesF & " and Especial=1 "

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function
    ''' <summary>
    ''' Re-inserts a row copied column by column under the same names as GravaTabela, including
    ''' Especial. The DataRow must carry all those columns, such as a row read from
    ''' isi_COM_ComissoesCalculadas; otherwise Item throws before anything is executed.
    ''' </summary>
    Public Function GravaEspecial(ByVal r As DataRow) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False
        Dim cll As New Generic.List(Of String)

        sSql = "INSERT INTO [dbo].[isi_COM_ComissoesCalculadas] "
        sSql &= " ([AnoProc],[MesProc],[DocLiquidado],[DataDocLiquidado],[DataVenc],[ValorDocumentoLiq],[DocRecibo],[DataRecebimento],[ValorRecebimento],[ValorBaseComissao],[Margem],[Grupo]"
        sSql &= " ,[ValorGrupo],[ComBase],[ComCorrigida],[Vendedor],[ValorCom],[ValorPagar],Especial) "
        ' Item returns Object, so Format and Replace work on whatever type the column holds; dates
        ' still come out as yyyy-MM-dd.
        sSql = sSql & " VALUES (" & r.Item("AnoProc") & "," & r.Item("MesProc") & ",'" & TextoSql(r.Item("DocLiquidado")) & "','" & Format(r.Item("DataDocLiquidado"), "yyyy-MM-dd") & "', '" & Format(r.Item("DataVenc"), "yyyy-MM-dd") & "' ,"
        sSql = sSql & " '" & Replace(r.Item("ValorDocumentoLiq"), ",", ".") & "','" & TextoSql(r.Item("DocRecibo")) & "' ,'" & Format(r.Item("DataRecebimento"), "yyyy-MM-dd") & "' ,'" & Replace(r.Item("ValorRecebimento"), ",", ".") & "','" & Replace(r.Item("ValorBaseComissao"), ",", ".") & "','" & Replace(r.Item("Margem"), ",", ".") & "', '" & TextoSql(r.Item("Grupo")) & "' ,'" & Replace(r.Item("ValorGrupo"), ",", ".") & "' ,"
        sSql = sSql & " '" & Replace(r.Item("ComBase"), ",", ".") & "', '" & Replace(r.Item("ComCorrigida"), ",", ".") & "', '" & TextoSql(r.Item("Vendedor")) & "','" & Replace(r.Item("ValorCom"), ",", ".") & "', '" & Replace(r.Item("ValorPagar"), ",", ".") & "'," & r.Item("Especial") & " "
        sSql = sSql & " ) "

        cll.Add(sSql)

        Dim objDados As New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            bRet = .ExecutaSqlEmTransacao(cll)
        End With
        objDados = Nothing

        Return bRet
    End Function

    '-------------VALORES PORTES---------------'
    Public Function LerLinhasDoc(ByVal sTpDoc As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNoDoc As Long) As DataTable

        ' Unlike LerMargem_Doc there is no SUM, so the result has one row per matching line.
        ' Coalesce only replaces NULLs within each line, and the caller must add up the rows
        ' itself, with an empty table when no line qualifies.
        Dim Rst As DataTable = Nothing
        Dim sSql As String = String.Empty
        Dim objDados As Geral.AcessoDados

        sSql = " Select coalesce((Valor),0) as TotValor,coalesce((VlMovStk),0) as TotStock,Coalesce((N_Iva_Linha),0) as TotIva From DocGCLin as l "
        sSql &= " inner Join Artigos as a ON a.Codigo=l.Artigo "
        sSql &= " where l.Tpdocum ='" & TextoSql(sTpDoc) & "' and l.NNumdoc=" & lNoDoc & " and l.Serie='" & TextoSql(sSerie) & "' and l.Ano=" & iAno & " "
        ' Only articles whose group is 'P' or 'Portes' are taken.
        sSql &= " and l.Artigo>'' and (a.grupo='P' or a.Grupo='Portes' )"

        objDados = New Geral.AcessoDados
        With objDados
            .ConectionString = mySession.ConnectionString.ToString
            Rst = .DataTable_Get(sSql)
        End With
        objDados = Nothing

        Return Rst
    End Function




    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string. Each single quote is
    ''' doubled, so d'Arte becomes d''Arte and stays inside the quoted SQL literal.
    ''' </summary>
    Private Shared Function TextoSql(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

End Class
