''' <summary>
''' Shows the user a list to pick from and returns the code of the row picked, or "" when the list
''' is closed without a pick.
''' </summary>
Public Class Cl_Listas
    Dim oDados As New Cl_Dados

    Public Function Vendedores() As String
        Return Escolher(oDados.ListaVendedores(), "Vendedores")
    End Function

    Public Function Artigos() As String
        Return Escolher(oDados.ListaArtigos(), "Artigos")
    End Function

    Public Function Grupos() As String
        Return Escolher(oDados.ListaGrupos(), "Grupos")
    End Function

    Public Function Familias(ByVal sGrupo As String) As String
        Return Escolher(oDados.ListaFamilias(sGrupo), "Famílias")
    End Function

    Public Function SubFamilias(ByVal sGrupo As String, ByVal sFam As String) As String
        Return Escolher(oDados.ListaSubFamilias(sGrupo, sFam), "SubFamílias")
    End Function

    Public Function ClassArtigos() As String
        Return Escolher(oDados.ListaClass(), "Classificações")
    End Function

    Private Function Escolher(ByVal dtLista As DataTable, ByVal sTitulo As String) As String
        Using oLista As New FrmLista
            oLista.Text = sTitulo
            oLista.Grelha.DataSource = dtLista
            If oLista.ShowDialog() = DialogResult.OK Then
                Return oLista.sCodigo
            End If
        End Using
        Return ""
    End Function
End Class
