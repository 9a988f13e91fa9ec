<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.Bt_MapaOutlet = New System.Windows.Forms.Button()
        Me.Bt_ClassArtigos = New System.Windows.Forms.Button()
        Me.Bt_Comissoes = New System.Windows.Forms.Button()
        Me.Bt_Bussola = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Bt_MapaOutlet
        '
        Me.Bt_MapaOutlet.Location = New System.Drawing.Point(12, 12)
        Me.Bt_MapaOutlet.Name = "Bt_MapaOutlet"
        Me.Bt_MapaOutlet.Size = New System.Drawing.Size(200, 27)
        Me.Bt_MapaOutlet.TabIndex = 0
        Me.Bt_MapaOutlet.Text = "&Mapa Outlet"
        Me.Bt_MapaOutlet.UseVisualStyleBackColor = True
        '
        'Bt_ClassArtigos
        '
        Me.Bt_ClassArtigos.Location = New System.Drawing.Point(12, 47)
        Me.Bt_ClassArtigos.Name = "Bt_ClassArtigos"
        Me.Bt_ClassArtigos.Size = New System.Drawing.Size(200, 27)
        Me.Bt_ClassArtigos.TabIndex = 1
        Me.Bt_ClassArtigos.Text = "&Classificação Artigos"
        Me.Bt_ClassArtigos.UseVisualStyleBackColor = True
        '
        'Bt_Comissoes
        '
        Me.Bt_Comissoes.Location = New System.Drawing.Point(12, 82)
        Me.Bt_Comissoes.Name = "Bt_Comissoes"
        Me.Bt_Comissoes.Size = New System.Drawing.Size(200, 27)
        Me.Bt_Comissoes.TabIndex = 2
        Me.Bt_Comissoes.Text = "C&omissões"
        Me.Bt_Comissoes.UseVisualStyleBackColor = True
        '
        'Bt_Bussola
        '
        Me.Bt_Bussola.Location = New System.Drawing.Point(12, 117)
        Me.Bt_Bussola.Name = "Bt_Bussola"
        Me.Bt_Bussola.Size = New System.Drawing.Size(200, 27)
        Me.Bt_Bussola.TabIndex = 3
        Me.Bt_Bussola.Text = "&Bússola"
        Me.Bt_Bussola.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.Location = New System.Drawing.Point(12, 152)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(200, 27)
        Me.Bt_sair.TabIndex = 4
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 186)
        Me.Controls.Add(Me.Bt_MapaOutlet)
        Me.Controls.Add(Me.Bt_ClassArtigos)
        Me.Controls.Add(Me.Bt_Comissoes)
        Me.Controls.Add(Me.Bt_Bussola)
        Me.Controls.Add(Me.Bt_sair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMenu"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Bt_MapaOutlet As System.Windows.Forms.Button
    Friend WithEvents Bt_ClassArtigos As System.Windows.Forms.Button
    Friend WithEvents Bt_Comissoes As System.Windows.Forms.Button
    Friend WithEvents Bt_Bussola As System.Windows.Forms.Button
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
End Class
