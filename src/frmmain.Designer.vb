Partial Class frmmain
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

    Public WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Public WithEvents FileMenu As System.Windows.Forms.MenuItem
    Public WithEvents OpenRomItem As System.Windows.Forms.MenuItem
    Public WithEvents ExitMenuItem As System.Windows.Forms.MenuItem
    Public WithEvents EmulatorMenu As System.Windows.Forms.MenuItem
    Public WithEvents EmulateGbcItem As System.Windows.Forms.MenuItem
    Public WithEvents EmulateSoundItem As System.Windows.Forms.MenuItem
    Public WithEvents EmulateLinkItem As System.Windows.Forms.MenuItem
    Public WithEvents VideoMenu As System.Windows.Forms.MenuItem
    Public WithEvents LimitFpsItem As System.Windows.Forms.MenuItem
    Public WithEvents FrameSkipMenu As System.Windows.Forms.MenuItem
    Public WithEvents NoSkipItem As System.Windows.Forms.MenuItem
    Public WithEvents Skip120Item As System.Windows.Forms.MenuItem
    Public WithEvents Skip125Item As System.Windows.Forms.MenuItem
    Public WithEvents Skip13Item As System.Windows.Forms.MenuItem
    Public WithEvents Skip15Item As System.Windows.Forms.MenuItem
    Public WithEvents Skip2xItem As System.Windows.Forms.MenuItem
    Public WithEvents Skip3xItem As System.Windows.Forms.MenuItem
    Public WithEvents Skip4xItem As System.Windows.Forms.MenuItem
    Public WithEvents Skip5xItem As System.Windows.Forms.MenuItem
    Public WithEvents Skip10xItem As System.Windows.Forms.MenuItem
    Public WithEvents ModeMenu As System.Windows.Forms.MenuItem
    Public WithEvents WinApiItem As System.Windows.Forms.MenuItem
    Public WithEvents DirectDraw7Item As System.Windows.Forms.MenuItem
    Public WithEvents ResolutionMenu As System.Windows.Forms.MenuItem
    Public WithEvents Resolution1xItem As System.Windows.Forms.MenuItem
    Public WithEvents Resolution2xItem As System.Windows.Forms.MenuItem
    Public WithEvents Resolution3xItem As System.Windows.Forms.MenuItem
    Public WithEvents Resolution4xItem As System.Windows.Forms.MenuItem
    Public WithEvents FullscreenItem As System.Windows.Forms.MenuItem
    Public WithEvents ShowMenu As System.Windows.Forms.MenuItem
    Public WithEvents ShowBgItem As System.Windows.Forms.MenuItem
    Public WithEvents ShowWindowItem As System.Windows.Forms.MenuItem
    Public WithEvents ShowObjsItem As System.Windows.Forms.MenuItem
    Public WithEvents CpuMenu As System.Windows.Forms.MenuItem
    Public WithEvents CoreMenu As System.Windows.Forms.MenuItem
    Public WithEvents CoreMode1Item As System.Windows.Forms.MenuItem
    Public WithEvents CoreMode2Item As System.Windows.Forms.MenuItem
    Public WithEvents ResetItem As System.Windows.Forms.MenuItem
    Public WithEvents KeysItem As System.Windows.Forms.MenuItem
    Public WithEvents FastSoundOffItem As System.Windows.Forms.MenuItem
    Public WithEvents FastSkipOnItem As System.Windows.Forms.MenuItem
    Public WithEvents DebugWindowItem As System.Windows.Forms.MenuItem
    Public WithEvents CheatCodesItem As System.Windows.Forms.MenuItem
    Public WithEvents AboutItem As System.Windows.Forms.MenuItem
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents FpsTimer As System.Windows.Forms.Timer
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFile As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.FileMenu = New System.Windows.Forms.MenuItem
        Me.OpenRomItem = New System.Windows.Forms.MenuItem
        Me.ExitMenuItem = New System.Windows.Forms.MenuItem
        Me.EmulatorMenu = New System.Windows.Forms.MenuItem
        Me.EmulateGbcItem = New System.Windows.Forms.MenuItem
        Me.EmulateSoundItem = New System.Windows.Forms.MenuItem
        Me.EmulateLinkItem = New System.Windows.Forms.MenuItem
        Me.VideoMenu = New System.Windows.Forms.MenuItem
        Me.LimitFpsItem = New System.Windows.Forms.MenuItem
        Me.FrameSkipMenu = New System.Windows.Forms.MenuItem
        Me.NoSkipItem = New System.Windows.Forms.MenuItem
        Me.Skip120Item = New System.Windows.Forms.MenuItem
        Me.Skip125Item = New System.Windows.Forms.MenuItem
        Me.Skip13Item = New System.Windows.Forms.MenuItem
        Me.Skip15Item = New System.Windows.Forms.MenuItem
        Me.Skip2xItem = New System.Windows.Forms.MenuItem
        Me.Skip3xItem = New System.Windows.Forms.MenuItem
        Me.Skip4xItem = New System.Windows.Forms.MenuItem
        Me.Skip5xItem = New System.Windows.Forms.MenuItem
        Me.Skip10xItem = New System.Windows.Forms.MenuItem
        Me.ModeMenu = New System.Windows.Forms.MenuItem
        Me.WinApiItem = New System.Windows.Forms.MenuItem
        Me.DirectDraw7Item = New System.Windows.Forms.MenuItem
        Me.ResolutionMenu = New System.Windows.Forms.MenuItem
        Me.Resolution1xItem = New System.Windows.Forms.MenuItem
        Me.Resolution2xItem = New System.Windows.Forms.MenuItem
        Me.Resolution3xItem = New System.Windows.Forms.MenuItem
        Me.Resolution4xItem = New System.Windows.Forms.MenuItem
        Me.FullscreenItem = New System.Windows.Forms.MenuItem
        Me.ShowMenu = New System.Windows.Forms.MenuItem
        Me.ShowBgItem = New System.Windows.Forms.MenuItem
        Me.ShowWindowItem = New System.Windows.Forms.MenuItem
        Me.ShowObjsItem = New System.Windows.Forms.MenuItem
        Me.CpuMenu = New System.Windows.Forms.MenuItem
        Me.CoreMenu = New System.Windows.Forms.MenuItem
        Me.CoreMode1Item = New System.Windows.Forms.MenuItem
        Me.CoreMode2Item = New System.Windows.Forms.MenuItem
        Me.ResetItem = New System.Windows.Forms.MenuItem
        Me.KeysItem = New System.Windows.Forms.MenuItem
        Me.FastSoundOffItem = New System.Windows.Forms.MenuItem
        Me.FastSkipOnItem = New System.Windows.Forms.MenuItem
        Me.DebugWindowItem = New System.Windows.Forms.MenuItem
        Me.CheatCodesItem = New System.Windows.Forms.MenuItem
        Me.AboutItem = New System.Windows.Forms.MenuItem
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.FpsTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.SaveFile = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenu, Me.EmulatorMenu, Me.AboutItem})
        '
        'FileMenu
        '
        Me.FileMenu.Index = 0
        Me.FileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.OpenRomItem, Me.ExitMenuItem})
        Me.FileMenu.Text = "File"
        '
        'OpenRomItem
        '
        Me.OpenRomItem.Index = 0
        Me.OpenRomItem.Text = "Open rom"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Index = 1
        Me.ExitMenuItem.Text = "Exit"
        '
        'EmulatorMenu
        '
        Me.EmulatorMenu.Index = 1
        Me.EmulatorMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.EmulateGbcItem, Me.EmulateSoundItem, Me.EmulateLinkItem, Me.VideoMenu, Me.CpuMenu, Me.KeysItem, Me.FastSoundOffItem, Me.FastSkipOnItem, Me.DebugWindowItem, Me.CheatCodesItem})
        Me.EmulatorMenu.Text = "Emulator"
        '
        'EmulateGbcItem
        '
        Me.EmulateGbcItem.Index = 0
        Me.EmulateGbcItem.Text = "Emulate GBC"
        '
        'EmulateSoundItem
        '
        Me.EmulateSoundItem.Index = 1
        Me.EmulateSoundItem.Text = "Emulate Sound"
        '
        'EmulateLinkItem
        '
        Me.EmulateLinkItem.Index = 2
        Me.EmulateLinkItem.Text = "Emulate Link"
        '
        'VideoMenu
        '
        Me.VideoMenu.Index = 3
        Me.VideoMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.LimitFpsItem, Me.FrameSkipMenu, Me.ModeMenu, Me.ResolutionMenu, Me.ShowMenu})
        Me.VideoMenu.Text = "Video"
        '
        'LimitFpsItem
        '
        Me.LimitFpsItem.Index = 0
        Me.LimitFpsItem.Text = "LimitFPS"
        '
        'FrameSkipMenu
        '
        Me.FrameSkipMenu.Index = 1
        Me.FrameSkipMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.NoSkipItem, Me.Skip120Item, Me.Skip125Item, Me.Skip13Item, Me.Skip15Item, Me.Skip2xItem, Me.Skip3xItem, Me.Skip4xItem, Me.Skip5xItem, Me.Skip10xItem})
        Me.FrameSkipMenu.Text = "Frame Skip"
        '
        'NoSkipItem
        '
        Me.NoSkipItem.Index = 0
        Me.NoSkipItem.Text = "No Skip"
        '
        'Skip120Item
        '
        Me.Skip120Item.Index = 1
        Me.Skip120Item.Text = "set 1.20x"
        '
        'Skip125Item
        '
        Me.Skip125Item.Index = 2
        Me.Skip125Item.Text = "set 1.25x"
        '
        'Skip13Item
        '
        Me.Skip13Item.Index = 3
        Me.Skip13Item.Text = "set 1.3x"
        '
        'Skip15Item
        '
        Me.Skip15Item.Index = 4
        Me.Skip15Item.Text = "set 1.5x"
        '
        'Skip2xItem
        '
        Me.Skip2xItem.Index = 5
        Me.Skip2xItem.Text = "set x2"
        '
        'Skip3xItem
        '
        Me.Skip3xItem.Index = 6
        Me.Skip3xItem.Text = "set x3"
        '
        'Skip4xItem
        '
        Me.Skip4xItem.Index = 7
        Me.Skip4xItem.Text = "set x4"
        '
        'Skip5xItem
        '
        Me.Skip5xItem.Index = 8
        Me.Skip5xItem.Text = "set x5"
        '
        'Skip10xItem
        '
        Me.Skip10xItem.Index = 9
        Me.Skip10xItem.Text = "set x10"
        '
        'ModeMenu
        '
        Me.ModeMenu.Index = 2
        Me.ModeMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.WinApiItem, Me.DirectDraw7Item})
        Me.ModeMenu.Text = "Mode"
        '
        'WinApiItem
        '
        Me.WinApiItem.Index = 0
        Me.WinApiItem.Text = "WinApi"
        Me.WinApiItem.Visible = False
        '
        'DirectDraw7Item
        '
        Me.DirectDraw7Item.Index = 1
        Me.DirectDraw7Item.Text = "DirectDraw 7"
        '
        'ResolutionMenu
        '
        Me.ResolutionMenu.Index = 3
        Me.ResolutionMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Resolution1xItem, Me.Resolution2xItem, Me.Resolution3xItem, Me.Resolution4xItem, Me.FullscreenItem})
        Me.ResolutionMenu.Text = "Resolution"
        '
        'Resolution1xItem
        '
        Me.Resolution1xItem.Checked = True
        Me.Resolution1xItem.Index = 0
        Me.Resolution1xItem.Text = "1x"
        '
        'Resolution2xItem
        '
        Me.Resolution2xItem.Checked = True
        Me.Resolution2xItem.Index = 1
        Me.Resolution2xItem.Text = "2x"
        '
        'Resolution3xItem
        '
        Me.Resolution3xItem.Index = 2
        Me.Resolution3xItem.Text = "3x"
        '
        'Resolution4xItem
        '
        Me.Resolution4xItem.Index = 3
        Me.Resolution4xItem.Text = "4x"
        '
        'FullscreenItem
        '
        Me.FullscreenItem.Checked = True
        Me.FullscreenItem.Index = 4
        Me.FullscreenItem.Text = "Fullscreen"
        Me.FullscreenItem.Visible = False
        '
        'ShowMenu
        '
        Me.ShowMenu.Index = 4
        Me.ShowMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ShowBgItem, Me.ShowWindowItem, Me.ShowObjsItem})
        Me.ShowMenu.Text = "Show"
        '
        'ShowBgItem
        '
        Me.ShowBgItem.Checked = True
        Me.ShowBgItem.Index = 0
        Me.ShowBgItem.Text = "BG"
        '
        'ShowWindowItem
        '
        Me.ShowWindowItem.Checked = True
        Me.ShowWindowItem.Index = 1
        Me.ShowWindowItem.Text = "Window"
        '
        'ShowObjsItem
        '
        Me.ShowObjsItem.Checked = True
        Me.ShowObjsItem.Index = 2
        Me.ShowObjsItem.Text = "OBJs"
        '
        'CpuMenu
        '
        Me.CpuMenu.Index = 4
        Me.CpuMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CoreMenu, Me.ResetItem})
        Me.CpuMenu.Text = "Cpu"
        '
        'CoreMenu
        '
        Me.CoreMenu.Index = 0
        Me.CoreMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CoreMode1Item, Me.CoreMode2Item})
        Me.CoreMenu.Text = "Core"
        '
        'CoreMode1Item
        '
        Me.CoreMode1Item.Checked = True
        Me.CoreMode1Item.Index = 0
        Me.CoreMode1Item.Text = "Mode 1"
        '
        'CoreMode2Item
        '
        Me.CoreMode2Item.Checked = True
        Me.CoreMode2Item.Index = 1
        Me.CoreMode2Item.Text = "Mode 2"
        '
        'ResetItem
        '
        Me.ResetItem.Index = 1
        Me.ResetItem.Text = "Reset"
        '
        'KeysItem
        '
        Me.KeysItem.Index = 5
        Me.KeysItem.Text = "Keys"
        '
        'FastSoundOffItem
        '
        Me.FastSoundOffItem.Index = 6
        Me.FastSoundOffItem.Text = "Fast Sound off"
        '
        'FastSkipOnItem
        '
        Me.FastSkipOnItem.Index = 7
        Me.FastSkipOnItem.Text = "Fast skip on"
        '
        'DebugWindowItem
        '
        Me.DebugWindowItem.Index = 8
        Me.DebugWindowItem.Text = "View Debug Window"
        '
        'CheatCodesItem
        '
        Me.CheatCodesItem.Index = 9
        Me.CheatCodesItem.Text = "Cheat Codes"
        '
        'AboutItem
        '
        Me.AboutItem.Index = 2
        Me.AboutItem.Text = "About"
        '
        'Picture1
        '
        Me.Picture1.Location = New System.Drawing.Point(8, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(304, 240)
        Me.Picture1.TabIndex = 3
        Me.Picture1.TabStop = False
        Me.Picture1.Visible = False
        '
        'FpsTimer
        '
        Me.FpsTimer.Enabled = True
        Me.FpsTimer.Interval = 1000
        '
        'frmmain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 273)
        Me.Controls.Add(Me.Picture1)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmmain"
        Me.Text = "frmmain"
        Me.ResumeLayout(False)

    End Sub
End Class
