''' <summary>
''' Holds application-wide shared state: the current session object, the alert box colours, and the
''' application's name and number.
''' </summary>
Module Variaveis
    Public mySession As cl_sessao
    Public myboxAlertBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 115, 198)
    Public myboxAlertForeColor As System.Drawing.Color = System.Drawing.Color.White
    Public Const sNomeAplicacao As String = "Consultas iBD"
    Public Const iNumeroAplicacao As Integer = 56
End Module
