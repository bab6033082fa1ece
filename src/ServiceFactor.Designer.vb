<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServiceFactor
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents comboDrivingMachine As System.Windows.Forms.ComboBox
	Public WithEvents txtApplicationFactor As System.Windows.Forms.TextBox
	Public WithEvents lblDrivenMachine As System.Windows.Forms.Label
	Public WithEvents lbDrivingMachine As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents optionDrivenMachine_0 As System.Windows.Forms.RadioButton
	Public WithEvents optionDrivenMachine_1 As System.Windows.Forms.RadioButton
	Public WithEvents optionDrivenMachine_2 As System.Windows.Forms.RadioButton
	Public WithEvents optionDrivenMachine_3 As System.Windows.Forms.RadioButton
	Friend WithEvents lblApplicationFactor As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnHelp As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.comboDrivingMachine = New System.Windows.Forms.ComboBox()
        Me.optionDrivenMachine_0 = New System.Windows.Forms.RadioButton()
        Me.optionDrivenMachine_1 = New System.Windows.Forms.RadioButton()
        Me.optionDrivenMachine_2 = New System.Windows.Forms.RadioButton()
        Me.optionDrivenMachine_3 = New System.Windows.Forms.RadioButton()
        Me.txtApplicationFactor = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.lblApplicationFactor = New System.Windows.Forms.Label()
        Me.lblDrivenMachine = New System.Windows.Forms.Label()
        Me.lbDrivingMachine = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'comboDrivingMachine
        '
        Me.comboDrivingMachine.BackColor = System.Drawing.SystemColors.Window
        Me.comboDrivingMachine.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboDrivingMachine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDrivingMachine.Location = New System.Drawing.Point(166, 79)
        Me.comboDrivingMachine.Name = "comboDrivingMachine"
        Me.comboDrivingMachine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboDrivingMachine.Size = New System.Drawing.Size(178, 21)
        Me.comboDrivingMachine.TabIndex = 1
        '
        'optionDrivenMachine_0
        '
        Me.optionDrivenMachine_0.BackColor = System.Drawing.SystemColors.Control
        Me.optionDrivenMachine_0.Checked = True
        Me.optionDrivenMachine_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optionDrivenMachine_0.Location = New System.Drawing.Point(166, 134)
        Me.optionDrivenMachine_0.Name = "optionDrivenMachine_0"
        Me.optionDrivenMachine_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionDrivenMachine_0.Size = New System.Drawing.Size(178, 25)
        Me.optionDrivenMachine_0.TabIndex = 2
        Me.optionDrivenMachine_0.TabStop = True
        Me.optionDrivenMachine_0.Text = "Uniform"
        Me.optionDrivenMachine_0.UseVisualStyleBackColor = False
        '
        'optionDrivenMachine_1
        '
        Me.optionDrivenMachine_1.BackColor = System.Drawing.SystemColors.Control
        Me.optionDrivenMachine_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optionDrivenMachine_1.Location = New System.Drawing.Point(166, 174)
        Me.optionDrivenMachine_1.Name = "optionDrivenMachine_1"
        Me.optionDrivenMachine_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionDrivenMachine_1.Size = New System.Drawing.Size(178, 25)
        Me.optionDrivenMachine_1.TabIndex = 3
        Me.optionDrivenMachine_1.TabStop = True
        Me.optionDrivenMachine_1.Text = "Light Shocks"
        Me.optionDrivenMachine_1.UseVisualStyleBackColor = False
        '
        'optionDrivenMachine_2
        '
        Me.optionDrivenMachine_2.BackColor = System.Drawing.SystemColors.Control
        Me.optionDrivenMachine_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optionDrivenMachine_2.Location = New System.Drawing.Point(166, 214)
        Me.optionDrivenMachine_2.Name = "optionDrivenMachine_2"
        Me.optionDrivenMachine_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionDrivenMachine_2.Size = New System.Drawing.Size(178, 25)
        Me.optionDrivenMachine_2.TabIndex = 4
        Me.optionDrivenMachine_2.TabStop = True
        Me.optionDrivenMachine_2.Text = "Moderate Shocks"
        Me.optionDrivenMachine_2.UseVisualStyleBackColor = False
        '
        'optionDrivenMachine_3
        '
        Me.optionDrivenMachine_3.BackColor = System.Drawing.SystemColors.Control
        Me.optionDrivenMachine_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optionDrivenMachine_3.Location = New System.Drawing.Point(166, 254)
        Me.optionDrivenMachine_3.Name = "optionDrivenMachine_3"
        Me.optionDrivenMachine_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionDrivenMachine_3.Size = New System.Drawing.Size(178, 25)
        Me.optionDrivenMachine_3.TabIndex = 5
        Me.optionDrivenMachine_3.TabStop = True
        Me.optionDrivenMachine_3.Text = "Heavy Shocks"
        Me.optionDrivenMachine_3.UseVisualStyleBackColor = False
        '
        'txtApplicationFactor
        '
        Me.txtApplicationFactor.AcceptsReturn = True
        Me.txtApplicationFactor.BackColor = System.Drawing.SystemColors.Window
        Me.txtApplicationFactor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtApplicationFactor.Location = New System.Drawing.Point(253, 16)
        Me.txtApplicationFactor.MaxLength = 0
        Me.txtApplicationFactor.Name = "txtApplicationFactor"
        Me.txtApplicationFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtApplicationFactor.Size = New System.Drawing.Size(91, 20)
        Me.txtApplicationFactor.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lblApplicationFactor)
        Me.Frame1.Controls.Add(Me.lblDrivenMachine)
        Me.Frame1.Controls.Add(Me.lbDrivingMachine)
        Me.Frame1.Location = New System.Drawing.Point(8, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(345, 292)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.FlatStyle = FlatStyle.System
        '
        'lblApplicationFactor
        '
        Me.lblApplicationFactor.AutoSize = True
        Me.lblApplicationFactor.Location = New System.Drawing.Point(8, 16)
        Me.lblApplicationFactor.Name = "lblApplicationFactor"
        Me.lblApplicationFactor.Size = New System.Drawing.Size(99, 13)
        Me.lblApplicationFactor.TabIndex = 11
        Me.lblApplicationFactor.Text = "lblApplicationFactor"
        '
        'lblDrivenMachine
        '
        Me.lblDrivenMachine.AutoSize = True
        Me.lblDrivenMachine.BackColor = System.Drawing.SystemColors.Control
        Me.lblDrivenMachine.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDrivenMachine.Location = New System.Drawing.Point(8, 111)
        Me.lblDrivenMachine.Name = "lblDrivenMachine"
        Me.lblDrivenMachine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDrivenMachine.Size = New System.Drawing.Size(205, 13)
        Me.lblDrivenMachine.TabIndex = 10
        Me.lblDrivenMachine.Text = "Working characteristics of driven machine"
        '
        'lbDrivingMachine
        '
        Me.lbDrivingMachine.AutoSize = True
        Me.lbDrivingMachine.BackColor = System.Drawing.SystemColors.Control
        Me.lbDrivingMachine.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbDrivingMachine.Location = New System.Drawing.Point(8, 55)
        Me.lbDrivingMachine.Name = "lbDrivingMachine"
        Me.lbDrivingMachine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbDrivingMachine.Size = New System.Drawing.Size(207, 13)
        Me.lbDrivingMachine.TabIndex = 9
        Me.lbDrivingMachine.Text = "Working characteristics of driving machine"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(274, 298)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(79, 25)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = "H"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(184, 298)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(79, 25)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "H"
        '
        'ServiceFactor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 335)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.comboDrivingMachine)
        Me.Controls.Add(Me.optionDrivenMachine_0)
        Me.Controls.Add(Me.optionDrivenMachine_1)
        Me.Controls.Add(Me.optionDrivenMachine_2)
        Me.Controls.Add(Me.optionDrivenMachine_3)
        Me.Controls.Add(Me.txtApplicationFactor)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ServiceFactor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Service Factor"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
