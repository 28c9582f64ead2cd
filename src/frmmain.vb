Option Strict Off
Option Explicit On
Public Class frmmain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' The picture is ScreenSize times the Game Boy's 160 by 144 (Video > Resolution).
    Private ScreenSize As Integer

    Private Sub starte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenRomItem.Click
        OpenFile.Filter = "Game Boy roms (*.gb;*.gbc)|*.gb;*.gbc"
        If OpenFile.ShowDialog(Me) = DialogResult.OK Then OpenRom(OpenFile.FileName)
    End Sub

    ''' <summary>
    ''' Stops the game that runs, then loads FileName and runs it until the emulation loop is
    ''' stopped. The loop handles the windows' messages, so the menus keep working.
    ''' </summary>
    Public Sub OpenRom(ByVal FileName As String)
        bCpuRun = False
        LoadRom(FileName)
        ShowScreen()
        If DInput Is Nothing Then initDirectInput()
        If DSound Is Nothing Then InitDirectSound()
        InitCPU()
        ResetItem_Click(Me, EventArgs.Empty)
        RunCpu2()
    End Sub

    Private Sub ShowScreen()
        initGxMode1(ScreenSize)
        ' The window fits the picture, with the picture's margin all round.
        ClientSize = New Size(Picture1.Right + Picture1.Left, Picture1.Bottom + Picture1.Top)
    End Sub

    ''' <summary>
    ''' Picture1's client area in screen coordinates, where DrawScreen puts the picture.
    ''' </summary>
    Public Function getrect() As Rectangle
        Return Picture1.RectangleToScreen(Picture1.ClientRectangle)
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FpsTimer.Tick
        ' DrawScreen counts every frame in FPS; fpsT keeps the count of a second ago.
        Text = "BasicBoy - " & (FPS - fpsT) & " FPS"
        fpsT = FPS
    End Sub

    Private Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FrameSkipItem_Click(NoSkipItem, e)
        ResolutionItem_Click(Resolution2xItem, e)
        CoreModeItem_Click(CoreMode1Item, e)
        BackgroundVisible = ShowBgItem.Checked
        WindowVisible = ShowWindowItem.Checked
        ObjectVisible = ShowObjsItem.Checked
        ReadKeys()
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Close()
    End Sub

    Private Sub frmmain_FormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The emulation loop runs inside this window's handlers, and the message loop beneath
        ' them may not learn that the window closed, so the program ends here.
        End
    End Sub

    ''' <summary>
    ''' Checks Item and clears the check marks of the other items of its menu.
    ''' </summary>
    Private Sub CheckOnly(ByVal Item As MenuItem)
        For Each Other As MenuItem In Item.Parent.MenuItems
            Other.Checked = Other Is Item
        Next
    End Sub

    Private Sub EmulateGbcItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmulateGbcItem.Click
        ' Read at the next Open rom or Reset.
        EmulateGbcItem.Checked = Not EmulateGbcItem.Checked
    End Sub

    Private Sub EmulateSoundItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmulateSoundItem.Click
        EmulateSoundItem.Checked = Not EmulateSoundItem.Checked
        EmulateSound = EmulateSoundItem.Checked
        If Not EmulateSound And DSound IsNot Nothing Then
            stop1()
            stop2()
            stop3()
        End If
    End Sub

    Private Sub LimitFpsItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimitFpsItem.Click
        LimitFpsItem.Checked = Not LimitFpsItem.Checked
        LimitFps = LimitFpsItem.Checked
    End Sub

    Private Sub FrameSkipItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoSkipItem.Click, Skip120Item.Click, Skip125Item.Click, Skip13Item.Click, Skip15Item.Click, Skip2xItem.Click, Skip3xItem.Click, Skip4xItem.Click, Skip5xItem.Click, Skip10xItem.Click
        Dim Item As MenuItem = sender
        ' set 1.20x to 1.5x skip one frame in 6 to 3 (fmode 1); the others show one frame in
        ' fskip.
        fskip = New Integer() {1, 6, 5, 4, 3, 2, 3, 4, 5, 10}(Item.Index)
        If Item.Index >= 1 And Item.Index <= 4 Then fmode = 1 Else fmode = 0
        CheckOnly(Item)
    End Sub

    Private Sub ResolutionItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Resolution1xItem.Click, Resolution2xItem.Click, Resolution3xItem.Click, Resolution4xItem.Click
        Dim Item As MenuItem = sender
        ScreenSize = Item.Index + 1
        CheckOnly(Item)
        ' Once a game has set up the drawing, it is drawn at the new size at once.
        If DDraw IsNot Nothing Then ShowScreen()
    End Sub

    Private Sub ShowItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowBgItem.Click, ShowWindowItem.Click, ShowObjsItem.Click
        sender.Checked = Not sender.Checked
        BackgroundVisible = ShowBgItem.Checked
        WindowVisible = ShowWindowItem.Checked
        ObjectVisible = ShowObjsItem.Checked
    End Sub

    Private Sub CoreModeItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoreMode1Item.Click, CoreMode2Item.Click
        Dim Item As MenuItem = sender
        ' Mode 1 runs RunCycles1, Mode 2 RunCycles2.
        CoreMode = Item.Index + 1
        CheckOnly(Item)
    End Sub

    Private Sub ResetItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetItem.Click
        If RomPath = "" Then Exit Sub
        ' Emulate GBC takes effect here, for a cartridge made for the Game Boy Color.
        If EmulateGbcItem.Checked And (rominfo.GbcFlag And &H80) <> 0 Then GameBoyMode = 1 Else GameBoyMode = 0
        reset_z80()
    End Sub

    Private Sub FastSoundOffItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FastSoundOffItem.Click
        FastSoundOffItem.Checked = Not FastSoundOffItem.Checked
        StopSound = FastSoundOffItem.Checked
    End Sub

    Private Sub FastSkipOnItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FastSkipOnItem.Click
        FastSkipOnItem.Checked = Not FastSkipOnItem.Checked
        StopSkip = FastSkipOnItem.Checked
    End Sub

    Private Sub KeysItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeysItem.Click
        JoyConfigForm.Instance.confkeys()
        ' The hidden key window keeps the keyboard focus, and the game's keys are read only while
        ' this window has it.
        Focus()
    End Sub

    Private Sub DebugWindowItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugWindowItem.Click
        RomInfoForm.DefInstance.Show()
    End Sub

    Private Sub CheatCodesItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheatCodesItem.Click
        frmCheat.DefInstance.Show()
    End Sub

    Private Sub AboutItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutItem.Click
        MsgBox("BasicBoy, a Game Boy and Game Boy Color emulator.", MsgBoxStyle.Information, "About BasicBoy")
    End Sub

    Private Shared frmmain_ As frmmain
    Private Shared frmmaininit_ As Boolean
    Public Shared Property Instance() As frmmain
        Get
            ' A disposed form cannot be reused, so it is replaced by a new one on the next
            ' access.
            If frmmain_ Is Nothing OrElse frmmain_.IsDisposed Then
                ' The flag is True only while the constructor runs.
                frmmaininit_ = True
                frmmain_ = New frmmain()
                frmmaininit_ = False
            End If
            Return frmmain_
        End Get
        Set(ByVal Value As frmmain)
            ' Assigning Nothing makes the next Get build a new form.
            frmmain_ = Value
        End Set
    End Property
End Class
