' Stand-in for the licence server's client in Geral, which cannot be had here. It always refuses:
' no key, setting or date gets past it.
Public Class Licenca
    Public Property Aplicacao As Integer
    Public Property VersaoApp As String

    Public ReadOnly Property Mensagem As String = "A licença foi recusada pelo servidor de licenças."
    Public ReadOnly Property DataValidade As Date
    Public ReadOnly Property Cliente As String = ""

    Public Function VerificaLicenca() As Boolean
        Return False
    End Function

    Public Sub Info()
    End Sub
End Class
