''' <summary>
''' Checks against the test database that the index check creates each of its indexes exactly once
''' even when it runs twice. It also checks that three Cl_Dados queries pick the right rows: the
''' latest guide that came from an order line, the orders up to the last day of a date range, and
''' the highest exception code. xUnit builds the class afresh for each test, so the constructor
''' connects through Ligar and empties the tables the tests fill. Each test then inserts only the
''' rows it needs, calls the code and reads the result back from the returned DataTable or through
''' Dados.
''' </summary>
Public Class BaseDadosTestes
    Private ReadOnly oDados As New Cl_Dados

    Public Sub New()
        Ligar()
        Limpar("DocGCCab", "DocGCLin", "Artigos", "Clientes", "Vendedor", "isi_Excepcoes")
    End Sub

    <Fact>
    Public Sub VerificaIndicesDuasVezesDeixaCadaIndiceUmaVez()
        ' Listed in sorted order, so that it can be compared as a whole with the sorted names read
        ' back below.
        Dim asIndices() As String = {"artarm.isi_ARTARM_01", "artigos.isi_ARTIGOS_01", "docgccab.isi_DOCGCCAB_01",
                                     "docgclin.isi_DOCGCLIN_01", "docgclin.isi_DOCGCLIN_02"}
        For Each sIndice As String In asIndices
            ' Dropping the indexes first means the first VerificaIndices_isi call must create
            ' every one, and the second call must then find them and add none.
            Assert.True(Dados().ExecutaSql("DROP INDEX IF EXISTS " & sIndice.Split("."c)(1) & " ON " & sIndice.Split("."c)(0)))
        Next

        Using oMapa As New FrmMapaOutlet
            oMapa.VerificaIndices_isi()
            oMapa.VerificaIndices_isi()
        End Using

        Dim dtIndices As DataTable = Dados().DataTable_Get("SELECT TABLE_NAME, INDEX_NAME FROM information_schema.STATISTICS WHERE TABLE_SCHEMA = DATABASE() AND SEQ_IN_INDEX = 1")
        ' SEQ_IN_INDEX = 1 keeps one row per index however many columns it has. A duplicate would
        ' therefore show up as an extra name and fail the equality.
        Assert.Equal(asIndices, dtIndices.Rows.Cast(Of DataRow).Select(Function(r) r("TABLE_NAME") & "." & r("INDEX_NAME")).
                     Where(Function(s) s.Contains(".isi_")).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub LerUltDocOriginalDevolveOMaisRecente()
        For Each nGuia As Integer In {1, 2, 3}
            ' Guides 1, 2 and 3 fall on 10, 25 and 15 January. The most recent is guide 2, not the
            ' highest number, so the expected 2 shows that the order is by date.
            Cabecalho("GR", nGuia, New Date(2026, 1, {10, 25, 15}(nGuia - 1)))
            Linha("GR", nGuia, 1, "A1", "OrDoc", "ENC", "OrAno", 2026, "OrSerie", "A", "OrNum", 7, "OrLin", 1)
        Next

        Dim dtDoc As DataTable = oDados.LerUltDocOriginal("ENC", 2026, "A", 7, 1)

        Assert.Equal(1, dtDoc.Rows.Count)
        Assert.Equal(2, dtDoc.Rows(0)("NNumDoc"))
    End Sub

    <Fact>
    Public Sub LerValoresClassFechaNoUltimoDiaDoIntervalo()
        Inserir("Clientes", "Codigo", "C1", "Nome", "Cliente Um")
        Inserir("Artigos", "Codigo", "A1", "Nome", "Artigo Um", "ArtOuDes", 0)
        For Each nEnc As Integer In {1, 2}
            ' ENC 1 falls on 31 January and ENC 2 on 1 February. The range ending "2026-01-31"
            ' must include its last day and exclude the next, which leaves only ENC/2026/A/1/1.
            Cabecalho("ENC", nEnc, New Date(2026, 1, 31).AddDays(nEnc - 1), "AreaG", 2, "Terceiro", "C1")
            Linha("ENC", nEnc, 1, "A1", "Quant", 0, "QtdOrig", 3)
        Next

        Dim dtLinhas As DataTable = oDados.LerValores_Class("", "", "", "", "", "2026-01-01", "2026-01-31", "")

        Assert.Equal({"ENC/2026/A/1/1"}, dtLinhas.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Id"))))
    End Sub

    <Fact>
    Public Sub LerProximoComparaOsCodigosComoNumeros()
        ' As text, "9" sorts after "10"; only a numeric comparison gives 10 as the maximum.
        For Each sCodigo As String In {"9", "10"}
            Inserir("isi_Excepcoes", "Codigo", sCodigo, "Linha", 1)
        Next

        Assert.Equal(10, CInt(oDados.LerProximo().Rows(0)("MaxCodigo")))
    End Sub
End Class
