''' <summary>
''' Declares the program-wide state as public module fields that any module reads and writes
''' directly. It covers registers and counters, display tables and pixel buffers, palettes, memory
''' banks, sound channel state, key settings and inter-process transfer fields. Nothing here is set
''' up by a constructor. Values are filled by other routines; initDestination, for example, sets
''' destW, destH, desthdc, DrawWidth and DrawHeight, and initGxMode1 writes BitmapInfoData's header.
''' </summary>
Module Variables
Public EmulateSound As Boolean
Public Dialog As New BasicBoy.clsDialog

Public Accumulator As Integer
Public FlagRegister As Integer
Public RegB As Integer
Public RegC As Integer
Public RegD As Integer
Public RegE As Integer
Public RegH As Integer
Public RegL As Integer
Public ProgramCounter As Integer
Public StackPointer As Integer
Public InterruptMasterEnable As Boolean

Public timerC As Integer
Public memval As Integer
Public temp As Integer
Public temp2 As Integer
Public brkAddr As Integer

Public Clcount As Integer
Public lcdcline As Integer
Public ime_stat As Integer

Public SETT(56) As Byte
Public BITT(56) As Byte
Public CpuRun As Boolean

Public TvMode As Integer, JoypadPort2 As Integer, JoypadPort1 As Integer, tval As Integer, LastWrite As Integer
''' <summary>
''' One entry for each byte value from 0 to 255.
''' </summary>
Public CpuCycleTable(255) As Integer

Public ZeroMode As Integer, MemoryMode As Integer, CoreMode As Integer
Public UseTurbo As Boolean
Public GameBoyMode As Integer
Public message As NativeMessage

Public TurboGbc As Boolean
Public bCpuRun As Boolean
Public SpeedSwitch As Integer
Public DrawCount As Integer
Public ClockCycles As Integer
Public ColumnMode0 As Integer
Public ColumnMode3 As Integer
Public DividerCycles As Integer
Public cpuS As Integer
Public LimitFps As Boolean
Public hline As Integer
Public StatusByte As Integer

Public FrameCount As Integer

