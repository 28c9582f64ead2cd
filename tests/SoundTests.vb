Imports Microsoft.DirectX.DirectSound

''' <summary>
''' updatesnd, with Emulator > Emulate Sound on: the sound registers that a cartridge writes, as
''' the DirectSound channels hold them.
''' </summary>
Public Class SoundTests

    Private Shared Function Tone(ByVal Length As Byte, ByVal Envelope As Byte, ByVal Control As Byte, Optional ByVal Sweep As Byte = 0, Optional ByVal Frequency As Byte = &HD6) As String
        Return Rom({
            &H3E, &H80, &HE0, &H26,         ' master switch on
            &H3E, Sweep, &HE0, &H10,
            &H3E, Length, &HE0, &H11,       ' duty and length
            &H3E, Envelope, &HE0, &H12,
            &H3E, Frequency, &HE0, &H13,    ' frequency 6D6 (1750): 131072 / 298 Hz
            &H3E, Control, &HE0, &H14,      ' start, and the frequency's high bits
            &H18, &HFE})
    End Function

    Private Shared Function Samples(ByVal Channel As SecondaryBuffer, ByVal Count As Integer) As Byte()
        Return CType(Channel.Read(0, GetType(Byte), LockFlag.None, Count), Byte())
    End Function

    Private Shared Sub WithSound(ByVal Body As Action)
        OnUi(Sub()
                 frmmain.Instance.EmulateSoundItem.PerformClick()
                 Try
                     Body()
                 Finally
                     frmmain.Instance.EmulateSoundItem.PerformClick()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub ARomThatPlaysAToneSetsChannelOnesFrequencyAndWave()
        WithSound(Sub()
                      Play(Tone(&H80, &HF0, &H86))
                      Assert.Equal(CInt(131072 / 298 * 8), channel1.Frequency)
                      Assert.True(channel1.Status.Playing)
                      ' Duty 50%, volume 15: 128 plus or minus 120.
                      Assert.Equal(New Byte() {248, 248, 248, 8, 8, 8, 8, 248}, Samples(channel1, 8))
                      ' Emulate Sound off silences it.
                      frmmain.Instance.EmulateSoundItem.PerformClick()
                      Assert.False(EmulateSound)
                      Assert.Equal(New Byte(7) {}, Samples(channel1, 8))
                      frmmain.Instance.EmulateSoundItem.PerformClick()

                      ' Frequency 7FF, 131072 Hz, is held at the 100000 samples a second that a
                      ' buffer takes.
                      Play(Tone(&H80, &HF0, &H87, Frequency:=&HFF))
                      Assert.Equal(100000, channel1.Frequency)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ChannelThreePlaysTheWaveRam()
        Dim Code() As Byte = {
            &H3E, &H80, &HE0, &H26,
            &H21, &H30, &HFF, &H6, &H10, &H3E, &HF,     ' wave RAM: 0F sixteen times
            &H22, &H5, &H20, &HFC,
            &H3E, &H80, &HE0, &H1A,                     ' channel 3 on
            &H3E, &H20, &HE0, &H1C,                     ' full level
            &HAF, &HE0, &H1D, &H3E, &H87, &HE0, &H1E,   ' start, frequency 700: 256 Hz
            &H18, &HFE}
        WithSound(Sub()
                      Play(Rom(Code))
                      Assert.Equal(256 * 32, channel3.Frequency)
                      Dim Wave() As Byte = Samples(channel3, 32)
                      For i As Integer = 0 To 31 Step 2
                          Assert.Equal(0, Wave(i))
                          Assert.Equal(240, Wave(i + 1))
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub ChannelsStopAtTheEndOfTheirLengthOrWithTheMasterSwitch()
        WithSound(Sub()
                      ' Length 63 of 64 runs out at the first step.
                      Play(Tone(&HBF, &HF0, &HC6))
                      Assert.Equal(New Byte(7) {}, Samples(channel1, 8))

                      Play(Tone(&H80, &HF0, &H86))
                      Assert.NotEqual(New Byte(7) {}, Samples(channel1, 8))
                      WriteM(&HFF26, 0)
                      RunOn(2)
                      Assert.Equal(New Byte(7) {}, Samples(channel1, 8))
                  End Sub)
    End Sub

    <Fact>
    Public Sub TheEnvelopeLowersTheVolumeAndASweepPastTheTopStopsTheTone()
        WithSound(Sub()
                      ' Volume 15 down one step each 7 64ths of a second.
                      Play(Tone(&H80, &HF7, &H86), 12)
                      Dim High As Byte = Samples(channel1, 1)(0)
                      Assert.InRange(High, 129, 247)

                      ' Each 128th of a second the frequency grows by half until past 2047.
                      Play(Tone(&H80, &HF0, &H86, &H11), 6)
                      Assert.Equal(New Byte(7) {}, Samples(channel1, 8))
                  End Sub)
    End Sub
End Class
