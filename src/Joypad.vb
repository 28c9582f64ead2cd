''' <summary>
''' The configured keys (DirectInput key codes) on the joypad: joyval1 holds the directions
''' (Right, Left, Up, Down in bits 0 to 3) and joyval2 the buttons (A, B, Select, Start), a bit
''' set while its key is down. The &amp;HFF00 read in Memory is built from them.
''' </summary>
Module Joypad

    ''' <summary>
    ''' Reads the keys back from the settings that JoyConfigForm saves, with the arrow keys, X
    ''' for A, Z for B, Return for Start, the left shift for Select, and Page Up and Page Down for
    ''' Fast Enable and Fast Disable where none is saved.
    ''' </summary>
    Public Sub ReadKeys()
        PadUp = GetSetting("GBE", "Joy", "up", "200")
        PadDown = GetSetting("GBE", "Joy", "dn", "208")
        PadLeft = GetSetting("GBE", "Joy", "lf", "203")
        PadRight = GetSetting("GBE", "Joy", "rg", "205")
        ButtonA = GetSetting("GBE", "Joy", "ab", "45")
        ButtonB = GetSetting("GBE", "Joy", "bb", "44")
        StartKey1 = GetSetting("GBE", "Joy", "st1", "28")
        SelectKey1 = GetSetting("GBE", "Joy", "sl1", "42")
        SpeedKeyD = GetSetting("GBE", "Joy", "spdd", "201")
        SpeedKeyU = GetSetting("GBE", "Joy", "spdu", "209")
    End Sub

    Public Sub KeyDown(ByRef key As Byte)
        Select Case key
            Case SpeedKeyD
                ' Fast Enable: no frame limit, and while set in the menu a skip of nine frames in
                ' ten and no sound. SavedFrameSkip keeps the frame skip to restore, so it is 0 only
                ' while fast mode is off.
                If SavedFrameSkip <> 0 Then Exit Sub
                ofmode = fmode
                SavedFrameSkip = fskip
                SavedSound = EmulateSound
                LimitFps = False
                If StopSkip Then
                    fmode = 0
                    fskip = 10
                End If
                If StopSound And EmulateSound Then
                    EmulateSound = False
                    stop1()
                    stop2()
                    stop3()
                End If
            Case SpeedKeyU
                ' Fast Disable puts back the settings that Fast Enable changed.
                If SavedFrameSkip = 0 Then Exit Sub
                fmode = ofmode
                fskip = SavedFrameSkip
                EmulateSound = SavedSound
                LimitFps = frmmain.Instance.LimitFpsItem.Checked
                SavedFrameSkip = 0
            Case Else
                joyval1 = joyval1 Or Direction(key)
                joyval2 = joyval2 Or Button(key)
                ' A pressed key requests the joypad interrupt.
                If Direction(key) Or Button(key) Then RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or &H10
        End Select
    End Sub

    Public Sub KeyUp(ByRef key As Byte)
        joyval1 = joyval1 And Not Direction(key)
        joyval2 = joyval2 And Not Button(key)
    End Sub

    Private Function Direction(ByVal key As Integer) As Integer
        Select Case key
            Case PadRight : Return 1
            Case PadLeft : Return 2
            Case PadUp : Return 4
            Case PadDown : Return 8
        End Select
        Return 0
    End Function

    Private Function Button(ByVal key As Integer) As Integer
        Select Case key
            Case ButtonA : Return 1
            Case ButtonB : Return 2
            Case SelectKey1 : Return 4
            Case StartKey1 : Return 8
        End Select
        Return 0
    End Function
End Module
