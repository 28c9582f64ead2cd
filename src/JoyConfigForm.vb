' Lets the user rebind the emulator's pad, action, start, select and speed keys by clicking a slot
' button and then pressing a key. confkeys shows the form, labels the ten KeyButtons from the
' current Variables bindings, then keeps calling DoEvents and CheckKeys2 until the close button or
' the form's closing sets done. CheckKeys2 polls DirectInput and passes each newly pressed key to
' ckeydown. ckeydown stores that key in the slot held in wk, saves it with SaveSetting and
' relabels its button. The shared Instance property supplies one reusable form and creates a new
' one once the old one is disposed.
Imports Microsoft.DirectX.DirectInput, System.Threading
Public Class JoyConfigForm
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' The new form becomes the shared instance only when Instance is creating it, or when this
    ''' form's type declares the program's entry point; any exception from that check is ignored.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If JoyConfigForm_ Is Nothing Then
            If JoyConfigForminit_ Then
                JoyConfigForm_ = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        JoyConfigForm_ = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Private Shared JoyConfigForm_ As JoyConfigForm
    Public Shared Property Instance() As JoyConfigForm
        Get
            ' JoyConfigForminit_ is set only around this New call, so the constructor can tell it
            ' was made here and store itself as JoyConfigForm_.
            If (JoyConfigForm_ Is Nothing OrElse JoyConfigForm_.IsDisposed) Then
                JoyConfigForminit_ = True
                JoyConfigForm_ = New JoyConfigForm
                JoyConfigForminit_ = False
            End If
            Return JoyConfigForm_
        End Get
        Set(ByVal Value As JoyConfigForm)
            JoyConfigForm_ = Value
        End Set
    End Property
    Private Shared JoyConfigForminit_ As Boolean
#End Region
    ''' <summary>
    ''' done ends the polling loop in confkeys once it is nonzero; wk is the index of the button
    ''' waiting for a key, and -1 means no button is waiting.
    ''' </summary>
    Dim done, wk As Integer
    Public Sub confkeys()
        Me.Show()
        done = 0
        wk = -1
        ' Button indices 0 to 9 stand for up, down, left, right, A, B, start, select and the two
        ' speed keys, the same order ckeydown's cases use.
        key = Variables.PadUp : KeyButtons(0).Text = key.ToString
        key = Variables.PadDown : KeyButtons(1).Text = key.ToString
        key = Variables.PadLeft : KeyButtons(2).Text = key.ToString
        key = Variables.PadRight : KeyButtons(3).Text = key.ToString
        key = Variables.ButtonA : KeyButtons(4).Text = key.ToString
        key = Variables.ButtonB : KeyButtons(5).Text = key.ToString
        key = Variables.StartKey1 : KeyButtons(6).Text = key.ToString
        key = Variables.SelectKey1 : KeyButtons(7).Text = key.ToString
        key = Variables.SpeedKeyD : KeyButtons(8).Text = key.ToString
        key = Variables.SpeedKeyU : KeyButtons(9).Text = key.ToString
        ' This loop blocks the caller but keeps the form responsive, and it polls again at once
        ' with no pause; the form is hidden afterward, not disposed.
        Do
            Application.DoEvents()
            CheckKeys2()
        Loop While done = 0
        MyClass.Hide()
    End Sub
    ''' <summary>
    ''' Keys pressed while wk is -1 are ignored. For example, clicking button 4 sets wk to 4; the
    ''' next fresh key goes into ButtonA, is saved as "ab", and wk returns to -1, so only one key is
    ''' taken per click.
    ''' </summary>
    Private Sub ckeydown(ByRef key As Key)
        If wk > -1 Then
            Select Case wk
                Case 0
                    Variables.PadUp = key
                    SaveSetting("GBE", "Joy", "up", Variables.PadUp)
                    KeyButtons(0).Text = key.ToString
                Case 1
                    Variables.PadDown = key
                    SaveSetting("GBE", "Joy", "dn", Variables.PadDown)
                    KeyButtons(1).Text = key.ToString
                Case 2
                    Variables.PadLeft = key
                    SaveSetting("GBE", "Joy", "lf", Variables.PadLeft)
                    KeyButtons(2).Text = key.ToString
                Case 3
                    Variables.PadRight = key
                    SaveSetting("GBE", "Joy", "rg", Variables.PadRight)
                    KeyButtons(3).Text = key.ToString
                Case 4
                    Variables.ButtonA = key
                    SaveSetting("GBE", "Joy", "ab", Variables.ButtonA)
                    KeyButtons(4).Text = key.ToString
                Case 5
                    Variables.ButtonB = key
                    SaveSetting("GBE", "Joy", "bb", Variables.ButtonB)
                    KeyButtons(5).Text = key.ToString
                Case 6
                    Variables.StartKey1 = key
                    ' The start key is saved under three setting names, and the select key below
                    ' under two.
                    SaveSetting("GBE", "Joy", "st1", Variables.StartKey1)
                    SaveSetting("GBE", "Joy", "st2", Variables.StartKey1)
                    SaveSetting("GBE", "Joy", "st3", Variables.StartKey1)
                    KeyButtons(6).Text = key.ToString
                Case 7
                    Variables.SelectKey1 = key
                    SaveSetting("GBE", "Joy", "sl1", Variables.SelectKey1)
                    SaveSetting("GBE", "Joy", "sl2", Variables.SelectKey1)
                    KeyButtons(7).Text = key.ToString
                Case 8
                    Variables.SpeedKeyD = key
                    SaveSetting("GBE", "Joy", "spdd", Variables.SpeedKeyD)
                    KeyButtons(8).Text = key.ToString
                Case 9
                    Variables.SpeedKeyU = key
                    SaveSetting("GBE", "Joy", "spdu", Variables.SpeedKeyU)
                    KeyButtons(9).Text = key.ToString
            End Select
            wk = -1
        End If
    End Sub
    Private Sub KeyButtons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KeyButtons.Click
        ' KeyButtons is a control array, and GetIndex finds which button raised the click.
        Dim Index As Short = KeyButtons.GetIndex(eventSender)
        wk = Index
        KeyButtons(Index).Text = "..."
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseButton.Click
        done = 1
    End Sub
    ''' <summary>
    ''' Closing the form also sets done, so confkeys leaves its loop.
    ''' </summary>
    Private Sub JoyConfigForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        done = 1
    End Sub
    Private Sub JoyConfigForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub CheckKeys2()
        Try
            kstate = DInput.GetCurrentKeyboardState()
            For key = 0 To 255
                ' Only a key not already marked in kOldstate calls ckeydown, so a held key assigns
                ' a slot once instead of on every poll; its release clears the mark.
                If Not kOldstate(key) And kstate(key) Then
                    ckeydown(key)
                    kOldstate(key) = True
                ElseIf kOldstate(key) And Not kstate(key) Then
                    kOldstate(key) = False
                End If
            Next key
        Catch
            ' When reading the keyboard fails, DirectInput is set up if it does not exist yet and
            ' the device is acquired again; errors here are ignored, and the next poll tries
            ' again.
            If DInput Is Nothing Then initDirectInput()
            Try
                DInput.Acquire()
            Catch
            End Try
        End Try
    End Sub
End Class
