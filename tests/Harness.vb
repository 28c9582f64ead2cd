Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

' The program's state is shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' steps on one thread, the one that owns the program's windows, with the main
''' window shown as the program starts it; builds the cartridges the tests play.
''' </summary>
Module Harness
    Private ReadOnly Steps As New BlockingCollection(Of Action)

    Sub New()
        Dim Ui As New Thread(Sub()
                                 For Each DoStep As Action In Steps.GetConsumingEnumerable()
                                     DoStep()
                                 Next
                             End Sub)
        Ui.IsBackground = True
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
    End Sub

    Public Sub OnUi(ByVal Body As Action)
        Dim Failure As ExceptionDispatchInfo = Nothing
        Using Done As New ManualResetEventSlim
            Steps.Add(Sub()
                          Try
                              If Not frmmain.Instance.Visible Then frmmain.Instance.Show()
                              Body()
                          Catch ex As Exception
                              Failure = ExceptionDispatchInfo.Capture(ex)
                          End Try
                          Done.Set()
                      End Sub)
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    ''' <summary>
    ''' A cartridge of Banks banks whose program, at &amp;H150 after the header's NOP and JP
    ''' &amp;H150, is Code; each bank but the first starts with its own number.
    ''' </summary>
    Public Function Rom(ByVal Code() As Byte, Optional ByVal CartType As Byte = 0, Optional ByVal Banks As Integer = 2, Optional ByVal GbcFlag As Byte = 0) As String
        Dim Image(Banks * &H4000 - 1) As Byte
        Image(&H101) = &HC3
        Image(&H102) = &H50
        Image(&H103) = &H1
        Text.Encoding.ASCII.GetBytes("TESTROM", 0, 7, Image, &H134)
        Image(&H143) = GbcFlag
        Image(&H147) = CartType
        Image(&H148) = CByte(Math.Log(Banks, 2) - 1)
        For Bank As Integer = 1 To Banks - 1
            Image(Bank * &H4000) = CByte(Bank)
        Next
        Code.CopyTo(Image, &H150)
        Dim Path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(Path, Image)
        Return Path
    End Function

    ''' <summary>
    ''' Opens the cartridge as File > Open rom does, and runs it for about Frames frames.
    ''' </summary>
    Public Sub Play(ByVal Path As String, Optional ByVal Frames As Integer = 3)
        RunFor(Frames, Sub() frmmain.Instance.OpenRom(Path))
    End Sub

    ''' <summary>
    ''' Runs the loaded game on for about Frames frames.
    ''' </summary>
    Public Sub RunOn(ByVal Frames As Integer)
        RunFor(Frames, AddressOf RunCpu2)
    End Sub

    ' The emulation loop handles the windows' messages once a frame; a timer there stops it.
    Private Sub RunFor(ByVal Frames As Integer, ByVal Start As Action)
        Dim Last As Integer = FrameCount + Frames
        Using Stopper As New Windows.Forms.Timer With {.Interval = 1}
            AddHandler Stopper.Tick, Sub() If FrameCount >= Last Then bCpuRun = False
            Stopper.Start()
            Start()
        End Using
    End Sub

    ''' <summary>
    ''' A key pressed (Down) or released in one of the program's windows.
    ''' </summary>
    Public Sub KeyMessage(ByVal Key As Keys, ByVal Down As Boolean)
        Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(frmmain.Instance.Handle, If(Down, &H100, &H101), New IntPtr(Key), IntPtr.Zero)
        Application.FilterMessage(m)
    End Sub
End Module
