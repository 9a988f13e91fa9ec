''' <summary>
''' The main menu: one button for each screen.
''' </summary>
Public Class FrmMenu
    Private Sub FrmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = sNomeAplicacao
        ' Centres the menu in the screen's working area using integer division; for example, a
        ' 1040-pixel-high area and a 400-pixel-high form give Top = 520 - 200 = 320.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)
    End Sub

    Private Sub Bt_MapaOutlet_Click(sender As Object, e As EventArgs) Handles Bt_MapaOutlet.Click
        Abrir(New FrmMapaOutlet)
    End Sub

    Private Sub Bt_ClassArtigos_Click(sender As Object, e As EventArgs) Handles Bt_ClassArtigos.Click
        Abrir(New FrmClassArtigos)
    End Sub

    Private Sub Bt_Comissoes_Click(sender As Object, e As EventArgs) Handles Bt_Comissoes.Click
        Abrir(New FrmComissoes)
    End Sub

    Private Sub Bt_Bussola_Click(sender As Object, e As EventArgs) Handles Bt_Bussola.Click
        Abrir(New FrmBussola)
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each screen opens modally with the menu as its owner, so the menu waits until the screen
    ''' closes. A form shown with ShowDialog is not disposed when it closes, so Dispose is called
    ''' here, and each click builds a new screen.
    ''' </summary>
    Private Sub Abrir(ByVal oEcra As Form)
        oEcra.ShowDialog(Me)
        oEcra.Dispose()
    End Sub
End Class