Public BitmapHeader As String = "BM6" & Chr(&HE) & Chr(1) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(&H36) & Chr(0) & Chr(0) & Chr(0) & Chr(40) & Chr(0) & Chr(0) & Chr(0) & Chr(160) & Chr(0) & Chr(0) & Chr(0) & Chr(&H70) & Chr(255) & Chr(255) & Chr(255) & Chr(1) & Chr(0) & Chr(16) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(180) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
''' <summary>
''' Holds 54 bytes, indices 0 to 53.
''' </summary>
Public BitmapBuffer(53) As Byte


Public Const delay = 16.4
Public FPS As Integer, fpsT As Integer
''' <summary>
''' VB bounds are inclusive, so each table is 129 by 129. initGxMode1 fills the backbuffer with
''' colid(0, 0).
''' </summary>
Public colid(128, 128) As Integer, colidx(128, 128) As Byte
Public colid2(2, 128, 128) As Integer
Public FULLSCREEN As Boolean
Public TCol As Integer
Public tileloc As Integer, ScreenY As Integer, Index2 As Integer, Index As Integer, ScreenX As Integer
Public tilemap As Integer, tileptr As Integer, TileData As Integer
Public xoffset As Integer, yoffset As Integer
Public tileend As Integer, HByte As Integer, LByte As Integer, SpriteLastRow As Integer, DeltaX As Integer, DeltaY As Integer
Public spat As Integer
Public lolm As Integer, RenderX As Integer, memptr As Integer
Public TempA As Integer, TempB As Integer, TempC As Integer, RenderY As Integer, BackgroundMap As Integer
''' <summary>
''' initGxMode1 fills this header for a 160x144, 16-bit, top-down image.
''' </summary>
Public BitmapInfoData As BITMAPINFO
Public destH As Integer, destW As Integer, desthimg As Integer, desthdc As IntPtr
''' <summary>
''' Indexed row first: 144 rows by 160 columns of Short, 23040 entries, or 46080 bytes, matching
''' biSizeImage.
''' </summary>
Public vram(0 To 143, 0 To 159) As Short
Public MirrorBuffer(0 To 255) As Byte
Public MoveValue1 As Byte, MoveValue2 As Byte
Public SpriteFlipX As Boolean
Public BackgroundColor0 As Integer, tiletmp As Integer, MapColumn As Integer, MapRow As Integer, TileX As Integer, XRatio As Integer
Public DrawHeight As Integer, tobj As Integer, TargetDc As Integer, DrawWidth As Integer
Public YRatio As Integer
Public fskip As Integer
Public fmode As Integer
''' <summary>
''' Eight rows of four Short entries each, for both object and background.
''' </summary>
Public ObjectPalette(0 To 7, 0 To 3) As Short
Public BackgroundPalette(0 To 7, 0 To 3) As Short
Public Timer2 As Integer, TileBank As Integer, PaletteNumber As Integer, Timer1 As Integer
Public ccid(128, 128) As Integer
Public bgat As Byte
''' <summary>
''' One entry for every 15-bit value from 0 to 32767.
''' </summary>
Public GbcPalette(0 To 32767) As Short
Public BackgroundVisible As Boolean, WindowVisible As Boolean, ObjectVisible As Boolean
Public FlipY As Integer
Public FlipX As Integer
Public lastline As Integer, curline As Integer
Public TileColor0(0 To 19) As Short
Public curStart As Double, curFreq As Double, CurEnd As Double
Public dblResult As Double
Public SkipFrame As Boolean
Public rominfo As CartInfo
' New Vars
Public CartTitles(255) As String, RomNames(255) As String, RamNames(255) As String, Rosn(255) As Integer, Rasn(255) As Integer
''' <summary>
''' Jagged arrays: 16384 ROM slots and 65536 RAM slots, each Nothing until an Integer array is
''' assigned to it.
''' </summary>
Public RomBanks(&H3FFF)() As Integer
Public RAM(&HFFFF)() As Integer
Public ObjectPaletteIndex As Integer, wRamB As Integer, vRamB As Integer, BackgroundPaletteIndex As Integer
Public BackgroundAutoInc As Boolean, ObjectAutoInc As Boolean
Public HdmaSource As Integer, HdmaDest As Integer
Public colconv0(255) As Short, colconv1(255) As Short
''' <summary>
''' 8192 by 16 bytes, 131072 in all.
''' </summary>
Public bRam(0 To 8191, 0 To 15) As Byte
Public joyval1 As Integer, joyval2 As Integer
Public CurROMBank As Short
Public CurRAMBank As Short
Public tmpcolor As Byte, tmpcolor2 As Byte
Public HdmaActive As Boolean, NoWriteRequest As Boolean, Hdmal As Integer, tHdmal As Integer
Public RomPath As String
Public SoundEnable As Byte
Public Whan As Integer
''' <summary>
''' Each channel keeps four clock counters and four envelope bytes, indexed 0 to 3.
''' </summary>
Public Channel1Clocks(0 To 3) As Integer, Channel1Envelope(0 To 3) As Byte
Public Channel2Clocks(0 To 3) As Integer, Channel2Envelope(0 To 3) As Byte
Public Channel3Clocks(0 To 3) As Integer, Channel3Envelope(0 To 3) As Byte
Public Channel4Clocks(0 To 3) As Integer, Channel4Envelope(0 To 3) As Byte
Public ClCleft As Integer
''' <summary>
''' 32 bytes each. Of the DirectSound buffers, only channel3 is 32 bytes; channel1 and channel2 hold 8.
''' </summary>
Public AudioBuffer1(0 To 31) As Byte, AudioBuffer2(0 To 31) As Byte, AudioBuffer3(0 To 31) As Byte, AudioBuffer4(0 To 31) As Byte
Public PadUp As Integer, PadDown As Integer, PadLeft As Integer, PadRight As Integer, ButtonA As Integer, ButtonB As Integer
Public StartKey2 As Integer, StartKey1 As Integer, StartKey3 As Integer
Public SelectKey1 As Integer, SelectKey2 As Integer, SpeedKeyD As Integer, SpeedKeyU As Integer
Public ofmode As Integer, SavedSound As Integer
Public SavedFrameSkip As Integer
Public StopSound As Boolean
Public StopSkip As Boolean

Public LinkState As Integer
''' <summary>
''' Init in modAppComm stores the address of TdataB(0) in MemAddr and stores the length it is given
''' in Wlen.
''' </summary>
Public TdataB(1) As Byte
Public tmp As Integer
Public BitShift As Integer
Public id As String
Public TZero(255) As Byte
Public TempBuffer2(1) As Byte
Public sent As Boolean

Public tmpdat(255) As Byte

''' <summary>
''' Stays 0 unless Init sets it; while it is 0, Send returns False without writing anything.
''' </summary>
Public WindowHandle As Integer
Public MemAddr As Integer
Public Wlen As Short
End Module
