''' <summary>
''' The start: the session from the .isi file, the licence check, then the main menu.
''' </summary>
Module Inicio
    Public Sub Main()
        Application.EnableVisualStyles()
        Using oMapa As New FrmMapaOutlet
            oMapa.LigaBD()
            oMapa.Licenciamento()
        End Using
        Application.Run(New FrmMenu)
    End Sub
End Module
