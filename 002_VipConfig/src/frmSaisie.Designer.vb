<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSaisie
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents Chk_RING As System.Windows.Forms.CheckBox
	Public WithEvents Chk_CTS As System.Windows.Forms.CheckBox
	Public WithEvents Chk_DCD As System.Windows.Forms.CheckBox
	Public WithEvents Chk_DSR As System.Windows.Forms.CheckBox
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents _Check3_7 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_6 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_5 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_4 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_3 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_2 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_1 As System.Windows.Forms.CheckBox
	Public WithEvents _Check3_0 As System.Windows.Forms.CheckBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents _Check2_7 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_6 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_5 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_4 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_3 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_2 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_1 As System.Windows.Forms.CheckBox
	Public WithEvents _Check2_0 As System.Windows.Forms.CheckBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Chk_StrictBaudrate As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Nodelay As System.Windows.Forms.CheckBox
	Public WithEvents Chk_AutoReconnect As System.Windows.Forms.CheckBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Chk_bLogin As System.Windows.Forms.CheckBox
	Public WithEvents Txt_Login As System.Windows.Forms.TextBox
	Public WithEvents Txt_Password As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Cb_Protocol As System.Windows.Forms.ComboBox
	Public WithEvents Cb_Ports As System.Windows.Forms.ComboBox
	Public WithEvents Txt_Description As System.Windows.Forms.TextBox
	Public WithEvents Txt_Port As System.Windows.Forms.TextBox
	Public WithEvents Txt_Ip As System.Windows.Forms.TextBox
	Public WithEvents Btn_Ping As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblHostName As System.Windows.Forms.Label
	Public WithEvents lblPort As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Btn_Ok As System.Windows.Forms.Button
	Public WithEvents Btn_Cancel As System.Windows.Forms.Button
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Timer1 = New System.Windows.Forms.Timer(components)
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.Chk_RING = New System.Windows.Forms.CheckBox
		Me.Chk_CTS = New System.Windows.Forms.CheckBox
		Me.Chk_DCD = New System.Windows.Forms.CheckBox
		Me.Chk_DSR = New System.Windows.Forms.CheckBox
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me._Check3_7 = New System.Windows.Forms.CheckBox
		Me._Check3_6 = New System.Windows.Forms.CheckBox
		Me._Check3_5 = New System.Windows.Forms.CheckBox
		Me._Check3_4 = New System.Windows.Forms.CheckBox
		Me._Check3_3 = New System.Windows.Forms.CheckBox
		Me._Check3_2 = New System.Windows.Forms.CheckBox
		Me._Check3_1 = New System.Windows.Forms.CheckBox
		Me._Check3_0 = New System.Windows.Forms.CheckBox
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me._Check2_7 = New System.Windows.Forms.CheckBox
		Me._Check2_6 = New System.Windows.Forms.CheckBox
		Me._Check2_5 = New System.Windows.Forms.CheckBox
		Me._Check2_4 = New System.Windows.Forms.CheckBox
		Me._Check2_3 = New System.Windows.Forms.CheckBox
		Me._Check2_2 = New System.Windows.Forms.CheckBox
		Me._Check2_1 = New System.Windows.Forms.CheckBox
		Me._Check2_0 = New System.Windows.Forms.CheckBox
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.Chk_StrictBaudrate = New System.Windows.Forms.CheckBox
		Me.Chk_Nodelay = New System.Windows.Forms.CheckBox
		Me.Chk_AutoReconnect = New System.Windows.Forms.CheckBox
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Chk_bLogin = New System.Windows.Forms.CheckBox
		Me.Txt_Login = New System.Windows.Forms.TextBox
		Me.Txt_Password = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Cb_Protocol = New System.Windows.Forms.ComboBox
		Me.Cb_Ports = New System.Windows.Forms.ComboBox
		Me.Txt_Description = New System.Windows.Forms.TextBox
		Me.Txt_Port = New System.Windows.Forms.TextBox
		Me.Txt_Ip = New System.Windows.Forms.TextBox
		Me.Btn_Ping = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.lblHostName = New System.Windows.Forms.Label
		Me.lblPort = New System.Windows.Forms.Label
		Me.Btn_Ok = New System.Windows.Forms.Button
		Me.Btn_Cancel = New System.Windows.Forms.Button
		Me.Frame6.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Timer1
		'
		Me.Timer1.Interval = 1
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.Chk_RING)
		Me.Frame6.Controls.Add(Me.Chk_CTS)
		Me.Frame6.Controls.Add(Me.Chk_DCD)
		Me.Frame6.Controls.Add(Me.Chk_DSR)
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(4, 146)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(284, 63)
		Me.Frame6.TabIndex = 40
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Initial state"
		'
		'Chk_RING
		'
		Me.Chk_RING.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_RING.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_RING.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_RING.Location = New System.Drawing.Point(160, 40)
		Me.Chk_RING.Name = "Chk_RING"
		Me.Chk_RING.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_RING.Size = New System.Drawing.Size(121, 16)
		Me.Chk_RING.TabIndex = 44
		Me.Chk_RING.Text = "RING On"
		Me.Chk_RING.UseVisualStyleBackColor = False
		'
		'Chk_CTS
		'
		Me.Chk_CTS.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_CTS.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_CTS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_CTS.Location = New System.Drawing.Point(160, 20)
		Me.Chk_CTS.Name = "Chk_CTS"
		Me.Chk_CTS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_CTS.Size = New System.Drawing.Size(121, 16)
		Me.Chk_CTS.TabIndex = 43
		Me.Chk_CTS.Text = "CTS On"
		Me.Chk_CTS.UseVisualStyleBackColor = False
		'
		'Chk_DCD
		'
		Me.Chk_DCD.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_DCD.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_DCD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_DCD.Location = New System.Drawing.Point(12, 40)
		Me.Chk_DCD.Name = "Chk_DCD"
		Me.Chk_DCD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_DCD.Size = New System.Drawing.Size(121, 16)
		Me.Chk_DCD.TabIndex = 42
		Me.Chk_DCD.Text = "DCD On"
		Me.Chk_DCD.UseVisualStyleBackColor = False
		'
		'Chk_DSR
		'
		Me.Chk_DSR.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_DSR.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_DSR.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_DSR.Location = New System.Drawing.Point(12, 20)
		Me.Chk_DSR.Name = "Chk_DSR"
		Me.Chk_DSR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_DSR.Size = New System.Drawing.Size(121, 16)
		Me.Chk_DSR.TabIndex = 41
		Me.Chk_DSR.Text = "DSR On"
		Me.Chk_DSR.UseVisualStyleBackColor = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me._Check3_7)
		Me.Frame5.Controls.Add(Me._Check3_6)
		Me.Frame5.Controls.Add(Me._Check3_5)
		Me.Frame5.Controls.Add(Me._Check3_4)
		Me.Frame5.Controls.Add(Me._Check3_3)
		Me.Frame5.Controls.Add(Me._Check3_2)
		Me.Frame5.Controls.Add(Me._Check3_1)
		Me.Frame5.Controls.Add(Me._Check3_0)
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(158, 426)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(137, 135)
		Me.Frame5.TabIndex = 14
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Line state mask"
		Me.Frame5.Visible = False
		'
		'_Check3_7
		'
		Me._Check3_7.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_7.Location = New System.Drawing.Point(8, 114)
		Me._Check3_7.Name = "_Check3_7"
		Me._Check3_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_7.Size = New System.Drawing.Size(117, 13)
		Me._Check3_7.TabIndex = 22
		Me._Check3_7.Text = "Time-out error"
		Me._Check3_7.UseVisualStyleBackColor = False
		'
		'_Check3_6
		'
		Me._Check3_6.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_6.Location = New System.Drawing.Point(8, 100)
		Me._Check3_6.Name = "_Check3_6"
		Me._Check3_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_6.Size = New System.Drawing.Size(117, 13)
		Me._Check3_6.TabIndex = 21
		Me._Check3_6.Text = "TSR empty"
		Me._Check3_6.UseVisualStyleBackColor = False
		'
		'_Check3_5
		'
		Me._Check3_5.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_5.Location = New System.Drawing.Point(8, 86)
		Me._Check3_5.Name = "_Check3_5"
		Me._Check3_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_5.Size = New System.Drawing.Size(117, 13)
		Me._Check3_5.TabIndex = 20
		Me._Check3_5.Text = "THR empty"
		Me._Check3_5.UseVisualStyleBackColor = False
		'
		'_Check3_4
		'
		Me._Check3_4.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_4.Location = New System.Drawing.Point(8, 72)
		Me._Check3_4.Name = "_Check3_4"
		Me._Check3_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_4.Size = New System.Drawing.Size(117, 13)
		Me._Check3_4.TabIndex = 19
		Me._Check3_4.Text = "Break detect error"
		Me._Check3_4.UseVisualStyleBackColor = False
		'
		'_Check3_3
		'
		Me._Check3_3.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_3.Location = New System.Drawing.Point(8, 58)
		Me._Check3_3.Name = "_Check3_3"
		Me._Check3_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_3.Size = New System.Drawing.Size(117, 13)
		Me._Check3_3.TabIndex = 18
		Me._Check3_3.Text = "Framing error"
		Me._Check3_3.UseVisualStyleBackColor = False
		'
		'_Check3_2
		'
		Me._Check3_2.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_2.Location = New System.Drawing.Point(8, 44)
		Me._Check3_2.Name = "_Check3_2"
		Me._Check3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_2.Size = New System.Drawing.Size(117, 13)
		Me._Check3_2.TabIndex = 17
		Me._Check3_2.Text = "Parity error"
		Me._Check3_2.UseVisualStyleBackColor = False
		'
		'_Check3_1
		'
		Me._Check3_1.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_1.Location = New System.Drawing.Point(8, 30)
		Me._Check3_1.Name = "_Check3_1"
		Me._Check3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_1.Size = New System.Drawing.Size(117, 13)
		Me._Check3_1.TabIndex = 16
		Me._Check3_1.Text = "Overrun error"
		Me._Check3_1.UseVisualStyleBackColor = False
		'
		'_Check3_0
		'
		Me._Check3_0.BackColor = System.Drawing.SystemColors.Control
		Me._Check3_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check3_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check3_0.Location = New System.Drawing.Point(8, 16)
		Me._Check3_0.Name = "_Check3_0"
		Me._Check3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check3_0.Size = New System.Drawing.Size(117, 13)
		Me._Check3_0.TabIndex = 15
		Me._Check3_0.Text = "Data ready"
		Me._Check3_0.UseVisualStyleBackColor = False
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me._Check2_7)
		Me.Frame4.Controls.Add(Me._Check2_6)
		Me.Frame4.Controls.Add(Me._Check2_5)
		Me.Frame4.Controls.Add(Me._Check2_4)
		Me.Frame4.Controls.Add(Me._Check2_3)
		Me.Frame4.Controls.Add(Me._Check2_2)
		Me.Frame4.Controls.Add(Me._Check2_1)
		Me.Frame4.Controls.Add(Me._Check2_0)
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(4, 426)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(135, 135)
		Me.Frame4.TabIndex = 5
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Modem state mask"
		Me.Frame4.Visible = False
		'
		'_Check2_7
		'
		Me._Check2_7.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_7.Location = New System.Drawing.Point(8, 114)
		Me._Check2_7.Name = "_Check2_7"
		Me._Check2_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_7.Size = New System.Drawing.Size(83, 15)
		Me._Check2_7.TabIndex = 13
		Me._Check2_7.Text = "Cd"
		Me._Check2_7.UseVisualStyleBackColor = False
		'
		'_Check2_6
		'
		Me._Check2_6.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_6.Location = New System.Drawing.Point(8, 100)
		Me._Check2_6.Name = "_Check2_6"
		Me._Check2_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_6.Size = New System.Drawing.Size(83, 15)
		Me._Check2_6.TabIndex = 12
		Me._Check2_6.Text = "Ring"
		Me._Check2_6.UseVisualStyleBackColor = False
		'
		'_Check2_5
		'
		Me._Check2_5.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_5.Location = New System.Drawing.Point(8, 86)
		Me._Check2_5.Name = "_Check2_5"
		Me._Check2_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_5.Size = New System.Drawing.Size(83, 15)
		Me._Check2_5.TabIndex = 11
		Me._Check2_5.Text = "Dsr"
		Me._Check2_5.UseVisualStyleBackColor = False
		'
		'_Check2_4
		'
		Me._Check2_4.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_4.Location = New System.Drawing.Point(8, 72)
		Me._Check2_4.Name = "_Check2_4"
		Me._Check2_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_4.Size = New System.Drawing.Size(83, 15)
		Me._Check2_4.TabIndex = 10
		Me._Check2_4.Text = "Cts"
		Me._Check2_4.UseVisualStyleBackColor = False
		'
		'_Check2_3
		'
		Me._Check2_3.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_3.Location = New System.Drawing.Point(8, 58)
		Me._Check2_3.Name = "_Check2_3"
		Me._Check2_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_3.Size = New System.Drawing.Size(83, 15)
		Me._Check2_3.TabIndex = 9
		Me._Check2_3.Text = "Delta Cd"
		Me._Check2_3.UseVisualStyleBackColor = False
		'
		'_Check2_2
		'
		Me._Check2_2.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_2.Location = New System.Drawing.Point(8, 44)
		Me._Check2_2.Name = "_Check2_2"
		Me._Check2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_2.Size = New System.Drawing.Size(109, 15)
		Me._Check2_2.TabIndex = 8
		Me._Check2_2.Text = "Trailing-edge Ring"
		Me._Check2_2.UseVisualStyleBackColor = False
		'
		'_Check2_1
		'
		Me._Check2_1.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_1.Location = New System.Drawing.Point(8, 30)
		Me._Check2_1.Name = "_Check2_1"
		Me._Check2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_1.Size = New System.Drawing.Size(83, 15)
		Me._Check2_1.TabIndex = 7
		Me._Check2_1.Text = "Delta Dsr"
		Me._Check2_1.UseVisualStyleBackColor = False
		'
		'_Check2_0
		'
		Me._Check2_0.BackColor = System.Drawing.SystemColors.Control
		Me._Check2_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check2_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Check2_0.Location = New System.Drawing.Point(8, 16)
		Me._Check2_0.Name = "_Check2_0"
		Me._Check2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check2_0.Size = New System.Drawing.Size(83, 15)
		Me._Check2_0.TabIndex = 6
		Me._Check2_0.Text = "Delta Cts"
		Me._Check2_0.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.Chk_StrictBaudrate)
		Me.Frame3.Controls.Add(Me.Chk_Nodelay)
		Me.Frame3.Controls.Add(Me.Chk_AutoReconnect)
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(4, 210)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(285, 81)
		Me.Frame3.TabIndex = 4
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Option"
		'
		'Chk_StrictBaudrate
		'
		Me.Chk_StrictBaudrate.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_StrictBaudrate.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_StrictBaudrate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_StrictBaudrate.Location = New System.Drawing.Point(12, 60)
		Me.Chk_StrictBaudrate.Name = "Chk_StrictBaudrate"
		Me.Chk_StrictBaudrate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_StrictBaudrate.Size = New System.Drawing.Size(153, 16)
		Me.Chk_StrictBaudrate.TabIndex = 46
		Me.Chk_StrictBaudrate.Text = "Strict Baudrate"
		Me.Chk_StrictBaudrate.UseVisualStyleBackColor = False
		'
		'Chk_Nodelay
		'
		Me.Chk_Nodelay.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_Nodelay.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_Nodelay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_Nodelay.Location = New System.Drawing.Point(12, 40)
		Me.Chk_Nodelay.Name = "Chk_Nodelay"
		Me.Chk_Nodelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_Nodelay.Size = New System.Drawing.Size(258, 16)
		Me.Chk_Nodelay.TabIndex = 45
		Me.Chk_Nodelay.Text = "Mode TCP NODELAY"
		Me.Chk_Nodelay.UseVisualStyleBackColor = False
		'
		'Chk_AutoReconnect
		'
		Me.Chk_AutoReconnect.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_AutoReconnect.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_AutoReconnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_AutoReconnect.Location = New System.Drawing.Point(12, 20)
		Me.Chk_AutoReconnect.Name = "Chk_AutoReconnect"
		Me.Chk_AutoReconnect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_AutoReconnect.Size = New System.Drawing.Size(258, 16)
		Me.Chk_AutoReconnect.TabIndex = 39
		Me.Chk_AutoReconnect.Text = "Auto reconnect"
		Me.Chk_AutoReconnect.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Chk_bLogin)
		Me.Frame2.Controls.Add(Me.Txt_Login)
		Me.Frame2.Controls.Add(Me.Txt_Password)
		Me.Frame2.Controls.Add(Me.Label4)
		Me.Frame2.Controls.Add(Me.Label3)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(4, 292)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(285, 81)
		Me.Frame2.TabIndex = 3
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Login"
		'
		'Chk_bLogin
		'
		Me.Chk_bLogin.BackColor = System.Drawing.SystemColors.Control
		Me.Chk_bLogin.Cursor = System.Windows.Forms.Cursors.Default
		Me.Chk_bLogin.Enabled = False
		Me.Chk_bLogin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Chk_bLogin.Location = New System.Drawing.Point(56, 13)
		Me.Chk_bLogin.Name = "Chk_bLogin"
		Me.Chk_bLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Chk_bLogin.Size = New System.Drawing.Size(125, 18)
		Me.Chk_bLogin.TabIndex = 25
		Me.Chk_bLogin.Text = "Use login/password"
		Me.Chk_bLogin.UseVisualStyleBackColor = False
		'
		'Txt_Login
		'
		Me.Txt_Login.AcceptsReturn = True
		Me.Txt_Login.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Login.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Login.Enabled = False
		Me.Txt_Login.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Login.Location = New System.Drawing.Point(128, 34)
		Me.Txt_Login.MaxLength = 0
		Me.Txt_Login.Name = "Txt_Login"
		Me.Txt_Login.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Login.Size = New System.Drawing.Size(145, 20)
		Me.Txt_Login.TabIndex = 24
		Me.Txt_Login.Text = "Text2"
		'
		'Txt_Password
		'
		Me.Txt_Password.AcceptsReturn = True
		Me.Txt_Password.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Password.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Password.Enabled = False
		Me.Txt_Password.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Password.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.Txt_Password.Location = New System.Drawing.Point(128, 54)
		Me.Txt_Password.MaxLength = 0
		Me.Txt_Password.Name = "Txt_Password"
		Me.Txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.Txt_Password.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Password.Size = New System.Drawing.Size(145, 20)
		Me.Txt_Password.TabIndex = 23
		Me.Txt_Password.Text = "Text2"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Enabled = False
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(6, 55)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(117, 15)
		Me.Label4.TabIndex = 27
		Me.Label4.Text = "Password"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Enabled = False
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(10, 35)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(113, 15)
		Me.Label3.TabIndex = 26
		Me.Label3.Text = "Login"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Cb_Protocol)
		Me.Frame1.Controls.Add(Me.Cb_Ports)
		Me.Frame1.Controls.Add(Me.Txt_Description)
		Me.Frame1.Controls.Add(Me.Txt_Port)
		Me.Frame1.Controls.Add(Me.Txt_Ip)
		Me.Frame1.Controls.Add(Me.Btn_Ping)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.lblHostName)
		Me.Frame1.Controls.Add(Me.lblPort)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(4, 4)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(285, 141)
		Me.Frame1.TabIndex = 2
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Settings"
		'
		'Cb_Protocol
		'
		Me.Cb_Protocol.BackColor = System.Drawing.SystemColors.Window
		Me.Cb_Protocol.Cursor = System.Windows.Forms.Cursors.Default
		Me.Cb_Protocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.Cb_Protocol.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cb_Protocol.Location = New System.Drawing.Point(124, 112)
		Me.Cb_Protocol.Name = "Cb_Protocol"
		Me.Cb_Protocol.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cb_Protocol.Size = New System.Drawing.Size(107, 21)
		Me.Cb_Protocol.TabIndex = 33
		'
		'Cb_Ports
		'
		Me.Cb_Ports.BackColor = System.Drawing.SystemColors.Window
		Me.Cb_Ports.Cursor = System.Windows.Forms.Cursors.Default
		Me.Cb_Ports.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.Cb_Ports.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cb_Ports.Location = New System.Drawing.Point(124, 40)
		Me.Cb_Ports.Name = "Cb_Ports"
		Me.Cb_Ports.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cb_Ports.Size = New System.Drawing.Size(81, 21)
		Me.Cb_Ports.TabIndex = 32
		'
		'Txt_Description
		'
		Me.Txt_Description.AcceptsReturn = True
		Me.Txt_Description.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Description.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Description.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Description.Location = New System.Drawing.Point(124, 16)
		Me.Txt_Description.MaxLength = 0
		Me.Txt_Description.Name = "Txt_Description"
		Me.Txt_Description.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Description.Size = New System.Drawing.Size(145, 20)
		Me.Txt_Description.TabIndex = 31
		Me.Txt_Description.Text = "Text1"
		'
		'Txt_Port
		'
		Me.Txt_Port.AcceptsReturn = True
		Me.Txt_Port.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Port.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Port.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Port.Location = New System.Drawing.Point(124, 88)
		Me.Txt_Port.MaxLength = 5
		Me.Txt_Port.Name = "Txt_Port"
		Me.Txt_Port.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Port.Size = New System.Drawing.Size(81, 20)
		Me.Txt_Port.TabIndex = 30
		Me.Txt_Port.Text = "Text3"
		'
		'Txt_Ip
		'
		Me.Txt_Ip.AcceptsReturn = True
		Me.Txt_Ip.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Ip.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Ip.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Ip.Location = New System.Drawing.Point(124, 64)
		Me.Txt_Ip.MaxLength = 0
		Me.Txt_Ip.Name = "Txt_Ip"
		Me.Txt_Ip.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Ip.Size = New System.Drawing.Size(97, 20)
		Me.Txt_Ip.TabIndex = 29
		Me.Txt_Ip.Text = "Text2"
		'
		'Btn_Ping
		'
		Me.Btn_Ping.BackColor = System.Drawing.SystemColors.Control
		Me.Btn_Ping.Cursor = System.Windows.Forms.Cursors.Default
		Me.Btn_Ping.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Btn_Ping.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Btn_Ping.Location = New System.Drawing.Point(230, 64)
		Me.Btn_Ping.Name = "Btn_Ping"
		Me.Btn_Ping.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Btn_Ping.Size = New System.Drawing.Size(47, 21)
		Me.Btn_Ping.TabIndex = 28
		Me.Btn_Ping.Text = "Ping"
		Me.Btn_Ping.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 42)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(111, 15)
		Me.Label1.TabIndex = 38
		Me.Label1.Text = "Com port"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(12, 114)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(107, 13)
		Me.Label5.TabIndex = 37
		Me.Label5.Text = "Protocol"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 18)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(111, 13)
		Me.Label2.TabIndex = 36
		Me.Label2.Text = "Description"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblHostName
		'
		Me.lblHostName.BackColor = System.Drawing.SystemColors.Control
		Me.lblHostName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHostName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHostName.Location = New System.Drawing.Point(6, 66)
		Me.lblHostName.Name = "lblHostName"
		Me.lblHostName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHostName.Size = New System.Drawing.Size(113, 13)
		Me.lblHostName.TabIndex = 35
		Me.lblHostName.Text = "IP address of server"
		Me.lblHostName.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblPort
		'
		Me.lblPort.BackColor = System.Drawing.SystemColors.Control
		Me.lblPort.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPort.Location = New System.Drawing.Point(6, 89)
		Me.lblPort.Name = "lblPort"
		Me.lblPort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPort.Size = New System.Drawing.Size(113, 13)
		Me.lblPort.TabIndex = 34
		Me.lblPort.Text = "Port number"
		Me.lblPort.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Btn_Ok
		'
		Me.Btn_Ok.BackColor = System.Drawing.SystemColors.Control
		Me.Btn_Ok.Cursor = System.Windows.Forms.Cursors.Default
		Me.Btn_Ok.DialogResult = System.Windows.Forms.DialogResult.None
		Me.Btn_Ok.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Btn_Ok.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Btn_Ok.Location = New System.Drawing.Point(181, 380)
		Me.Btn_Ok.Name = "Btn_Ok"
		Me.Btn_Ok.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Btn_Ok.Size = New System.Drawing.Size(81, 25)
		Me.Btn_Ok.TabIndex = 1
		Me.Btn_Ok.Text = "Ok"
		Me.Btn_Ok.UseVisualStyleBackColor = False
		'
		'Btn_Cancel
		'
		Me.Btn_Cancel.BackColor = System.Drawing.SystemColors.Control
		Me.Btn_Cancel.CausesValidation = False
		Me.Btn_Cancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Btn_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Btn_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Btn_Cancel.Location = New System.Drawing.Point(34, 380)
		Me.Btn_Cancel.Name = "Btn_Cancel"
		Me.Btn_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Btn_Cancel.Size = New System.Drawing.Size(81, 25)
		Me.Btn_Cancel.TabIndex = 0
		Me.Btn_Cancel.Text = "Cancel"
		Me.Btn_Cancel.UseVisualStyleBackColor = False
		'
		'frmSaisie
		'
		Me.AcceptButton = Me.Btn_Ok
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Btn_Cancel
		Me.ClientSize = New System.Drawing.Size(292, 410)
		Me.Controls.Add(Me.Frame6)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Btn_Ok)
		Me.Controls.Add(Me.Btn_Cancel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSaisie"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Port settings"
		Me.Frame6.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
End Class
