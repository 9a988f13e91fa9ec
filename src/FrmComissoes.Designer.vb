<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmComissoes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmComissoes))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_Portes = New System.Windows.Forms.TextBox()
        Me.Tb_Tol = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Tb_PD = New System.Windows.Forms.TextBox()
        Me.Tb_Rec = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_Calcular = New System.Windows.Forms.Button()
        Me.bt_PrVend = New System.Windows.Forms.Button()
        Me.Bt_UltVend = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_UltVend = New System.Windows.Forms.TextBox()
        Me.Tb_PrVend = New System.Windows.Forms.TextBox()
        Me.lb_UltData = New System.Windows.Forms.Label()
        Me.lb_PrData = New System.Windows.Forms.Label()
        Me.dtp_UltData = New System.Windows.Forms.DateTimePicker()
        Me.dtp_PrData = New System.Windows.Forms.DateTimePicker()
        Me.Bt_sair = New System.Windows.Forms.Button()
        Me.Bt_Excel = New System.Windows.Forms.Button()
        Me.Bt_cancelar = New System.Windows.Forms.Button()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.Grid = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Tb_Portes)
        Me.GroupBox1.Controls.Add(Me.Tb_Tol)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Tb_PD)
        Me.GroupBox1.Controls.Add(Me.Tb_Rec)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.bt_Calcular)
        Me.GroupBox1.Controls.Add(Me.bt_PrVend)
        Me.GroupBox1.Controls.Add(Me.Bt_UltVend)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Tb_UltVend)
        Me.GroupBox1.Controls.Add(Me.Tb_PrVend)
        Me.GroupBox1.Controls.Add(Me.lb_UltData)
        Me.GroupBox1.Controls.Add(Me.lb_PrData)
        Me.GroupBox1.Controls.Add(Me.dtp_UltData)
        Me.GroupBox1.Controls.Add(Me.dtp_PrData)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1140, 129)
        Me.GroupBox1.TabIndex = 866
        Me.GroupBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(650, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 20)
        Me.Label4.TabIndex = 888
        Me.Label4.Text = "Grp Portes"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_Portes
        '
        Me.Tb_Portes.Location = New System.Drawing.Point(721, 100)
        Me.Tb_Portes.MaxLength = 100
        Me.Tb_Portes.Name = "Tb_Portes"
        Me.Tb_Portes.Size = New System.Drawing.Size(374, 20)
        Me.Tb_Portes.TabIndex = 887
        '
        'Tb_Tol
        '
        Me.Tb_Tol.Location = New System.Drawing.Point(721, 70)
        Me.Tb_Tol.MaxLength = 15
        Me.Tb_Tol.Name = "Tb_Tol"
        Me.Tb_Tol.Size = New System.Drawing.Size(101, 20)
        Me.Tb_Tol.TabIndex = 886
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(650, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 20)
        Me.Label3.TabIndex = 885
        Me.Label3.Text = "Dias Tol."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_PD
        '
        Me.Tb_PD.Location = New System.Drawing.Point(721, 40)
        Me.Tb_PD.MaxLength = 100
        Me.Tb_PD.Name = "Tb_PD"
        Me.Tb_PD.Size = New System.Drawing.Size(374, 20)
        Me.Tb_PD.TabIndex = 884
        '
        'Tb_Rec
        '
        Me.Tb_Rec.Location = New System.Drawing.Point(721, 10)
        Me.Tb_Rec.MaxLength = 100
        Me.Tb_Rec.Name = "Tb_Rec"
        Me.Tb_Rec.Size = New System.Drawing.Size(374, 20)
        Me.Tb_Rec.TabIndex = 883
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(650, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 20)
        Me.Label2.TabIndex = 882
        Me.Label2.Text = "Docs PD"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(650, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 20)
        Me.Label1.TabIndex = 881
        Me.Label1.Text = "Docs REC"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Calcular
        '
        Me.bt_Calcular.CausesValidation = False
        Me.bt_Calcular.Location = New System.Drawing.Point(458, 19)
        Me.bt_Calcular.Name = "bt_Calcular"
        Me.bt_Calcular.Size = New System.Drawing.Size(75, 23)
        Me.bt_Calcular.TabIndex = 880
        Me.bt_Calcular.Text = "&Calcular"
        Me.bt_Calcular.UseVisualStyleBackColor = True
        '
        'bt_PrVend
        '
        Me.bt_PrVend.CausesValidation = False
        Me.bt_PrVend.Location = New System.Drawing.Point(398, 5)
        Me.bt_PrVend.Name = "bt_PrVend"
        Me.bt_PrVend.Size = New System.Drawing.Size(21, 22)
        Me.bt_PrVend.TabIndex = 879
        Me.bt_PrVend.TabStop = False
        Me.bt_PrVend.Text = "..."
        Me.bt_PrVend.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_PrVend.UseVisualStyleBackColor = True
        '
        'Bt_UltVend
        '
        Me.Bt_UltVend.CausesValidation = False
        Me.Bt_UltVend.Location = New System.Drawing.Point(398, 34)
        Me.Bt_UltVend.Name = "Bt_UltVend"
        Me.Bt_UltVend.Size = New System.Drawing.Size(21, 22)
        Me.Bt_UltVend.TabIndex = 878
        Me.Bt_UltVend.TabStop = False
        Me.Bt_UltVend.Text = "..."
        Me.Bt_UltVend.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Bt_UltVend.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(227, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 20)
        Me.Label5.TabIndex = 877
        Me.Label5.Text = "Ult.  Vend."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(227, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.TabIndex = 876
        Me.Label6.Text = "1º Vend."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tb_UltVend
        '
        Me.Tb_UltVend.Location = New System.Drawing.Point(297, 35)
        Me.Tb_UltVend.MaxLength = 15
        Me.Tb_UltVend.Name = "Tb_UltVend"
        Me.Tb_UltVend.Size = New System.Drawing.Size(101, 20)
        Me.Tb_UltVend.TabIndex = 750
        '
        'Tb_PrVend
        '
        Me.Tb_PrVend.Location = New System.Drawing.Point(297, 6)
        Me.Tb_PrVend.MaxLength = 15
        Me.Tb_PrVend.Name = "Tb_PrVend"
        Me.Tb_PrVend.Size = New System.Drawing.Size(101, 20)
        Me.Tb_PrVend.TabIndex = 745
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
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(1070, 628)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 867
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'Bt_Excel
        '
        Me.Bt_Excel.CausesValidation = False
        Me.Bt_Excel.Location = New System.Drawing.Point(5, 628)
        Me.Bt_Excel.Name = "Bt_Excel"
        Me.Bt_Excel.Size = New System.Drawing.Size(75, 23)
        Me.Bt_Excel.TabIndex = 868
        Me.Bt_Excel.Text = "&Excel"
        Me.Bt_Excel.UseVisualStyleBackColor = True
        '
        'Bt_cancelar
        '
        Me.Bt_cancelar.CausesValidation = False
        Me.Bt_cancelar.Location = New System.Drawing.Point(86, 628)
        Me.Bt_cancelar.Name = "Bt_cancelar"
        Me.Bt_cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Bt_cancelar.TabIndex = 869
        Me.Bt_cancelar.Text = "Ca&ncelar"
        Me.Bt_cancelar.UseVisualStyleBackColor = True
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(589, 629)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(213, 22)
        Me.PB.TabIndex = 870
        '
        'Grid
        '
        Me.Grid.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid.BackColor = System.Drawing.SystemColors.Control
        Me.Grid.Location = New System.Drawing.Point(5, 144)
        Me.Grid.Name = "Grid"
        Me.Grid.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.Grid.Size = New System.Drawing.Size(1140, 475)
        Me.Grid.TabIndex = 871
        Me.Grid.Text = "GridGroupingControl1"
        Me.Grid.TopLevelGroupOptions.ShowAddNewRecordAfterDetails = True
        Me.Grid.TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False
        Me.Grid.UseRightToLeftCompatibleTextBox = True
        Me.Grid.VersionInfo = "16.4460.0.42"
        '
        'FrmComissoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1154, 657)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.Bt_Excel)
        Me.Controls.Add(Me.Bt_cancelar)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmComissoes"
        Me.Text = "Comissões"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_PrVend As System.Windows.Forms.Button
    Friend WithEvents Bt_UltVend As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Tb_UltVend As System.Windows.Forms.TextBox
    Friend WithEvents Tb_PrVend As System.Windows.Forms.TextBox
    Friend WithEvents lb_UltData As System.Windows.Forms.Label
    Friend WithEvents lb_PrData As System.Windows.Forms.Label
    Friend WithEvents dtp_UltData As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_PrData As System.Windows.Forms.DateTimePicker
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
    Friend WithEvents Bt_Excel As System.Windows.Forms.Button
    Friend WithEvents Bt_cancelar As System.Windows.Forms.Button
    Friend WithEvents bt_Calcular As System.Windows.Forms.Button
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tb_Tol As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Tb_PD As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Rec As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Tb_Portes As System.Windows.Forms.TextBox
End Class
