''' <summary>
''' Cartridge loading and the memory map, through cartridges that the real CPU loop runs.
''' </summary>
Public Class MemoryTests

    ' Tile 1 all colour 3 and the map's first entry set to it, then the LCD back on.
    Private Shared ReadOnly TileCode() As Byte = {
        &HAF, &HE0, &H40,               ' XOR A : LDH (40),A      LCD off
        &H21, &H10, &H80,               ' LD HL,8010
        &H3E, &HFF, &H6, &H10,          ' LD A,FF : LD B,16
        &H22, &H5, &H20, &HFC,          ' LD (HL+),A : DEC B : JR NZ
        &H3E, &H1, &HEA, &H0, &H98,     ' LD A,1 : LD (9800),A
        &H3E, &H91, &HE0, &H40,         ' LD A,91 : LDH (40),A    LCD on
        &H18, &HFE}                     ' JR $

    Public Shared Function TileRom() As String
        Return Rom(TileCode)
    End Function

    <Fact>
    Public Sub OpenRomRunsTheCartridgeAndItsPictureReachesVram()
        OnUi(Sub()
                 Fill(vram, 12345S)
                 Play(TileRom())
                 Assert.Equal("TESTROM", rominfo.Title)
                 ' Tile 1 is black for the first 8 pixels of the first 8 lines, tile 0 white next.
                 Assert.Equal(0S, vram(0, 0))
                 Assert.Equal(0S, vram(7, 7))
                 Assert.Equal(&H7FFFS, vram(0, 8))
                 Assert.Equal(&H7FFFS, vram(8, 0))
             End Sub)
    End Sub

    ' A colour cartridge, with Emulate GBC on.
    Private Shared Sub PlayInColour(ByVal Code() As Byte)
        frmmain.Instance.EmulateGbcItem.Checked = True
        Try
            Play(Rom(Code, GbcFlag:=&H80))
        Finally
            frmmain.Instance.EmulateGbcItem.Checked = False
        End Try
    End Sub

    Public Shared Sub Fill(ByVal Screen(,) As Short, ByVal Value As Short)
        For y As Integer = 0 To 143
            For x As Integer = 0 To 159
                Screen(y, x) = Value
            Next
        Next
    End Sub

    <Theory>
    <InlineData(0, 2, 0, 0, 0, 0, 1)>
    <InlineData(1, 8, &H2000, 5, 0, 0, 5)>
    <InlineData(1, 64, &H2000, 5, &H4000, 1, 37)>
    <InlineData(1, 8, &H2000, 0, 0, 0, 1)>
    <InlineData(5, 8, &H2100, 3, &H2000, 6, 3)>
    <InlineData(&H13, 8, &H2000, 6, 0, 0, 6)>
    <InlineData(&H19, 8, &H2000, 7, 0, 0, 7)>
    <InlineData(&H19, 4, &H2000, 6, 0, 0, 2)>
    Public Sub ABankSwitchReadsThatBank(ByVal CartType As Byte, ByVal Banks As Integer, ByVal Register As Integer, ByVal Value As Byte, ByVal Second As Integer, ByVal SecondValue As Byte, ByVal Expected As Integer)
        Dim Code() As Byte = {
            &H3E, Value, &HEA, CByte(Register And 255), CByte(Register >> 8),
            &H3E, SecondValue, &HEA, CByte(Second And 255), CByte(Second >> 8),
            &HFA, &H0, &H40, &HEA, &H0, &HC0,      ' LD A,(4000) : LD (C000),A
            &H18, &HFE}
        OnUi(Sub()
                 Play(Rom(Code, CartType, Banks))
                 Assert.Equal(Expected, RAM(&HC000)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub DmaFillsOam()
        Dim Code() As Byte = {
            &H21, &H0, &HC1, &HAF,              ' LD HL,C100 : XOR A
            &H22, &H3C, &HFE, &HA0, &H20, &HFA, ' LD (HL+),A : INC A : CP A0 : JR NZ
            &H3E, &HC1, &HE0, &H46,             ' LD A,C1 : LDH (46),A
            &H18, &HFE}
        OnUi(Sub()
                 Play(Rom(Code))
                 For i As Integer = 0 To 159
                     Assert.Equal(i, RAM(&HFE00 + i)(0))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub ColourPaletteWritesReachDrawlinesColours()
        Dim Code() As Byte = {
            &HAF, &HE0, &H40,                               ' LCD off
            &H3E, &H80, &HE0, &H68,                         ' palette index 0, auto-increment
            &H3E, &H1F, &HE0, &H69, &HAF, &HE0, &H69,       ' colour 0 of palette 0: red
            &H3E, &H88, &HE0, &H68,                         ' palette 1, colour 0
            &H3E, &HE0, &HE0, &H69, &H3E, &H3, &HE0, &H69,  ' green
            &H3E, &H1, &HE0, &H4F,                          ' VRAM bank 1
            &H3E, &H1, &HEA, &H0, &H98,                     ' first map entry uses palette 1
            &HAF, &HE0, &H4F,                               ' VRAM bank 0
            &H3E, &H91, &HE0, &H40,                         ' LCD on
            &H18, &HFE}
        OnUi(Sub()
                 PlayInColour(Code)
                 Assert.Equal(1, RAM(&H9800)(1))
                 Assert.Equal(&H1FS, BackgroundPalette(0, 0))
                 Assert.Equal(GbcPalette(&H3E0), vram(0, 0))
                 Assert.Equal(GbcPalette(&H1F), vram(0, 8))
                 Assert.Equal(&H7C00S, vram(0, 8))
             End Sub)
    End Sub

    <Fact>
    Public Sub HdmaCopiesAtOnceOrOneBlockEachHorizontalBlank()
        Dim Code() As Byte = {
            &HAF, &HE0, &H40,                   ' LCD off
            &H3E, &H1, &HE0, &H51, &H3E, &H50, &HE0, &H52,  ' source 0150
            &HAF, &HE0, &H53, &HE0, &H54,       ' destination 8000
            &HE0, &H55,                         ' one block, now
            &H3E, &H1, &HE0, &H53,              ' destination 8100
            &H3E, &H81, &HE0, &H55,             ' two blocks, at the horizontal blanks
            &H3E, &H91, &HE0, &H40,             ' LCD on
            &H18, &HFE}
        OnUi(Sub()
                 PlayInColour(Code)
                 For i As Integer = 0 To 15
                     Assert.Equal(CInt(Code(i)), RAM(&H8000 + i)(0))
                 Next
                 For i As Integer = 0 To 31
                     Assert.Equal(CInt(Code(i)), RAM(&H8100 + i)(0))
                 Next
                 Assert.Equal(0, RAM(&H8010)(0))
                 Assert.False(HdmaActive)
                 Assert.Equal(&HFF, RAM(&HFF55)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub WorkRamBanksEchoAndSpeedSwitch()
        Dim Code() As Byte = {
            &H3E, &H2, &HE0, &H70, &H3E, &H22, &HEA, &H0, &HD0,     ' bank 2: D000 = 22
            &HAF, &HE0, &H70, &H3E, &H11, &HEA, &H0, &HD0,          ' bank 0 means 1: D000 = 11
            &H3E, &H33, &HEA, &H0, &HC0,                            ' C000 = 33
            &HFA, &H0, &HE0, &HEA, &H1, &HC0,                       ' C001 = (E000), the echo
            &H3E, &H44, &HEA, &H2, &HE0,                            ' (E002) = 44 writes C002
            &H3E, &H1, &HE0, &H4D, &H10, &H0,                       ' speed switch: STOP
            &H18, &HFE}
        OnUi(Sub()
                 PlayInColour(Code)
                 Assert.Equal(&H22, RAM(&HD000)(2))
                 Assert.Equal(&H11, RAM(&HD000)(1))
                 Assert.Equal(&H33, RAM(&HC001)(0))
                 Assert.Equal(&H44, RAM(&HC002)(0))
                 Assert.Equal(1, cpuS)
                 Assert.Equal(&H80, RAM(&HFF4D)(0))
             End Sub)
    End Sub
End Class
