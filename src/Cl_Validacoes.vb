''' <summary>
''' Each check returns a list whose first item is "1" when the row exists and "0" when it does not.
''' </summary>
Public Class Cl_Validacoes
    Dim oDados As New Cl_Dados

    Public Function Grupo(ByVal sGrupo As String) As List(Of String)
        Return Resposta(oDados.LerGrupo(sGrupo))
    End Function

    Public Function Familia(ByVal sGrupo As String, ByVal sFam As String) As List(Of String)
        Return Resposta(oDados.LerFamilia(sGrupo, sFam))
    End Function

    Public Function SubFamilia(ByVal sGrupo As String, ByVal sFam As String, ByVal sSubFam As String) As List(Of String)
        Return Resposta(oDados.LerSubFamilia(sGrupo, sFam, sSubFam))
    End Function

    Public Function Classe(ByVal sClasse As String) As List(Of String)
        Return Resposta(oDados.LerClasse(sClasse))
    End Function

    Private Function Resposta(ByVal dtLinhas As DataTable) As List(Of String)
        Return New List(Of String) From {If(dtLinhas.Rows.Count > 0, "1", "0")}
    End Function
End Class
