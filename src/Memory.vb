''' <summary>
''' The Game Boy's memory map over the arrays of Variables.vb: RomBanks(offset)(bank) for the
''' cartridge ROM, RAM(address)(bank) for everything from &amp;H8000 up (bank 0 for all I/O ports),
''' and bRam(offset, bank) for the cartridge RAM.
''' </summary>
Module Memory

    ''' <summary>
    ''' Loads a .gb or .gbc file: its 16 KB banks into RomBanks and its header into rominfo. RAM
    ''' is made anew, each address with banks 0 to 7, and the banks are switched back to the
    ''' start.
    ''' </summary>
    Public Sub LoadRom(ByVal FileName As String)
        Dim Rom() As Byte = IO.File.ReadAllBytes(FileName)
        Dim Banks, Offset, Bank As Integer
        ' At least the two banks a ROM-only cartridge maps; a short file reads as zeros past its
        ' end.
        Banks = Math.Max(2, (Rom.Length + &H3FFF) \ &H4000)
        ReDim Preserve Rom(Banks * &H4000 - 1)
        For Offset = 0 To &H3FFF
            RomBanks(Offset) = New Integer(Banks - 1) {}
            For Bank = 0 To Banks - 1
                RomBanks(Offset)(Bank) = Rom(Bank * &H4000 + Offset)
            Next
        Next
        For Offset = 0 To &HFFFF
            RAM(Offset) = New Integer(7) {}
        Next
        Array.Clear(bRam, 0, bRam.Length)

        rominfo.Initialize()
        Array.Copy(Rom, &H104, rominfo.NGraph, 0, 48)
        Array.Copy(Rom, &H134, rominfo.titleB, 0, 16)
        ' The title ends at its first zero, or at the colour flag that newer cartridges keep in
        ' its last byte.
        rominfo.Title = ""
        For Each c As Byte In rominfo.titleB
            If c = 0 Or c > 127 Then Exit For
            rominfo.Title &= Chr(c)
        Next
        rominfo.GbcFlag = Rom(&H143)
        rominfo.lcode(0) = Rom(&H144)
        rominfo.lcode(1) = Rom(&H145)
        rominfo.SgbFlag = Rom(&H146)
        rominfo.CartType = Rom(&H147)
        rominfo.romsize = Rom(&H148)
        rominfo.ramsize = Rom(&H149)
        rominfo.DestCode = Rom(&H14A)
        rominfo.lcodeold = Rom(&H14B)
        rominfo.MaskRomV = Rom(&H14C)
        rominfo.CCheck = Rom(&H14D)
        rominfo.Checksum(0) = Rom(&H14E)
        rominfo.Checksum(1) = Rom(&H14F)
        FillNames()

        CurROMBank = 1
        CurRAMBank = 0
        MemoryMode = 0
        vRamB = 0
        wRamB = 1
        HdmaActive = False
        RomPath = FileName
    End Sub

    ''' <summary>
    ''' The names that the Debug window shows for the header's cartridge type, ROM size and RAM
    ''' size codes, with the bank counts of each size.
    ''' </summary>
    Sub FillNames()
        CartTitles(&H0) = "ROM ONLY"
        CartTitles(&H1) = "MBC1"
        CartTitles(&H2) = "MBC1+RAM"
        CartTitles(&H3) = "MBC1+RAM+BATTERY"
        CartTitles(&H5) = "MBC2"
        CartTitles(&H6) = "MBC2+BATTERY"
        CartTitles(&H8) = "ROM+RAM"
        CartTitles(&H9) = "ROM+RAM+BATTERY"
        CartTitles(&HB) = "MMM01"
        CartTitles(&HC) = "MMM01+RAM"
        CartTitles(&HD) = "MMM01+RAM+BATTERY"
        CartTitles(&HF) = "MBC3+TIMER+BATTERY"
        CartTitles(&H10) = "MBC3+TIMER+RAM+BATTERY"
        CartTitles(&H11) = "MBC3"
        CartTitles(&H12) = "MBC3+RAM"
        CartTitles(&H13) = "MBC3+RAM+BATTERY"
        CartTitles(&H19) = "MBC5"
        CartTitles(&H1A) = "MBC5+RAM"
        CartTitles(&H1B) = "MBC5+RAM+BATTERY"
        CartTitles(&H1C) = "MBC5+RUMBLE"
        CartTitles(&H1D) = "MBC5+RUMBLE+RAM"
        CartTitles(&H1E) = "MBC5+RUMBLE+RAM+BATTERY"
        CartTitles(&HFC) = "POCKET CAMERA"
        CartTitles(&HFD) = "BANDAI TAMA5"
        CartTitles(&HFE) = "HuC3"
        CartTitles(&HFF) = "HuC1+RAM+BATTERY"

        ' Codes 0 to 8 are 32 KB doubled code times: 2, 4, 8 ... 512 banks of 16 KB.
        Dim Code As Integer
        For Code = 0 To 8
            Rosn(Code) = 2 << Code
            If Code < 5 Then RomNames(Code) = (32 << Code) & " KB" Else RomNames(Code) = (1 << (Code - 5)) & " MB"
        Next
        RomNames(&H52) = "1.1 MB" : Rosn(&H52) = 72
        RomNames(&H53) = "1.2 MB" : Rosn(&H53) = 80
        RomNames(&H54) = "1.5 MB" : Rosn(&H54) = 96

        RamNames(0) = "None" : Rasn(0) = 0
        RamNames(1) = "2 KB" : Rasn(1) = 1
        RamNames(2) = "8 KB" : Rasn(2) = 1
        RamNames(3) = "32 KB" : Rasn(3) = 4
        RamNames(4) = "128 KB" : Rasn(4) = 16
        RamNames(5) = "64 KB" : Rasn(5) = 8
    End Sub

    Public Function readM(ByVal address As Integer) As Integer
        Select Case address
            Case Is < &H4000
                Return RomBanks(address)(0)
            Case Is < &H8000
                Return RomBanks(address - &H4000)(CurROMBank)
            Case Is < &HA000
                Return RAM(address)(vRamB)
            Case Is < &HC000
                Return bRam(address - &HA000, CurRAMBank)
            Case Is < &HD000
                Return RAM(address)(0)
            Case Is < &HE000
                Return RAM(address)(wRamB)
            Case Is < &HFE00
                ' Echo of the work RAM.
                Return readM(address - &H2000)
            Case &HFF00
                ' The select lines the game wrote are bits 4 (directions) and 5 (buttons), each
                ' choosing when 0. A pressed key reads as 0 in the low four bits.
                Dim Pressed As Integer
                If (RAM(&HFF00)(0) And &H10) = 0 Then Pressed = joyval1
                If (RAM(&HFF00)(0) And &H20) = 0 Then Pressed = Pressed Or joyval2
                Return &HC0 Or RAM(&HFF00)(0) Or (Not Pressed And &HF)
            Case Else
                Return RAM(address)(0)
        End Select
    End Function

    Public Sub WriteM(ByVal address As Integer, ByVal value As Integer)
        Dim i As Integer
        Select Case address
            Case Is < &H8000
                SwitchBank(address, value)
            Case Is < &HA000
                RAM(address)(vRamB) = value
            Case Is < &HC000
                bRam(address - &HA000, CurRAMBank) = value
            Case Is < &HD000
                RAM(address)(0) = value
            Case Is < &HE000
                RAM(address)(wRamB) = value
            Case Is < &HFE00
                WriteM(address - &H2000, value)
            Case &HFF00
                RAM(address)(0) = value And &H30
            Case &HFF04, &HFF44
                ' The divider and the line counter go back to 0 on any write.
                RAM(address)(0) = 0
            Case &HFF46
                ' OAM DMA: 160 bytes from value * 256 into &HFE00.
                For i = 0 To 159
                    RAM(&HFE00 + i)(0) = readM(value * 256 + i)
                Next
                RAM(address)(0) = value
            Case &HFF47, &HFF48, &HFF49
                ' Background, object 0 and object 1 palettes: colid2 tables 0, 1 and 2.
                RAM(address)(0) = value
                setGBPal(value, address - &HFF47)
            Case &HFF4D
                ' Bit 0 asks for the speed switch that the next STOP makes.
                SpeedSwitch = value And 1
                RAM(address)(0) = (RAM(address)(0) And &H80) Or SpeedSwitch
            Case &HFF4F
                vRamB = value And 1
                RAM(address)(0) = value
            Case &HFF55
                If HdmaActive And (value And &H80) = 0 Then
                    ' Bit 7 clear during a transfer at the horizontal blanks stops it.
                    HdmaActive = False
                    RAM(address)(0) = RAM(address)(0) Or &H80
                Else
                    HdmaSource = (RAM(&HFF51)(0) * 256 + RAM(&HFF52)(0)) And &HFFF0
                    HdmaDest = &H8000 Or ((RAM(&HFF53)(0) * 256 + RAM(&HFF54)(0)) And &H1FF0)
                    ' Blocks of 16 bytes, less one.
                    Hdmal = value And &H7F
                    If value And &H80 Then
                        ' One block at each horizontal blank, copied by RunCpu2.
                        HdmaActive = True
                        RAM(address)(0) = Hdmal
                    Else
                        For i = 0 To (Hdmal + 1) * 16 - 1
                            RAM(HdmaDest + i)(vRamB) = readM(HdmaSource + i)
                        Next
                        RAM(address)(0) = &HFF
                    End If
                End If
            Case &HFF68
                BackgroundPaletteIndex = value And &H3F
                BackgroundAutoInc = (value And &H80) <> 0
                RAM(address)(0) = value
            Case &HFF69
                SetPaletteByte(BackgroundPalette, BackgroundPaletteIndex, BackgroundAutoInc, address, value)
            Case &HFF6A
                ObjectPaletteIndex = value And &H3F
                ObjectAutoInc = (value And &H80) <> 0
                RAM(address)(0) = value
            Case &HFF6B
                SetPaletteByte(ObjectPalette, ObjectPaletteIndex, ObjectAutoInc, address, value)
            Case &HFF70
                ' Work RAM bank 0 means bank 1.
                wRamB = value And 7
                If wRamB = 0 Then wRamB = 1
                RAM(address)(0) = value
            Case Else
                RAM(address)(0) = value
        End Select
    End Sub

    ''' <summary>
    ''' A colour palette byte, written to the data register at address, at Index (0 to 63): eight
    ''' palettes of four colours, two bytes each, low byte first, 15 bits of colour. With AutoInc
    ''' the index moves on, as the index register before address reads.
    ''' </summary>
    Private Sub SetPaletteByte(ByRef Palette(,) As Short, ByRef Index As Integer, ByVal AutoInc As Boolean, ByVal address As Integer, ByVal value As Integer)
        Dim Colour As Integer = Palette(Index \ 8, (Index \ 2) And 3)
        If Index And 1 Then
            Colour = (Colour And &HFF) Or ((value And &H7F) * 256)
        Else
            Colour = (Colour And &H7F00) Or value
        End If
        Palette(Index \ 8, (Index \ 2) And 3) = Colour
        If AutoInc Then Index = (Index + 1) And &H3F
        RAM(address - 1)(0) = (RAM(address - 1)(0) And &H80) Or Index
        RAM(address)(0) = value
    End Sub

    ''' <summary>
    ''' Writes to the ROM area switch the banks of the cartridge's memory bank controller.
    ''' </summary>
    Private Sub SwitchBank(ByVal address As Integer, ByVal value As Integer)
        Select Case rominfo.CartType
            Case &H1 To &H3 'MBC1
                Select Case address
                    Case &H2000 To &H3FFF
                        ' The low five bits of the ROM bank, where 0 means 1.
                        If (value And 31) = 0 Then value = 1
                        CurROMBank = (CurROMBank And &H60) Or (value And 31)
                    Case &H4000 To &H5FFF
                        ' Two more bits: the ROM bank's bits 5 and 6 in mode 0, the RAM bank in
                        ' mode 1.
                        If MemoryMode = 0 Then
                            CurROMBank = (CurROMBank And 31) Or ((value And 3) * 32)
                        Else
                            CurRAMBank = value And 3
                        End If
                    Case &H6000 To &H7FFF
                        MemoryMode = value And 1
                End Select
            Case &H5, &H6 'MBC2
                ' Only addresses with bit 8 set choose the ROM bank.
                If address < &H4000 And (address And &H100) <> 0 Then
                    If (value And 15) = 0 Then value = 1
                    CurROMBank = value And 15
                End If
            Case &HF To &H13 'MBC3
                Select Case address
                    Case &H2000 To &H3FFF
                        If (value And 127) = 0 Then value = 1
                        CurROMBank = value And 127
                    Case &H4000 To &H5FFF
                        CurRAMBank = value And 15
                End Select
            Case &H19 To &H1E 'MBC5
                Select Case address
                    Case &H2000 To &H2FFF
                        CurROMBank = (CurROMBank And &H100) Or value
                    Case &H3000 To &H3FFF
                        CurROMBank = (CurROMBank And &HFF) Or ((value And 1) * 256)
                    Case &H4000 To &H5FFF
                        CurRAMBank = value And 15
                End Select
        End Select
        ' A bank past the end of the ROM wraps around, as the unused address lines do.
        CurROMBank = CurROMBank Mod RomBanks(0).Length
    End Sub

    ''' <summary>
    ''' The byte at ProgramCounter; ProgramCounter moves on by one.
    ''' </summary>
    Public Function pb() As Integer
        pb = readM(ProgramCounter)
        ProgramCounter = (ProgramCounter + 1) And &HFFFF
    End Function

    ''' <summary>
    ''' The little-endian word at ProgramCounter; ProgramCounter moves on by two.
    ''' </summary>
    Public Function pw() As Integer
        pw = pb()
        pw += pb() * 256
    End Function
End Module
