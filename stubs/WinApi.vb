' Stand-in for the Windows API calls that the program reaches (kernel32, user32, gdi32), which do
' not exist under Mono on Linux. Same names and signatures as the Declare lines they replace in
' Declares.vb; compiled into BasicBoy.exe.
Imports System.Runtime.CompilerServices
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX.DirectDraw

Friend Module WinApi
    ''' <summary>
    ''' Counter ticks per second; elapsed seconds = (counter2 - counter1) / frequency.
    ''' </summary>
    Public Function QueryPerformanceFrequency(ByRef lpFrequency As Long) As Int32
        lpFrequency = Stopwatch.Frequency
        Return 1
    End Function

    Public Function QueryPerformanceCounter(ByRef lpPerformanceCount As Long) As Int32
        lpPerformanceCount = Stopwatch.GetTimestamp()
        Return 1
    End Function

    ''' <summary>
    ''' Handles the waiting window messages of the program's windows and returns 0: no message is
    ''' left for the caller to dispatch.
    ''' </summary>
    Public Function PeekMessage(ByRef lpMsg As NativeMessage, ByVal hWnd As Int32, ByVal wMsgFilterMin As Int32, ByVal wMsgFilterMax As Int32, ByVal wRemoveMsg As Int32) As Int32
        Application.DoEvents()
        Return 0
    End Function

    Public Function TranslateMessage(ByRef lpMsg As NativeMessage) As Int32
        Return 0
    End Function

    Public Function DispatchMessage(ByRef lpMsg As NativeMessage) As Int32
        Return 0
    End Function

    ''' <summary>
    ''' The handle of the program's window that holds the keyboard focus, or 0.
    ''' </summary>
    Public Function GetActiveWindow() As Int32
        For Each Window As Form In Application.OpenForms
            If Window.ContainsFocus Then Return Window.Handle.ToInt32
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Copies a top-down 16-bit DIB (five bits each of red, green and blue, red highest), whose
    ''' first pixel is lpBits, into the DirectDraw surface that hdc names, at X, Y.
    ''' </summary>
    Public Function StretchDIBits(ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal DX As Int32, ByVal dy As Int32, ByVal SrcX As Int32, ByVal SrcY As Int32, ByVal wSrcWidth As Int32, ByVal wSrcHeight As Int32, ByRef lpBits As Short, ByRef lpBitsInfo As BITMAPINFO, ByVal wUsage As Int32, ByVal dwRop As Int32) As Int32
        Dim Target As Surface = Surface.FromDc(hdc)
        If Target Is Nothing Then Return 0
        Dim Width As Integer = lpBitsInfo.Header.biWidth
        Dim Pixels(wSrcWidth * wSrcHeight - 1) As Integer
        Dim Row, Column, Color As Integer
        For Row = 0 To wSrcHeight - 1
            For Column = 0 To wSrcWidth - 1
                Color = Unsafe.Add(lpBits, (SrcY + Row) * Width + SrcX + Column)
                ' Each five bits become eight, its top three repeated below it: 31 gives 255.
                Color = ((Color And &H7C00) << 9) Or ((Color And &H3E0) << 6) Or ((Color And &H1F) << 3)
                Pixels(Row * wSrcWidth + Column) = &HFF000000 Or Color Or ((Color >> 5) And &H70707)
            Next
        Next
        Dim Bits As BitmapData = Target.Picture.LockBits(New Rectangle(X, Y, wSrcWidth, wSrcHeight), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
        For Row = 0 To wSrcHeight - 1
            Marshal.Copy(Pixels, Row * wSrcWidth, Bits.Scan0 + Row * Bits.Stride, wSrcWidth)
        Next
        Target.Picture.UnlockBits(Bits)
        Return wSrcHeight
    End Function
End Module
