' Sets up the display, the keyboard and the sound output through DirectDraw, DirectInput and
' DirectSound, and keeps the devices, surfaces and buffers in public fields that other modules
' use. initGxMode1 sizes the picture box through initDestination, which records the drawing size
' in shared variables. It then builds a window-bound primary surface and a 160x144 offscreen
' surface, and fills in the 16-bit bitmap header. CheckKeys turns polled keyboard snapshots into
' KeyDown and KeyUp calls by comparing them with kOldstate. InitDirectSound must run before any
' writeBuffer or stop call, since those read channel1 to channel3 directly.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectDraw
Imports Microsoft.DirectX.DirectInput
Imports Microsoft.DirectX.DirectSound

Module DirectXHost
    ''' <summary>
    ''' Stays Nothing until initDirectInput runs; CheckKeys creates the device from its error
    ''' handler if it is still Nothing.
    ''' </summary>
    Public DInput As Microsoft.DirectX.DirectInput.Device = Nothing
    Public DDraw As Microsoft.DirectX.DirectDraw.Device, primary As Surface, backbuffer As Surface
    Public kstate As KeyboardState
    ''' <summary>
    ''' The last pressed state seen for each key code from 0 to 255; CheckKeys fires events only
    ''' when a key's current state differs from this.
    ''' </summary>
    Public kOldstate(255) As Boolean
    Public key As Key

    Public DSound As Microsoft.DirectX.DirectSound.Device
    Public desc As BufferDescription, descFormat As Microsoft.DirectX.DirectSound.WaveFormat
    Public channel1 As SecondaryBuffer, channel2 As SecondaryBuffer, channel3 As SecondaryBuffer

    ''' <summary>
    ''' Siz is a whole-number scale: Siz 2 makes Picture1 320 by 288 pixels. The backbuffer stays
    ''' 160x144 whatever Siz is.
    ''' </summary>
    Public Sub initGxMode1(ByRef Siz As Int32, Optional ByRef FULLSCREEN As Boolean = False)
        Dim desc As New SurfaceDescription, caps As New SurfaceCaps

        initDestination(frmmain.Instance.Picture1, Siz)
        frmmain.Instance.Picture1.BorderStyle = BorderStyle.None
        frmmain.Instance.Picture1.BackColor = ColorTranslator.FromOle(RGB(256, 256, 256))
        frmmain.Instance.Picture1.Width = 160 * Siz
        frmmain.Instance.Picture1.Height = 144 * Siz


        'SET DRAWING MODE
        DDraw = New Microsoft.DirectX.DirectDraw.Device()
        ' Fullscreen takes exclusive control and describes an 800x600 primary; the picture box is
        ' then hidden further down.
        If FULLSCREEN Then
            DDraw.SetCooperativeLevel(frmmain.Instance.Picture1, Microsoft.DirectX.DirectDraw.CooperativeLevelFlags.FullscreenExclusive)
            caps.PrimarySurface = True
            caps.OwnGraphics = False
            desc.SurfaceCaps = caps
            desc.Width = 800
            desc.Height = 600
            primary = New Surface(desc, DDraw)
        Else
            DDraw.SetCooperativeLevel(frmmain.Instance.Picture1, Microsoft.DirectX.DirectDraw.CooperativeLevelFlags.Normal)
            caps.PrimarySurface = True
            caps.OwnGraphics = False
            desc.SurfaceCaps = caps
            primary = New Surface(desc, DDraw)
        End If

        ' The same caps and desc objects are reused, so PrimarySurface must be turned off before
        ' the offscreen 160x144 surface is made.
        caps.PrimarySurface = False
        caps.OwnGraphics = False
        desc.SurfaceCaps = caps
        desc.Width = 160
        desc.Height = 144
        backbuffer = New Surface(desc, DDraw)
        ' initColors is called before colid(0, 0) is read for the initial fill.
        initColors()
        backbuffer.ColorFill(colid(0, 0))
        frmmain.Instance.Picture1.Visible = Not FULLSCREEN

        ' These are the standard DIB header values: 40 is the header size, the negative height
        ' gives top-down rows, and 46080 = 160 * 144 * 2 bytes at 16 bits per pixel.
        BitmapInfoData.Header.biSize = 40
        BitmapInfoData.Header.biWidth = 160
        BitmapInfoData.Header.biHeight = -144
        BitmapInfoData.Header.biPlanes = 1
        BitmapInfoData.Header.biBitCount = 16
        BitmapInfoData.Header.biSizeImage = 46080
    End Sub
    ''' <summary>
    ''' Sizes the control, then reads back its client size and handle into shared variables.
    ''' DrawWidth and DrawHeight take the requested size, 160*Siz by 144*Siz.
    ''' </summary>
    Public Sub initDestination(ByRef dest As PictureBox, ByRef Siz As Int32)
        dest.BorderStyle = BorderStyle.None
        dest.BackColor = ColorTranslator.FromOle(RGB(256, 256, 256))
        dest.Width = 160 * Siz
        dest.Height = 144 * Siz
        dest.Visible = True
        'set destination draw
        destW = dest.ClientRectangle.Width
        destH = dest.ClientRectangle.Height
        ' desthdc receives the control's window handle.
        desthdc = dest.Handle
        DrawHeight = 144 * Siz
        DrawWidth = 160 * Siz
    End Sub
    Public Sub initDirectInput()
        DInput = New Microsoft.DirectX.DirectInput.Device(SystemGuid.Keyboard)
        ' NonExclusive with Background lets the state be read even without focus, so CheckKeys
        ' checks the active window itself.
        DInput.SetCooperativeLevel(frmmain.Instance, Microsoft.DirectX.DirectInput.CooperativeLevelFlags.NonExclusive Or Microsoft.DirectX.DirectInput.CooperativeLevelFlags.Background)
        DInput.Acquire()

    End Sub
    ''' <summary>
    ''' Edge detection example: the first poll with a key down calls KeyDown and marks it. Later
    ''' polls with the key still held do nothing. The first poll with the key released calls KeyUp
    ''' and clears the mark.
    ''' </summary>
    Public Sub CheckKeys()
        Dim ho As Byte
        ' Keys are polled only while frmmain is the active window; otherwise no KeyDown or KeyUp
        ' fires.
        If GetActiveWindow = frmmain.Instance.Handle.ToInt32 Then
            Try
                kstate = DInput.GetCurrentKeyboardState
                For key = 0 To 255
                    If Not kOldstate(key) And kstate(key) Then
                        ' The Byte copy is handed to KeyDown, and key is reassigned from it
                        ' afterwards, so any change the call makes to its argument carries into
                        ' the loop variable.
                        ho = key : KeyDown(ho)
                        key = ho
                        kOldstate(key) = True
                    ElseIf kOldstate(key) And Not kstate(key) Then
                        ho = key : KeyUp(ho)
                        key = ho
                        kOldstate(key) = False
                    End If
                Next key
            Catch
                ' A failed read, for example from a lost device, leads to a re-acquire attempt.
                ' Errors from it are swallowed, so the next poll simply tries again.
                If DInput Is Nothing Then initDirectInput()
                Try : DInput.Acquire()
                Catch : End Try
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The format is 8-bit mono PCM: BlockAlign is 1 byte, so the average rate is 44100 * 1 = 44100
    ''' bytes per second.
    ''' </summary>
    Public Sub InitDirectSound()
        DSound = New Microsoft.DirectX.DirectSound.Device()
        DSound.SetCooperativeLevel(frmmain.Instance, Microsoft.DirectX.DirectSound.CooperativeLevel.Normal)

        descFormat.FormatTag = WaveFormatTag.Pcm
        descFormat.Channels = 1
        descFormat.SamplesPerSecond = 44100
        descFormat.BitsPerSample = 8
        descFormat.BlockAlign = 1
        descFormat.AverageBytesPerSecond = descFormat.SamplesPerSecond * descFormat.BlockAlign
        desc = New BufferDescription(descFormat)
        ' ControlFrequency and ControlVolume are needed because the write routines set Frequency
        ' and the setup sets Volume. Volume is in hundredths of a decibel, so -1 is just under
        ' full level.
        desc.ControlFrequency = True
        desc.ControlVolume = True
        desc.StickyFocus = True
        desc.LocateInHardware = True

        ' channel1 and channel2 are created with 8 bytes. BufferBytes changes only after both exist,
        ' so channel3 alone gets 32.
        desc.BufferBytes = 8
        channel1 = New SecondaryBuffer(desc, DSound) : channel1.Volume = -1
        channel2 = New SecondaryBuffer(desc, DSound) : channel2.Volume = -1

        desc.BufferBytes = 32
        channel3 = New SecondaryBuffer(desc, DSound) : channel3.Volume = -1
    End Sub
    ''' <summary>
    ''' An 8-byte looping buffer played at freq*8 samples per second repeats freq times a second.
    ''' For example, freq 440 plays at 3520 Hz and gives a 440 Hz cycle. The rate is held at
    ''' 100000, the most that a buffer takes.
    ''' </summary>
    Public Sub writeBuffer1(ByRef data() As Byte, ByVal freq As Double)
        channel1.Frequency = Math.Min(freq * 8, 100000)
        channel1.Write(0, data, LockFlag.None)
        If Not channel1.Status.Playing Then channel1.Play(0, BufferPlayFlags.Looping)
    End Sub
    ''' <summary>
    ''' The same as writeBuffer1, applied to the 8-byte channel2.
    ''' </summary>
    Public Sub writeBuffer2(ByRef data() As Byte, ByVal freq As Double)
        channel2.Frequency = Math.Min(freq * 8, 100000)
        channel2.Write(0, data, LockFlag.None)
        If Not channel2.Status.Playing Then channel2.Play(0, BufferPlayFlags.Looping)
    End Sub
    ''' <summary>
    ''' With a 32-byte buffer, a rate of freq*32 repeats the data freq times a second, clamped to
    ''' 100..100000. For example, 2 gives 64, which is raised to 100, and 4000 gives 128000, which
    ''' is cut to 100000.
    ''' </summary>
    Public Sub writeBuffer3(ByRef data() As Byte, ByVal freq As Int32)
        freq *= 32
        If freq < 100 Then freq = 100
        If freq > 100000 Then freq = 100000
        channel3.Frequency = freq
        channel3.Write(0, data, LockFlag.None)
        If Not channel3.Status.Playing Then channel3.Play(0, BufferPlayFlags.Looping)
    End Sub
    ''' <summary>
    ''' Zero-filled arrays of 8 and 32 elements. The stop routines loop a constant level, which
    ''' sounds no tone, instead of halting playback. The rates are 200*8 = 1600 for stop1 and stop2,
    ''' and 200*32 = 6400 for stop3.
    ''' </summary>
    Private null(7) As Byte, null3(31) As Byte
    Public Sub stop1()
        writeBuffer1(null, 200)
    End Sub
    Public Sub stop2()
        writeBuffer2(null, 200)
    End Sub
    Public Sub stop3()
        writeBuffer3(null3, 200)
    End Sub
End Module
