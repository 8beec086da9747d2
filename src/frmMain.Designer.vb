<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
	Public WithEvents txtRev As System.Windows.Forms.TextBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents txtError As System.Windows.Forms.TextBox
	Public WithEvents ImageICS As System.Windows.Forms.PictureBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdSend = New System.Windows.Forms.Button
		Me.cmdRead = New System.Windows.Forms.Button
		Me.ckDispAll = New System.Windows.Forms.CheckBox
		Me.ckByteCnt = New System.Windows.Forms.CheckBox
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.txtRev = New System.Windows.Forms.TextBox
		Me.cmdExit = New System.Windows.Forms.Button
		Me.txtError = New System.Windows.Forms.TextBox
		Me.ImageICS = New System.Windows.Forms.PictureBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.FontDialog1 = New System.Windows.Forms.FontDialog
		Me.frmLoader = New System.Windows.Forms.GroupBox
		Me.lblLoader = New System.Windows.Forms.Label
		Me.cmdSave = New System.Windows.Forms.Button
		Me.cmdLoadTable = New System.Windows.Forms.Button
		Me.TreeView1 = New System.Windows.Forms.TreeView
		Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.ckLFTerm = New System.Windows.Forms.CheckBox
		Me.ckRdReqd = New System.Windows.Forms.CheckBox
		Me.combCmd = New System.Windows.Forms.ComboBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.txtResults = New System.Windows.Forms.TextBox
		Me.ckAutoQuery = New System.Windows.Forms.CheckBox
		Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
		Me.frmInit = New System.Windows.Forms.GroupBox
		Me.CB_Baud = New System.Windows.Forms.ComboBox
		Me.cmdInitCP = New System.Windows.Forms.Button
		Me.CB_COM = New System.Windows.Forms.ComboBox
		CType(Me.ImageICS, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmLoader.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.frmInit.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(492, 27)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(101, 30)
		Me.cmdHelp.TabIndex = 49
		Me.cmdHelp.Text = "Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Displays help file")
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'cmdSend
		'
		Me.cmdSend.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSend.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdSend.Location = New System.Drawing.Point(341, 17)
		Me.cmdSend.Name = "cmdSend"
		Me.cmdSend.Size = New System.Drawing.Size(68, 25)
		Me.cmdSend.TabIndex = 1
		Me.cmdSend.Text = "Send"
		Me.ToolTip1.SetToolTip(Me.cmdSend, "Sends message to the device.  Calls Read Device Response if Auto Query checked.")
		Me.cmdSend.UseVisualStyleBackColor = False
		'
		'cmdRead
		'
		Me.cmdRead.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRead.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.cmdRead.Location = New System.Drawing.Point(224, 38)
		Me.cmdRead.Name = "cmdRead"
		Me.cmdRead.Size = New System.Drawing.Size(185, 24)
		Me.cmdRead.TabIndex = 3
		Me.cmdRead.Text = "Read Device Response"
		Me.ToolTip1.SetToolTip(Me.cmdRead, "Reads Device response message")
		Me.cmdRead.UseVisualStyleBackColor = False
		'
		'ckDispAll
		'
		Me.ckDispAll.AutoSize = True
		Me.ckDispAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.ckDispAll.Location = New System.Drawing.Point(15, 61)
		Me.ckDispAll.Name = "ckDispAll"
		Me.ckDispAll.Size = New System.Drawing.Size(132, 18)
		Me.ckDispAll.TabIndex = 2
		Me.ckDispAll.Text = "Display All Characters"
		Me.ToolTip1.SetToolTip(Me.ckDispAll, "Displays all characters. Non-printable characters shown as open or solid squares " & _
        "or spaces.")
		Me.ckDispAll.UseVisualStyleBackColor = True
		'
		'ckByteCnt
		'
		Me.ckByteCnt.AutoSize = True
		Me.ckByteCnt.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.ckByteCnt.Location = New System.Drawing.Point(14, 38)
		Me.ckByteCnt.Name = "ckByteCnt"
		Me.ckByteCnt.Size = New System.Drawing.Size(117, 18)
		Me.ckByteCnt.TabIndex = 1
		Me.ckByteCnt.Text = "Display Byte Count"
		Me.ToolTip1.SetToolTip(Me.ckByteCnt, "Counts number of received bytes including non-printed terminators.")
		Me.ckByteCnt.UseVisualStyleBackColor = True
		'
		'Timer1
		'
		Me.Timer1.Enabled = True
		Me.Timer1.Interval = 500
		'
		'txtRev
		'
		Me.txtRev.AcceptsReturn = True
		Me.txtRev.BackColor = System.Drawing.SystemColors.Menu
		Me.txtRev.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtRev.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRev.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRev.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRev.Location = New System.Drawing.Point(252, 587)
		Me.txtRev.MaxLength = 0
		Me.txtRev.Name = "txtRev"
		Me.txtRev.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRev.Size = New System.Drawing.Size(154, 13)
		Me.txtRev.TabIndex = 22
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(511, 560)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(93, 30)
		Me.cmdExit.TabIndex = 9
		Me.cmdExit.Text = "Exit"
		Me.cmdExit.UseVisualStyleBackColor = False
		'
		'txtError
		'
		Me.txtError.AcceptsReturn = True
		Me.txtError.BackColor = System.Drawing.SystemColors.Window
		Me.txtError.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtError.Enabled = False
		Me.txtError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtError.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtError.Location = New System.Drawing.Point(12, 27)
		Me.txtError.MaxLength = 0
		Me.txtError.Multiline = True
		Me.txtError.Name = "txtError"
		Me.txtError.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtError.Size = New System.Drawing.Size(465, 24)
		Me.txtError.TabIndex = 8
		Me.txtError.Visible = False
		'
		'ImageICS
		'
		Me.ImageICS.Cursor = System.Windows.Forms.Cursors.Default
		Me.ImageICS.Image = CType(resources.GetObject("ImageICS.Image"), System.Drawing.Image)
		Me.ImageICS.Location = New System.Drawing.Point(481, 467)
		Me.ImageICS.Name = "ImageICS"
		Me.ImageICS.Size = New System.Drawing.Size(156, 51)
		Me.ImageICS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.ImageICS.TabIndex = 36
		Me.ImageICS.TabStop = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(121, -1)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(356, 25)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = " 2390/2399 Conversion Table Loader Program"
		'
		'frmLoader
		'
		Me.frmLoader.BackColor = System.Drawing.Color.LightGray
		Me.frmLoader.Controls.Add(Me.lblLoader)
		Me.frmLoader.Controls.Add(Me.cmdSave)
		Me.frmLoader.Controls.Add(Me.cmdLoadTable)
		Me.frmLoader.Controls.Add(Me.TreeView1)
		Me.frmLoader.Location = New System.Drawing.Point(12, 363)
		Me.frmLoader.Name = "frmLoader"
		Me.frmLoader.Size = New System.Drawing.Size(443, 218)
		Me.frmLoader.TabIndex = 48
		Me.frmLoader.TabStop = False
		Me.frmLoader.Text = "Command Table Loader Controls"
		'
		'lblLoader
		'
		Me.lblLoader.AutoSize = True
		Me.lblLoader.Location = New System.Drawing.Point(16, 22)
		Me.lblLoader.Name = "lblLoader"
		Me.lblLoader.Size = New System.Drawing.Size(402, 42)
		Me.lblLoader.TabIndex = 30
		Me.lblLoader.Text = resources.GetString("lblLoader.Text")
		'
		'cmdSave
		'
		Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSave.Location = New System.Drawing.Point(341, 141)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.Size = New System.Drawing.Size(89, 45)
		Me.cmdSave.TabIndex = 29
		Me.cmdSave.Text = "Save Configuration"
		Me.cmdSave.UseVisualStyleBackColor = False
		'
		'cmdLoadTable
		'
		Me.cmdLoadTable.BackColor = System.Drawing.SystemColors.Control
		Me.cmdLoadTable.Location = New System.Drawing.Point(341, 85)
		Me.cmdLoadTable.Name = "cmdLoadTable"
		Me.cmdLoadTable.Size = New System.Drawing.Size(89, 32)
		Me.cmdLoadTable.TabIndex = 28
		Me.cmdLoadTable.Text = "Load File"
		Me.cmdLoadTable.UseVisualStyleBackColor = False
		'
		'TreeView1
		'
		Me.TreeView1.ImageIndex = 0
		Me.TreeView1.ImageList = Me.ImageList2
		Me.TreeView1.Location = New System.Drawing.Point(15, 71)
		Me.TreeView1.Name = "TreeView1"
		Me.TreeView1.SelectedImageIndex = 0
		Me.TreeView1.Size = New System.Drawing.Size(320, 135)
		Me.TreeView1.TabIndex = 27
		'
		'ImageList2
		'
		Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.Color.LightGray
		Me.GroupBox2.Controls.Add(Me.ckLFTerm)
		Me.GroupBox2.Controls.Add(Me.ckRdReqd)
		Me.GroupBox2.Controls.Add(Me.cmdSend)
		Me.GroupBox2.Controls.Add(Me.combCmd)
		Me.GroupBox2.Location = New System.Drawing.Point(12, 63)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(449, 86)
		Me.GroupBox2.TabIndex = 54
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Device Command"
		'
		'ckLFTerm
		'
		Me.ckLFTerm.AutoSize = True
		Me.ckLFTerm.Location = New System.Drawing.Point(15, 54)
		Me.ckLFTerm.Name = "ckLFTerm"
		Me.ckLFTerm.Size = New System.Drawing.Size(121, 18)
		Me.ckLFTerm.TabIndex = 3
		Me.ckLFTerm.Text = "Linefeed Terminator"
		Me.ckLFTerm.UseVisualStyleBackColor = True
		'
		'ckRdReqd
		'
		Me.ckRdReqd.AutoSize = True
		Me.ckRdReqd.Location = New System.Drawing.Point(258, 54)
		Me.ckRdReqd.Name = "ckRdReqd"
		Me.ckRdReqd.Size = New System.Drawing.Size(151, 18)
		Me.ckRdReqd.TabIndex = 2
		Me.ckRdReqd.Text = "Read Required after Send"
		Me.ckRdReqd.UseVisualStyleBackColor = True
		'
		'combCmd
		'
		Me.combCmd.FormattingEnabled = True
		Me.combCmd.Location = New System.Drawing.Point(16, 19)
		Me.combCmd.Name = "combCmd"
		Me.combCmd.Size = New System.Drawing.Size(293, 22)
		Me.combCmd.TabIndex = 0
		'
		'GroupBox3
		'
		Me.GroupBox3.BackColor = System.Drawing.Color.LightGray
		Me.GroupBox3.Controls.Add(Me.cmdRead)
		Me.GroupBox3.Controls.Add(Me.txtResults)
		Me.GroupBox3.Controls.Add(Me.ckDispAll)
		Me.GroupBox3.Controls.Add(Me.ckByteCnt)
		Me.GroupBox3.Controls.Add(Me.ckAutoQuery)
		Me.GroupBox3.Location = New System.Drawing.Point(12, 164)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(449, 172)
		Me.GroupBox3.TabIndex = 55
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Device Response"
		'
		'txtResults
		'
		Me.txtResults.AcceptsReturn = True
		Me.txtResults.BackColor = System.Drawing.SystemColors.Window
		Me.txtResults.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtResults.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.txtResults.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtResults.Location = New System.Drawing.Point(14, 87)
		Me.txtResults.MaxLength = 0
		Me.txtResults.Multiline = True
		Me.txtResults.Name = "txtResults"
		Me.txtResults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtResults.Size = New System.Drawing.Size(429, 79)
		Me.txtResults.TabIndex = 4
		'
		'ckAutoQuery
		'
		Me.ckAutoQuery.AutoSize = True
		Me.ckAutoQuery.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.ckAutoQuery.Location = New System.Drawing.Point(15, 18)
		Me.ckAutoQuery.Name = "ckAutoQuery"
		Me.ckAutoQuery.Size = New System.Drawing.Size(82, 18)
		Me.ckAutoQuery.TabIndex = 0
		Me.ckAutoQuery.Text = "Auto Query"
		Me.ckAutoQuery.UseVisualStyleBackColor = True
		'
		'Timer2
		'
		Me.Timer2.Interval = 1000
		'
		'frmInit
		'
		Me.frmInit.BackColor = System.Drawing.Color.LightGray
		Me.frmInit.Controls.Add(Me.CB_Baud)
		Me.frmInit.Controls.Add(Me.cmdInitCP)
		Me.frmInit.Controls.Add(Me.CB_COM)
		Me.frmInit.Location = New System.Drawing.Point(481, 63)
		Me.frmInit.Name = "frmInit"
		Me.frmInit.Size = New System.Drawing.Size(156, 86)
		Me.frmInit.TabIndex = 56
		Me.frmInit.TabStop = False
		Me.frmInit.Text = " Initialize COM Port"
		'
		'CB_Baud
		'
		Me.CB_Baud.FormattingEnabled = True
		Me.CB_Baud.Items.AddRange(New Object() {"115200", "38400", "19200", "9600"})
		Me.CB_Baud.Location = New System.Drawing.Point(6, 47)
		Me.CB_Baud.Name = "CB_Baud"
		Me.CB_Baud.Size = New System.Drawing.Size(70, 22)
		Me.CB_Baud.TabIndex = 42
		Me.CB_Baud.Text = "9600"
		'
		'cmdInitCP
		'
		Me.cmdInitCP.BackColor = System.Drawing.SystemColors.Control
		Me.cmdInitCP.Location = New System.Drawing.Point(82, 38)
		Me.cmdInitCP.Name = "cmdInitCP"
		Me.cmdInitCP.Size = New System.Drawing.Size(51, 24)
		Me.cmdInitCP.TabIndex = 41
		Me.cmdInitCP.Text = "Set"
		Me.cmdInitCP.UseVisualStyleBackColor = False
		'
		'CB_COM
		'
		Me.CB_COM.FormattingEnabled = True
		Me.CB_COM.Items.AddRange(New Object() {"COM12", "COM11", "COM10", "COM9", "COM8", "COM7", "COM6", "COM5", "COM4", "COM3", "COM2", "COM1"})
		Me.CB_COM.Location = New System.Drawing.Point(6, 19)
		Me.CB_COM.Name = "CB_COM"
		Me.CB_COM.Size = New System.Drawing.Size(70, 22)
		Me.CB_COM.TabIndex = 2
		Me.CB_COM.Text = "COM3"
		'
		'frmMain
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(659, 611)
		Me.Controls.Add(Me.frmInit)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.frmLoader)
		Me.Controls.Add(Me.txtRev)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.txtError)
		Me.Controls.Add(Me.ImageICS)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(62, 123)
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "VISA Command Loader Program "
		CType(Me.ImageICS, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmLoader.ResumeLayout(False)
		Me.frmLoader.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.frmInit.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
	Friend WithEvents frmLoader As System.Windows.Forms.GroupBox
	Friend WithEvents lblLoader As System.Windows.Forms.Label
	Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
	Public WithEvents cmdSave As System.Windows.Forms.Button
	Public WithEvents cmdLoadTable As System.Windows.Forms.Button
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdSend As System.Windows.Forms.Button
	Friend WithEvents combCmd As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdRead As System.Windows.Forms.Button
	Friend WithEvents txtResults As System.Windows.Forms.TextBox
	Friend WithEvents ckDispAll As System.Windows.Forms.CheckBox
	Friend WithEvents ckByteCnt As System.Windows.Forms.CheckBox
	Friend WithEvents ckAutoQuery As System.Windows.Forms.CheckBox
	Friend WithEvents Timer2 As System.Windows.Forms.Timer
	Friend WithEvents frmInit As System.Windows.Forms.GroupBox
	Friend WithEvents CB_Baud As System.Windows.Forms.ComboBox
	Friend WithEvents cmdInitCP As System.Windows.Forms.Button
	Friend WithEvents CB_COM As System.Windows.Forms.ComboBox
	Friend WithEvents ckLFTerm As System.Windows.Forms.CheckBox
	Friend WithEvents ckRdReqd As System.Windows.Forms.CheckBox
#End Region
End Class
