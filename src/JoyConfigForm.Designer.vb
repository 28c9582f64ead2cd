Partial Class JoyConfigForm
    Inherits System.Windows.Forms.Form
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
    Public WithEvents FastDisableKeyButton As System.Windows.Forms.Button
    Public WithEvents FastEnableKeyButton As System.Windows.Forms.Button
    Public WithEvents CloseButton As System.Windows.Forms.Button
    Public WithEvents SelectKeyButton As System.Windows.Forms.Button
    Public WithEvents StartKeyButton As System.Windows.Forms.Button
    Public WithEvents BKeyButton As System.Windows.Forms.Button
    Public WithEvents AKeyButton As System.Windows.Forms.Button
    Public WithEvents RightKeyButton As System.Windows.Forms.Button
    Public WithEvents LeftKeyButton As System.Windows.Forms.Button
    Public WithEvents DownKeyButton As System.Windows.Forms.Button
    Public WithEvents UpKeyButton As System.Windows.Forms.Button
    Public WithEvents _Label1_9 As System.Windows.Forms.Label
    Public WithEvents _Label1_8 As System.Windows.Forms.Label
    Public WithEvents _Label1_7 As System.Windows.Forms.Label
    Public WithEvents _Label1_6 As System.Windows.Forms.Label
    Public WithEvents _Label1_5 As System.Windows.Forms.Label
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents KeyButtons As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.FastDisableKeyButton = New System.Windows.Forms.Button
        Me.FastEnableKeyButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SelectKeyButton = New System.Windows.Forms.Button
        Me.StartKeyButton = New System.Windows.Forms.Button
        Me.BKeyButton = New System.Windows.Forms.Button
        Me.AKeyButton = New System.Windows.Forms.Button
        Me.RightKeyButton = New System.Windows.Forms.Button
        Me.LeftKeyButton = New System.Windows.Forms.Button
        Me.DownKeyButton = New System.Windows.Forms.Button
        Me.UpKeyButton = New System.Windows.Forms.Button
        Me._Label1_9 = New System.Windows.Forms.Label
        Me._Label1_8 = New System.Windows.Forms.Label
        Me._Label1_7 = New System.Windows.Forms.Label
        Me._Label1_6 = New System.Windows.Forms.Label
        Me._Label1_5 = New System.Windows.Forms.Label
        Me._Label1_4 = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.KeyButtons = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KeyButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FastDisableKeyButton
        '
        Me.FastDisableKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.FastDisableKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.FastDisableKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FastDisableKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.FastDisableKeyButton, CType(9, Short))
        Me.FastDisableKeyButton.Location = New System.Drawing.Point(88, 216)
        Me.FastDisableKeyButton.Name = "FastDisableKeyButton"
        Me.FastDisableKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FastDisableKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.FastDisableKeyButton.TabIndex = 18
        Me.FastDisableKeyButton.Text = "Command1"
        '
        'FastEnableKeyButton
        '
        Me.FastEnableKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.FastEnableKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.FastEnableKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FastEnableKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.FastEnableKeyButton, CType(8, Short))
        Me.FastEnableKeyButton.Location = New System.Drawing.Point(8, 216)
        Me.FastEnableKeyButton.Name = "FastEnableKeyButton"
        Me.FastEnableKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FastEnableKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.FastEnableKeyButton.TabIndex = 17
        Me.FastEnableKeyButton.Text = "Command1"
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.SystemColors.Control
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseButton.Location = New System.Drawing.Point(8, 240)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseButton.Size = New System.Drawing.Size(137, 25)
        Me.CloseButton.TabIndex = 16
        Me.CloseButton.Text = "Close"
        '
        'SelectKeyButton
        '
        Me.SelectKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.SelectKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.SelectKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.SelectKeyButton, CType(7, Short))
        Me.SelectKeyButton.Location = New System.Drawing.Point(88, 176)
        Me.SelectKeyButton.Name = "SelectKeyButton"
        Me.SelectKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SelectKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.SelectKeyButton.TabIndex = 15
        Me.SelectKeyButton.Text = "Command1"
        '
        'StartKeyButton
        '
        Me.StartKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.StartKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.StartKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.StartKeyButton, CType(6, Short))
        Me.StartKeyButton.Location = New System.Drawing.Point(8, 176)
        Me.StartKeyButton.Name = "StartKeyButton"
        Me.StartKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.StartKeyButton.TabIndex = 13
        Me.StartKeyButton.Text = "Command1"
        '
        'BKeyButton
        '
        Me.BKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.BKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.BKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.BKeyButton, CType(5, Short))
        Me.BKeyButton.Location = New System.Drawing.Point(88, 128)
        Me.BKeyButton.Name = "BKeyButton"
        Me.BKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.BKeyButton.TabIndex = 11
        Me.BKeyButton.Text = "Command1"
        '
        'AKeyButton
        '
        Me.AKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.AKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.AKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.AKeyButton, CType(4, Short))
        Me.AKeyButton.Location = New System.Drawing.Point(8, 128)
        Me.AKeyButton.Name = "AKeyButton"
        Me.AKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.AKeyButton.TabIndex = 9
        Me.AKeyButton.Text = "Command1"
        '
        'RightKeyButton
        '
        Me.RightKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.RightKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.RightKeyButton, CType(3, Short))
        Me.RightKeyButton.Location = New System.Drawing.Point(88, 80)
        Me.RightKeyButton.Name = "RightKeyButton"
        Me.RightKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RightKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.RightKeyButton.TabIndex = 7
        Me.RightKeyButton.Text = "Command1"
        '
        'LeftKeyButton
        '
        Me.LeftKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.LeftKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.LeftKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.LeftKeyButton, CType(2, Short))
        Me.LeftKeyButton.Location = New System.Drawing.Point(8, 80)
        Me.LeftKeyButton.Name = "LeftKeyButton"
        Me.LeftKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LeftKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.LeftKeyButton.TabIndex = 5
        Me.LeftKeyButton.Text = "Command1"
        '
        'DownKeyButton
        '
        Me.DownKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.DownKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DownKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.DownKeyButton, CType(1, Short))
        Me.DownKeyButton.Location = New System.Drawing.Point(88, 32)
        Me.DownKeyButton.Name = "DownKeyButton"
        Me.DownKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DownKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.DownKeyButton.TabIndex = 3
        Me.DownKeyButton.Text = "Command1"
        '
        'UpKeyButton
        '
        Me.UpKeyButton.BackColor = System.Drawing.SystemColors.Control
        Me.UpKeyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.UpKeyButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpKeyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyButtons.SetIndex(Me.UpKeyButton, CType(0, Short))
        Me.UpKeyButton.Location = New System.Drawing.Point(8, 32)
        Me.UpKeyButton.Name = "UpKeyButton"
        Me.UpKeyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UpKeyButton.Size = New System.Drawing.Size(57, 17)
        Me.UpKeyButton.TabIndex = 1
        Me.UpKeyButton.Text = "Command1"
        '
        '_Label1_9
        '
        Me._Label1_9.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_9, CType(9, Short))
        Me._Label1_9.Location = New System.Drawing.Point(88, 200)
        Me._Label1_9.Name = "_Label1_9"
        Me._Label1_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_9.Size = New System.Drawing.Size(65, 17)
        Me._Label1_9.TabIndex = 20
        Me._Label1_9.Text = "Fast Disable"
        '
        '_Label1_8
        '
        Me._Label1_8.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_8, CType(8, Short))
        Me._Label1_8.Location = New System.Drawing.Point(8, 200)
        Me._Label1_8.Name = "_Label1_8"
        Me._Label1_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_8.Size = New System.Drawing.Size(64, 17)
        Me._Label1_8.TabIndex = 19
        Me._Label1_8.Text = "Fast Enable"
        '
        '_Label1_7
        '
        Me._Label1_7.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_7, CType(7, Short))
        Me._Label1_7.Location = New System.Drawing.Point(88, 152)
        Me._Label1_7.Name = "_Label1_7"
        Me._Label1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_7.Size = New System.Drawing.Size(40, 17)
        Me._Label1_7.TabIndex = 14
        Me._Label1_7.Text = "Select"
        '
        '_Label1_6
        '
        Me._Label1_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_6, CType(6, Short))
        Me._Label1_6.Location = New System.Drawing.Point(8, 152)
        Me._Label1_6.Name = "_Label1_6"
        Me._Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_6.Size = New System.Drawing.Size(33, 17)
        Me._Label1_6.TabIndex = 12
        Me._Label1_6.Text = "Start"
        '
        '_Label1_5
        '
        Me._Label1_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_5, CType(5, Short))
        Me._Label1_5.Location = New System.Drawing.Point(88, 104)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_5.Size = New System.Drawing.Size(49, 17)
        Me._Label1_5.TabIndex = 10
        Me._Label1_5.Text = "B button"
        '
        '_Label1_4
        '
        Me._Label1_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_4, CType(4, Short))
        Me._Label1_4.Location = New System.Drawing.Point(8, 104)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(49, 17)
        Me._Label1_4.TabIndex = 8
        Me._Label1_4.Text = "A button"
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_3, CType(3, Short))
        Me._Label1_3.Location = New System.Drawing.Point(88, 56)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(33, 17)
        Me._Label1_3.TabIndex = 6
        Me._Label1_3.Text = "Right"
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_2, CType(2, Short))
        Me._Label1_2.Location = New System.Drawing.Point(8, 56)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(25, 17)
        Me._Label1_2.TabIndex = 4
        Me._Label1_2.Text = "Left"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(88, 8)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(33, 17)
        Me._Label1_1.TabIndex = 2
        Me._Label1_1.Text = "Down"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(8, 8)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(25, 17)
        Me._Label1_0.TabIndex = 0
        Me._Label1_0.Text = "Up:"
        '
        'JoyConfigForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(152, 267)
        Me.Controls.Add(Me.FastDisableKeyButton)
        Me.Controls.Add(Me.FastEnableKeyButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SelectKeyButton)
        Me.Controls.Add(Me.StartKeyButton)
        Me.Controls.Add(Me.BKeyButton)
        Me.Controls.Add(Me.AKeyButton)
        Me.Controls.Add(Me.RightKeyButton)
        Me.Controls.Add(Me.LeftKeyButton)
        Me.Controls.Add(Me.DownKeyButton)
        Me.Controls.Add(Me.UpKeyButton)
        Me.Controls.Add(Me._Label1_9)
        Me.Controls.Add(Me._Label1_8)
        Me.Controls.Add(Me._Label1_7)
        Me.Controls.Add(Me._Label1_6)
        Me.Controls.Add(Me._Label1_5)
        Me.Controls.Add(Me._Label1_4)
        Me.Controls.Add(Me._Label1_3)
        Me.Controls.Add(Me._Label1_2)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me._Label1_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "JoyConfigForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Configure keys"
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeyButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
