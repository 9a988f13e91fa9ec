' Stand-in for Geral.Sistema, which cannot be had here: the program only creates and drops one.
Public Class Sistema
End Class
