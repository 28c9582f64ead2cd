' Stand-in for Managed DirectX's DirectInput (the keyboard device), which no registry serves. Only
' the members that DirectXHost.vb and JoyConfigForm.vb call. Once acquired, the keyboard's state
' comes from the key messages of all the program's windows (WM_KEYDOWN and WM_KEYUP, whose WParam is
' a Keys value), turned into DirectInput key codes.
Imports System.Windows.Forms

Namespace Microsoft.DirectX.DirectInput

    ''' <summary>
    ''' DirectInput key codes: the keyboard's scan codes, with &amp;H80 added for the extended
    ''' keys.
    ''' </summary>
    Public Enum Key
        Escape = 1
        D1 = 2
        D2 = 3
        D3 = 4
        D4 = 5
        D5 = 6
        D6 = 7
        D7 = 8
        D8 = 9
        D9 = 10
        D0 = 11
        Minus = 12
        Equals = 13
        Back = 14
        Tab = 15
        Q = 16
        W = 17
        E = 18
        R = 19
        T = 20
        Y = 21
        U = 22
        I = 23
        O = 24
        P = 25
        LeftBracket = 26
        RightBracket = 27
        [Return] = 28
        LeftControl = 29
        A = 30
        S = 31
        D = 32
        F = 33
        G = 34
        H = 35
        J = 36
        K = 37
        L = 38
        SemiColon = 39
        Apostrophe = 40
        Grave = 41
        LeftShift = 42
        BackSlash = 43
        Z = 44
        X = 45
        C = 46
        V = 47
        B = 48
        N = 49
        M = 50
        Comma = 51
        Period = 52
        Slash = 53
        RightShift = 54
        NumPadStar = 55
        LeftAlt = 56
        Space = 57
        Capital = 58
        F1 = 59
        F2 = 60
        F3 = 61
        F4 = 62
        F5 = 63
        F6 = 64
        F7 = 65
        F8 = 66
        F9 = 67
        F10 = 68
        Numlock = 69
        Scroll = 70
        NumPad7 = 71
        NumPad8 = 72
        NumPad9 = 73
        NumPadMinus = 74
        NumPad4 = 75
        NumPad5 = 76
        NumPad6 = 77
        NumPadPlus = 78
        NumPad1 = 79
        NumPad2 = 80
        NumPad3 = 81
        NumPad0 = 82
        NumPadPeriod = 83
        F11 = 87
        F12 = 88
        RightControl = 157
        Divide = 181
        RightAlt = 184
        Pause = 197
        Home = 199
        Up = 200
        PageUp = 201
        Left = 203
        Right = 205
        [End] = 207
        Down = 208
        PageDown = 209
        Insert = 210
        Delete = 211
    End Enum

    Public Enum CooperativeLevelFlags
        NonExclusive = 2
        Background = 8
    End Enum

    Public Class SystemGuid
        Public Shared ReadOnly Keyboard As New Guid("6f1d2b61-d5a0-11cf-bfc7-444553540000")
    End Class

    Public Class KeyboardState
        Private ReadOnly Down() As Boolean

        Friend Sub New(ByVal Down() As Boolean)
            Me.Down = Down
        End Sub

        Default Public ReadOnly Property Item(ByVal Key As Key) As Boolean
            Get
                Return Down(Key)
            End Get
        End Property
    End Class

    Public Class Device
        Private Shared ReadOnly Keys As New KeyMessages

        ''' <summary>
        ''' The Guid is ignored, so every device made here reads the keyboard, whatever type is
        ''' asked for.
        ''' </summary>
        Public Sub New(ByVal Type As Guid)
        End Sub

        ''' <summary>
        ''' Both arguments are ignored, unlike DirectInput in background mode: keys are seen only
        ''' while a window of this program gets their messages, and a key released in another
        ''' program stays down here.
        ''' </summary>
        Public Sub SetCooperativeLevel(ByVal Owner As Control, ByVal Flags As CooperativeLevelFlags)
        End Sub

        Public Sub Acquire()
            Keys.Listen()
        End Sub

        Public Function GetCurrentKeyboardState() As KeyboardState
            Return New KeyboardState(CType(Keys.Down.Clone(), Boolean()))
        End Function
    End Class

    ''' <summary>
    ''' Watches the key messages of every window of the program.
    ''' </summary>
    Friend Class KeyMessages
        Implements IMessageFilter

        Public ReadOnly Down(255) As Boolean
        Private Listening As Boolean

        Public Sub Listen()
            If Listening Then Return
            Application.AddMessageFilter(Me)
            Listening = True
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' Only WM_KEYDOWN and WM_KEYUP count, so keys that Windows sends as system key
            ' messages, such as Alt and F10, are never seen, where DirectInput reports them.
            If m.Msg = &H100 OrElse m.Msg = &H101 Then
                Dim Code As Integer = KeyCode(CType(m.WParam.ToInt32() And &HFFFF, Keys))
                If Code > 0 Then Down(Code) = (m.Msg = &H100)
            End If
            Return False
        End Function

        ' Rows of the keyboard in scan code order, from Q (16), A (30) and Z (44).
        Private Const LetterRows As String = "QWERTYUIOP    ASDFGHJKL     ZXCVBNM"

        Private Shared Function KeyCode(ByVal Pressed As Keys) As Integer
            Select Case Pressed
                Case Keys.A To Keys.Z : Return 16 + LetterRows.IndexOf(ChrW(Pressed))
                Case Keys.D1 To Keys.D9 : Return 2 + Pressed - Keys.D1
                Case Keys.D0 : Return Key.D0
                Case Keys.F1 To Keys.F10 : Return Key.F1 + Pressed - Keys.F1
                Case Keys.NumPad1 To Keys.NumPad3 : Return Key.NumPad1 + Pressed - Keys.NumPad1
                Case Keys.NumPad4 To Keys.NumPad6 : Return Key.NumPad4 + Pressed - Keys.NumPad4
                Case Keys.NumPad7 To Keys.NumPad9 : Return Key.NumPad7 + Pressed - Keys.NumPad7
                Case Keys.NumPad0 : Return Key.NumPad0
                Case Keys.Escape : Return Key.Escape
                Case Keys.OemMinus : Return Key.Minus
                Case Keys.Oemplus : Return Key.Equals
                Case Keys.Back : Return Key.Back
                Case Keys.Tab : Return Key.Tab
                Case Keys.OemOpenBrackets : Return Key.LeftBracket
                Case Keys.OemCloseBrackets : Return Key.RightBracket
                Case Keys.Return : Return Key.Return
                ' The message gives one code for either Control key, so the right one reads as
                ' LeftControl here, unlike DirectInput, which keeps them apart.
                Case Keys.ControlKey, Keys.LControlKey : Return Key.LeftControl
                Case Keys.OemSemicolon : Return Key.SemiColon
                Case Keys.OemQuotes : Return Key.Apostrophe
                Case Keys.Oemtilde : Return Key.Grave
                ' Likewise, either Shift key reads as LeftShift here.
                Case Keys.ShiftKey, Keys.LShiftKey : Return Key.LeftShift
                Case Keys.OemBackslash, Keys.OemPipe : Return Key.BackSlash
                Case Keys.Oemcomma : Return Key.Comma
                Case Keys.OemPeriod : Return Key.Period
                Case Keys.OemQuestion : Return Key.Slash
                Case Keys.RShiftKey : Return Key.RightShift
                Case Keys.Multiply : Return Key.NumPadStar
                Case Keys.Menu, Keys.LMenu : Return Key.LeftAlt
                Case Keys.Space : Return Key.Space
                Case Keys.CapsLock : Return Key.Capital
                Case Keys.NumLock : Return Key.Numlock
                Case Keys.Scroll : Return Key.Scroll
                Case Keys.Subtract : Return Key.NumPadMinus
                Case Keys.Add : Return Key.NumPadPlus
                Case Keys.Decimal : Return Key.NumPadPeriod
                Case Keys.F11 : Return Key.F11
                Case Keys.F12 : Return Key.F12
                Case Keys.RControlKey : Return Key.RightControl
                Case Keys.Divide : Return Key.Divide
                Case Keys.RMenu : Return Key.RightAlt
                Case Keys.Pause : Return Key.Pause
                Case Keys.Home : Return Key.Home
                Case Keys.Up : Return Key.Up
                Case Keys.PageUp : Return Key.PageUp
                Case Keys.Left : Return Key.Left
                Case Keys.Right : Return Key.Right
                Case Keys.End : Return Key.End
                Case Keys.Down : Return Key.Down
                Case Keys.PageDown : Return Key.PageDown
                Case Keys.Insert : Return Key.Insert
                Case Keys.Delete : Return Key.Delete
            End Select
            Return 0
        End Function
    End Class
End Namespace
