''' <summary>
''' Implements the arithmetic, logic, rotate, shift, stack, jump and interrupt-dispatch steps of an
''' 8-bit processor core, working on the shared Accumulator, StackPointer and ProgramCounter and on
''' registers passed ByRef. Each routine computes in Integer arithmetic, masks the result back to
''' 0..255 (0..65535 for the stack pointer), then updates flags through setZ, setN, setH and setC,
''' reading the carry through getC where needed. Memory goes through readM and WriteM, and the stack
''' grows downward: writes decrement StackPointer first, reads increment it afterwards. Calls,
''' restarts and interrupt dispatch store the high byte of ProgramCounter first, so the low byte
''' sits at the lower address, which is the order Return and ReturnFromInterrupt read back.
''' </summary>
Module z80cmd
    ''' <summary>
    ''' Module-wide scratch values shared by most routines. They hold the old bit or the unmasked
    ''' result only within a single call.
    ''' </summary>
    Dim tmp_val As Integer
    Dim tmp_val2 As Integer
    Public Sub RotateLeftThroughCarry(ByRef reg8 As Integer)             ' L bit rotation to left over reg8
        ' CInt of a True comparison is -1. CBool turns that back into True when the carry is
        ' written at the end. The old bit must be saved before the shift overwrites reg8. Example:
        ' 128 with carry clear becomes 0, sets Z and leaves carry set.
        tmp_val = CInt((reg8 And 128) = 128)         ' Keep 7th bit
        ' CShort(True) is -1, so negating it gives 1 when the carry is set and 0 otherwise.
        reg8 = ((reg8 * 2) Or (-CShort(getC())))   ' rotate and replace last bit with carry
        reg8 = reg8 And 255
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
        setC(CBool(tmp_val))
    End Sub
    Public Sub RotateLeftAccumulatorThroughCarry()                                    ' L bit rotation to left over A
        tmp_val = CInt((Accumulator And 128) = 128)          ' Keep 7th bit
        Accumulator = ((Accumulator * 2) Or (-CShort(getC())))   ' rotate and replace last bit with carry
        Accumulator = Accumulator And 255
        setZ(CByte(Accumulator = 0))
        setN(0)
        setH(0)
        setC(CBool(tmp_val))
    End Sub
    Public Sub RotateLeftCircular(ByRef reg8 As Integer)           ' L bit rotation with bit copy
        ' The carry is set first and then read back into bit 0, so bit 7 moves both into the carry
        ' and around to bit 0. Example: 129 becomes 3 with carry set.
        setC(((reg8 And 128) = 128))
        reg8 = ((reg8 * 2) Or (-CShort(getC())))   ' rotate and replace last bit with carry
        reg8 = reg8 And 255
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
    End Sub
    Public Sub RotateLeftCircularAccumulator()                                 ' L bit rotation with bit copy in A
        setC(((Accumulator And 128) = 128))
        Accumulator = ((Accumulator * 2) Or (-CShort(getC())))  ' rotate and replace last bit with carry
        Accumulator = Accumulator And 255
        setZ(CByte(Accumulator = 0))
        setN(0)
        setH(0)
    End Sub
    Public Sub RotateRightThroughCarry(ByRef reg8 As Integer)          ' R bit rotation over reg8
        ' No mask is needed after shifting right: integer division by 2 keeps the value within
        ' 0..127, and the carry adds at most 128.
        tmp_val = CInt((reg8 And 1) = 1)           ' Keep bit 0
        reg8 = ((reg8 \ 2) Or ((-CShort(getC())) * 128))   ' rotate and put carry into bit 7
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
        setC(CBool(tmp_val))
    End Sub
    Public Sub RotateRightAccumulatorThroughCarry()                                      ' R bit rotation over A
        tmp_val = CInt((Accumulator And 1) = 1)               ' Keep bit 0
        Accumulator = ((Accumulator \ 2) Or ((-CShort(getC())) * 128))      ' rotate and put carry into bit 7
        setZ(CByte(Accumulator = 0))
        setN(0)
        setH(0)
        setC(CBool(tmp_val))
    End Sub
    Public Sub RotateRightCircular(ByRef reg8 As Integer)           ' R bit rotation with bit copy
        ' Bit 0 is copied to the carry before the shift and then read back into bit 7. Example: 1
        ' becomes 128 with carry set.
        setC(((reg8 And 1) = 1))
        reg8 = ((reg8 \ 2) Or ((-CShort(getC())) * 128))      ' rotate and put carry into bit 7
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
    End Sub
    Public Sub RotateRightCircularAccumulator()                                      ' R bit rotation with bit copy over A
        setC(((Accumulator And 1) = 1))
        Accumulator = ((Accumulator \ 2) Or ((-CShort(getC())) * 128))      ' rotate and put carry into bit 7
        setZ(CByte(Accumulator = 0))
        setN(0)
        setH(0)
    End Sub
    'Shifts'
    Public Sub ShiftLeftArithmetic(ByRef reg8 As Integer)           ' L shift with bit copy
        ' Bit 7 leaves through the carry, and bit 0 fills with zero. Example: 129 becomes 2 with
        ' carry set.
        setC((reg8 And 128) = 128)
        reg8 = ((reg8 * 2) And 255)
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
    End Sub

    Public Sub ShiftRightArithmetic(ByRef reg8 As Integer)           ' R shift with bit copy
        setC((reg8 And 1) = 1)
        ' Or-ing in the old bit 7 keeps the sign bit. Example: 129 becomes 192 with carry set.
        reg8 = ((reg8 \ 2) Or (reg8 And 128))
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
    End Sub
    Public Sub ShiftRightLogical(ByRef reg8 As Integer)           ' R shift without bit copy
        setC((reg8 And 1) = 1)
        reg8 = (reg8 \ 2)
        setZ(CByte(reg8 = 0))
        setH(0)
        setN(0)
    End Sub
    'Arithmetic and Logic Functions'
    Public Sub Subtract(ByRef reg8 As Integer)
        ' The difference can be negative. And 255 wraps it, so 5 minus 6 gives 255.
        tmp_val = Accumulator - reg8
        tmp_val2 = tmp_val And 255
        setZ(CByte(tmp_val2 = 0))
        setC(Accumulator < tmp_val2)
        setH(CByte((Accumulator And 15) < (tmp_val2 And 15)))
        ' The flag setters take 255 or True to set a flag and 0 or False to clear it. CByte of a
        ' True comparison gives 255.
        setN(255)
        Accumulator = tmp_val2
    End Sub
    Public Sub SubtractWithCarry(ByRef reg8 As Integer)
        tmp_val2 = -CShort(getC())
        tmp_val = (((Accumulator - reg8) - tmp_val2) And 255)
        setZ(CByte(tmp_val = 0))
        ' The borrows are read before the wrap: with the carry, 5 - 255 - 1 wraps back to 5.
        setC(((Accumulator - reg8) - tmp_val2) < 0)
        setH(CByte((((Accumulator And 15) - (reg8 And 15)) - tmp_val2) < 0))
        setN(255)
        Accumulator = tmp_val
    End Sub
    Public Sub Add(ByRef reg8 As Integer)
        ' Example: 200 plus 100 is 300. The result is 44, and bit 256 of the unmasked sum sets the
        ' carry.
        tmp_val = ((Accumulator + reg8) And 255)
        setZ(CByte(tmp_val = 0))
        setC((((Accumulator + reg8) And 256) <> 0))
        ' Half-carry is a carry out of the low nibble. For example, 15 plus 1 reaches 16.
        setH(CByte((((Accumulator And 15) + (reg8 And 15)) And 16) = 16))
        setN(0)
        Accumulator = tmp_val
    End Sub
    Public Sub AddWithCarry(ByRef reg8 As Integer)
        tmp_val = -CShort(getC())
        tmp_val2 = (((Accumulator + reg8) + tmp_val) And 255)
        setZ(CByte(tmp_val2 = 0))
        setC(((((Accumulator + reg8) + tmp_val) And 256) <> 0))
        setH(CByte(((((Accumulator And 15) + (reg8 And 15)) + tmp_val) And 16) <> 0))
        setN(0)
        Accumulator = tmp_val2
    End Sub
    'stack functions
    Public Sub Push(ByRef reg8 As Integer)
        ' Writes a single byte only. Pushing a 16-bit pair takes two calls, and Pop reads them
        ' back in reverse order.
        StackPointer -= 1
        WriteM(StackPointer, reg8)
    End Sub
    Public Sub Pop(ByRef reg8 As Integer)
        reg8 = readM(StackPointer)
        StackPointer += 1
    End Sub
    'Other functions
    Public Sub [And](ByRef value As Integer)
        Accumulator = (Accumulator And value)
        setZ(CByte(Accumulator = 0))
        setN(0)
        setC(0)
        ' This operation always sets half-carry and always clears carry, unlike Or and Xor, which
        ' clear both.
        setH(255)
    End Sub
    Public Sub [Or](ByRef value As Integer)
        Accumulator = (Accumulator Or value)
        setZ(CByte(Accumulator = 0))
        setN(0)
        setH(0)
        setC(0)
    End Sub
    Public Sub [Xor](ByRef value As Integer)
        Accumulator = (Accumulator Xor value)
        setZ(CByte(Accumulator = 0))
        setN(0)
        setH(0)
        setC(0)
    End Sub
    ''' <summary>
    ''' Sets the same flags as a subtraction but leaves the Accumulator unchanged. Z is set only
    ''' when both values are equal.
    ''' </summary>
    Public Sub Compare(ByRef value As Integer)
        setC(Accumulator < value)
        setH(CByte((Accumulator And 15) < (value And 15)))
        setZ(CByte(Accumulator = value))
        setN(255)
    End Sub
    Public Sub Decrement(ByRef reg8 As Integer)
        ' The old value is kept so the low nibble can be compared after the decrement.
        tmp_val = reg8
        reg8 -= 1
        reg8 = reg8 And 255
        ' A borrow from bit 4 leaves a larger low nibble, e.g. 10 becomes 0F.
        setH(CByte((reg8 And 15) > (tmp_val And 15)))
        setZ(CByte(reg8 = 0))
        setN(255)
    End Sub
    Public Sub Decrement16(ByRef reg81 As Integer, ByRef reg82 As Integer)
        ' A borrow from the low byte shows up as -1, and CInt(True) is -1, so the high byte drops
        ' by one. Example: 18,0 becomes 17,255. Flags are untouched.
        reg82 -= 1
        reg81 += CInt(reg82 < 0)
        reg81 = (reg81 And 255)
        reg82 = (reg82 And 255)
    End Sub
    Public Sub Increment(ByRef reg8 As Integer)
        reg8 += 1
        reg8 = (reg8 And 255)
        ' Half-carry is set when the low nibble wraps from 15 to 0.
        setH(CByte((reg8 And 15) = 0))
        setZ(CByte(reg8 = 0))
        setN(0)
    End Sub
    Public Sub Increment16(ByRef reg81 As Integer, ByRef reg82 As Integer)
        reg82 += 1
        ' CInt(True) is -1, so subtracting it adds one to the high byte when the low byte passes
        ' 255. Example: 0,255 becomes 1,0.
        reg81 -= CInt(reg82 > 255)
        reg81 = reg81 And 255
        reg82 = reg82 And 255
    End Sub
    Public Sub addHL(ByRef r1h As Integer, ByRef r1l As Integer)
        ' Flags are computed from the 16-bit values before RegH and RegL change. Carry comes from
        ' the full sum exceeding 65535, and half-carry from the low 12 bits exceeding 4095.
        setC(((RegH * 256 + RegL) + (r1h * 256 + r1l)) > 65535)
        setH(CByte(((RegH * 256 + RegL) And 4095) + ((r1h * 256) + r1l And 4095) > 4095))
        RegL += r1l
        RegH += r1h
        ' Carries the low-byte overflow into the high byte before both halves are masked. Z is
        ' left as it was.
        If (RegL > 255) Then
            RegH += 1
        End If
        RegL = RegL And 255
        RegH = RegH And 255
        setN(0)
    End Sub
    Public Sub addSP(ByRef Value As Integer)
        ' The operand is a signed byte, so 255 means -1.
        If Value > 127 Then
            Value = Value - 256
        End If
        tmp_val = StackPointer + Value
        tmp_val = (tmp_val And 65535)
        ' Carry and half-carry come out of bits 7 and 3 of the low byte.
        setC(((StackPointer Xor Value Xor tmp_val) And 256) > 0)
        setH(CByte(((StackPointer Xor Value Xor tmp_val) And 16) > 0))
        StackPointer = tmp_val
        setZ(0)
        setN(0)
    End Sub
    Public Sub SwapNibbles(ByRef reg8 As Integer)
        ' Exchanges the two nibbles. Example: 60 gives 3 Or 192, which is 195.
        reg8 = (reg8 \ 16) Or ((reg8 And 15) * 16)
        setZ(CByte(reg8 = 0))
        setN(0)
        setH(0)
        setC(0)
    End Sub
    Public Sub DecimalAdjustAccumulator()
        ' N chooses between correcting after an addition and after a subtraction. Example after an
        ' addition: 26 has a low nibble of 10, so it becomes 32, the packed decimal for 20.
        If GetN() = False Then
            If ((Accumulator And 15) >= 10) Or getH() Then
                Accumulator = Accumulator + 6
            End If
            If ((Accumulator And 240) >= 160) Or getC() Then
                Accumulator = Accumulator + 96
                ' Carry is only ever set here. When no high correction applies, it keeps its
                ' earlier value.
                setC(True)
            End If
        Else
            If ((Accumulator And 15) >= 10) Or getH() Then
                Accumulator = Accumulator - 6
            End If
            If ((Accumulator And 240) >= 160) Or getC() Then
                Accumulator = Accumulator - 96
                setC(True)
            End If
        End If
        Accumulator = Accumulator And 255
        setZ(CByte(Accumulator = 0))
        setH(0)
    End Sub
    Public Sub ComplementAccumulator()
        ' For values 0..255 this equals inverting every bit.
        Accumulator = 255 - Accumulator
        setH(255)
        setN(255)
    End Sub
    Public Sub Halt()
        ' With interrupts disabled, Halt returns at once and changes nothing.
        If Not InterruptMasterEnable Then
            Exit Sub
        End If
        ' Only bits set in both bytes count as pending.
        tmp_val = (RAM(65535)(0) And RAM(65295)(0))
        If tmp_val = 0 Then
            ' With nothing pending, ProgramCounter steps back one byte and no state changes.
            ProgramCounter -= 1
            Exit Sub
        End If
        StackPointer -= 1
        WriteM(StackPointer, (ProgramCounter \ 256))
        StackPointer -= 1
        WriteM(StackPointer, (ProgramCounter And 255))
        ' Further interrupts stay off until ReturnFromInterrupt sets the flag again.
        InterruptMasterEnable = False
        ' The lowest pending bit wins. Vectors are 64, 72, 80, 88 and 96, one for each of bits 0
        ' to 4, and only that bit is cleared in the byte at 65295.
        If (tmp_val And 1) = 1 Then
            ProgramCounter = 64
            RAM(65295)(0) = RAM(65295)(0) And 254
            Exit Sub
        End If
        If (tmp_val And 2) = 2 Then
            ProgramCounter = 72
            RAM(65295)(0) = RAM(65295)(0) And 253
            Exit Sub
        End If
        If (tmp_val And 4) = 4 Then
            ProgramCounter = 80
            RAM(65295)(0) = RAM(65295)(0) And 251
            Exit Sub
        End If
        If (tmp_val And 8) = 8 Then
            ProgramCounter = 88
            RAM(65295)(0) = RAM(65295)(0) And 247
            Exit Sub
        End If
        If (tmp_val And 16) = 16 Then
            ProgramCounter = 96
            RAM(65295)(0) = RAM(65295)(0) And 239
            Exit Sub
        End If
    End Sub
    '           'Bit operations' '
    Public Sub TestBit(ByRef reg8 As Integer, ByRef b As Integer)
        ' b is a mask such as 4 for bit 2, not a bit number. Carry is left unchanged.
        setZ(CByte((reg8 And b) = 0))
        setN(0)
        setH(255)
    End Sub
    Public Sub SetBit(ByRef reg8 As Integer, ByRef b As Integer)
        reg8 = reg8 Or b
    End Sub
    Public Sub ResetBit(ByRef reg8 As Integer, ByRef b As Integer)
        ' b must be the inverted mask. For example, 254 clears bit 0.
        reg8 = reg8 And b
    End Sub
    ' ' 'Jumps' ' ' '
    Public Sub JumpAbsolute(ByRef Adr As Integer, Optional ByRef cc As Boolean = True)
        If cc Then
            ProgramCounter = Adr
        End If
    End Sub
    Public Sub JumpRelative(ByRef value As Integer, Optional ByRef cc As Boolean = True)
        ' The offset is a signed byte, so 254 jumps back by 2. The offset is converted even when
        ' the condition fails.
        If value > 127 Then
            value = value - 256
        End If
        If cc Then
            ProgramCounter += value
        End If
    End Sub
    Public Sub zcall(ByRef Adr As Integer, Optional ByRef cc As Boolean = True)
        If cc Then
            StackPointer -= 1
            WriteM(StackPointer, ProgramCounter \ 256)
            StackPointer -= 1
            WriteM(StackPointer, (ProgramCounter And 255))
            ProgramCounter = Adr
        End If
    End Sub
    'Calls'
    Public Sub Restart(ByRef Value As Integer)
        StackPointer -= 1
        WriteM(StackPointer, (ProgramCounter \ 256))
        StackPointer -= 1
        WriteM(StackPointer, (ProgramCounter And 255))
        ProgramCounter = Value
    End Sub
    Public Sub [Return](Optional ByRef cc As Boolean = True)
        If cc Then
            ' The low byte is at StackPointer and the high byte at the next address, matching the
            ' order zcall and Restart push them.
            Dim b As Integer = readM(StackPointer)
            Dim a As Integer = readM(StackPointer + 1)
            ProgramCounter = b + (a * 256)
            StackPointer += 2
        End If
    End Sub
    Public Sub ReturnFromInterrupt()
        Dim b As Integer = readM(StackPointer)
        Dim a As Integer = readM(StackPointer + 1)
        ProgramCounter = b + (a * 256)
        StackPointer += 2
        InterruptMasterEnable = True
    End Sub
End Module
