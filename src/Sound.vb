''' <summary>
''' The sound registers (&amp;HFF10-&amp;HFF26) and the wave RAM (&amp;HFF30-&amp;HFF3F) played
''' through the DirectSound channels of DirectXHost: channels 1 and 2 as square waves, channel 3 as
''' its wave. Channel 4 (noise) has no buffer.
''' </summary>
Module Sound
    ' Clocks of the 4194304 Hz machine in one step of the 256 Hz length counters. The sweep steps
    ' at every second of those steps and the envelopes at every fourth.
    Const StepClocks As Integer = 16384
    Private Steps As Integer
    ' Which of the eight steps of a square wave are high, for the duties 12.5, 25, 50 and 75%.
    Private ReadOnly Duties() As Integer = {&H1, &H81, &H87, &H7E}
    ' channel1 and channel2 hold eight samples.
    Private Square1(7) As Byte, Square2(7) As Byte

    ''' <summary>
    ''' Runs the sound for the clocks of one instruction. The channels change at the 256 Hz steps,
    ''' and each step writes every channel's wave and frequency to its buffer, or stops it.
    ''' </summary>
    Public Sub updatesnd(ByVal cycles As Integer)
        ClCleft += cycles
        If ClCleft < StepClocks Then Exit Sub
        ClCleft -= StepClocks
        Steps += 1
        If (RAM(&HFF26)(0) And &H80) = 0 Then
            ' The master switch is off.
            stop1()
            stop2()
            stop3()
            Exit Sub
        End If
        Square(&HFF10, Channel1Clocks, Channel1Envelope, Square1)
        Square(&HFF15, Channel2Clocks, Channel2Envelope, Square2)
        Wave()
    End Sub

    ''' <summary>
    ''' Channel 1, whose registers start at &amp;HFF10 with the sweep, or channel 2, whose start at
    ''' &amp;HFF15 (that one unused, so it never sweeps). Clocks holds the length steps left, the
    ''' frequency, and the envelope and sweep steps left; Envelope the volume and whether the
    ''' channel plays.
    ''' </summary>
    Private Sub Square(ByVal Register As Integer, ByRef Clocks() As Integer, ByRef Envelope() As Byte, ByRef Samples() As Byte)
        Dim Sweep As Integer = RAM(Register)(0)
        Dim Volume As Integer = RAM(Register + 2)(0)
        Dim Control As Integer = RAM(Register + 4)(0)
        Dim i As Integer
        If Control And &H80 Then
            ' Bit 7 of the last register starts the channel again; it reads back clear.
            RAM(Register + 4)(0) = Control And &H7F
            Envelope(1) = 1
            Clocks(0) = 64 - (RAM(Register + 1)(0) And 63)
            Clocks(1) = (Control And 7) * 256 + RAM(Register + 3)(0)
            Envelope(0) = Volume \ 16
            Clocks(2) = Volume And 7
            Clocks(3) = (Sweep \ 16) And 7
        End If
        ' Without a sweep the frequency follows its registers.
        If (Sweep And &H77) = 0 Then Clocks(1) = (Control And 7) * 256 + RAM(Register + 3)(0)

        If Control And &H40 Then
            Clocks(0) -= 1
            If Clocks(0) <= 0 Then Envelope(1) = 0
        End If
        If Steps Mod 2 = 0 And (Sweep And &H70) <> 0 Then
            Clocks(3) -= 1
            If Clocks(3) <= 0 Then
                Clocks(3) = (Sweep \ 16) And 7
                ' Bit 3 sweeps down; the frequency changes by itself shifted right.
                i = Clocks(1) >> (Sweep And 7)
                If Sweep And 8 Then i = -i
                If Clocks(1) + i > 2047 Then Envelope(1) = 0 Else Clocks(1) += i
            End If
        End If
        If Steps Mod 4 = 0 And (Volume And 7) <> 0 Then
            Clocks(2) -= 1
            If Clocks(2) <= 0 Then
                Clocks(2) = Volume And 7
                If (Volume And 8) <> 0 And Envelope(0) < 15 Then Envelope(0) += 1
                If (Volume And 8) = 0 And Envelope(0) > 0 Then Envelope(0) -= 1
            End If
        End If
        ' Starting volume 0 going down turns the channel off.
        If (Volume And &HF8) = 0 Then Envelope(1) = 0

        If Envelope(1) = 0 Then
            If Register = &HFF10 Then stop1() Else stop2()
            Exit Sub
        End If
        For i = 0 To 7
            If (Duties(RAM(Register + 1)(0) \ 64) >> i) And 1 Then
                Samples(i) = 128 + Envelope(0) * 8
            Else
                Samples(i) = 128 - Envelope(0) * 8
            End If
        Next
        ' The tone is 131072 / (2048 - frequency) Hz.
        If Register = &HFF10 Then
            writeBuffer1(Samples, 131072 / (2048 - Clocks(1)))
        Else
            writeBuffer2(Samples, 131072 / (2048 - Clocks(1)))
        End If
    End Sub

    ''' <summary>
    ''' Channel 3: the 32 four-bit samples of the wave RAM, high nibble first, at the level of
    ''' &amp;HFF1C bits 5-6 (off, full, half, quarter).
    ''' </summary>
    Private Sub Wave()
        Dim Control As Integer = RAM(&HFF1E)(0)
        Dim Level As Integer = (RAM(&HFF1C)(0) \ 32) And 3
        Dim i, Sample As Integer
        If Control And &H80 Then
            RAM(&HFF1E)(0) = Control And &H7F
            Channel3Envelope(1) = 1
            Channel3Clocks(0) = 256 - RAM(&HFF1B)(0)
        End If
        If Control And &H40 Then
            Channel3Clocks(0) -= 1
            If Channel3Clocks(0) <= 0 Then Channel3Envelope(1) = 0
        End If
        ' Bit 7 of &HFF1A switches the channel off.
        If (RAM(&HFF1A)(0) And &H80) = 0 Then Channel3Envelope(1) = 0

        If Channel3Envelope(1) = 0 Then
            stop3()
            Exit Sub
        End If
        For i = 0 To 31
            Sample = RAM(&HFF30 + i \ 2)(0)
            If i Mod 2 = 0 Then Sample \= 16 Else Sample = Sample And 15
            If Level = 0 Then
                AudioBuffer3(i) = 128
            Else
                AudioBuffer3(i) = 128 + (((Sample - 8) * 16) >> (Level - 1))
            End If
        Next
        ' The wave repeats 65536 / (2048 - frequency) times a second.
        writeBuffer3(AudioBuffer3, 65536 / (2048 - ((Control And 7) * 256 + RAM(&HFF1D)(0))))
    End Sub
End Module
