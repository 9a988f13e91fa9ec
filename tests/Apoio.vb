Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the session that the start sets, the data each test puts into the MariaDB
''' stand-in (stubs/mariadb.sh) and the answers to the dialogs that a job opens.
''' </summary>
Module Apoio
    Public Const SERVIDOR As String = "127.0.0.1"
    Public Const BASE_DADOS As String = "dorlatec"
    Public Const UTILIZADOR As String = "dorlatec"
    Public Const PASSWORD As String = "dorlatec"

    Public ReadOnly Property FicheiroIsi As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Lorveno", sNomeAplicacao & ".isi")
        End Get
    End Property

    ' Writes the connection data into the user's .isi and sets the session through LigaBD, as the
    ' start does.
    Public Sub Ligar()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FicheiroIsi))
        IO.File.WriteAllLines(FicheiroIsi, {"[SQL]", "Servidor=" & SERVIDOR, "Empresa=" & BASE_DADOS, "Username=" & UTILIZADOR, "Password=" & PASSWORD})
        Using oMapa As New FrmMapaOutlet
            oMapa.LigaBD()
        End Using
    End Sub

    Public Function Dados() As Geral.AcessoDados
        Return New Geral.AcessoDados With {.ConectionString = mySession.ConnectionString}
    End Function

    Public Sub Limpar(ParamArray asTabelas() As String)
        For Each sTabela As String In asTabelas
            Assert.True(Dados().ExecutaSql("DELETE FROM " & sTabela))
        Next
    End Sub

    ' Adds a row to a table, from column names and values in turn.
    Public Sub Inserir(ByVal sTabela As String, ParamArray aCampos() As Object)
        Dim oDados As Geral.AcessoDados = Dados()
        Dim dtTabela As DataTable = oDados.DataTable_Get("SELECT * FROM " & sTabela & " WHERE 1 = 0")
        Dim oLinha As DataRow = dtTabela.NewRow
        For nI As Integer = 0 To aCampos.Length - 1 Step 2
            oLinha(aCampos(nI)) = aCampos(nI + 1)
        Next
        dtTabela.Rows.Add(oLinha)
        Assert.True(oDados.DataTable_Set(dtTabela, "SELECT * FROM " & sTabela))
    End Sub

    ' A document of the ERP's sales and purchases, series A of 2026, with more columns and values in turn.
    Public Sub Cabecalho(ByVal sTpDoc As String, ByVal nNumero As Integer, ByVal dData As Date, ParamArray aCampos() As Object)
        Inserir("DocGCCab", New Object() {"TpDoc", sTpDoc, "Serie", "A", "Ano", 2026, "NNumDoc", nNumero, "Data", dData, "NVias", 0}.Concat(aCampos).ToArray)
    End Sub

    Public Sub Linha(ByVal sTpDoc As String, ByVal nNumero As Integer, ByVal nLinha As Integer, ByVal sArtigo As String, ParamArray aCampos() As Object)
        Inserir("DocGCLin", New Object() {"TpDocum", sTpDoc, "Serie", "A", "Ano", 2026, "NNumDoc", nNumero, "NumLinha", nLinha, "Artigo", sArtigo}.Concat(aCampos).ToArray)
    End Sub

    ' A file for a report, in a new folder whose name has a dot, as a user's folder may.
    Public Function NovoFicheiro(ByVal sNome As String) As String
        Dim sPasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "pasta." & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(sPasta)
        Return IO.Path.Combine(sPasta, sNome)
    End Function

    Public Function Celula(ByVal sFicheiro As String, ByVal sEndereco As String) As NPOI.SS.UserModel.ICell
        Dim oEndereco As New NPOI.SS.Util.CellReference(sEndereco)
        Dim oLinha As NPOI.SS.UserModel.IRow = NPOI.SS.UserModel.WorkbookFactory.Create(sFicheiro).GetSheetAt(0).GetRow(oEndereco.Row)
        Return oLinha?.GetCell(oEndereco.Col)
    End Function

    ' A job that ends by opening its report with Process.Start fails there under Mono: the report is
    ' written by then.
    Public Sub CorrerAteAbrir(ByVal oBotao As Button)
        Try
            oBotao.PerformClick()
        Catch ex As ComponentModel.Win32Exception
        End Try
    End Sub

    ''' <summary>
    ''' While it lives, answers the modal dialogs opened on this thread: a file dialog gets the file
    ''' given, a pick list picks the row given or is closed (nLinha -1), and a message box is noted in
    ''' Mensagens and closed.
    ''' </summary>
    Public Class Respostas
        Implements IDisposable

        Public ReadOnly Mensagens As New List(Of String)
        Private ReadOnly mFicheiro As String
        Private ReadOnly mLinha As Integer
        Private WithEvents mRelogio As New Timer With {.Interval = 50}

        Public Sub New(Optional ByVal sFicheiro As String = Nothing, Optional ByVal nLinha As Integer = -1)
            mFicheiro = sFicheiro
            mLinha = nLinha
            mRelogio.Start()
        End Sub

        Private Sub mRelogio_Tick(sender As Object, e As EventArgs) Handles mRelogio.Tick
            Const PRIVADO As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList
                If Not oForm.Visible OrElse Not oForm.Modal Then Continue For
                Dim oTipo As Type = oForm.GetType
                If oTipo.Name = "MessageBoxForm" Then
                    Mensagens.Add(CStr(oTipo.GetField("msgbox_text", PRIVADO).GetValue(oForm)))
                    oForm.Close()
                ElseIf TypeOf oForm Is FrmLista Then
                    Dim oLista As FrmLista = CType(oForm, FrmLista)
                    If mLinha < 0 Then
                        oLista.Bt_sair.PerformClick()
                    Else
                        oLista.Grelha.CurrentCell = oLista.Grelha.Rows(mLinha).Cells(0)
                        oLista.Bt_Escolher.PerformClick()
                    End If
                ElseIf oTipo.Name = "DialogForm" Then
                    Dim oDialogo As Object = oTipo.GetField("owner", PRIVADO).GetValue(oForm)
                    Dim tFicheiro As Type = GetType(FileDialog)
                    CType(tFicheiro.GetField("fileNameComboBox", PRIVADO).GetValue(oDialogo), ComboBox).Text = mFicheiro
                    CType(tFicheiro.GetField("openSaveButton", PRIVADO).GetValue(oDialogo), Button).PerformClick()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mRelogio.Dispose()
        End Sub
    End Class
End Module
