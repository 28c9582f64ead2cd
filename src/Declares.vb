''' <summary>
''' Declares the Windows API functions, constants and structures that the rest of the program calls
''' directly. They cover waveform audio output, RIFF file parsing through the mmio functions, GDI
''' drawing and bitmaps, window lookup and messages, process handles and memory access, and the
''' common file dialogs. Each structure copies a native layout field by field, so the order and
''' width of its fields must stay as they are. Several native exports are declared more than once
''' under different names or parameter types, such as RtlMoveMemory, mmioDescend and mmioRead, so
''' each caller can choose the signature that fits its data. Structures that hold fixed arrays must
''' have Initialize called before they are passed to the API.
''' </summary>
Friend Module Declares
    ''' <summary>
    ''' Before the call, the caller sets MMTIME.wType to the format it wants, for example
    ''' TIME_BYTES. uSize should be the size of MMTIME.
    ''' </summary>
    Public Declare Function waveOutGetPosition Lib "winmm.dll" (ByVal hWaveOut As Int32, ByRef lpInfo As MMTIME, ByVal uSize As Int32) As Int32

    ' ReadProcessMemory, WriteProcessMemory
    ' These declares are being used for reading and writing to memory.
    Public Declare Function WriteProcessMemory Lib "kernel32" (ByVal hProcess As Int32, ByVal lpBaseAddress As Int32, ByRef lpBuffer As Int32, ByVal nSize As Int32, ByRef lpNumberOfBytesWritten As Int32) As Int32

    ''' <summary>
    ''' In this overload the format is a String, so the address of its ANSI bytes becomes the format
    ''' pointer, and packed format bytes can be built in a string. The ByRef Boolean sits in the
    ''' instance slot, so the address of fPlaying is what reaches the callback.
    ''' </summary>
    Public Declare Function waveOutOpen Lib "winmm.dll" (ByRef hWaveOut As Int32, ByVal uDeviceID As Int32, ByVal format_Renamed As String, ByVal dwCallback As Int32, ByRef fPlaying As Boolean, ByVal dwFlags As Int32) As Int32

    ''' <summary>
    ''' lpBuffer is a single Int32, so nSize should be 1, 2 or 4, matching MemoryType. With nSize 1,
    ''' only the low byte of lpBuffer is written, so zero the variable first or the upper bytes keep
    ''' their old values.
    ''' </summary>
    Public Declare Function ReadProcessMemory Lib "kernel32" (ByVal hProcess As Int32, ByVal lpBaseAddress As Int32, ByRef lpBuffer As Int32, ByVal nSize As Int32, ByRef lpNumberOfBytesWritten As Int32) As Int32

    ''' <summary>
    ''' A header must be prepared before waveOutWrite and unprepared after WHDR_DONE is set, using
    ''' the same uSize in both calls.
    ''' </summary>
    Public Declare Function waveOutPrepareHeader Lib "winmm.dll" (ByVal hWaveIn As Int32, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As Int32) As Int32

    Public Const WM_CLOSE As Short = 16
    ''' <summary>
    ''' BITSPIXEL and CAPS1 are index values for GetDeviceCaps. BITSPIXEL returns the colour depth
    ''' in bits per pixel.
    ''' </summary>
    Public Const BITSPIXEL As Short = 12
    ''' <summary>
    ''' SYSTEM_FONT is an index for GetStockObject.
    ''' </summary>
    Public Const SYSTEM_FONT As Short = 13
    ''' <summary>
    ''' With this flag, LoadImage treats FileName as a path on disk instead of a resource name.
    ''' </summary>
    Public Const LR_LOADFROMFILE As Short = &H10S
    Public Const CAPS1 As Short = 94
    Public Const C1_TRANSPARENT As Short = &H1S
    Public Const NEWTRANSPARENT As Short = 3
    ''' <summary>
    ''' The PM_ flags choose whether a peeked message stays in the queue or is removed.
    ''' </summary>
    Public Const PM_NOREMOVE As Short = &H0S
    Public Const PM_REMOVE As Short = &H1S
    Public Const WM_QUIT As Short = &H12
    ''' <summary>
    ''' Numbering starts at 1, so a variable of this type left at its default of zero holds neither
    ''' member.
    ''' </summary>
    Public Enum TrainerSpy_Versions
        OldVersion = 1
        NewVersion = 2
    End Enum

    ''' <summary>
    ''' dwOSVersionInfoSize must be set to the size of this structure before GetVersionEx, or the
    ''' call fails. szCSDVersion is marshalled inline as a block of 128 characters.
    ''' </summary>
    Public Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Int32
        Dim dwMajorVersion As Int32
        Dim dwMinorVersion As Int32
        Dim dwBuildNumber As Int32
        Dim dwPlatformId As Int32
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> Dim szCSDVersion As String
    End Structure

    ''' <summary>
    ''' With this flag, the dwCallback argument of waveOutOpen is a window handle, and audio
    ''' notifications such as MM_WOM_DONE are posted to that window.
    ''' </summary>
    Public Const CALLBACK_WINDOW As Int32 = &H10000
    Public Const MMIO_READ As Short = &H0S
    Public Const MMIO_FINDCHUNK As Short = &H10S
    Public Const MMIO_FINDRIFF As Short = &H20S
    ''' <summary>
    ''' The lParam of this message points to the WAVEHDR of the buffer that finished playing.
    ''' </summary>
    Public Const MM_WOM_DONE As Short = &H3BD
    Public Const MMSYSERR_NOERROR As Short = 0
    ''' <summary>
    ''' The SEEK_ values give the origin for mmioSeek: the current position, the end of the file, or
    ''' the start of the file.
    ''' </summary>
    Public Const SEEK_CUR As Short = 1
    Public Const SEEK_END As Short = 2
    Public Const SEEK_SET As Short = 0
    ''' <summary>
    ''' Put this value in MMTIME.wType to get the position as a byte count.
    ''' </summary>
    Public Const TIME_BYTES As Short = 4
    ''' <summary>
    ''' This bit is set in WAVEHDR.dwFlags once the driver has finished with a buffer. Test it with
    ''' And, because other bits may also be set.
    ''' </summary>
    Public Const WHDR_DONE As Short = &H1S
    ''' <summary>
    ''' Passed to SetWindowLong to replace a window procedure. The old address that comes back must
    ''' be kept for CallWindowProc.
    ''' </summary>
    Public Const GWL_WNDPROC As Short = -4

    ''' <summary>
    ''' Stops playback and marks every pending buffer as done, so the buffers can be unprepared
    ''' before waveOutClose.
    ''' </summary>
    Public Declare Function waveOutReset Lib "winmm.dll" (ByVal hWaveIn As Int32) As Int32

    Public Declare Function waveOutUnprepareHeader Lib "winmm.dll" (ByVal hWaveIn As Int32, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As Int32) As Int32

    ''' <summary>
    ''' Closing fails while buffers are still queued, so reset and unprepare them first.
    ''' </summary>
    Public Declare Function waveOutClose Lib "winmm.dll" (ByVal hWaveIn As Int32) As Int32

    ''' <summary>
    ''' Device IDs run from 0 to waveOutGetNumDevs minus 1. With 2 devices, the valid IDs are 0 and
    ''' 1.
    ''' </summary>
    Public Declare Function waveOutGetDevCaps Lib "winmm.dll" Alias "waveOutGetDevCapsA" (ByVal uDeviceID As Int32, ByRef lpCaps As WAVEINCAPS, ByVal uSize As Int32) As Int32

    Public Declare Function waveOutGetNumDevs Lib "winmm.dll" () As Int32

    ''' <summary>
    ''' lpText must already hold uSize characters, for example Space(256), because the text is
    ''' written into that buffer. The message ends at the first null character.
    ''' </summary>
    Public Declare Function waveOutGetErrorText Lib "winmm.dll" Alias "waveOutGetErrorTextA" (ByVal err_Renamed As Int32, ByVal lpText As String, ByVal uSize As Int32) As Int32

    ''' <summary>
    ''' The call returns at once. The memory that lpData points to must stay valid until WHDR_DONE
    ''' is set.
    ''' </summary>
    Public Declare Function waveOutWrite Lib "winmm.dll" (ByVal hWaveOut As Int32, ByRef lpWaveOutHdr As WAVEHDR, ByVal uSize As Int32) As Int32

    ''' <summary>
    ''' In this overload the format is passed as a WAVEFORMAT structure. dwInstance is handed
    ''' unchanged to the callback.
    ''' </summary>
    Public Declare Function waveOutOpen Lib "winmm.dll" (ByRef lphWaveOut As Int32, ByVal uDeviceID As Int32, ByRef lpFormat As WAVEFORMAT, ByVal dwCallback As Int32, ByVal dwInstance As Int32, ByVal dwFlags As Int32) As Int32

    ''' <summary>
    ''' dwVolume holds the left channel in its low word and the right channel in its high word, each
    ''' from 0 to &amp;HFFFF. -1 (&amp;HFFFFFFFF) sets both to full, and &amp;HFFFF alone leaves the
    ''' right channel silent.
    ''' </summary>
    Public Declare Function waveOutSetVolume Lib "Winmm" (ByVal wDeviceID As Short, ByVal dwVolume As Int32) As Short

    ''' <summary>
    ''' Releases a handle returned by mmioOpen.
    ''' </summary>
    Public Declare Function mmioClose Lib "winmm.dll" (ByVal hmmio As Int32, ByVal uFlags As Int32) As Int32

    ''' <summary>
    ''' With MMIO_FINDCHUNK, lpck.ckid must first hold the FOURCC to look for. The search stays
    ''' inside the chunk given as lpckParent.
    ''' </summary>
    Public Declare Function mmioDescend Lib "winmm.dll" (ByVal hmmio As Int32, ByRef lpck As MMCKINFO, ByRef lpckParent As MMCKINFO, ByVal uFlags As Int32) As Int32

    ''' <summary>
    ''' This is the same export with the parent passed as an Int32, so 0 can be given at top level.
    ''' An example is finding the RIFF chunk with MMIO_FINDRIFF and fccType set beforehand.
    ''' </summary>
    Public Declare Function mmioDescendParent Lib "winmm.dll" Alias "mmioDescend" (ByVal hmmio As Int32, ByRef lpck As MMCKINFO, ByVal X As Int32, ByVal uFlags As Int32) As Int32

    ''' <summary>
    ''' Returns 0 on failure. MMIO_READ is 0, so passing it on its own opens the file for reading.
    ''' </summary>
    Public Declare Function mmioOpen Lib "winmm.dll" Alias "mmioOpenA" (ByVal szFileName As String, ByRef lpmmioinfo As mmioinfo, ByVal dwOpenFlags As Int32) As Int32

    ''' <summary>
    ''' pch is a raw address, such as one returned by GlobalLock. The result is the number of bytes
    ''' read, 0 at the end of the file, or -1 on error.
    ''' </summary>
    Public Declare Function mmioRead Lib "winmm.dll" (ByVal hmmio As Int32, ByVal pch As Int32, ByVal cch As Int32) As Int32

    ''' <summary>
    ''' This is the same export reading into a String, which must already be at least cch characters
    ''' long.
    ''' </summary>
    Public Declare Function mmioReadString Lib "winmm.dll" Alias "mmioRead" (ByVal hmmio As Int32, ByVal pch As String, ByVal cch As Int32) As Int32

    ''' <summary>
    ''' Returns the new offset from the start of the file, or -1 on error.
    ''' </summary>
    Public Declare Function mmioSeek Lib "winmm.dll" (ByVal hmmio As Int32, ByVal lOffset As Int32, ByVal iOrigin As Int32) As Int32

    ''' <summary>
    ''' Packs up to four characters into an Int32, with the first character in the low byte.
    ''' </summary>
    Public Declare Function mmioStringToFOURCC Lib "winmm.dll" Alias "mmioStringToFOURCCA" (ByVal sz As String, ByVal uFlags As Int32) As Int32

    Public Structure mmioinfo
        Dim dwFlags As Int32
        Dim fccIOProc As Int32
        Dim pIOProc As Int32
        Dim wErrorRet As Int32
        Dim htask As Int32
        Dim cchBuffer As Int32
        Dim pchBuffer As String
        Dim pchNext As String
        Dim pchEndRead As String
        Dim pchEndWrite As String
        Dim lBufOffset As Int32
        Dim lDiskOffset As Int32
        <VBFixedArray(4)> Dim adwInfo() As Int32
        Dim dwReserved1 As Int32
        Dim dwReserved2 As Int32
        Dim hmmio As Int32
        ''' <summary>
        ''' ReDim to an upper bound of 4 gives indices 0 to 4, matching the VBFixedArray attribute.
        ''' </summary>
        Public Sub Initialize()
            'ReDim the dynamic array.
            ReDim adwInfo(4)
        End Sub 'Initialize
    End Structure

    ''' <summary>
    ''' mmioDescend fills this structure. ckSize is the length of the chunk data and dwDataOffset is
    ''' the file offset where that data starts.
    ''' </summary>
    Public Structure MMCKINFO
        Dim ckid As Int32
        Dim ckSize As Int32
        Dim fccType As Int32
        Dim dwDataOffset As Int32
        Dim dwFlags As Int32
    End Structure

    ''' <summary>
    ''' Pass the same MMCKINFO that the matching descend filled, so the file position moves to just
    ''' past that chunk.
    ''' </summary>
    Public Declare Function mmioAscend Lib "winmm.dll" (ByVal hmmio As Int32, ByRef lpck As MMCKINFO, ByVal uFlags As Int32) As Int32

    ''' <summary>
    ''' A block is allocated here, locked to get an address for lpData or mmioRead, and freed with
    ''' GlobalFree when playback of it is done.
    ''' </summary>
    Public Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Int32, ByVal dwBytes As Int32) As Int32

    Public Declare Function GlobalLock Lib "kernel32" (ByVal hmem As Int32) As Int32

    Public Declare Function GlobalFree Lib "kernel32" (ByVal hmem As Int32) As Int32

    ''' <summary>
    ''' Copies cb bytes from a raw address into the Int32 passed ByRef. cb must not exceed the size
    ''' of what that argument refers to.
    ''' </summary>
    Public Declare Sub CopyStructFromPtr Lib "kernel32" Alias "RtlMoveMemory" (ByRef struct As Int32, ByVal ptr As Int32, ByVal cb As Int32)

    ''' <summary>
    ''' Works in the opposite direction: copies cb bytes from the ByRef variable to the raw address.
    ''' </summary>
    Public Declare Sub CopyPtrFromStruct Lib "kernel32" Alias "RtlMoveMemory" (ByVal ptr As Int32, ByRef struct As Int32, ByVal cb As Int32)

    ''' <summary>
    ''' The string's ANSI bytes are the source, so cb should be no more than its length.
    ''' </summary>
    Public Declare Sub CopyStructFromString Lib "kernel32" Alias "RtlMoveMemory" (ByVal dest As Int32, ByVal source As String, ByVal cb As Int32)

    ' Note that ByVal source as string means that mem address of string is sent
    Public Declare Function PostWavMessage Lib "user32" Alias "PostMessageA" (ByVal hWnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByRef hdr As WAVEHDR) As Int32

    ''' <summary>
    ''' lParam is typed as WAVEHDR, so a MM_WOM_DONE header can be passed on to the previous window
    ''' procedure.
    ''' </summary>
    Public Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal lpPrevWndFunc As Int32, ByVal hWnd As Int32, ByVal msg As Int32, ByVal wParam As Int32, ByRef lParam As WAVEHDR) As Int32

    ''' <summary>
    ''' With GWL_WNDPROC, the result is the previous procedure address, needed both to forward
    ''' messages and to restore the window later.
    ''' </summary>
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Int32, ByVal nIndex As Int32, ByVal dwNewLong As Int32) As Int32

    Public Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hSrcDC As Int32, ByVal xSrc As Int32, ByVal ySrc As Int32, ByVal dwRop As Int32) As Int32

    Public Const vbSrcCopy As Int32 = 13369376 '0xCC0020

    ''' <summary>
    ''' This minimizes the window rather than destroying it. To close a window, send it WM_CLOSE
    ''' with SendMessage.
    ''' </summary>
    Public Declare Function CloseWindow Lib "user32" (ByVal hWnd As Int32) As Int32

    ''' <summary>
    ''' Members without a value continue from the one before. BT_SHOWMINIMIZED is 2,
    ''' BT_SHOWNOACTIVATE follows BT_MAXIMIZE as 4, and so on to BT_SHOWDEFAULT at 10, which BT_MAX
    ''' repeats.
    ''' </summary>
    Public Enum ShowOptions
        BT_HIDE = 0
        bt_shownormal = 1
        BT_NORMAL = 1
        BT_SHOWMINIMIZED
        BT_SHOWMAXIMIZED
        BT_MAXIMIZE = 3
        BT_SHOWNOACTIVATE
        BT_SHOW
        BT_MINIMIZE
        BT_SHOWMINNOACTIVE
        BT_SHOWNA
        BT_RESTORE
        BT_SHOWDEFAULT
        BT_MAX = BT_SHOWDEFAULT
    End Enum

    ''' <summary>
    ''' A result above 32 means success. Lower values are error codes.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Int32, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Int32) As Int32

    ''' <summary>
    ''' Pass Nothing for either argument to leave it out of the match. The result is 0 when no
    ''' window matches.
    ''' </summary>
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Int32

    ''' <summary>
    ''' These are bit flags: FindByClassAndCaption is 3, so testing it with And against either flag
    ''' gives a nonzero result.
    ''' </summary>
    Public Enum FindOptions
        FindByClass = 1
        FindByCaption = 2
        FindByClassAndCaption = FindByClass + FindByCaption
    End Enum

    'FileBox constants
    Public Const OFN_ALLOWMULTISELECT As Int32 = &H200
    ''' <summary>
    ''' The OFN_ values are bits combined with Or into OPENFILENAME.Flags.
    ''' </summary>
    Public Const OFN_CREATEPROMPT As Int32 = &H2000
    Public Const OFN_EXPLORER As Int32 = &H80000
    Public Const OFN_EXTENSIONDIFFERENT As Int32 = &H400
    Public Const OFN_FILEMUSTEXIST As Int32 = &H1000
    Public Const OFN_HIDEREADONLY As Int32 = &H4
    Public Const OFN_LONGNAMES As Int32 = &H200000
    Public Const OFN_NOCHANGEDIR As Int32 = &H8
    Public Const OFN_NODEREFERENCELINKS As Int32 = &H100000
    Public Const OFN_OVERWRITEPROMPT As Int32 = &H2
    Public Const OFN_PATHMUSTEXIST As Int32 = &H800
    Public Const OFN_READONLY As Int32 = &H1

    'FileBox structures
    Public Structure OPENFILENAME
        ''' <summary>
        ''' Must be set to the size of this structure before the dialog call.
        ''' </summary>
        Dim lStructSize As Int32
        Dim hwndOwner As Int32
        Dim hInstance As Int32
        ''' <summary>
        ''' Holds pairs of description and pattern separated by null characters, ending with two
        ''' null characters.
        ''' </summary>
        Dim lpstrFilter As String
        Dim lpstrCustomFilter As String
        Dim nMaxCustFilter As Int32
        Dim nFilterIndex As Int32
        ''' <summary>
        ''' Must already hold nMaxFile characters. With OFN_ALLOWMULTISELECT and OFN_EXPLORER, it
        ''' returns the folder followed by file names, each ended by a null character.
        ''' </summary>
        Dim lpstrFile As String
        Dim nMaxFile As Int32
        Dim lpstrFileTitle As String
        Dim nMaxFileTitle As Int32
        Dim lpstrInitialDir As String
        Dim lpstrTitle As String
        Dim Flags As Int32
        ''' <summary>
        ''' The dialog sets nFileOffset to the position of the file name within lpstrFile.
        ''' </summary>
        Dim nFileOffset As Short
        Dim nFileExtension As Short
        Dim lpstrDefExt As String
        Dim lCustData As Int32
        Dim lpfnHook As Int32
        Dim lpTemplateName As String
    End Structure

    'FileBox declarations
    Public Declare Function GetOpenFileName Lib "COMDLG32.DLL" Alias "GetOpenFileNameA" (ByRef pOpenfilename As OPENFILENAME) As Int32

    ''' <summary>
    ''' Uses the same structure as GetOpenFileName. It returns 0 when the user cancels or an error
    ''' occurs.
    ''' </summary>
    Public Declare Function GetSaveFileName Lib "COMDLG32.DLL" Alias "GetSaveFileNameA" (ByRef pOpenfilename As OPENFILENAME) As Int32

    'Structure used for telling NT how to handle security
    Public Structure SECURITY_ATTRIBUTES
        ''' <summary>
        ''' nLength must be set to the size of this structure.
        ''' </summary>
        Dim nLength As Int32
        Dim lpSecurityDescriptor As Int32
        Dim bInheritHandle As Int32
    End Structure

    'Used for closing an application
    Public Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Int32, ByVal bInheritHandle As Int32, ByVal dwProcessId As Int32) As Int32

    'Used for closing an application
    Public Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Int32, ByVal uExitCode As Int32) As Int32

    'Used for closing an application
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Int32) As Int32

    'used to get window text
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Int32, ByVal lpString As String, ByVal cch As Int32) As Int32

    'Returns the theadID of the specified window
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Int32, ByRef lpdwProcessID As Int32) As Int32

    ''' <summary>
    ''' On failure this returns -1, not 0.
    ''' </summary>
    Public Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Int32, ByVal dwShareMode As Int32, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByVal dwCreationDisposition As Int32, ByVal dwFlagsAndAttributes As Int32, ByVal hTemplateFile As Int32) As Int32

    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As Int32, ByVal nCmdShow As Int32) As Int32

    ''' <summary>
    ''' While the process is still running, lpExitCode receives a special still-active code rather
    ''' than a real exit code.
    ''' </summary>
    Public Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Int32, ByRef lpExitCode As Int32) As Int32

    ''' <summary>
    ''' wParam is declared as Short, so only values from -32768 to 32767 can be passed.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Int32, ByVal wMsg As Int32, ByVal wParam As Short, ByVal lParam As Int32) As Int32

    'SetDIBitsToDevice function declaration
    Public Declare Function SetDIBitsToDevice Lib "gdi32" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal DX As Int32, ByVal dy As Int32, ByVal SrcX As Int32, ByVal SrcY As Int32, ByVal Scan As Int32, ByVal NumScans As Int32, ByVal lpBits As Int32, ByRef lpBI As BITMAPINFO, ByVal wUsage As Int32) As Int32

    ''' <summary>
    ''' bfOffBits is the byte offset from the start of the file to the pixel data.
    ''' </summary>
    Public Structure BITMAPFILEHEADER
        Dim bfType As Short
        Dim bfSize As Int32
        Dim bfReserved1 As Short
        Dim bfReserved2 As Short
        Dim bfOffBits As Int32
    End Structure
    ''' <summary>
    ''' A positive biHeight means rows are stored bottom-up, and a negative one means top-down. Each
    ''' row is padded to a multiple of 4 bytes: a width of 10 at 24 bits gives ((240 + 31) \ 32) * 4
    ''' = 32 bytes per row.
    ''' </summary>
    Public Structure BITMAPINFOHEADER
        Dim biSize As Int32
        Dim biWidth As Int32
        Dim biHeight As Int32
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Int32
        Dim biSizeImage As Int32
        Dim biXPelsPerMeter As Int32
        Dim biYPelsPerMeter As Int32
        Dim biClrUsed As Int32
        Dim biClrImportant As Int32
    End Structure

    Public Structure BITMAPINFO
        Dim Header As BITMAPINFOHEADER
        Dim bits As Byte()
    End Structure

    ''' <summary>
    ''' Blue comes first, so a 32-bit pixel read as an Int32 is &amp;HAARRGGBB.
    ''' </summary>
    Public Structure RGBQUAD
        Dim Blue As Byte
        Dim Green As Byte
        Dim Red As Byte
        Dim alpha As Byte
    End Structure

    ''' <summary>
    ''' Returns 0 on WM_QUIT and -1 on error, so a message loop should continue only while the
    ''' result is above 0.
    ''' </summary>
    Public Declare Function GetMessage Lib "user32" Alias "GetMessageA" (ByRef lpMsg As NativeMessage, ByVal hWnd As Int32, ByVal wMsgFilterMin As Int32, ByVal wMsgFilterMax As Int32) As Int32



    Public Structure NativeMessage
        Dim hWnd As Int32
        Dim message As Int32
        Dim wParam As Int32
        Dim lParam As Int32
        Dim time As Int32
        Dim point_ As Point
    End Structure

    Public Structure point_api
        Dim X As Int32
        Dim Y As Int32
    End Structure

    ''' <summary>
    ''' Right_ and Bottom lie just outside the rectangle, so its width is Right_ - Left_.
    ''' </summary>
    Public Structure RECT_API
        Public Left_ As Int32
        Public Top As Int32
        Public Right_ As Int32
        Public Bottom As Int32
    End Structure

    ''' <summary>
    ''' For PCM, nBlockAlign is nChannels * wBitsPerSample / 8 and nAvgBytesPerSec is nSamplesPerSec
    ''' * nBlockAlign. For 44100 Hz stereo 16-bit audio, that gives 4 and 176400. cbSize is 0 for
    ''' PCM.
    ''' </summary>
    Public Structure WAVEFORMAT
        Dim wFormatTag As Short
        Dim nChannels As Short
        Dim nSamplesPerSec As Int32
        Dim nAvgBytesPerSec As Int32
        Dim nBlockAlign As Short
        Dim wBitsPerSample As Short
        Dim cbSize As Short
    End Structure


    ''' <summary>
    ''' lpData is a raw address such as one from GlobalLock. The driver sets WHDR_DONE in dwFlags
    ''' when it has finished with the buffer. dwUser is free for the caller's own use.
    ''' </summary>
    Public Structure WAVEHDR
        Dim lpData As Int32
        Dim dwBufferLength As Int32
        Dim dwBytesRecorded As Int32
        Dim dwUser As Int32
        Dim dwFlags As Int32
        Dim dwLoops As Int32
        Dim lpNext As Int32
        Dim Reserved As Int32
    End Structure

    ''' <summary>
    ''' szPname is marshalled inline as 32 characters.
    ''' </summary>
    Public Structure WAVEINCAPS
        Dim wMid As Short
        Dim wPid As Short
        Dim vDriverVersion As Int32
        <VBFixedString(32), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)> Dim szPname As String
        Dim dwFormats As Int32
        Dim wChannels As Short
    End Structure

    ''' <summary>
    ''' With TIME_BYTES, the byte count is written into Union, the field right after wType. Dividing
    ''' it by nAvgBytesPerSec gives seconds: 352800 / 176400 = 2.
    ''' </summary>
    Public Structure MMTIME
        Dim wType As Int32
        Dim Union As Int32
        Dim Value As Int32
    End Structure

    ''' <summary>
    ''' Both arguments are raw addresses, and the two regions may overlap.
    ''' </summary>
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal lpvDest As Int32, ByVal lpvSource As Int32, ByVal cbCopy As Int32)

    ''' <summary>
    ''' Pass the DC of a screen or window. A new memory DC starts out holding a monochrome bitmap,
    ''' so a bitmap made compatible with it would be monochrome too.
    ''' </summary>
    Public Declare Function CreateCompatibleBitmap Lib "gdi32" (ByVal hdc As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32) As Int32

    ''' <summary>
    ''' After selecting a bitmap into this DC, keep the object that SelectObject returns. Select it
    ''' back before DeleteDC.
    ''' </summary>
    Public Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Int32) As Int32

    ''' <summary>
    ''' crColor is &amp;HBBGGRR, with red in the low byte.
    ''' </summary>
    Public Declare Function CreatePen Lib "gdi32" (ByVal nPenStyle As Int32, ByVal nWidth As Int32, ByVal crColor As Int32) As Int32

    Public Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Int32) As Int32

    ''' <summary>
    ''' Deleting fails for an object that is still selected into a DC.
    ''' </summary>
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Int32) As Int32

    Public Declare Function Ellipse Lib "gdi32" (ByVal hdc As Int32, ByVal X1 As Int32, ByVal Y1 As Int32, ByVal X2 As Int32, ByVal Y2 As Int32) As Int32

    ''' <summary>
    ''' Pass the first element of an Int32 array so that the array's address is used. The array must
    ''' hold at least dwCount bytes.
    ''' </summary>
    Public Declare Function GetBitmapBits Lib "gdi32" (ByVal hBitmap As Int32, ByVal dwCount As Int32, ByRef lpBits As Int32) As Int32

    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Int32)

    Public Declare Function GetClientRect Lib "user32" (ByVal hWnd As Int32, ByRef lpRect As RECT_API) As Int32

    Public Declare Function GetDC Lib "user32" (ByVal hWnd As Int32) As Int32

    Public Declare Function GetDesktopWindow Lib "user32" () As Int32

    ''' <summary>
    ''' Called with BITSPIXEL, this returns the colour depth of the device.
    ''' </summary>
    Public Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Int32, ByVal nIndex As Int32) As Int32


    Public Declare Function GetObjectA Lib "gdi32" (ByVal hObject As Int32, ByVal nCount As Int32, ByRef lpObject As Int32) As Int32


    Public Declare Function PtrArr Lib "msvbvm60.dll" Alias "VarPtr" (ByRef ptr() As Int32) As Int32


    Public Declare Function GetObjectW Lib "gdi32" (ByVal hObject As Int32, ByVal nCount As Int32, ByRef lpObject As Int32) As Int32


    Public Declare Function GetStockObject Lib "gdi32" (ByVal nIndex As Int32) As Int32


    ''' <summary>
    ''' Returns &amp;HBBGGRR, or -1 when the point is outside the clipping region.
    ''' </summary>
    Public Declare Function GetPixel Lib "gdi32" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32) As Int32


    ''' <summary>
    ''' Counts milliseconds since the system started. As an Int32 it turns negative after about 24.8
    ''' days, so compare differences between two readings rather than the raw values.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Int32

    Public Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFO) As Int32


    ''' <summary>
    ''' Returns 0 when the rectangles do not overlap. In that case lpDestRect is set to an empty
    ''' rectangle.
    ''' </summary>
    Public Declare Function IntersectRect Lib "user32" (ByRef lpDestRect As RECT_API, ByRef lpSrc1Rect As RECT_API, ByRef lpSrc2Rect As RECT_API) As Int32


    Public Declare Function LineTo Lib "gdi32" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32) As Int32


    Public Declare Function LoadImage Lib "user32" Alias "LoadImageA" (ByVal hInst As Int32, ByVal FileName As String, ByVal un1 As Int32, ByVal Width As Int32, ByVal Height As Int32, ByVal opmode As Int32) As Int32


    ''' <summary>
    ''' lpPoint receives the previous current position.
    ''' </summary>
    Public Declare Function MoveTo Lib "gdi32" Alias "MoveToEx" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByRef lpPoint As Point) As Int32


    ''' <summary>
    ''' Pass the first element of an array of Point. nCount is the number of points, not bytes.
    ''' </summary>
    Public Declare Function Polyline Lib "gdi32" (ByVal hdc As Int32, ByRef lpPoint As Point, ByVal nCount As Int32) As Int32


    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As Int32, ByVal hObject As Int32) As Int32


    Public Declare Function SetBkColor Lib "gdi32" (ByVal hdc As Int32, ByVal crColor As Int32) As Int32


    Public Declare Function SetBkMode Lib "gdi32" (ByVal hdc As Int32, ByVal nBkMode As Int32) As Int32


    Public Declare Function SetBitmapBits Lib "gdi32" (ByVal hBitmap As Int32, ByVal dwCount As Int32, ByRef lpBits As Int32) As Int32


    Public Declare Function SetPixel Lib "gdi32" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal crColor As Int32) As Int32


    Public Declare Function SetTextColor Lib "gdi32" (ByVal hdc As Int32, ByVal crColor As Int32) As Int32


    ''' <summary>
    ''' nCount is the number of characters to draw.
    ''' </summary>
    Public Declare Function TextOutA Lib "gdi32" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal lpString As String, ByVal nCount As Int32) As Int32


    Public Declare Function TextOutW Lib "gdi32" (ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal lpString As String, ByVal nCount As Int32) As Int32


    ''' <summary>
    ''' Removes the given area from the window's update region, so that area is not repainted.
    ''' </summary>
    Public Declare Function ValidateRect Lib "user32" (ByVal hWnd As Int32, ByRef lpRect As RECT_API) As Int32

    ''' <summary>
    ''' lpBI.Header.biSize must be set before the call. The pixel buffer must hold the row size
    ''' times the number of rows requested.
    ''' </summary>
    Public Declare Function GetDIBits Lib "gdi32" (ByVal hdc As Int32, ByVal hBitmap As Int32, ByVal nStartScan As Int32, ByVal nNumScans As Int32, ByRef lpBits As Int32, ByRef lpBI As BITMAPINFO, ByVal wUsage As Int32) As Int32

    Public Declare Function SetDIBits Lib "gdi32" (ByVal hdc As Int32, ByVal hBitmap As Int32, ByVal nStartScan As Int32, ByVal nNumScans As Int32, ByRef lpBits As Int32, ByRef lpBI As BITMAPINFO, ByVal wUsage As Int32) As Int32

    ''' <summary>
    ''' bmWidthBytes is the number of bytes in one row, which is always a multiple of 2.
    ''' </summary>
    Public Structure BITMAP_STRUCT
        Dim bmType As Int32
        Dim bmWidth As Int32
        Dim bmHeight As Int32
        Dim bmWidthBytes As Int32
        Dim bmPlanes As Short
        Dim bmBitsPixel As Short
        Dim bmBits As Int32
    End Structure


    ' Memory Types
    ' Used with ReadProcessMemory and WriteProcessMemory.
    Public Enum MemoryType
        ''' <summary>
        ''' Each value is the byte count passed as nSize to ReadProcessMemory or WriteProcessMemory.
        ''' </summary>
        mem_Byte = 1
        mem_2Bytes = 2
        mem_Long = 4
    End Enum

    Public Declare Function VarPtr Lib "msvbvm50" (ByRef var As Object) As Int32

    ''' <summary>
    ''' Call Initialize before use. Each VBFixedArray bound is an upper index, so NGraph has 48
    ''' bytes, titleB 16, and lcode and Checksum 2 each.
    ''' </summary>
    Public Structure CartInfo
        <VBFixedArray(47)> Dim NGraph() As Byte
        Dim Title As String
        <VBFixedArray(15)> Dim titleB() As Byte
        Dim GbcFlag As Byte
        <VBFixedArray(1)> Dim lcode() As Byte
        Dim SgbFlag As Byte
        Dim CartType As Byte
        Dim romsize As Byte
        Dim ramsize As Byte
        Dim DestCode As Byte
        Dim lcodeold As Byte
        Dim MaskRomV As Byte
        Dim CCheck As Byte
        <VBFixedArray(1)> Dim Checksum() As Byte
        'create our arrays
        Public Sub Initialize()
            'ReDim the dynamic arrays.
            ReDim NGraph(47)
            ' Each upper bound here matches its VBFixedArray attribute, so the array sizes agree
            ' with the declared layout.
            ReDim titleB(15)
            ReDim lcode(1)
            ReDim Checksum(1)

        End Sub 'Initialize
    End Structure
End Module
