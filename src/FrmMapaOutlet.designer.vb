<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMapaOutlet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMapaOutlet))
        Me.Bt_Grupo = New System.Windows.Forms.Button()
        Me.Tb_Grupo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Bt_Excel = New System.Windows.Forms.Button()
        Me.Bt_cancelar = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tb_Venda = New System.Windows.Forms.TextBox()
        Me.Tb_Compra = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tb_Clientes = New System.Windows.Forms.TextBox()
        Me.Cb_Excluir = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Bt_Grupo
        '
        Me.Bt_Grupo.CausesValidation = False
        Me.Bt_Grupo.Location = New System.Drawing.Point(155, 50)
        Me.Bt_Grupo.Name = "Bt_Grupo"
        Me.Bt_Grupo.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Grupo.TabIndex = 859
        Me.Bt_Grupo.TabStop = False
        Me.Bt_Grupo.Text = "..."
        Me.Bt_Grupo.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Grupo.UseVisualStyleBackColor = True
        '
        'Tb_Grupo
        '
        Me.Tb_Grupo.Location = New System.Drawing.Point(95, 51)
        Me.Tb_Grupo.MaxLength = 6
        Me.Tb_Grupo.Name = "Tb_Grupo"
        Me.Tb_Grupo.Size = New System.Drawing.Size(60, 20)
        Me.Tb_Grupo.TabIndex = 858
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(29, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.TabIndex = 857
        Me.Label6.Text = "Grupo"
        '
        'Bt_Excel
        '
        Me.Bt_Excel.CausesValidation = False
        Me.Bt_Excel.Location = New System.Drawing.Point(14, 203)
        Me.Bt_Excel.Name = "Bt_Excel"
        Me.Bt_Excel.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Excel.TabIndex = 860
        Me.Bt_Excel.Text = "&Excel"
        Me.Bt_Excel.UseVisualStyleBackColor = True
        '
        'Bt_cancelar
        '
        Me.Bt_cancelar.CausesValidation = False
        Me.Bt_cancelar.Location = New System.Drawing.Point(95, 203)
        Me.Bt_cancelar.Name = "Bt_cancelar"
        Me.Bt_cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_cancelar.TabIndex = 861
        Me.Bt_cancelar.Text = "Ca&ncelar"
        Me.Bt_cancelar.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(569, 203)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 862
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(258, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.TabIndex = 863
        Me.Label1.Text = "Doc. Venda"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(258, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.TabIndex = 864
        Me.Label2.Text = "Doc. Compra"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Venda
        '
        Me.Tb_Venda.Location = New System.Drawing.Point(339, 31)
        Me.Tb_Venda.MaxLength = 0
        Me.Tb_Venda.Name = "Tb_Venda"
        Me.Tb_Venda.Size = New System.Drawing.Size(217, 20)
        Me.Tb_Venda.TabIndex = 865
        '
        'Tb_Compra
        '
        Me.Tb_Compra.Location = New System.Drawing.Point(339, 65)
        Me.Tb_Compra.MaxLength = 0
        Me.Tb_Compra.Name = "Tb_Compra"
        Me.Tb_Compra.Size = New System.Drawing.Size(217, 20)
        Me.Tb_Compra.TabIndex = 866
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(567, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 867
        Me.Label3.Text = "Doc. Venda"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(261, 205)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(236, 20)
        Me.Label4.TabIndex = 868
        Me.Label4.Text = "Doc. Venda"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(258, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 20)
        Me.Label5.TabIndex = 869
        Me.Label5.Text = "Clientes"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Clientes
        '
        Me.Tb_Clientes.Location = New System.Drawing.Point(339, 117)
        Me.Tb_Clientes.MaxLength = 0
        Me.Tb_Clientes.Name = "Tb_Clientes"
        Me.Tb_Clientes.Size = New System.Drawing.Size(305, 20)
        Me.Tb_Clientes.TabIndex = 870
        '
        'Cb_Excluir
        '
        Me.Cb_Excluir.AutoSize = True
        Me.Cb_Excluir.Location = New System.Drawing.Point(339, 159)
        Me.Cb_Excluir.Name = "Cb_Excluir"
        Me.Cb_Excluir.Size = New System.Drawing.Size(97, 17)
        Me.Cb_Excluir.TabIndex = 871
        Me.Cb_Excluir.Text = "Excluir Clientes"
        Me.Cb_Excluir.UseVisualStyleBackColor = True
        '
        'FrmMapaOutlet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 238)
        Me.Controls.Add(Me.Cb_Excluir)
        Me.Controls.Add(Me.Tb_Clientes)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Tb_Compra)
        Me.Controls.Add(Me.Tb_Venda)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Bt_Excel)
        Me.Controls.Add(Me.Bt_cancelar)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Bt_Grupo)
        Me.Controls.Add(Me.Tb_Grupo)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMapaOutlet"
        Me.Text = "Mapa Outlet"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Bt_Grupo As Button
    Friend WithEvents Tb_Grupo As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Bt_Excel As Button
    Friend WithEvents Bt_cancelar As Button
    Friend WithEvents Bt_sair As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Tb_Venda As TextBox
    Friend WithEvents Tb_Compra As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Tb_Clientes As TextBox
    Friend WithEvents Cb_Excluir As CheckBox
End Class
