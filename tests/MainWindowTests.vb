Imports System.Drawing

''' <summary>
''' The main window's menu items, clicked as the menu clicks them.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub ThePictureIsDrawnScaledInTheWindow()
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 ' CopyFromScreen reads the screen, not the window's bitmap, so the window is
                 ' raised to keep others from covering it.
                 Main.BringToFront()
                 Play(MemoryTests.TileRom())
                 ' The area is taken as screen coordinates. At 2x, the 160 by 144 picture fills
                 ' 320 by 288.
                 Dim Area As Rectangle = Main.getrect()
                 Assert.Equal(New Size(320, 288), Area.Size)
                 Using Shot As New Bitmap(Area.Width, Area.Height)
                     Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Shot)
                         g.CopyFromScreen(Area.Location, Point.Empty, Area.Size)
                     End Using
                     ' Tile 1 is black over the first 16 by 16 pixels, tile 0 white after them.
                     Assert.Equal(Color.Black.ToArgb(), Shot.GetPixel(15, 15).ToArgb())
                     ' Pixels 15 and 16 straddle the edge where the first 8-pixel tile ends after
                     ' doubling.
                     Assert.Equal(Color.White.ToArgb(), Shot.GetPixel(16, 15).ToArgb())
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub FrameSkipItemsChooseTheFramesThatDrawScreenPresents()
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 Play(MemoryTests.TileRom(), 1)
                 ' No skip presents every one of the twelve frames.
                 Assert.Equal(12, Presented(Main.NoSkipItem))
                 ' set 1.3x skips one frame in 4, set x3 shows one frame in 3.
                 Assert.Equal(9, Presented(Main.Skip13Item))
                 ' Set x3 presents 4 of 12. The check marks follow the last item clicked.
                 Assert.Equal(4, Presented(Main.Skip3xItem))
                 Assert.True(Main.Skip3xItem.Checked)
                 Assert.False(Main.Skip13Item.Checked)
                 ' This goes back to no skip so that later tests draw every frame.
                 Main.NoSkipItem.PerformClick()
             End Sub)
    End Sub

    ''' <summary>
    ''' Each DrawScreen call is one frame, and SkipFrame afterwards tells whether that frame was
    ''' presented. Each item's twelve frames start from FPS = 0.
    ''' </summary>
    Private Shared Function Presented(ByVal Item As MenuItem) As Integer
        Dim Count As Integer
        Item.PerformClick()
        FPS = 0
        For Frame As Integer = 1 To 12
            DrawScreen()
            If Not SkipFrame Then Count += 1
        Next
        Return Count
    End Function

    <Fact>
    Public Sub ShowBgOffLeavesTheBackgroundUndrawn()
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 ' The click toggles the item, so Finally clicks it again to restore it even if an
                 ' assertion fails.
                 Main.ShowBgItem.PerformClick()
                 Try
                     Assert.False(Main.ShowBgItem.Checked)
                     ' vram is filled with a marker first, so an unchanged 12345 shows that no
                     ' background was drawn.
                     MemoryTests.Fill(vram, 12345S)
                     Play(MemoryTests.TileRom())
                     Assert.Equal(12345S, vram(0, 0))
                 Finally
                     Main.ShowBgItem.PerformClick()
                 End Try
                 ' With the background back on, two frames overwrite the marker with the drawn
                 ' value 0.
                 RunOn(2)
                 Assert.Equal(0S, vram(0, 0))
             End Sub)
    End Sub

    <Fact>
    Public Sub CoreMode2RunsARomToTheSameResultAsMode1()
        Dim Code() As Byte = {
            &H3E, &H35, &HC6, &H47, &H27, &HEA, &H0, &HC0,     ' LD A,35 : ADD A,47 : DAA
            &H6, &HF, &H90, &HEA, &H1, &HC0,                   ' SUB 0F
            &HCB, &H37, &HEA, &H2, &HC0,                       ' SWAP A
            &HCB, &H27, &HEA, &H3, &HC0,                       ' SLA A
            &HF5, &HC1, &H79, &HEA, &H4, &HC0,                 ' the flags
            &HCB, &HD7, &HCB, &H8F, &HEA, &H5, &HC0,           ' SET 2,A : RES 1,A
            &HCB, &H57, &HF5, &HC1, &H79, &HEA, &H6, &HC0,     ' BIT 2,A and its flags
            &H21, &H34, &H12, &H9, &H7C, &HEA, &H7, &HC0,      ' ADD HL,BC
            &H7D, &HEA, &H8, &HC0,
            &H18, &HFE}
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 ' There is one row of nine results per core mode, read from C000 to C008.
                 Dim Results(1)() As Integer
                 For Mode As Integer = 0 To 1
                     ' The core menu's first two items pick modes 1 and 2, as the CoreMode check
                     ' confirms.
                     CType(Main.CoreMenu.MenuItems(Mode), MenuItem).PerformClick()
                     Play(Rom(Code))
                     Assert.Equal(Mode + 1, CoreMode)
                     Results(Mode) = New Integer(8) {}
                     For i As Integer = 0 To 8
                         Results(Mode)(i) = RAM(&HC000 + i)(0)
                     Next
                 Next
                 ' Mode 1 is restored before the comparisons, so a mismatch does not leave mode 2
                 ' set for later tests.
                 Main.CoreMode1Item.PerformClick()
                 Assert.Equal(Results(0), Results(1))
                 ' 35 + 47 gives 7C, which DAA adjusts to 82, the decimal sum. Then 82 - 0F = 73,
                 ' SWAP gives 37, and SLA gives 6E.
                 Assert.Equal(&H82, Results(0)(0))
                 ' SLA of 6E leaves no flags, so A is loaded as 0 from them. SET 2 : RES 1 then
                 ' make it 4.
                 Assert.Equal(4, Results(0)(5))
                 ' BIT of a set bit clears Z and sets H.
                 Assert.Equal(&H20, Results(0)(6))
             End Sub)
    End Sub

    <Fact>
    Public Sub ResetPutsTheRegistersBack()
        Dim Code() As Byte = {
            &H3E, &H42, &H31, &H0, &HC1,    ' LD A,42 : LD SP,C100
            &H18, &HFE}
        OnUi(Sub()
                 Play(Rom(Code))
                 Assert.Equal(&H42, Accumulator)
                 frmmain.Instance.ResetItem.PerformClick()
                 ' Reset replaces the program's A = 42 and SP = C100 with the start values.
                 Assert.Equal(&H100, ProgramCounter)
                 Assert.Equal(1, Accumulator)
                 Assert.Equal(&HFFFE, StackPointer)
             End Sub)
    End Sub

    <Fact>
    Public Sub EmulateGbcRunsColourCartridgesInColourOnly()
        ' The accumulator at the start tells the two apart.
        Dim Code() As Byte = {&HEA, &H0, &HC0, &H18, &HFE}
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 Main.EmulateGbcItem.PerformClick()
                 Try
                     Assert.True(Main.EmulateGbcItem.Checked)
                     ' GbcFlag &H80 marks a colour cartridge. With the item checked, it starts in
                     ' mode 1 with A = &H11.
                     Play(Rom(Code, GbcFlag:=&H80))
                     Assert.Equal(1, GameBoyMode)
                     Assert.Equal(&H11, RAM(&HC000)(0))
                     ' A plain cartridge starts in mode 0 with A = 1, even with the item checked.
                     Play(Rom(Code))
                     Assert.Equal(0, GameBoyMode)
                     Assert.Equal(1, RAM(&HC000)(0))
                 Finally
                     Main.EmulateGbcItem.PerformClick()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub ResolutionSizesThePictureAndTheWindow()
        OnUi(Sub()
                 Dim Main As frmmain = frmmain.Instance
                 Play(MemoryTests.TileRom(), 1)
                 Main.Resolution3xItem.PerformClick()
                 Try
                     ' 3x scales 160 by 144 to 480 by 432. The client area is held only to a range
                     ' because of the borders around the picture.
                     Assert.Equal(New Size(480, 432), Main.Picture1.Size)
                     Assert.InRange(Main.ClientSize.Width, 488, 504)
                     Assert.InRange(Main.ClientSize.Height, 440, 456)
                     Assert.True(Main.Resolution3xItem.Checked)
                     Assert.False(Main.Resolution2xItem.Checked)
                 Finally
                     Main.Resolution2xItem.PerformClick()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub TheDebugWindowShowsTheLoadedCartridge()
        OnUi(Sub()
                 ' Cartridge type 3 and eight banks are what the window's fields must name.
                 Play(Rom({&H18, &HFE}, CartType:=3, Banks:=8), 1)
                 frmmain.Instance.DebugWindowItem.PerformClick()
                 Dim Window As RomInfoForm = RomInfoForm.DefInstance
                 Try
                     Assert.Equal("Debug", Window.Text)
                     Assert.Equal("MBC1+RAM+BATTERY", Window.Cart.Text)
                     Assert.Equal("TESTROM", Window.iName.Text)
                     ' Eight 16 KB banks make 128 KB, and the second line is the bank count.
                     Assert.Equal("128 KB" & vbNewLine & "8", Window.RomSizeValue.Text)
                 Finally
                     Window.Close()
                 End Try
             End Sub)
    End Sub
End Class
