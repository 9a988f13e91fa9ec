<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLista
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLista))
        Me.Grelha = New System.Windows.Forms.DataGridView()
        Me.Bt_Escolher = New System.Windows.Forms.Button()
        Me.Bt_sair = New System.Windows.Forms.Button()
        CType(Me.Grelha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grelha
        '
        Me.Grelha.AllowUserToAddRows = False
        Me.Grelha.AllowUserToDeleteRows = False
        Me.Grelha.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Grelha.Location = New System.Drawing.Point(5, 5)
        Me.Grelha.MultiSelect = False
        Me.Grelha.Name = "Grelha"
        Me.Grelha.ReadOnly = True
        Me.Grelha.RowHeadersVisible = False
        Me.Grelha.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grelha.Size = New System.Drawing.Size(440, 330)
        Me.Grelha.TabIndex = 0
        '
        'Bt_Escolher
        '
        Me.Bt_Escolher.Location = New System.Drawing.Point(5, 341)
        Me.Bt_Escolher.Name = "Bt_Escolher"
        Me.Bt_Escolher.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Escolher.TabIndex = 1
        Me.Bt_Escolher.Text = "&Escolher"
        Me.Bt_Escolher.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(370, 341)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 2
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'FrmLista
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 370)
        Me.Controls.Add(Me.Grelha)
        Me.Controls.Add(Me.Bt_Escolher)
        Me.Controls.Add(Me.Bt_sair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLista"
        Me.Text = "Lista"
        CType(Me.Grelha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Grelha As System.Windows.Forms.DataGridView
    Friend WithEvents Bt_Escolher As System.Windows.Forms.Button
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
End Class
