''' <summary>
''' The flags that the CPU's arithmetic leaves, as a cartridge reads them back.
''' </summary>
Public Class CpuTests

    <Fact>
    Public Sub DecAndSbcSetTheHalfCarryAndCarryOfABorrow()
        ' Each result's flags, through PUSH AF : POP HL, into C000, C001 and C002.
        Dim Code() As Byte = {
            &H3E, &H10, &H3D, &HF5, &HE1, &H7D, &HEA, &H0, &HC0,           ' DEC of 10
            &H3E, &H11, &H3D, &HF5, &HE1, &H7D, &HEA, &H1, &HC0,           ' DEC of 11
            &H3E, &H5, &H37, &HDE, &HFF, &HF5, &HE1, &H7D, &HEA, &H2, &HC0, ' SCF : SBC of 5 and FF
            &H18, &HFE}
        OnUi(Sub()
                 Play(Rom(Code))
                 ' N and H: the low nibble borrows.
                 Assert.Equal(&H60, RAM(&HC000)(0) And &HE0)
                 Assert.Equal(&H40, RAM(&HC001)(0) And &HE0)
                 ' 5 - FF - 1 leaves 5 with N, H and C.
                 Assert.Equal(&H70, RAM(&HC002)(0) And &HF0)
             End Sub)
    End Sub
End Class
