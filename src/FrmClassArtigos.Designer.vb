<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClassArtigos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmClassArtigos))
        Me.Bt_cancelar = New System.Windows.Forms.Button
        Me.Bt_sair = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Bt_Class = New System.Windows.Forms.Button
        Me.Tb_Class = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Bt_SubFam = New System.Windows.Forms.Button
        Me.Bt_Fam = New System.Windows.Forms.Button
        Me.Bt_Grupo = New System.Windows.Forms.Button
        Me.Tb_Fam = New System.Windows.Forms.TextBox
        Me.Tb_SubFam = New System.Windows.Forms.TextBox
        Me.Tb_Grupo = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_PrArtigo = New System.Windows.Forms.Button
        Me.Bt_UltArt = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Tb_UltArtigo = New System.Windows.Forms.TextBox
        Me.Tb_PrArtigo = New System.Windows.Forms.TextBox
        Me.lb_UltData = New System.Windows.Forms.Label
        Me.lb_PrData = New System.Windows.Forms.Label
        Me.dtp_UltData = New System.Windows.Forms.DateTimePicker
        Me.dtp_PrData = New System.Windows.Forms.DateTimePicker
        Me.bt_Atual = New System.Windows.Forms.Button
        Me.PB = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bt_cancelar
        '
        Me.Bt_cancelar.CausesValidation = False
        Me.Bt_cancelar.Location = New System.Drawing.Point(86, 123)
        Me.Bt_cancelar.Name = "Bt_cancelar"
        Me.Bt_cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_cancelar.TabIndex = 863
        Me.Bt_cancelar.Text = "Ca&ncelar"
        Me.Bt_cancelar.UseVisualStyleBackColor = True
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(757, 123)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 864
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Bt_Class)
        Me.GroupBox1.Controls.Add(Me.Tb_Class)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Bt_SubFam)
        Me.GroupBox1.Controls.Add(Me.Bt_Fam)
        Me.GroupBox1.Controls.Add(Me.Bt_Grupo)
        Me.GroupBox1.Controls.Add(Me.Tb_Fam)
        Me.GroupBox1.Controls.Add(Me.Tb_SubFam)
        Me.GroupBox1.Controls.Add(Me.Tb_Grupo)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.bt_PrArtigo)
        Me.GroupBox1.Controls.Add(Me.Bt_UltArt)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Tb_UltArtigo)
        Me.GroupBox1.Controls.Add(Me.Tb_PrArtigo)
        Me.GroupBox1.Controls.Add(Me.lb_UltData)
        Me.GroupBox1.Controls.Add(Me.lb_PrData)
        Me.GroupBox1.Controls.Add(Me.dtp_UltData)
        Me.GroupBox1.Controls.Add(Me.dtp_PrData)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(827, 112)
        Me.GroupBox1.TabIndex = 865
        Me.GroupBox1.TabStop = False
        '
        'Bt_Class
        '
        Me.Bt_Class.CausesValidation = False
        Me.Bt_Class.Location = New System.Drawing.Point(769, 8)
        Me.Bt_Class.Name = "Bt_Class"
        Me.Bt_Class.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Class.TabIndex = 891
        Me.Bt_Class.TabStop = False
        Me.Bt_Class.Text = "..."
        Me.Bt_Class.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Class.UseVisualStyleBackColor = True
        '
        'Tb_Class
        '
        Me.Tb_Class.Location = New System.Drawing.Point(708, 9)
        Me.Tb_Class.MaxLength = 6
        Me.Tb_Class.Name = "Tb_Class"
        Me.Tb_Class.Size = New System.Drawing.Size(60, 20)
        Me.Tb_Class.TabIndex = 890
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(626, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 20)
        Me.Label2.TabIndex = 889
        Me.Label2.Text = "Classificação"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_SubFam
        '
        Me.Bt_SubFam.CausesValidation = False
        Me.Bt_SubFam.Location = New System.Drawing.Point(574, 62)
        Me.Bt_SubFam.Name = "Bt_SubFam"
        Me.Bt_SubFam.Size = New System.Drawing.Size(21, 22)
        Me.Bt_SubFam.TabIndex = 888
        Me.Bt_SubFam.TabStop = False
        Me.Bt_SubFam.Text = "..."
        Me.Bt_SubFam.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_SubFam.UseVisualStyleBackColor = True
        '
        'Bt_Fam
        '
        Me.Bt_Fam.CausesValidation = False
        Me.Bt_Fam.Location = New System.Drawing.Point(574, 34)
        Me.Bt_Fam.Name = "Bt_Fam"
        Me.Bt_Fam.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Fam.TabIndex = 886
        Me.Bt_Fam.TabStop = False
        Me.Bt_Fam.Text = "..."
        Me.Bt_Fam.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Fam.UseVisualStyleBackColor = True
        '
        'Bt_Grupo
        '
        Me.Bt_Grupo.CausesValidation = False
        Me.Bt_Grupo.Location = New System.Drawing.Point(574, 7)
        Me.Bt_Grupo.Name = "Bt_Grupo"
        Me.Bt_Grupo.Size = New System.Drawing.Size(21, 22)
        Me.Bt_Grupo.TabIndex = 885
        Me.Bt_Grupo.TabStop = False
        Me.Bt_Grupo.Text = "..."
        Me.Bt_Grupo.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_Grupo.UseVisualStyleBackColor = True
        '
        'Tb_Fam
        '
        Me.Tb_Fam.Location = New System.Drawing.Point(514, 35)
        Me.Tb_Fam.MaxLength = 6
        Me.Tb_Fam.Name = "Tb_Fam"
        Me.Tb_Fam.Size = New System.Drawing.Size(60, 20)
        Me.Tb_Fam.TabIndex = 884
        '
        'Tb_SubFam
        '
        Me.Tb_SubFam.Location = New System.Drawing.Point(514, 63)
        Me.Tb_SubFam.MaxLength = 6
        Me.Tb_SubFam.Name = "Tb_SubFam"
        Me.Tb_SubFam.Size = New System.Drawing.Size(60, 20)
        Me.Tb_SubFam.TabIndex = 887
        '
        'Tb_Grupo
        '
        Me.Tb_Grupo.Location = New System.Drawing.Point(514, 8)
        Me.Tb_Grupo.MaxLength = 6
        Me.Tb_Grupo.Name = "Tb_Grupo"
        Me.Tb_Grupo.Size = New System.Drawing.Size(60, 20)
        Me.Tb_Grupo.TabIndex = 883
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(448, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 20)
        Me.Label8.TabIndex = 882
        Me.Label8.Text = "SubFamília"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(448, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 20)
        Me.Label7.TabIndex = 881
        Me.Label7.Text = "Família"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(448, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 880
        Me.Label1.Text = "Grupo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_PrArtigo
        '
        Me.bt_PrArtigo.CausesValidation = False
        Me.bt_PrArtigo.Location = New System.Drawing.Point(398, 5)
        Me.bt_PrArtigo.Name = "bt_PrArtigo"
        Me.bt_PrArtigo.Size = New System.Drawing.Size(21, 22)
        Me.bt_PrArtigo.TabIndex = 879
        Me.bt_PrArtigo.TabStop = False
        Me.bt_PrArtigo.Text = "..."
        Me.bt_PrArtigo.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_PrArtigo.UseVisualStyleBackColor = True
        '
        'Bt_UltArt
        '
        Me.Bt_UltArt.CausesValidation = False
        Me.Bt_UltArt.Location = New System.Drawing.Point(398, 34)
        Me.Bt_UltArt.Name = "Bt_UltArt"
        Me.Bt_UltArt.Size = New System.Drawing.Size(21, 22)
        Me.Bt_UltArt.TabIndex = 878
        Me.Bt_UltArt.TabStop = False
        Me.Bt_UltArt.Text = "..."
        Me.Bt_UltArt.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_UltArt.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(227, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 20)
        Me.Label5.TabIndex = 877
        Me.Label5.Text = "Ult.  Artigo"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(227, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.TabIndex = 876
        Me.Label6.Text = "1º Artigo"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_UltArtigo
        '
        Me.Tb_UltArtigo.Location = New System.Drawing.Point(297, 35)
        Me.Tb_UltArtigo.MaxLength = 15
        Me.Tb_UltArtigo.Name = "Tb_UltArtigo"
        Me.Tb_UltArtigo.Size = New System.Drawing.Size(101, 20)
        Me.Tb_UltArtigo.TabIndex = 875
        '
        'Tb_PrArtigo
        '
        Me.Tb_PrArtigo.Location = New System.Drawing.Point(297, 6)
        Me.Tb_PrArtigo.MaxLength = 15
        Me.Tb_PrArtigo.Name = "Tb_PrArtigo"
        Me.Tb_PrArtigo.Size = New System.Drawing.Size(101, 20)
        Me.Tb_PrArtigo.TabIndex = 874
        '
        'lb_UltData
        '
        Me.lb_UltData.Location = New System.Drawing.Point(11, 35)
        Me.lb_UltData.Name = "lb_UltData"
        Me.lb_UltData.Size = New System.Drawing.Size(74, 20)
        Me.lb_UltData.TabIndex = 742
        Me.lb_UltData.Text = "Data Final"
        Me.lb_UltData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_PrData
        '
        Me.lb_PrData.Location = New System.Drawing.Point(11, 5)
        Me.lb_PrData.Name = "lb_PrData"
        Me.lb_PrData.Size = New System.Drawing.Size(74, 20)
        Me.lb_PrData.TabIndex = 741
        Me.lb_PrData.Text = "Data Inicial"
        Me.lb_PrData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtp_UltData
        '
        Me.dtp_UltData.Checked = False
        Me.dtp_UltData.CustomFormat = "dd-MM-yyyy"
        Me.dtp_UltData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_UltData.Location = New System.Drawing.Point(97, 35)
        Me.dtp_UltData.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_UltData.Name = "dtp_UltData"
        Me.dtp_UltData.Size = New System.Drawing.Size(100, 20)
        Me.dtp_UltData.TabIndex = 740
        '
        'dtp_PrData
        '
        Me.dtp_PrData.Checked = False
        Me.dtp_PrData.CustomFormat = "dd-MM-yyyy"
        Me.dtp_PrData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_PrData.Location = New System.Drawing.Point(97, 5)
        Me.dtp_PrData.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtp_PrData.Name = "dtp_PrData"
        Me.dtp_PrData.Size = New System.Drawing.Size(100, 20)
        Me.dtp_PrData.TabIndex = 739
        '
        'bt_Atual
        '
        Me.bt_Atual.Location = New System.Drawing.Point(5, 123)
        Me.bt_Atual.Name = "bt_Atual"
        Me.bt_Atual.Size = New System.Drawing.Size(75, 23)
        Me.bt_Atual.TabIndex = 892
        Me.bt_Atual.Text = "E&xcel"
        Me.bt_Atual.UseVisualStyleBackColor = True
        '
        'PB
        '
        Me.PB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB.Location = New System.Drawing.Point(161, -168)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(233, 19)
        Me.PB.TabIndex = 866
        Me.PB.Visible = False
        '
        'FrmClassArtigos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(837, 155)
        Me.Controls.Add(Me.bt_Atual)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Bt_cancelar)
        Me.Controls.Add(Me.Bt_sair)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmClassArtigos"
        Me.Text = "Classificação de Artigos"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Bt_cancelar As System.Windows.Forms.Button
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lb_UltData As System.Windows.Forms.Label
    Friend WithEvents lb_PrData As System.Windows.Forms.Label
    Friend WithEvents dtp_UltData As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_PrData As System.Windows.Forms.DateTimePicker
    Friend WithEvents bt_PrArtigo As System.Windows.Forms.Button
    Friend WithEvents Bt_UltArt As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Tb_UltArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Tb_PrArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Bt_SubFam As System.Windows.Forms.Button
    Friend WithEvents Bt_Fam As System.Windows.Forms.Button
    Friend WithEvents Bt_Grupo As System.Windows.Forms.Button
    Friend WithEvents Tb_Fam As System.Windows.Forms.TextBox
    Friend WithEvents Tb_SubFam As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Grupo As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bt_Class As System.Windows.Forms.Button
    Friend WithEvents Tb_Class As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bt_Atual As System.Windows.Forms.Button
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
End Class
