''' <summary>
''' The session: the .isi file and the connection data that LigaBD reads from it.
''' </summary>
Public Class cl_sessao
    Public Property FicheiroIni As String
    Public Property ConnectionString As String
    Public Property Servidor As String
    Public Property SqlUser As String
    Public Property SqlPassword As String
    Public Property NomeBaseDados As String
End Class
