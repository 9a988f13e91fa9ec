Imports MySqlConnector

' Stand-in for Geral.Base, the maker's connection set-up, which cannot be had here. The connection
' data live in the [SQL] section of the .isi file as Servidor, Empresa, Username and Password.
Public Class Base
    Public Sub Directoria_Criar(ByVal sDirectoria As String)
        IO.Directory.CreateDirectory(sDirectoria)
    End Sub

    ' Asks the user for the connection data and writes them to the .isi; False when the user cancels.
    Public Function Ligacaodados_Criar(ByVal sFicheiroIni As String) As Boolean
        Dim asChaves() As String = {"Servidor", "Empresa", "Username", "Password"}
        Dim asRotulos() As String = {"Servidor", "Base de Dados", "Utilizador", "Password"}
        Dim atbValores(3) As TextBox
        Using frmLigacao As New Form With {.Text = "Ligação à Base de Dados", .FormBorderStyle = FormBorderStyle.FixedDialog,
                                           .MaximizeBox = False, .MinimizeBox = False, .ClientSize = New Drawing.Size(330, 170),
                                           .StartPosition = FormStartPosition.CenterScreen}
            For nI As Integer = 0 To 3
                frmLigacao.Controls.Add(New Label With {.Text = asRotulos(nI), .Location = New Drawing.Point(12, 15 + nI * 30), .AutoSize = True})
                atbValores(nI) = New TextBox With {.Location = New Drawing.Point(110, 12 + nI * 30), .Width = 205, .UseSystemPasswordChar = (nI = 3)}
                frmLigacao.Controls.Add(atbValores(nI))
            Next
            Dim btOk As New Button With {.Text = "&OK", .DialogResult = DialogResult.OK, .Location = New Drawing.Point(159, 135)}
            Dim btCancelar As New Button With {.Text = "&Cancelar", .DialogResult = DialogResult.Cancel, .Location = New Drawing.Point(240, 135)}
            frmLigacao.Controls.AddRange({btOk, btCancelar})
            frmLigacao.AcceptButton = btOk
            frmLigacao.CancelButton = btCancelar
            If frmLigacao.ShowDialog() <> DialogResult.OK Then Return False

            Dim oIni As New ini With {.FicheiroIni = sFicheiroIni}
            For nI As Integer = 0 To 3
                oIni.Escrever("SQL", asChaves(nI), atbValores(nI).Text, False)
            Next
        End Using
        Return True
    End Function

    ' Reads the connection data back from the .isi and builds the connection string that AcessoDados
    ' opens; False when the server or the database is missing.
    Public Function LigacaoBaseDados(ByRef sConnectionString As String, ByRef sServidor As String, ByRef sUtilizador As String,
                                     ByRef sPassword As String, ByRef sBaseDados As String, ByVal sFicheiroIni As String) As Boolean
        Dim oIni As New ini With {.FicheiroIni = sFicheiroIni}
        sServidor = oIni.Ler("SQL", "Servidor", False)
        sBaseDados = oIni.Ler("SQL", "Empresa", False)
        sUtilizador = oIni.Ler("SQL", "Username", False)
        sPassword = oIni.Ler("SQL", "Password", False)
        If sServidor = "" Or sBaseDados = "" Then Return False
        sConnectionString = New MySqlConnectionStringBuilder With {.Server = sServidor, .Database = sBaseDados,
                                                                 .UserID = sUtilizador, .Password = sPassword}.ConnectionString
        Return True
    End Function
End Class
