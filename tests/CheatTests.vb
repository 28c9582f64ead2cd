Imports System.Reflection

''' <summary>
''' The Cheat Codes window with a game running.
''' </summary>
Public Class CheatTests

    ' C000, C001 and C002 hold 5A. Some frames later C001 becomes 77, and from then on C002 counts
    ' the frames.
    Private Shared ReadOnly Code() As Byte = {
        &H3E, &H5A, &HEA, &H0, &HC0, &HEA, &H1, &HC0, &HEA, &H2, &HC0,
        &H1, &HFF, &HFF, &HB, &H78, &HB1, &H20, &HFB,   ' LD BC,FFFF : DEC BC until 0
        &H3E, &H77, &HEA, &H1, &HC0,
        &HF0, &H44, &HFE, &H90, &H20, &HFA,             ' wait for line 144
        &H21, &H2, &HC0, &H34,                          ' INC (C002)
        &HF0, &H44, &HFE, &H90, &H28, &HFA,             ' wait for another line
        &H18, &HEE}

    ' The window opened from the menu while the game runs, closed after Body.
    Private Shared Sub WithWindow(ByVal Body As Action(Of frmCheat))
        OnUi(Sub()
                 Play(Rom(Code), 2)
                 ' Play runs the cartridge for about two frames. The tests rely on C000, C001 and
                 ' C002 already holding 5A by then, while C001 has not yet turned 77.
                 frmmain.Instance.CheatCodesItem.PerformClick()
                 Dim Window As frmCheat = frmCheat.DefInstance
                 Try
                     Body(Window)
                 Finally
                     ' Closing in Finally keeps a failed assertion from leaving the window open
                     ' into the next test, which runs on the same thread and shares the program's
                     ' state.
                     Window.Close()
                 End Try
             End Sub)
    End Sub

    Private Shared Sub Find(ByVal Window As frmCheat, ByVal Size As Integer, ByVal Value As String, Optional ByVal Again As Boolean = False)
        ' Size is an index into the size box. 0 gives one-byte entries such as "49152,0 :90". 1
        ' reads wider values, such as 23130, which is &H5A5A from two bytes of 5A.
        Window.cmbsiz.SelectedIndex = Size
        Window.txtVal.Text = Value
        ' Again clicks Rescmd, which narrows the results already found, instead of cmdFind, which
        ' searches afresh.
        If Again Then Window.Rescmd.PerformClick() Else Window.cmdFind.PerformClick()
    End Sub

    ' A double-click on a found entry.
    Private Shared Sub Choose(ByVal Window As frmCheat, ByVal Entry As String)
        ' IndexOf gives -1 when Entry is not in the found list, and DoubleClick passes that on as
        ' no line chosen.
        DoubleClick(Window, Window.lsttm, Window.lsttm.Items.IndexOf(Entry))
    End Sub

    ' A double-click on line Index of List, -1 for none.
    Private Shared Sub DoubleClick(ByVal Window As frmCheat, ByVal List As ListBox, ByVal Index As Integer)
        List.SelectedIndex = Index
        ' The handler is found by name, either lsttm_DoubleClick or lstAdr_DoubleClick, and
        ' invoked through reflection because it is not public.
        GetType(frmCheat).GetMethod(List.Name & "_DoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window, {List, EventArgs.Empty})
    End Sub

    ' Text typed in the prompt that Body opens, then OK; Nothing for Cancel.
    Private Shared Sub Answer(ByVal Text As String, ByVal Body As Action)
        ' A form timer ticks on this thread even while Body's prompt runs its own message loop, so
        ' the answer can be given from inside that loop. Leaving the Using stops the timer.
        Using User As New Windows.Forms.Timer With {.Interval = 20}
            AddHandler User.Tick, Sub()
                                      For Each Prompt As Form In Application.OpenForms
                                          ' Forms without an accept button are skipped. Ticks that
                                          ' come before the prompt opens therefore find nothing,
                                          ' and the timer tries again.
                                          If Prompt.AcceptButton Is Nothing Then Continue For
                                          If Text Is Nothing Then
                                              ' Setting DialogResult on a modal form closes it,
                                              ' and ShowDialog returns that result.
                                              Prompt.DialogResult = DialogResult.Cancel
                                          Else
                                              ' The answer goes into the prompt's first text box.
                                              ' First throws if the prompt has none.
                                              Prompt.Controls.OfType(Of TextBox)().First().Text = Text
                                              Prompt.DialogResult = DialogResult.OK
                                          End If
                                          ' Only one prompt is answered per tick.
                                          Exit For
                                      Next
                                  End Sub
            ' The timer must run before Body starts, because a Body that shows a modal prompt
            ' returns only once the prompt is closed.
            User.Start()
            Body()
        End Using
    End Sub

    Private Shared Function Lines(ByVal List As ListBox) As String()
        ' Each entry is turned into its text so that whole lists can be compared in assertions.
        Return List.Items.Cast(Of Object).Select(Function(Item) CStr(Item)).ToArray()
    End Function

    <Fact>
    Public Sub FindThenResumeKeepOnlyTheAddressesThatStillHoldTheValue()
        WithWindow(Sub(Window)
                       ' Resume before any Find has nothing to narrow.
                       Find(Window, 0, "90", Again:=True)
                       Assert.Empty(Lines(Window.lsttm))
                       Find(Window, 0, "90")
                       ' Decimal 49152 is &HC000 and 90 is &H5A. The found list may hold no
                       ' address other than the three the program wrote.
                       Assert.Superset(New HashSet(Of String)({"49152,0 :90", "49153,0 :90", "49154,0 :90"}), New HashSet(Of String)(Lines(Window.lsttm)))
                       ' Thirty more frames let C001 become 77 and C002 count frames, so only C000
                       ' still holds 90.
                       RunOn(30)
                       Find(Window, 0, "90", Again:=True)
                       Assert.Contains("49152,0 :90", Lines(Window.lsttm))
                       Assert.DoesNotContain("49153,0 :90", Lines(Window.lsttm))
                       Assert.DoesNotContain("49154,0 :90", Lines(Window.lsttm))
                       ' A value that none of them holds leaves none.
                       Find(Window, 0, "91", Again:=True)
                       Assert.Empty(Lines(Window.lsttm))
                   End Sub)
    End Sub

    <Fact>
    Public Sub WithNoLineChosenADoubleClickAndCopyAddNothing()
        WithWindow(Sub(Window)
                       Find(Window, 0, "90")
                       Choose(Window, "49152,0 :90")
                       ' A double-click with no line selected must not add an entry.
                       DoubleClick(Window, Window.lsttm, -1)
                       Window.lstAdr.SelectedIndex = -1
                       ' With no cheat selected, Copy must not duplicate anything.
                       Window.cmdCopy.PerformClick()
                       Choose(Window, "49153,0 :90")
                       ' Only the two real choices reach the cheat list, in the order they were
                       ' made.
                       Assert.Equal({"49152,0 :90", "49153,0 :90"}, Lines(Window.lstAdr))
                   End Sub)
    End Sub

    <Fact>
    Public Sub TheValueAndAddressPromptsChangeOnlyTheChosenCheatAndOnlyWhenAnswered()
        WithWindow(Sub(Window)
                       Find(Window, 0, "90")
                       Choose(Window, "49152,0 :90")
                       Window.lstAdr.SelectedIndex = 0
                       ' Copy duplicates the selected first cheat. The prompts below change the
                       ' new second entry.
                       Window.cmdCopy.PerformClick()
                       ' The copy takes a value of its own.
                       Answer("40", Sub() DoubleClick(Window, Window.lstAdr, 1))
                       Assert.Equal({"49152,0 :90", "49152,0 :40"}, Lines(Window.lstAdr))
                       ' Cancel keeps the value and the address.
                       Answer(Nothing, Sub() DoubleClick(Window, Window.lstAdr, 1))
                       Window.lstAdr.SelectedIndex = 1
                       ' The click on cmdCo opens the prompt whose answer replaces the selected
                       ' entry's address, as the answer 49153 below shows.
                       Answer(Nothing, AddressOf Window.cmdCo.PerformClick)
                       Assert.Equal({"49152,0 :90", "49152,0 :40"}, Lines(Window.lstAdr))
                       Window.lstAdr.SelectedIndex = 1
                       Answer("49153", AddressOf Window.cmdCo.PerformClick)
                       ' Only the second entry's address changes, and its value 40 stays.
                       Assert.Equal({"49152,0 :90", "49153,0 :40"}, Lines(Window.lstAdr))
                   End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptyValueBoxIsSurvived()
        WithWindow(Sub(Window)
                       Find(Window, 0, "")
                       ' Value 0 matches more than the 100000 that the search keeps.
                       Assert.Equal(100000, Window.lsttm.Items.Count)
                       ' tcheats is private. Its length shows that the stored results are capped
                       ' at the same 100000 as the shown list.
                       Dim Found As Array = GetType(frmCheat).GetField("tcheats", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window)
                       Assert.Equal(100000, Found.Length)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ASavedListLoadsBackTheSame()
        ' GetTempFileName creates an empty file, which the save writes and the load reads back.
        Dim Path As String = IO.Path.GetTempFileName()
        ' Dialog is shared program state. The chooser in place now is kept so that Finally can put
        ' it back for later tests.
        Dim Chooser As clsDialog = Dialog
        WithWindow(Sub(Window)
                       Find(Window, 0, "90")
                       Choose(Window, "49152,0 :90")
                       ' Size 1 reads C000 and C001 together. Both hold 5A, so the value is 23130.
                       Find(Window, 1, "23130")
                       Choose(Window, "49152,0:23130")
                       Dim Saved() As String = Lines(Window.lstAdr)
                       Assert.Equal({"49152,0 :90", "49152,0:23130"}, Saved)

                       ' ChosenFile answers every open and save dialog with Path.
                       Dialog = New ChosenFile(Path)
                       Try
                           Window.cmdSav.PerformClick()
                           ' cmdNew empties the cheat list, so the load must bring both entries
                           ' back from the file.
                           Window.cmdNew.PerformClick()
                           Assert.Empty(Lines(Window.lstAdr))
                           Window.cmdLod.PerformClick()
                           Assert.Equal(Saved, Lines(Window.lstAdr))
                       Finally
                           Dialog = Chooser
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub UseCheatsHoldsTheValueWhileTheGameChangesIt()
        WithWindow(Sub(Window)
                       Find(Window, 0, "90")
                       ' C002 is the address that the program increments each frame.
                       Choose(Window, "49154,0 :90")
                       Window.chkck.CheckState = CheckState.Checked
                       RunOn(30)
                       ' After thirty frames of increments, the held value 90 (&H5A) is still
                       ' there.
                       Assert.Equal(&H5A, RAM(&HC002)(0))
                       Window.chkck.CheckState = CheckState.Unchecked
                       RunOn(3)
                       ' Once unchecked, the game's own increments show within three frames.
                       Assert.True(RAM(&HC002)(0) > &H5A)
                       ' Restart leaves no cheat to hold it.
                       Window.cmdNew.PerformClick()
                       Window.chkck.CheckState = CheckState.Checked
                       ' The count is read after the box is checked again, so any rise shows that
                       ' no cheat is left to hold the value.
                       Dim Count As Integer = RAM(&HC002)(0)
                       RunOn(3)
                       Assert.True(RAM(&HC002)(0) > Count)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The file that the user chooses in the open and save dialogs.
    ''' </summary>
    Private Class ChosenFile
        Inherits clsDialog
        Private ReadOnly Path As String

        Public Sub New(ByVal Path As String)
            Me.Path = Path
        End Sub

        ''' <summary>
        ''' Title, start name and filter are ignored. Every open returns the same file.
        ''' </summary>
        Public Overrides Function ShowOpen(ByVal Owner As Integer, ByVal Title As String, ByVal StartName As String, ByVal Filter As String) As String
            Return Path
        End Function

        Public Overrides Function ShowSave(ByVal Owner As Integer, ByVal Title As String, ByVal StartName As String, ByVal Filter As String, ByVal DefaultExt As String) As String
            Return Path
        End Function
    End Class
End Class
