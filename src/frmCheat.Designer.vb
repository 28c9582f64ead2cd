<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCheat
#Region "Windows Form Designer generated code "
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Rescmd As System.Windows.Forms.Button
	Public WithEvents cmdCopy As System.Windows.Forms.Button
	Public WithEvents cmdCo As System.Windows.Forms.Button
	Public WithEvents chkck As System.Windows.Forms.CheckBox
	Public WithEvents lsttm As System.Windows.Forms.ListBox
	Public WithEvents lstAdr As System.Windows.Forms.ListBox
	Public WithEvents cmdLod As System.Windows.Forms.Button
	Public WithEvents cmdSav As System.Windows.Forms.Button
	Public WithEvents cmdNew As System.Windows.Forms.Button
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents txtVal As System.Windows.Forms.TextBox
	Public WithEvents cmbsiz As System.Windows.Forms.ComboBox
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCheat))
		components = New System.ComponentModel.Container
		ToolTip1 = New System.Windows.Forms.ToolTip(components)
		ToolTip1.Active = True
		Rescmd = New System.Windows.Forms.Button
		cmdCopy = New System.Windows.Forms.Button
		cmdCo = New System.Windows.Forms.Button
		chkck = New System.Windows.Forms.CheckBox
		lsttm = New System.Windows.Forms.ListBox
		lstAdr = New System.Windows.Forms.ListBox
		cmdLod = New System.Windows.Forms.Button
		cmdSav = New System.Windows.Forms.Button
		cmdNew = New System.Windows.Forms.Button
		cmdFind = New System.Windows.Forms.Button
		txtVal = New System.Windows.Forms.TextBox
		cmbsiz = New System.Windows.Forms.ComboBox
		Me.Text = "Ram Cheats"
		Me.ClientSize = New System.Drawing.Size(685, 287)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MaximizeBox = True
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmCheat"
		Rescmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Rescmd.Text = "Resume"
		Rescmd.Size = New System.Drawing.Size(129, 25)
		Rescmd.Location = New System.Drawing.Point(512, 256)
		Rescmd.TabIndex = 11
		Rescmd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Rescmd.BackColor = System.Drawing.SystemColors.Control
		Rescmd.CausesValidation = True
		Rescmd.Enabled = True
		Rescmd.ForeColor = System.Drawing.SystemColors.ControlText
		Rescmd.Cursor = System.Windows.Forms.Cursors.Default
		Rescmd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Rescmd.TabStop = True
		Rescmd.Name = "Rescmd"
		cmdCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdCopy.Text = "Copy"
		cmdCopy.Size = New System.Drawing.Size(41, 25)
		cmdCopy.Location = New System.Drawing.Point(600, 168)
		cmdCopy.TabIndex = 10
		cmdCopy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdCopy.BackColor = System.Drawing.SystemColors.Control
		cmdCopy.CausesValidation = True
		cmdCopy.Enabled = True
		cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
		cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
		cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdCopy.TabStop = True
		cmdCopy.Name = "cmdCopy"
		cmdCo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdCo.Text = "Change offset"
		cmdCo.Size = New System.Drawing.Size(81, 25)
		cmdCo.Location = New System.Drawing.Point(512, 168)
		cmdCo.TabIndex = 9
		cmdCo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdCo.BackColor = System.Drawing.SystemColors.Control
		cmdCo.CausesValidation = True
		cmdCo.Enabled = True
		cmdCo.ForeColor = System.Drawing.SystemColors.ControlText
		cmdCo.Cursor = System.Windows.Forms.Cursors.Default
		cmdCo.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdCo.TabStop = True
		cmdCo.Name = "cmdCo"
		chkck.Text = "Use cheats"
		chkck.Size = New System.Drawing.Size(169, 17)
		chkck.Location = New System.Drawing.Point(512, 144)
		chkck.TabIndex = 8
		chkck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkck.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		chkck.BackColor = System.Drawing.SystemColors.Control
		chkck.CausesValidation = True
		chkck.Enabled = True
		chkck.ForeColor = System.Drawing.SystemColors.ControlText
		chkck.Cursor = System.Windows.Forms.Cursors.Default
		chkck.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkck.Appearance = System.Windows.Forms.Appearance.Normal
		chkck.TabStop = True
		chkck.CheckState = System.Windows.Forms.CheckState.Unchecked
		chkck.Visible = True
		chkck.Name = "chkck"
		lsttm.Size = New System.Drawing.Size(481, 137)
		lsttm.Location = New System.Drawing.Point(8, 8)
		lsttm.TabIndex = 7
		lsttm.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lsttm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		lsttm.BackColor = System.Drawing.SystemColors.Window
		lsttm.CausesValidation = True
		lsttm.Enabled = True
		lsttm.ForeColor = System.Drawing.SystemColors.WindowText
		lsttm.IntegralHeight = True
		lsttm.Cursor = System.Windows.Forms.Cursors.Default
		lsttm.SelectionMode = System.Windows.Forms.SelectionMode.One
		lsttm.RightToLeft = System.Windows.Forms.RightToLeft.No
		lsttm.Sorted = False
		lsttm.TabStop = True
		lsttm.Visible = True
		lsttm.MultiColumn = False
		lsttm.Name = "lsttm"
		lstAdr.Size = New System.Drawing.Size(481, 124)
		lstAdr.Location = New System.Drawing.Point(8, 152)
		lstAdr.TabIndex = 6
		lstAdr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lstAdr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		lstAdr.BackColor = System.Drawing.SystemColors.Window
		lstAdr.CausesValidation = True
		lstAdr.Enabled = True
		lstAdr.ForeColor = System.Drawing.SystemColors.WindowText
		lstAdr.IntegralHeight = True
		lstAdr.Cursor = System.Windows.Forms.Cursors.Default
		lstAdr.SelectionMode = System.Windows.Forms.SelectionMode.One
		lstAdr.RightToLeft = System.Windows.Forms.RightToLeft.No
		lstAdr.Sorted = False
		lstAdr.TabStop = True
		lstAdr.Visible = True
		lstAdr.MultiColumn = False
		lstAdr.Name = "lstAdr"
		cmdLod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdLod.Text = "Load List"
		cmdLod.Size = New System.Drawing.Size(129, 25)
		cmdLod.Location = New System.Drawing.Point(512, 232)
		cmdLod.TabIndex = 5
		cmdLod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdLod.BackColor = System.Drawing.SystemColors.Control
		cmdLod.CausesValidation = True
		cmdLod.Enabled = True
		cmdLod.ForeColor = System.Drawing.SystemColors.ControlText
		cmdLod.Cursor = System.Windows.Forms.Cursors.Default
		cmdLod.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdLod.TabStop = True
		cmdLod.Name = "cmdLod"
		cmdSav.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdSav.Text = "Save List"
		cmdSav.Size = New System.Drawing.Size(129, 25)
		cmdSav.Location = New System.Drawing.Point(512, 200)
		cmdSav.TabIndex = 4
		cmdSav.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdSav.BackColor = System.Drawing.SystemColors.Control
		cmdSav.CausesValidation = True
		cmdSav.Enabled = True
		cmdSav.ForeColor = System.Drawing.SystemColors.ControlText
		cmdSav.Cursor = System.Windows.Forms.Cursors.Default
		cmdSav.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdSav.TabStop = True
		cmdSav.Name = "cmdSav"
		cmdNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdNew.Text = "Restart"
		cmdNew.Size = New System.Drawing.Size(121, 25)
		cmdNew.Location = New System.Drawing.Point(512, 112)
		cmdNew.TabIndex = 3
		cmdNew.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdNew.BackColor = System.Drawing.SystemColors.Control
		cmdNew.CausesValidation = True
		cmdNew.Enabled = True
		cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
		cmdNew.Cursor = System.Windows.Forms.Cursors.Default
		cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdNew.TabStop = True
		cmdNew.Name = "cmdNew"
		cmdFind.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdFind.Text = "Find the value"
		cmdFind.Size = New System.Drawing.Size(121, 25)
		cmdFind.Location = New System.Drawing.Point(512, 80)
		cmdFind.TabIndex = 2
		cmdFind.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdFind.BackColor = System.Drawing.SystemColors.Control
		cmdFind.CausesValidation = True
		cmdFind.Enabled = True
		cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
		cmdFind.Cursor = System.Windows.Forms.Cursors.Default
		cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdFind.TabStop = True
		cmdFind.Name = "cmdFind"
		txtVal.AutoSize = False
		txtVal.Size = New System.Drawing.Size(121, 19)
		txtVal.Location = New System.Drawing.Point(512, 48)
		txtVal.TabIndex = 1
		txtVal.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		txtVal.AcceptsReturn = True
		txtVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		txtVal.BackColor = System.Drawing.SystemColors.Window
		txtVal.CausesValidation = True
		txtVal.Enabled = True
		txtVal.ForeColor = System.Drawing.SystemColors.WindowText
		txtVal.HideSelection = True
		txtVal.ReadOnly = False
		txtVal.Maxlength = 0
		txtVal.Cursor = System.Windows.Forms.Cursors.IBeam
		txtVal.MultiLine = False
		txtVal.RightToLeft = System.Windows.Forms.RightToLeft.No
		txtVal.ScrollBars = System.Windows.Forms.ScrollBars.None
		txtVal.TabStop = True
		txtVal.Visible = True
		txtVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		txtVal.Name = "txtVal"
		cmbsiz.Size = New System.Drawing.Size(121, 21)
		cmbsiz.Location = New System.Drawing.Point(512, 16)
		cmbsiz.Items.AddRange(New Object(){" 1 byte", "2 bytes", "4 bytes"})
		cmbsiz.TabIndex = 0
		cmbsiz.Text = "Combo1"
		cmbsiz.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmbsiz.BackColor = System.Drawing.SystemColors.Window
		cmbsiz.CausesValidation = True
		cmbsiz.Enabled = True
		cmbsiz.ForeColor = System.Drawing.SystemColors.WindowText
		cmbsiz.IntegralHeight = True
		cmbsiz.Cursor = System.Windows.Forms.Cursors.Default
		cmbsiz.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmbsiz.Sorted = False
		cmbsiz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		cmbsiz.TabStop = True
		cmbsiz.Visible = True
		cmbsiz.Name = "cmbsiz"
		Me.Controls.Add(Rescmd)
		Me.Controls.Add(cmdCopy)
		Me.Controls.Add(cmdCo)
		Me.Controls.Add(chkck)
		Me.Controls.Add(lsttm)
		Me.Controls.Add(lstAdr)
		Me.Controls.Add(cmdLod)
		Me.Controls.Add(cmdSav)
		Me.Controls.Add(cmdNew)
		Me.Controls.Add(cmdFind)
		Me.Controls.Add(txtVal)
		Me.Controls.Add(cmbsiz)
	End Sub
#End Region 
End Class
