Public Class FrmLista
    ''' <summary>
    ''' The code, first column, of the row picked; "" until a row is picked.
    ''' </summary>
    Public sCodigo As String = ""

    Private Sub FrmLista_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)
        KeyPreview = True
    End Sub

    ' A double-click on a row picks it too.
    Private Sub Bt_Escolher_Click(sender As Object, e As EventArgs) Handles Bt_Escolher.Click, Grelha.CellDoubleClick
        If Grelha.CurrentRow IsNot Nothing Then
            sCodigo = Grelha.CurrentRow.Cells(0).Value.ToString
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        Me.Close()
    End Sub

    ' Enter picks the current row and Escape closes the list.
    Private Sub FrmLista_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            Bt_Escolher_Click(sender, e)
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub
End Class
