''' <summary>
''' KeyDown and KeyUp on the configured keys, the key settings and the key window.
''' </summary>
Public Class JoypadTests

    ' Reads &HFF00 with the directions selected into C000 and with the buttons into C001, over
    ' and over.
    Private Shared ReadOnly ReadPad() As Byte = {
        &H3E, &H20, &HE0, &H0, &HF0, &H0, &HEA, &H0, &HC0,
        &H3E, &H10, &HE0, &H0, &HF0, &H0, &HEA, &H1, &HC0,
        &H18, &HEC}

    <Fact>
    Public Sub TheConfiguredKeysGiveTheGameItsJoypadValuesAndTheInterrupt()
        OnUi(Sub()
                 Play(Rom(ReadPad))
                 Assert.Equal(&HEF, RAM(&HC000)(0))
                 Assert.Equal(&HDF, RAM(&HC001)(0))
                 RAM(&HFF0F)(0) = 0

                 KeyDown(CByte(PadLeft))
                 KeyDown(CByte(StartKey1))
                 RunOn(1)
                 Assert.Equal(&HED, RAM(&HC000)(0))
                 Assert.Equal(&HD7, RAM(&HC001)(0))
                 Assert.Equal(&H10, RAM(&HFF0F)(0) And &H10)

                 KeyUp(CByte(PadLeft))
                 KeyUp(CByte(StartKey1))
                 RunOn(1)
                 Assert.Equal(&HEF, RAM(&HC000)(0))
                 Assert.Equal(&HDF, RAM(&HC001)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub AKeyChosenInTheKeyWindowIsSavedAndMappedAfterTheSettingsAreReadBack()
        OnUi(Sub()
                 Dim Saved As String = GetSetting("GBE", "Joy", "ab", "")
                 Play(Rom(ReadPad), 1)
                 Dim Window As JoyConfigForm = JoyConfigForm.Instance
                 ' The user's steps while the key window waits: the A slot, the C key, and once it
                 ' is let go the A slot and the C key again, Close.
                 Dim Script As New Queue(Of Action)
                 Script.Enqueue(Sub() Window.KeyButtons(4).PerformClick())
                 Script.Enqueue(Sub() KeyMessage(Keys.C, True))
                 Script.Enqueue(Sub() KeyMessage(Keys.C, False))
                 Script.Enqueue(Sub() Window.KeyButtons(4).PerformClick())
                 Script.Enqueue(Sub() KeyMessage(Keys.C, True))
                 Script.Enqueue(Sub() Window.CloseButton.PerformClick())
                 Try
                     Using User As New Windows.Forms.Timer With {.Interval = 20}
                         AddHandler User.Tick, Sub() If Script.Count > 0 Then Script.Dequeue()()
                         User.Start()
                         frmmain.Instance.KeysItem.PerformClick()
                     End Using
                     Assert.Equal("C", Window.KeyButtons(4).Text)
                     Assert.Equal("46", GetSetting("GBE", "Joy", "ab", ""))

                     ' Back in the game, C is button A...
                     KeyMessage(Keys.C, False)
                     CheckKeys()
                     joyval2 = 0
                     KeyMessage(Keys.C, True)
                     CheckKeys()
                     Assert.Equal(1, joyval2)
                     KeyMessage(Keys.C, False)
                     CheckKeys()
                     Assert.Equal(0, joyval2)
                     ' ... and still after the settings are read back at the next start.
                     ButtonA = 0
                     ReadKeys()
                     Assert.Equal(46, ButtonA)
                 Finally
                     KeyMessage(Keys.C, False)
                     If Saved = "" Then DeleteSetting("GBE", "Joy", "ab") Else SaveSetting("GBE", "Joy", "ab", Saved)
                     ReadKeys()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub FastEnableAndFastDisableChangeAndRestoreTheSettings()
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 Play(Rom(ReadPad), 1)
                 Main.Skip3xItem.PerformClick()
                 Main.LimitFpsItem.PerformClick()
                 Main.EmulateSoundItem.PerformClick()
                 Main.FastSkipOnItem.PerformClick()
                 Main.FastSoundOffItem.PerformClick()
                 Try
                     KeyDown(CByte(SpeedKeyD))
                     Assert.False(LimitFps)
                     Assert.False(EmulateSound)
                     Assert.Equal(0, fmode)
                     Assert.Equal(10, fskip)
                     ' A second Fast Enable keeps the settings to restore.
                     KeyDown(CByte(SpeedKeyD))

                     KeyDown(CByte(SpeedKeyU))
                     Assert.True(LimitFps)
                     Assert.True(EmulateSound)
                     Assert.Equal(0, fmode)
                     Assert.Equal(3, fskip)
                 Finally
                     Main.FastSoundOffItem.PerformClick()
                     Main.FastSkipOnItem.PerformClick()
                     Main.EmulateSoundItem.PerformClick()
                     Main.LimitFpsItem.PerformClick()
                     Main.NoSkipItem.PerformClick()
                 End Try
             End Sub)
    End Sub
End Class
