Public Class ArranqueTestes
    <Fact>
    Public Sub LigaBDDefineASessaoAPartirDoIsi()
        Ligar()

        Dim sPerfil As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        Assert.Equal(sPerfil & "\Lorveno\" & sNomeAplicacao & ".isi", mySession.FicheiroIni)
        Assert.Equal(SERVIDOR, mySession.Servidor)
        Assert.Equal(UTILIZADOR, mySession.SqlUser)
        Assert.Equal(BASE_DADOS, mySession.NomeBaseDados)
        ' The connection string opens the database named in the .isi, as the user named there.
        Dim oLinha As DataRow = Dados().DataTable_Get("SELECT DATABASE() AS Base, CURRENT_USER() AS Utilizador").Rows(0)
        Assert.Equal(BASE_DADOS, oLinha("Base"))
        Assert.StartsWith(UTILIZADOR & "@", oLinha("Utilizador"))
    End Sub
End Class
