Option Strict Off
Option Explicit On

''' <summary>
''' Every public method builds one T-SQL text and creates a new Geral.AcessoDados. It sets
''' ConectionString from mySession before any call, then passes the text to DataTable_Get,
''' DataTable_Set, ExecutaSql or ExecutaSqlEmTransacao. Values go into the text through SqlTexto
''' when they are literals and through SqlNome when they are identifiers. Numbers go in through
''' CStr. No field holds state between calls.
''' </summary>
Public Class Cl_Dados


    ''' <summary>
    ''' Returns every Grupos row with its columns renamed to the display headers Código and
    ''' Descrição. There is no WHERE or ORDER BY, so row order is whatever the server returns.
    ''' </summary>
    Public Function ListaGrupos() As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Cod AS Código, "
        sSql = sSql & " Descr AS 'Descrição' "
        sSql = sSql & " from Grupos "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            ListaGrupos = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function


    ''' <summary>
    ''' Returns all columns of the Grupos rows whose Cod equals sCodigo. An unknown code yields an
    ''' empty table, not Nothing.
    ''' </summary>
    Public Function LerGrupo(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From Grupos"
        ' The N prefix makes the literal Unicode. An apostrophe in the code is doubled, so a'b is
        ' sent as N'a''b'.
        sSql = sSql & " WHERE Cod = N'" & SqlTexto(sCodigo) & "' "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerGrupo = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function

    ''' <summary>
    ''' Builds one row per article and warehouse pair (Artigos a joined to ArtArm ar), with last
    ''' purchase and sale dates, stock value and pending order quantity. The three sWhere arguments
    ''' are inserted verbatim as SQL expressions over the aliases c (header) and l (line).
    ''' sWhereVenda and sWhereCompra are wrapped in parentheses. sWhereCliente is not, and it
    ''' follows an And, so an OR inside it must be bracketed by the caller. sWhereVenda is inserted
    ''' twice, once in the select list and once in ORDER BY.
    ''' </summary>
    Public Function LerValores(ByVal sWhereVenda As String, ByVal sWhereCompra As String, ByVal sWhereCliente As String, ByVal sGrupo As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "Select  a.Codigo,a.nome,ar.Armazem,ar.existenc,"


        ' Correlated subquery giving the newest header date among documents that match
        ' sWhereCompra and have a line for this article in this warehouse. It gives NULL when
        ' there is none.
        sSql = sSql & " (select Top 1 c.Data from docGcCab as c"
        ' A line belongs to a header when type, series, year and number all match. The same
        ' four-column join is repeated in every subquery of this class.
        sSql = sSql & " inner Join Docgclin as l ON l.TpDocum=c.Tpdoc And l.Serie=c.serie And l.Ano=c.Ano And l.NNumdoc=c.NNumdoc"
        sSql = sSql & " where (" & sWhereCompra & ")"
        ' Headers whose nvias is -1 are left out of every date and quantity subquery here.
        sSql = sSql & " And c.nvias <> -1"
        sSql = sSql & " And l.Artigo = a.Codigo And l.Armazem = ar.Armazem"
        sSql = sSql & " Order by c.data Desc)  as 'Dt.Ult.Compra',"


        ' The sale subquery does not filter by warehouse. All warehouse rows of one article
        ' therefore show the same Dt.Ult.Saída.
        sSql = sSql & " (select Top 1 c.Data from docGcCab as c"
        sSql = sSql & " inner Join Docgclin as l ON l.TpDocum=c.Tpdoc And l.Serie=c.serie And l.Ano=c.Ano And l.NNumdoc=c.NNumdoc"
        sSql = sSql & " where (" & sWhereVenda & ")"
        sSql = sSql & " and c.nvias<>-1"
        sSql = sSql & " And l.Artigo = a.Codigo "
        sSql = sSql & " Order by c.data Desc)  as 'Dt.Ult.Saída',"

        sSql = sSql & " ar.ultpcm as UltPrCompra,"

        ' Valor is stock times last purchase price. For example, 12 units at 2.50 give 30.00.
        sSql = sSql & " ultpcm As PCM, ar.existenc * ar.ultpcm As Valor,"

        ' With no customer filter, Enc.Pend. is the stored ar.Armenccl value with NULL read as 0.
        ' Otherwise it is computed from document lines.
        If sWhereCliente = "" Then
            sSql = sSql & " coalesce(ar.Armenccl,0) as 'Enc.Pend.',"
        Else


            ' Sums the positive line quantities for this article and warehouse on headers with
            ' TPTERC = 2 and AREAG = 2 that also satisfy sWhereCliente. coalesce turns the NULL
            ' sum of no lines into 0.
            sSql = sSql & " coalesce((Select sum(l.quant) As Qtd"
            sSql = sSql & " From docGcCab As c "
            sSql = sSql & " inner Join Docgclin as l ON l.TpDocum=c.Tpdoc And l.Serie=c.serie And l.Ano=c.Ano And l.NNumdoc=c.NNumdoc "
            sSql = sSql & " where c.TPTERC = 2 And c.AREAG = 2 And c.nvias <> -1 And l.ARTIGO >'' and l.quant>0 and l.ARMAZEM =ar.ARMAZEM and l.ARTIGO =a.CODIGO "
            sSql = sSql & " And " & sWhereCliente & "),0) as 'Enc.Pend.',"
        End If


        ' The left join keeps articles whose Grupo has no Grupos row, with Descr as NULL.
        sSql = sSql & " g.Descr"
        sSql = sSql & " From Artigos As a"
        sSql = sSql & " inner Join ArtArm As ar On ar.Artigo=a.Codigo"
        sSql = sSql & " Left outer join Grupos As g On g.Cod=a.Grupo"
        sSql = sSql & " where a.ArtouDes <> -1 "
        ' The row filter matches the Enc.Pend. choice. Without a customer filter, a row is kept
        ' when its stored pending orders or its stock is above 0. With a filter, only the computed
        ' pending quantity counts, and stock is ignored. The subquery is repeated because SQL
        ' Server cannot refer to a select-list alias in WHERE.
        If sWhereCliente = "" Then
            sSql = sSql & " And (coalesce(ar.Armenccl,0) > 0 OR coalesce(ar.existenc,0) > 0) "
        Else
            sSql = sSql & " and coalesce((Select sum(l.quant) As Qtd"
            sSql = sSql & " From docGcCab As c "
            sSql = sSql & " inner Join Docgclin as l ON l.TpDocum=c.Tpdoc And l.Serie=c.serie And l.Ano=c.Ano And l.NNumdoc=c.NNumdoc "
            sSql = sSql & " where c.TPTERC = 2 And c.AREAG = 2 And c.nvias <> -1 And l.ARTIGO >'' and l.quant>0 and l.ARMAZEM =ar.ARMAZEM and l.ARTIGO =a.CODIGO "
            sSql = sSql & " And " & sWhereCliente & "),0)>0  "
        End If

        sSql = sSql & " And a.inactivo = 0 "


        ' Under VB string comparison, any non-empty text is greater than "", and Nothing compares
        ' as "". An empty or Nothing group therefore adds no filter.
        If sGrupo > "" Then
            sSql = sSql & " And a.Grupo='" & SqlTexto(sGrupo) & "' "
        End If

        ' Sorts ascending by last sale date. SQL Server puts NULLs first in ascending order, so
        ' articles with no matching sale are listed first.
        sSql = sSql & " Order by "
        sSql = sSql & " (select Top 1 c.Data from docGcCab as c"
        sSql = sSql & " inner Join Docgclin as l ON l.TpDocum=c.Tpdoc And l.Serie=c.serie And l.Ano=c.Ano And l.NNumdoc=c.NNumdoc"
        sSql = sSql & " where (" & sWhereVenda & ")"
        sSql = sSql & " And c.nvias <> -1"
        sSql = sSql & " And l.Artigo = a.Codigo "
        sSql = sSql & " Order by c.data Desc)"


        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            LerValores = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function

    ''' <summary>
    ''' Creates a nonclustered index named sNomeIndex on dbo.sNomeTabela only when sys.indexes shows
    ''' no index of that name on that table, so a repeat call changes nothing. The key columns are
    ''' fixed (GRUPO, INACTIVO, CODIGO, ARTOUDES, including NOME), so the target table must have
    ''' them. These are the Artigos columns filtered in LerValores and ListaArtigos.
    ''' </summary>
    Public Sub CriaIndice_1(ByVal sNomeIndex As String, ByVal sNomeTabela As String)
        Dim sSql As String = String.Empty
        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()

            sSql = "If NOT EXISTS "
            sSql = sSql & " ("
            sSql = sSql & " Select 1 FROM sys.indexes"
            ' Here the names are string literals, so SqlTexto is used. In CREATE below they are
            ' identifiers, so SqlNome is used. If the table does not exist, OBJECT_ID gives NULL,
            ' the check finds nothing, and CREATE then raises a server error.
            sSql = sSql & " WHERE name ='" & SqlTexto(sNomeIndex) & "' AND object_id = OBJECT_ID('" & SqlTexto(sNomeTabela) & "')"
            sSql = sSql & " )"
            sSql = sSql & " BEGIN"
            sSql = sSql & " CREATE NONCLUSTERED INDEX " & SqlNome(sNomeIndex) & " ON [dbo]." & SqlNome(sNomeTabela) & ""
            sSql = sSql & " ("
            sSql = sSql & " [GRUPO] Asc,    [INACTIVO] ASC,    [CODIGO] Asc,"
            sSql = sSql & " [ARTOUDES] ASC"
            sSql = sSql & " )"
            ' ONLINE = OFF builds the index offline, so the table is locked for the duration of
            ' the build.
            sSql = sSql & " INCLUDE([NOME]) With (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = On, ALLOW_PAGE_LOCKS = On) On [PRIMARY]"
            sSql = sSql & " End"
            .ExecutaSql(sSql)

        End With
    End Sub
    ''' <summary>
    ''' Same check-then-create pattern, keyed on ARTIGO, EXISTENC and ARMAZEM with ULTPCM included.
    ''' These are the ArtArm columns that LerValores reads and joins on.
    ''' </summary>
    Public Sub CriaIndice_2(ByVal sNomeIndex As String, ByVal sNomeTabela As String)
        Dim sSql As String = String.Empty
        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()

            sSql = "If NOT EXISTS "
            sSql = sSql & " ("
            sSql = sSql & " Select 1 FROM sys.indexes"
            sSql = sSql & " WHERE name ='" & SqlTexto(sNomeIndex) & "' AND object_id = OBJECT_ID('" & SqlTexto(sNomeTabela) & "')"
            sSql = sSql & " )"
            sSql = sSql & " BEGIN"
            sSql = sSql & " CREATE NONCLUSTERED INDEX " & SqlNome(sNomeIndex) & " ON [dbo]." & SqlNome(sNomeTabela) & ""
            sSql = sSql & " ("
            sSql = sSql & " [ARTIGO] Asc,    [EXISTENC] ASC,"
            sSql = sSql & " [ARMAZEM] Asc"
            sSql = sSql & " )"
            sSql = sSql & " INCLUDE([ULTPCM]) With (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = On, ALLOW_PAGE_LOCKS = On) On [PRIMARY]"
            sSql = sSql & " End"
            .ExecutaSql(sSql)

        End With
    End Sub
    ''' <summary>
    ''' Same pattern, keyed on the header's document identity plus NVIAS and Data, with no included
    ''' columns. This matches the header side of the subquery joins, the nvias filter and the date
    ''' ordering.
    ''' </summary>
    Public Sub CriaIndice_3(ByVal sNomeIndex As String, ByVal sNomeTabela As String)
        Dim sSql As String = String.Empty
        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()

            sSql = "If NOT EXISTS "
            sSql = sSql & " ("
            sSql = sSql & " Select 1 FROM sys.indexes"
            sSql = sSql & " WHERE name ='" & SqlTexto(sNomeIndex) & "' AND object_id = OBJECT_ID('" & SqlTexto(sNomeTabela) & "')"
            sSql = sSql & " )"
            sSql = sSql & " BEGIN"
            sSql = sSql & " CREATE NONCLUSTERED INDEX " & SqlNome(sNomeIndex) & " ON [dbo]." & SqlNome(sNomeTabela) & ""
            sSql = sSql & " ("
            sSql = sSql & " [TPDOC] Asc,    [NNUMDOC] ASC,    [ANO] Asc,    [SERIE] ASC,    [NVIAS] Asc,"
            sSql = sSql & " [Data] ASC "
            sSql = sSql & " )"
            sSql = sSql & " With (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = On, ALLOW_PAGE_LOCKS = On) On [PRIMARY]"
            sSql = sSql & " End"
            .ExecutaSql(sSql)

        End With
    End Sub
    ''' <summary>
    ''' Same pattern, keyed on ARTIGO then TPDOCUM, for lookups of lines by article.
    ''' </summary>
    Public Sub CriaIndice_4(ByVal sNomeIndex As String, ByVal sNomeTabela As String)
        Dim sSql As String = String.Empty
        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()

            sSql = "If NOT EXISTS "
            sSql = sSql & " ("
            sSql = sSql & " Select 1 FROM sys.indexes"
            sSql = sSql & " WHERE name ='" & SqlTexto(sNomeIndex) & "' AND object_id = OBJECT_ID('" & SqlTexto(sNomeTabela) & "')"
            sSql = sSql & " )"
            sSql = sSql & " BEGIN"
            sSql = sSql & " CREATE NONCLUSTERED INDEX " & SqlNome(sNomeIndex) & " ON [dbo]." & SqlNome(sNomeTabela) & ""
            sSql = sSql & " ("
            sSql = sSql & " [ARTIGO] Asc,"
            sSql = sSql & " [TPDOCUM] ASC"
            sSql = sSql & " )"
            sSql = sSql & " With (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = On, ALLOW_PAGE_LOCKS = On) On [PRIMARY]"
            sSql = sSql & " End"
            .ExecutaSql(sSql)

        End With
    End Sub
    ''' <summary>
    ''' Same pattern, keyed on article, warehouse and the four line-to-header join columns. This
    ''' fits the subqueries that match l.Artigo and l.Armazem before joining to the header.
    ''' </summary>
    Public Sub CriaIndice_5(ByVal sNomeIndex As String, ByVal sNomeTabela As String)
        Dim sSql As String = String.Empty
        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()

            sSql = "If NOT EXISTS "
            sSql = sSql & " ("
            sSql = sSql & " Select 1 FROM sys.indexes"
            sSql = sSql & " WHERE name ='" & SqlTexto(sNomeIndex) & "' AND object_id = OBJECT_ID('" & SqlTexto(sNomeTabela) & "')"
            sSql = sSql & " )"
            sSql = sSql & " BEGIN"
            sSql = sSql & " CREATE NONCLUSTERED INDEX " & SqlNome(sNomeIndex) & " ON [dbo]." & SqlNome(sNomeTabela) & ""
            sSql = sSql & " ("
            sSql = sSql & " [ARTIGO] Asc, [ARMAZEM] ASC, [TPDOCUM] Asc, [NNUMDOC] ASC, [SERIE] Asc,"
            sSql = sSql & " [ANO] ASC "
            sSql = sSql & " )"
            sSql = sSql & " With (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = On, ALLOW_PAGE_LOCKS = On) On [PRIMARY]"
            sSql = sSql & " End"
            .ExecutaSql(sSql)

        End With
    End Sub

    ''' <summary>
    ''' Lists active articles only: Inactivo 0 and ArtouDes not -1, ordered by code.
    ''' </summary>
    Public Function ListaArtigos() As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Codigo AS Código, "
        sSql = sSql & " Nome AS 'Designação' "
        sSql = sSql & " FROM Artigos where Inactivo=0 and ArtouDes<>-1 Order by Codigo"

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            ListaArtigos = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function
    ''' <summary>
    ''' Returns the families of one group. Unlike LerValores, an empty sGrupo is not skipped: it
    ''' matches only families whose Grupo is an empty string.
    ''' </summary>
    Public Function ListaFamilias(ByVal sGrupo As String) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Cod AS Código, "
        sSql = sSql & " Descr AS 'Descrição' "
        sSql = sSql & " from Familia where Grupo='" & SqlTexto(sGrupo) & "' "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            ListaFamilias = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function
    ''' <summary>
    ''' A family is identified by group plus code, so the same family code may exist under several
    ''' groups.
    ''' </summary>
    Public Function LerFamilia(ByVal sGrp As String, ByVal sFam As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From Familia"
        sSql = sSql & " WHERE Cod = N'" & SqlTexto(sFam) & "' and Grupo='" & SqlTexto(sGrp) & "' "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerFamilia = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function
    ''' <summary>
    ''' Subfamilies are keyed by group and family, and both are always applied.
    ''' </summary>
    Public Function ListaSubFamilias(ByVal sGrupo As String, ByVal sFam As String) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Cod AS Código, "
        sSql = sSql & " Descr AS 'Descrição' "
        sSql = sSql & " from SubFamil where Grupo='" & SqlTexto(sGrupo) & "' and Familia='" & SqlTexto(sFam) & "' "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            ListaSubFamilias = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function
    ''' <summary>
    ''' Reads one subfamily by its full key of group, family and code. No match yields an empty
    ''' table.
    ''' </summary>
    Public Function LerSubFamilia(ByVal sGrp As String, ByVal sFam As String, ByVal sSubFam As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From SubFamil"
        sSql = sSql & " WHERE Cod = N'" & SqlTexto(sSubFam) & "' and Grupo='" & SqlTexto(sGrp) & "'  and Familia='" & SqlTexto(sFam) & "' "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerSubFamilia = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function
    ''' <summary>
    ''' Lists the process classifications, with Id shown as Código.
    ''' </summary>
    Public Function ListaClass() As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Id AS Código, "
        sSql = sSql & " Descr AS 'Descrição' "
        sSql = sSql & " from PROCESSOS_CLASSIFICACAO "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            ListaClass = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function
    ''' <summary>
    ''' Reads the classification whose Id equals sCodigo, compared as a Unicode literal.
    ''' </summary>
    Public Function LerClasse(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From PROCESSOS_CLASSIFICACAO"
        sSql = sSql & " WHERE Id = N'" & SqlTexto(sCodigo) & "' "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerClasse = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function
    ''' <summary>
    ''' Returns one row per document line of AREAG 2 headers within the date range, joined to
    ''' customer, seller and article, and ordered by article then date. Optional filters narrow the
    ''' result by article range, group hierarchy and classification.
    ''' </summary>
    Public Function LerValores_Class(ByVal sArtIn As String, ByVal SArtFin As String, ByVal sGrupo As String, ByVal sFam As String, ByVal sSubFam As String, ByVal sDataInicial As String, ByVal sDataFinal As String, ByVal sClasse As String) As DataTable
        Dim sSql As String = String.Empty

        ' Id joins type, year, series, number and line number with slashes, giving a single text
        ' key per line.
        sSql = "Select  CONCAT(c.TPDOC,'/',c.ANO,'/', c.SERIE ,'/',c.NNUMDOC,'/',l.NUMLINHA  ) as Id,c.Data,coalesce(v.NOME,'') as NomeVendedor ,c.TERCEIRO as Cliente,cl.NOME as NomeCliente,"
        sSql = sSql & " l.ARTIGO, a.NOME As NomeArtigo, l.QTDORIG As QtdEnc, a.CLASSIFICACAO_PROCESSOS As Classe,"
        ' Satisfeita is 'Sim' when the remaining Quant is 0. DiasSat, DiasAtraso and NoDocs are
        ' constant 0 columns, so the returned DataTable already contains them.
        sSql = sSql & " Case l.Quant When 0 Then 'Sim' else 'Não' end as Satisfeita,0 as DiasSat,0 as DiasAtraso,l.QUANT,0 as NoDocs"
        sSql = sSql & " From DOCGCCAB As c"
        sSql = sSql & "  inner Join DocgcLin as l ON l.TPDOCUM =c.TPDOC  And l.ANO=c.Ano And l.SERIE =c.SERIE  And l.NNUMDOC =c.NNUMDOC "
        ' The inner join drops lines whose TERCEIRO has no CLIENTES row. The seller is a left
        ' join, so a missing seller gives an empty NomeVendedor.
        sSql = sSql & " inner Join CLIENTES as cl ON cl.CODIGO=c.TERCEIRO "
        sSql = sSql & " Left outer join VENDEDOR as v ON v.CODIGO =c.VENDEDOR "
        sSql = sSql & " inner Join ARTIGOS as a ON a.CODIGO=l.ARTIGO "
        sSql = sSql & " where c.nvias <> -1 And c.AREAG = 2 "
        sSql = sSql & " And a.ARTOUDES =0 And l.ARTIGO >'' "
        ' Style 102 reads the text as yyyy.mm.dd, so callers must pass dates in that form. The
        ' upper bound uses <=, so if Data holds a time, anything after midnight of sDataFinal is
        ' excluded.
        sSql = sSql & " and c.Data >= Convert(DateTime, '" & SqlTexto(sDataInicial) & "', 102) and c.data<= Convert(DateTime, '" & SqlTexto(sDataFinal) & "', 102) And c.Nvias <> -1"

        ' The range applies when either bound is non-empty. With sArtIn A100 and SArtFin empty,
        ' the filter is Artigo>='A100' and Artigo<=''. No line that also has Artigo>'' can pass,
        ' so the result is empty.
        If sArtIn = "" And SArtFin = "" Then
        Else
            sSql = sSql & " and l.Artigo>='" & SqlTexto(sArtIn) & "' and l.Artigo<='" & SqlTexto(SArtFin) & "' "
        End If

        ' The family is checked only when a group is given, and the subfamily only when a family
        ' is given. This mirrors the group-family-subfamily keys used by LerFamilia and
        ' LerSubFamilia.
        If sGrupo > "" Then
            sSql = sSql & " And a.Grupo='" & SqlTexto(sGrupo) & "' "

            If sFam > "" Then
                sSql = sSql & " And a.Familia='" & SqlTexto(sFam) & "' "

                If sSubFam > "" Then
                    sSql = sSql & " and a.SubFamil='" & SqlTexto(sSubFam) & "' "
                End If
            End If
        End If

        If sClasse > "" Then
            sSql = sSql & " and a.CLASSIFICACAO_PROCESSOS='" & SqlTexto(sClasse) & "' "
        End If

        sSql = sSql & " order by l.ARTIGO , c.DATA "

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            LerValores_Class = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function
    ''' <summary>
    ''' Finds documents with a line whose origin fields ORDOC, ORANO, ORSERIE, ORNUM and ORLIN point
    ''' at the given line. It returns the header of the newest one by Data, or an empty table when
    ''' none does.
    ''' </summary>
    Public Function LerUltDocOriginal(ByVal sTp As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNum As Long, ByVal iLin As Short) As DataTable
        Dim sSql As String = String.Empty


        sSql = " Select  Top 1 c.* "
        sSql = sSql & " From DOCGCCAB As c"
        sSql = sSql & " inner Join DocgcLin as l ON l.TPDOCUM =c.TPDOC  And l.ANO=c.Ano And l.SERIE =c.SERIE  And l.NNUMDOC =c.NNUMDOC "
        ' Numeric parts go in through CStr without quotes. Integers have no group separators, so
        ' 1500 is sent as 1500.
        sSql = sSql & " where l.ORDOC ='" & SqlTexto(sTp) & "' and l.ORANO =" & CStr(iAno) & " and l.ORSERIE ='" & SqlTexto(sSerie) & "'  and l.ORNUM =" & CStr(lNum) & "  and l.ORLIN =" & CStr(iLin) & " "
        sSql = sSql & " Order by Data desc"

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            LerUltDocOriginal = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function

    ''' <summary>
    ''' Counts the lines that point at the given origin line. Each matching line counts once, so one
    ''' document with two such lines adds 2. The result is always one row, with Num 0 when nothing
    ''' matches.
    ''' </summary>
    Public Function LerNumeroDocs(ByVal sTp As String, ByVal iAno As Short, ByVal sSerie As String, ByVal lNum As Long, ByVal iLin As Short) As DataTable
        Dim sSql As String = String.Empty


        sSql = " Select  coalesce(Count(TpDoc),0) as Num "
        sSql = sSql & " From DOCGCCAB As c"
        sSql = sSql & " inner Join DocgcLin as l ON l.TPDOCUM =c.TPDOC  And l.ANO=c.Ano And l.SERIE =c.SERIE  And l.NNUMDOC =c.NNUMDOC "
        sSql = sSql & " where l.ORDOC ='" & SqlTexto(sTp) & "' and l.ORANO =" & CStr(iAno) & " and l.ORSERIE ='" & SqlTexto(sSerie) & "'  and l.ORNUM =" & CStr(lNum) & "  and l.ORLIN =" & CStr(iLin) & " "

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            LerNumeroDocs = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function
    ''' <summary>
    ''' Reads the isi_Excepcoes rows for one group, model, business area and customer, with family,
    ''' subfamily, article and customer group all fixed to '*'. AtualizaDesconto and ApagaDesconto
    ''' use the same WHERE, so all three address the same rows.
    ''' </summary>
    Public Function LerDesconto(ByVal sGA As String, ByVal sModel As String, ByVal sCli As String, ByVal sAn As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From isi_Excepcoes"
        sSql = sSql & " WHERE Grupo = '" & SqlTexto(sGA) & "' and Modelo='" & SqlTexto(sModel) & "' and AreaNegocio='" & SqlTexto(sAn) & "' and Familia='*' and SubFamilia='*' and Artigo='*' and GrupoCliente='*' and Cliente='" & SqlTexto(sCli) & "' "


        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerDesconto = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function
    ''' <summary>
    ''' Hands dtin to DataTable_Set together with the SELECT that identifies the same rows as
    ''' LerDesconto. It returns the Boolean that DataTable_Set reports.
    ''' </summary>
    Public Function AtualizaDesconto(ByVal dtin As DataTable, ByVal sGA As String, ByVal sModel As String, ByVal sCli As String, ByVal sAn As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False

        sSql = "SELECT * "
        sSql = sSql & " From isi_Excepcoes "
        sSql = sSql & " WHERE Grupo = '" & SqlTexto(sGA) & "' and Modelo='" & SqlTexto(sModel) & "' and AreaNegocio='" & SqlTexto(sAn) & "' and Familia='*' and SubFamilia='*' and Artigo='*' and GrupoCliente='*' and Cliente='" & SqlTexto(sCli) & "' "

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            bRet = .DataTable_Set(dtin, sSql)

        End With

        Return bRet

    End Function
    ''' <summary>
    ''' Returns one row holding the largest Codigo converted to INT. MaxCodigo is NULL when the
    ''' table is empty. Any Codigo that cannot convert to INT makes the query raise an error.
    ''' </summary>
    Public Function LerProximo() As DataTable
        Dim sSql As String = String.Empty


        sSql = "SELECT   max(CONVERT(INT, Codigo))  as MaxCodigo  from isi_Excepcoes "

        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerProximo = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function
    ''' <summary>
    ''' Unlike AtualizaDesconto, the command given to DataTable_Set selects the whole isi_Excepcoes
    ''' table rather than one key.
    ''' </summary>
    Public Function GravaDesconto(ByVal dtin As DataTable) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False

        sSql = "SELECT * "
        sSql = sSql & " From isi_Excepcoes "

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            bRet = .DataTable_Set(dtin, sSql)

        End With

        Return bRet

    End Function


    ''' <summary>
    ''' Matches the seller name exactly. Sellers sharing a name are all returned.
    ''' </summary>
    Public Function LerVendedorbyNome(ByVal sV As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From Vendedor"
        sSql = sSql & " WHERE Nome = '" & SqlTexto(sV) & "' "


        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerVendedorbyNome = .DataTable_Get(sSql)

        End With
        oData = Nothing

    End Function

    Public Function LerCliente(ByVal sV As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From Clientes"
        sSql = sSql & " WHERE Codigo = '" & SqlTexto(sV) & "' "


        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerCliente = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function

    ''' <summary>
    ''' Builds one UPDATE per row of dtin, each setting Vendedor, GesCnt and Grupo_Empresa for the
    ''' single customer sV. All of them run in one ExecutaSqlEmTransacao call. With several rows,
    ''' the values from the last row are what remains. An empty dtin sends an empty list.
    ''' </summary>
    Public Function AtualizaCliente(ByVal dtin As DataTable, ByVal sV As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False

        Dim asSql As New List(Of String)
        Dim oData As Geral.AcessoDados
        For Each objRow As DataRow In dtin.Rows

            sSql = " Update Clientes "
            ' objRow fields are passed as Object, and SqlTexto converts them to text before
            ' doubling quotes.
            sSql = sSql & " Set Vendedor='" & SqlTexto(objRow("Vendedor")) & "', GesCnt='" & SqlTexto(objRow("GesCnt")) & "',Grupo_Empresa='" & SqlTexto(objRow("Grupo_Empresa")) & "'"
            sSql = sSql & " where  Codigo='" & SqlTexto(sV) & "' "
            asSql.Add(sSql)
        Next

        oData = New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            bRet = .ExecutaSqlEmTransacao(asSql)
        End With
        oData = Nothing

        Return bRet

    End Function

    ''' <summary>
    ''' Looks up a company group by its exact Descricao text, not by code.
    ''' </summary>
    Public Function LerGrupoEmpresa(ByVal sNome As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT * "
        sSql = sSql & " From Grupos_Empresa"
        sSql = sSql & " WHERE Descricao = '" & SqlTexto(sNome) & "' "


        Dim oData As New Geral.AcessoDados
        With oData
            .ConectionString = mySession.ConnectionString.ToString
            LerGrupoEmpresa = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function

    ''' <summary>
    ''' Deletes exactly the rows that LerDesconto returns for the same arguments. The single DELETE
    ''' is sent as a one-item list so it runs through the transactional path.
    ''' </summary>
    Public Function ApagaDesconto(ByVal sGA As String, ByVal sModel As String, ByVal sCli As String, ByVal sAn As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bRet As Boolean = False
        Dim asSql As New List(Of String)

        sSql = " delete  from isi_Excepcoes "
        sSql = sSql & " WHERE Grupo = '" & SqlTexto(sGA) & "' and Modelo='" & SqlTexto(sModel) & "' and AreaNegocio='" & SqlTexto(sAn) & "' and Familia='*' and SubFamilia='*' and Artigo='*' and GrupoCliente='*' and Cliente='" & SqlTexto(sCli) & "' "

        asSql.Add(sSql)

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            bRet = .ExecutaSqlEmTransacao(asSql)

        End With
        oData = Nothing

        Return bRet

    End Function

    ''' <summary>
    ''' Lists all sellers by code, with no active filter.
    ''' </summary>
    Public Function ListaVendedores() As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Codigo AS Código, "
        sSql = sSql & " Nome AS 'Nome' "
        sSql = sSql & " FROM Vendedor  Order by Codigo"

        Dim oData As New Geral.AcessoDados()
        With oData
            .ConectionString = mySession.ConnectionString.ToString()
            ListaVendedores = .DataTable_Get(sSql)

        End With
        oData = Nothing
    End Function

    ' Doubles single quotes so a value can be placed inside a SQL string literal
    Private Function SqlTexto(ByVal oValor As Object) As String
        ' Concatenating with "" turns Nothing into an empty string before Replace, so a null value
        ' becomes '' in the SQL. For example, a'b becomes a''b.
        Dim sValor As String = "" & oValor
        Return sValor.Replace("'", "''")
    End Function

    ' Encloses a name in brackets so it can be used as a SQL identifier
    Private Function SqlNome(ByVal sNome As String) As String
        ' A closing bracket is doubled so it stays part of the name. For example, T]x becomes
        ' [T]]x], and Nothing gives [].
        Dim sValor As String = "" & sNome
        Return "[" & sValor.Replace("]", "]]") & "]"
    End Function

End Class
