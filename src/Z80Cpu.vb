''' <summary>
''' Emulates an 8-bit CPU with its programmable timer, per-line video timing, divider and interrupt
''' dispatch, all through module-level state shared with the rest of the program. reset_z80 loads
''' registers and port values, and InitCPU fills CpuCycleTable, BITT and SETT, which both
''' instruction decoders read. RunCpu2 repeats one cycle: run one instruction through RunCycles1 or
''' RunCycles2, let IntReq dispatch a pending interrupt, then move the line, divider and frame
''' thresholds against Clcount. Each decoder charges the opcode's cost to Clcount, utimer and sound
''' before the instruction body runs, and steps ime_stat, the delayed switch behind EI and DI. Flags
''' live in bits 7 to 4 of FlagRegister and are read and written through the get and set helpers.
''' </summary>
Module Z80Cpu

    ''' <summary>
    ''' Sets bit 7 of FlagRegister, the bit getZ reads, when value is nonzero and clears it when
    ''' value is 0, so setZ(0) clears the flag. And 127, which is 255 - 128, keeps the other seven
    ''' bits unchanged.
    ''' </summary>
    Sub setZ(ByRef value As Byte)
        If value <> 0 Then
            FlagRegister = FlagRegister Or 128
        Else : FlagRegister = FlagRegister And 127
        End If
    End Sub

    ''' <summary>
    ''' Controls bit 6 (value 64): nonzero sets it, and zero clears it through And 191, which is 255
    ''' - 64. Callers pass literals, sometimes in extra parentheses; VB gives the ByRef parameter a
    ''' temporary for those, so no caller variable can change, and this sub never assigns value
    ''' anyway.
    ''' </summary>
    Sub setN(ByRef value As Byte)

        If value <> 0 Then
            FlagRegister = FlagRegister Or 64
        Else : FlagRegister = FlagRegister And 191
        End If
    End Sub

    ''' <summary>
    ''' Controls bit 5 (value 32), cleared through And 223, which is 255 - 32. The SP-offset code
    ''' passes a Boolean comparison; under VB's implicit conversion True becomes a nonzero Byte and
    ''' False becomes 0, so the bit follows the comparison.
    ''' </summary>
    Sub setH(ByRef value As Byte)

        If value <> 0 Then
            FlagRegister = FlagRegister Or 32
        Else : FlagRegister = FlagRegister And 223
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other three setters it takes a Boolean, so CCF can pass Not getC() and the
    ''' SP-offset code can pass a comparison directly. True sets bit 4 (value 16); False clears it
    ''' through And 239, which is 255 - 16.
    ''' </summary>
    Sub setC(ByRef value As Boolean)

        If value Then
            FlagRegister = FlagRegister Or 16
        Else : FlagRegister = FlagRegister And 239
        End If
    End Sub

    ''' <summary>
    ''' Each getter tests one bit of FlagRegister: Z is 128, N 64, H 32 and C 16, and the low four
    ''' bits are never read by them. Example: with the reset value &amp;HB0, getZ, getH and getC
    ''' return True and GetN returns False.
    ''' </summary>
    Function getZ() As Boolean
        Return (FlagRegister And 128) <> 0
    End Function

    Function GetN() As Boolean
        Return (FlagRegister And 64) <> 0
    End Function

    Function getH() As Boolean
        Return (FlagRegister And 32) <> 0
    End Function

    Function getC() As Boolean
        Return (FlagRegister And 16) <> 0
    End Function

    Sub reset_z80()
        ' QueryPerformanceFrequency yields performance-counter counts per second; after the
        ' division by 1000, curFreq holds counts per millisecond, the unit for comparing counter
        ' readings such as curStart, which RunCpu2 takes.
        QueryPerformanceFrequency(curFreq)
        curFreq = curFreq / 1000
        ' hline -1 means no line has reached the mode-0 point yet; RunCpu2 later stores the line
        ' counter there, which is then 0 to 143.
        hline = -1
        ' With SpeedSwitch 0, the next STOP waits for input instead of toggling cpuS.
        SpeedSwitch = 0
        ' Interrupts start enabled, yet IntReq still dispatches nothing until the program writes a
        ' nonzero mask to &HFFFF, which this sub sets to 0 below.
        InterruptMasterEnable = True
        ' GameBoyMode picks the starting Accumulator: 0 gives &H01 and any other value &H11.
        ' RunCpu2 tests the same variable to choose between Drawline and Drawline4.
        If GameBoyMode = 0 Then
            Accumulator = &H1
        Else : Accumulator = &H11
        End If
        ' &HB0 is binary 1011 0000, so Z, H and C start set and N starts clear.
        FlagRegister = &HB0
        ' The pairs start as BC &H0013, DE &H00D8 and HL &H014D, each split with the high byte in
        ' RegB, RegD or RegH and the low byte in RegC, RegE or RegL.
        RegB = 0
        RegC = &H13
        RegD = 0
        RegE = &HD8
        RegH = 1
        RegL = &H4D
        ' Execution starts at &H100 with StackPointer &HFFFE, so an interrupt taken by IntReq at
        ' this point would write the return address to &HFFFD and &HFFFC.
        ProgramCounter = &H100
        StackPointer = 65534
        ' These thresholds match the values RunCpu2 sets on entry: ClockCycles 455 ends the first
        ' line, ColumnMode0 is 455 - 204 = 251 and ColumnMode3 is 455 - 376 = 79. DividerCycles
        ' 255 makes the first &HFF04 increment come once Clcount passes 255, then one every 456
        ' clocks.
        DividerCycles = 255
        ColumnMode0 = 251
        ColumnMode3 = 79
        ClockCycles = 455
        ' cpuS 0 is the single-speed state: each line threshold in RunCpu2 advances by 456 + 456 *
        ' cpuS, which is 456 here and 912 once STOP toggles cpuS to 1.
        cpuS = 0

        ' The ports are written through WriteM, the same path the store instructions use.
        WriteM(&HFF05, &H0)
        WriteM(&HFF06, &H0)
        ' Writing &HFF07 as 0 leaves bit 2 clear, so utimer does not count until the program
        ' enables it; &HFF05 is the counter and &HFF06 its reload value.
        WriteM(&HFF07, &H0)
        ' The &HFF10 to &HFF26 startup values pass through WriteM like the rest; nothing in this
        ' module reads them back.
        WriteM(&HFF10, &H80)
        WriteM(&HFF11, &HBF)
        WriteM(&HFF12, &HF3)
        WriteM(&HFF14, &HBF)
        WriteM(&HFF16, &H3F)
        WriteM(&HFF17, &H0)
        WriteM(&HFF19, &HBF)
        WriteM(&HFF1A, &H7F)
        WriteM(&HFF1B, &HFF)
        WriteM(&HFF1C, &H9F)
        WriteM(&HFF1E, &HBF)
        WriteM(&HFF20, &HFF)
        WriteM(&HFF21, &H0)
        WriteM(&HFF22, &H0)
        WriteM(&HFF23, &HBF)
        WriteM(&HFF24, &H77)
        WriteM(&HFF25, &HF3)
        WriteM(&HFF26, &HF1)
        ' &H91 has bit 7 set, the bit RunCpu2 tests on &HFF40 to run mode changes, line counting
        ' and drawing; with it clear only ClockCycles and an active HDMA transfer advance.
        WriteM(&HFF40, &H91)
        WriteM(&HFF42, &H0)
        WriteM(&HFF43, &H0)
        ' &HFF45 is the value RunCpu2 compares with the line counter &HFF44 at each line change to
        ' set or clear bit 2 of &HFF41.
        WriteM(&HFF45, &H0)
        WriteM(&HFF47, &HE4)
        WriteM(&HFF48, &HE4)
        WriteM(&HFF49, &HE4)
        WriteM(&HFF4A, &H0)
        WriteM(&HFF4B, &H0)
        ' &HFFFF is the enable mask IntReq ANDs with the request bits in &HFF0F, so 0 here blocks
        ' every dispatch.
        WriteM(&HFFFF, &H0)
    End Sub

    Sub saveS(ByRef filenum As String)

    End Sub

    Sub loadS(ByRef filenum As String)

    End Sub

    ''' <summary>
    ''' Runs after each instruction from RunCpu2 and services at most one request. The lowest set
    ''' bit of &amp;HFFFF And &amp;HFF0F wins: bit 0 goes to &amp;H40, then bit 1 to &amp;H48, bit 2
    ''' to &amp;H50, bit 3 to &amp;H58 and bit 4 to &amp;H60. Example: mask &amp;H05 with requests
    ''' &amp;H07 gives temp &amp;H05, so &amp;H40 is taken and &amp;HFF0F becomes &amp;H06; bit 2
    ''' waits until InterruptMasterEnable is True again.
    ''' </summary>
    Sub IntReq()
        ' With the master switch off nothing is cleared, so requests stay pending in &HFF0F and
        ' are serviced on a later call once it is on.
        If InterruptMasterEnable = False Then Exit Sub
        ' temp is module-level state; only its bits 0 to 4 are examined below.
        temp = RAM(&HFFFF)(0) And RAM(&HFF0F)(0)
        If temp = 0 Then Exit Sub
        ' The return address is pushed high byte first at StackPointer - 1, then low byte at
        ' StackPointer - 2, so the low byte sits at the lower address, the layout LD (nn),SP also
        ' writes. Example: ProgramCounter &H1234 with StackPointer &HFFFE puts &H12 at &HFFFD and
        ' &H34 at &HFFFC.
        StackPointer -= 1
        WriteM(StackPointer, ProgramCounter \ 256)
        StackPointer -= 1
        WriteM(StackPointer, ProgramCounter And &HFF)
        ' Clearing the master switch before jumping stops a second request from being dispatched
        ' on the next call until InterruptMasterEnable is set again, for example by EI through
        ' ime_stat.
        InterruptMasterEnable = False
        ' Each branch clears only the serviced bit in &HFF0F: &HFE, &HFD, &HFB, &HF7 and &HEF each
        ' have just bit 0, 1, 2, 3 or 4 cleared, and Exit Sub keeps lower-priority requests
        ' pending.
        If (temp And 1) = 1 Then
            ProgramCounter = &H40
            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) And &HFE
            Exit Sub
        End If
        If (temp And 2) = 2 Then
            ProgramCounter = &H48
            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) And &HFD
            Exit Sub
        End If
        If (temp And 4) = 4 Then
            ProgramCounter = &H50
            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) And &HFB
            Exit Sub
        End If
        If (temp And 8) = 8 Then
            ProgramCounter = &H58
            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) And &HF7
            Exit Sub
        End If
        If (temp And 16) = 16 Then
            ProgramCounter = &H60
            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) And &HEF
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The main loop: one instruction per iteration, then interrupt dispatch, then line, divider
    ''' and frame bookkeeping, all measured against Clcount, which RunCycles1 and RunCycles2 advance
    ''' by each opcode's cost. It returns only when bCpuRun is False at the top of an iteration.
    ''' </summary>
    Sub RunCpu2()
        ' With LimitFps on, curStart is stamped here and again each time the line counter reaches
        ' 145, giving a fresh reference reading once per frame.
        If LimitFps Then QueryPerformanceCounter(curStart)
        ' -1 matches no 16-bit ProgramCounter, so the break check at the end of RunCycles2 stays
        ' silent until brkAddr holds a real address.
        brkAddr = -1
        ' The thresholds are reset here rather than carried over, so entering RunCpu2 restarts
        ' line timing at the first line's offsets: mode 3 once Clcount passes 79, mode 0 past 251
        ' and the next line past 455. Clcount itself is not reset in this sub.
        DividerCycles = 255
        ClockCycles = 455
        ColumnMode0 = ClockCycles - 204
        ColumnMode3 = ClockCycles - 376
        ' bCpuRun is checked once per iteration, so clearing it stops the loop only after the
        ' current instruction and its bookkeeping finish.
        bCpuRun = True
        Do While bCpuRun

            ' Check_link is called once per instruction, and only while LinkState is nonzero.
            If LinkState <> 0 Then Check_link()

            ' CoreMode 1 selects the Select Case decoder; any other value selects the bit-tree
            ' decoder.
            If CoreMode = 1 Then RunCycles1() Else RunCycles2()
            ' IntReq runs after the instruction, so a timer request raised by utimer during it can
            ' dispatch in this same iteration, while requests raised by the line logic below wait
            ' for the next one.
            IntReq()
            ' Bit 7 of &HFF40 chooses the full line timing over the reduced Else path. In the full
            ' path three thresholds split each line: past ColumnMode3 the line is drawn and mode 3
            ' set, past ColumnMode0 mode 0 is set and one HDMA block runs, past ClockCycles the
            ' next line starts. At single speed from reset that is 80, 252 and 456 clocks into the
            ' line.
            If RAM(&HFF40)(0) And &H80 Then
                ' ElseIf lets at most one of mode 3 and mode 0 be entered per iteration; if one
                ' instruction crosses both thresholds, mode 0 follows on the next pass. Both
                ' require the line counter below 144, so they stop during counter values 144 to
                ' 153.
                If Clcount > ColumnMode3 And RAM(&HFF44)(0) < 144 Then
                    ' Each threshold steps one line ahead, 456 clocks at cpuS 0 or 912 at cpuS 1,
                    ' so a line is not drawn twice.
                    ColumnMode3 = ColumnMode3 + 456 + (456 * cpuS)
                    ' SkipFrame suppresses only the drawing; the mode bits and thresholds advance
                    ' exactly as when drawing.
                    If SkipFrame = False Then
                        ' A nonzero GameBoyMode draws through Drawline and 0 through Drawline4.
                        If GameBoyMode Then Drawline() Else Drawline4()
                    End If
                    ' The low two bits of &HFF41 hold the mode: And &HFC keeps the upper six bits
                    ' and Or 3 sets mode 3. Example: &H86 becomes &H84 and then &H87.
                    RAM(&HFF41)(0) = (RAM(&HFF41)(0) And &HFC) Or 3
                ElseIf Clcount > ColumnMode0 And RAM(&HFF44)(0) < 144 Then
                    ColumnMode0 = ColumnMode0 + 456 + (456 * cpuS)
                    ' hline records the line that last reached mode 0, and keeps that value
                    ' through counter values 144 to 153 because this branch is skipped there.
                    hline = RAM(&HFF44)(0)
                    RAM(&HFF41)(0) = RAM(&HFF41)(0) And &HFC

                    ' One HDMA block of 16 bytes per line: the source goes through readM while the
                    ' destination is written straight into RAM with vRamB as the second index,
                    ' bypassing WriteM. HdmaSource and HdmaDest both end 16 higher, ready for the
                    ' next block.
                    If HdmaActive Then
                        For Index = HdmaSource To HdmaSource + &HF
                            RAM(HdmaDest)(vRamB) = readM(Index)
                            HdmaDest += 1
                        Next Index
                        HdmaSource += &H10
                        ' Hdmal counts the remaining blocks minus one: starting from 2 it becomes
                        ' 1, 0 and then -1, so three blocks are copied, after which HdmaActive is
                        ' cleared and &HFF55 reads &HFF. Until then &HFF55 shows the current
                        ' count.
                        Hdmal -= 1
                        If Hdmal = -1 Then
                            HdmaActive = False
                            RAM(&HFF55)(0) = &HFF
                        Else : RAM(&HFF55)(0) = Hdmal
                        End If
                    End If

                    ' Bit 3 of &HFF41 enables a request on bit 1 of &HFF0F when mode 0 begins;
                    ' IntReq sends that bit to &H48.
                    If RAM(&HFF41)(0) And &H8 Then RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or &H2
                End If
                ' This check is independent of the mode branches above, so a line change can land
                ' in the same iteration as mode 3 or mode 0.
                If Clcount > ClockCycles Then

                    ClockCycles = ClockCycles + 456 + (456 * cpuS)
                    ' Mod 154 wraps the counter from 153 back to 0, giving 154 counter values per
                    ' frame.
                    RAM(&HFF44)(0) = (RAM(&HFF44)(0) + 1) Mod 154
                    ' DrawScreen runs once per pass of the counter, when it reaches 145, one step
                    ' after the mode-1 change at 144.
                    If RAM(&HFF44)(0) = 145 AndAlso (RAM(&HFF40)(0) And &H80) <> 0 Then
                        DrawScreen()
                        If LimitFps Then QueryPerformanceCounter(curStart)
                    End If
                    ' The compare with &HFF45 happens only at a line change. A match sets bit 2 of
                    ' &HFF41 and, if bit 6 is set, requests bit 1 of &HFF0F; any other value
                    ' clears bit 2. Example: &HFF45 = 10 sets bit 2 when the counter becomes 10
                    ' and clears it at 11.
                    If RAM(&HFF44)(0) = RAM(&HFF45)(0) Then
                        If RAM(&HFF41)(0) And &H40 Then RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or &H2
                        RAM(&HFF41)(0) = RAM(&HFF41)(0) Or 4
                    Else
                        RAM(&HFF41)(0) = RAM(&HFF41)(0) And &HFB
                    End If

                    ' Counter values 0 to 143 start in mode 2, requesting bit 1 when bit 5 of
                    ' &HFF41 is set. At 144 the mode becomes 1 and bit 0 of &HFF0F is always
                    ' requested, which IntReq sends to &H40, plus bit 1 when bit 4 of &HFF41 is
                    ' set. Values 145 to 153 leave the mode bits as they are.
                    If RAM(&HFF44)(0) < 144 Then
                        RAM(&HFF41)(0) = (RAM(&HFF41)(0) And &HFC) Or 2
                        If RAM(&HFF41)(0) And &H20 Then RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or &H2
                    ElseIf RAM(&HFF44)(0) = 144 Then
                        RAM(&HFF41)(0) = (RAM(&HFF41)(0) And &HFC) Or 1
                        RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or &H1
                        If RAM(&HFF41)(0) And &H10 Then RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or &H2
                    End If
                End If
            Else
                ' With bit 7 of &HFF40 clear, the line counter, mode bits and drawing are frozen;
                ' only ClockCycles keeps pace, so it stays comparable with Clcount when bit 7 is
                ' set again.
                If Clcount > ClockCycles Then
                    ClockCycles = ClockCycles + 456 + (456 * cpuS)
                End If
                ' Here an active transfer copies one 16-byte block after every instruction rather
                ' than once per line, so it ends after Hdmal + 1 iterations.
                If HdmaActive Then

                    For Index = HdmaSource To HdmaSource + &HF
                        RAM(HdmaDest)(vRamB) = readM(Index)
                        HdmaDest += 1
                    Next Index
                    HdmaSource += &H10
                    Hdmal -= 1
                    If Hdmal = -1 Then
                        HdmaActive = False
                        RAM(&HFF55)(0) = &HFF
                    Else : RAM(&HFF55)(0) = Hdmal
                    End If

                End If
            End If
            ' &HFF04 goes up by one each time Clcount passes DividerCycles, which then moves on by
            ' 456; the step does not depend on cpuS. And &HFF wraps 255 to 0.
            If Clcount > DividerCycles Then
                DividerCycles += 456
                RAM(&HFF04)(0) = (RAM(&HFF04)(0) + 1) And &HFF
            End If
            ' A frame ends after 70224 clocks, which is 456 clocks times 154 lines. Clcount,
            ' DividerCycles and ClockCycles are pulled back by the same amount, so comparisons
            ' between them keep their meaning. ColumnMode0 and ColumnMode3 are rebuilt from the
            ' new ClockCycles instead of being reduced. This also discards thresholds that stopped
            ' advancing while the line counter was at 144 or above. Example: at Clcount 70230 with
            ' ClockCycles 70223, the values become 6 and -1, and ColumnMode0 becomes -205.
            If Clcount > 70223 Then
                ' Cheats are reapplied once per frame.
                FrameCount += 1
                frmCheat.DefInstance.ChkCheats()
                Clcount -= 70224 : DividerCycles -= 70224 : ClockCycles -= 70224

                ' Example at cpuS 1 with ClockCycles -1 after the pullback: ColumnMode0 becomes -1
                ' - 204 - 204 = -409 and ColumnMode3 becomes -1 - 376 - 376 = -753.
                ColumnMode0 = ClockCycles - 204 - (204 * cpuS)
                ColumnMode3 = ClockCycles - 376 - (376 * cpuS)

                ' Input is polled once per frame. At most one window message is removed and
                ' dispatched per frame; within this loop, messages are handled only here.
                CheckKeys()
                If PeekMessage(message, 0, 0, 0, PM_REMOVE) <> 0 Then
                    TranslateMessage(message)
                    DispatchMessage(message)
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Advances the programmable timer by cycles clocks. Bit 2 of &amp;HFF07 gates it, and the low
    ''' two bits choose the tick period: 0 is 1024 clocks, 1 is 16, 2 is 64 and 3 is 256. timerC
    ''' carries leftover clocks between calls and keeps its value while the timer is off.
    ''' </summary>
    Sub utimer(ByRef cycles As Integer)
        If RAM(&HFF07)(0) And 4 Then
            timerC += cycles
            ' Each case pays out at most one tick per call; any remainder above one period stays
            ' in timerC for later calls.
            Select Case (RAM(&HFF07)(0) And 3)
                Case 0
                    ' Example with period 16 (case 1): timerC 10 plus 8 gives 18, which is above
                    ' 15, so timerC becomes 2 and &HFF05 goes up by one.
                    If timerC > 1023 Then
                        timerC = timerC - 1024
                        ' At 255 the counter does not pass through 0: it reloads from &HFF06 and
                        ' sets bit 2 of &HFF0F, which IntReq sends to &H50. Example: &HFF06 = &HF0
                        ' restarts counting at &HF0, so the next overflow comes 16 ticks later.
                        If RAM(&HFF05)(0) = 255 Then
                            RAM(&HFF05)(0) = RAM(&HFF06)(0)
                            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or 4
                        Else : RAM(&HFF05)(0) = RAM(&HFF05)(0) + 1
                        End If
                    End If
                Case 1
                    If timerC > 15 Then
                        timerC = timerC - 16
                        If RAM(&HFF05)(0) = 255 Then
                            RAM(&HFF05)(0) = RAM(&HFF06)(0)
                            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or 4
                        Else : RAM(&HFF05)(0) = RAM(&HFF05)(0) + 1
                        End If
                    End If
                ' Cases 2 and 3 use 64-clock and 256-clock ticks; the reload from &HFF06 and the
                ' bit-2 request at 255 work as in case 0.
                Case 2
                    If timerC > 63 Then
                        timerC = timerC - 64
                        If RAM(&HFF05)(0) = 255 Then
                            RAM(&HFF05)(0) = RAM(&HFF06)(0)
                            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or 4
                        Else : RAM(&HFF05)(0) = RAM(&HFF05)(0) + 1
                        End If
                    End If
                Case 3
                    If timerC > &HFF Then
                        timerC = timerC - &H100
                        If RAM(&HFF05)(0) = 255 Then
                            RAM(&HFF05)(0) = RAM(&HFF06)(0)
                            RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or 4
                        Else : RAM(&HFF05)(0) = RAM(&HFF05)(0) + 1
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills CpuCycleTable with one cost per opcode, and the bit masks BITT and SETT. Every entry
    ''' is reassigned before scaling, so calling this twice does not multiply the values by 16.
    ''' </summary>
    Sub InitCPU()
        ' Costs are written in units of four clocks and scaled once the table is complete. Each
        ' conditional jump, call and return has a single entry, charged whether or not its
        ' condition holds. &HDB, &HDD, &HE3, &HE4, &HEB to &HED, &HF4, &HFC and &HFD get 0 and add
        ' no clocks, while &HD3, also an empty case in RunCycles1, costs 3.
        CpuCycleTable(0) = 1
        CpuCycleTable(1) = 3
        CpuCycleTable(2) = 2
        CpuCycleTable(3) = 2
        CpuCycleTable(4) = 1
        CpuCycleTable(5) = 1
        CpuCycleTable(6) = 2
        CpuCycleTable(7) = 1
        CpuCycleTable(8) = 5
        CpuCycleTable(9) = 2
        CpuCycleTable(10) = 2
        CpuCycleTable(11) = 2
        CpuCycleTable(12) = 1
        CpuCycleTable(13) = 1
        CpuCycleTable(14) = 2
        CpuCycleTable(15) = 1
        CpuCycleTable(16) = 1
        CpuCycleTable(17) = 3
        CpuCycleTable(18) = 2
        CpuCycleTable(19) = 2
        CpuCycleTable(20) = 1
        CpuCycleTable(21) = 1
        CpuCycleTable(22) = 2
        CpuCycleTable(23) = 1
        CpuCycleTable(24) = 2
        CpuCycleTable(25) = 2
        CpuCycleTable(26) = 2
        CpuCycleTable(27) = 2
        CpuCycleTable(28) = 1
        CpuCycleTable(29) = 1
        CpuCycleTable(30) = 2
        CpuCycleTable(31) = 1
        CpuCycleTable(32) = 2
        CpuCycleTable(33) = 3
        CpuCycleTable(34) = 2
        CpuCycleTable(35) = 2
        CpuCycleTable(36) = 1
        CpuCycleTable(37) = 1
        CpuCycleTable(38) = 2
        CpuCycleTable(39) = 1
        CpuCycleTable(40) = 2
        CpuCycleTable(41) = 2
        CpuCycleTable(42) = 2
        CpuCycleTable(43) = 2
        CpuCycleTable(44) = 1
        CpuCycleTable(45) = 1
        CpuCycleTable(46) = 2
        CpuCycleTable(47) = 1
        CpuCycleTable(48) = 2
        CpuCycleTable(49) = 3
        CpuCycleTable(50) = 2
        CpuCycleTable(51) = 2
        ' &H34 to &H36, the read-modify-write and store-immediate forms on (HL), cost 3 units, 12
        ' clocks.
        CpuCycleTable(52) = 3
        CpuCycleTable(53) = 3
        CpuCycleTable(54) = 3
        CpuCycleTable(55) = 1
        CpuCycleTable(56) = 2
        CpuCycleTable(57) = 2
        CpuCycleTable(58) = 2
        CpuCycleTable(59) = 2
        CpuCycleTable(60) = 1
        CpuCycleTable(61) = 1
        CpuCycleTable(62) = 2
        CpuCycleTable(63) = 1
        CpuCycleTable(64) = 1
        CpuCycleTable(65) = 1
        CpuCycleTable(66) = 1
        CpuCycleTable(67) = 1
        CpuCycleTable(68) = 1
        CpuCycleTable(69) = 1
        ' In the &H40 to &H7F load block the (HL) source forms, whose opcodes end in 6 or E, cost
        ' 2 units and register-to-register forms 1.
        CpuCycleTable(70) = 2
        CpuCycleTable(71) = 1
        CpuCycleTable(72) = 1
        CpuCycleTable(73) = 1
        CpuCycleTable(74) = 1
        CpuCycleTable(75) = 1
        CpuCycleTable(76) = 1
        CpuCycleTable(77) = 1
        CpuCycleTable(78) = 2
        CpuCycleTable(79) = 1
        CpuCycleTable(80) = 1
        CpuCycleTable(81) = 1
        CpuCycleTable(82) = 1
        CpuCycleTable(83) = 1
        CpuCycleTable(84) = 1
        CpuCycleTable(85) = 1
        CpuCycleTable(86) = 2
        CpuCycleTable(87) = 1
        CpuCycleTable(88) = 1
        CpuCycleTable(89) = 1
        CpuCycleTable(90) = 1
        CpuCycleTable(91) = 1
        CpuCycleTable(92) = 1
        CpuCycleTable(93) = 1
        CpuCycleTable(94) = 2
        CpuCycleTable(95) = 1
        CpuCycleTable(96) = 1
        CpuCycleTable(97) = 1
        CpuCycleTable(98) = 1
        CpuCycleTable(99) = 1
        CpuCycleTable(100) = 1
        CpuCycleTable(101) = 1
        CpuCycleTable(102) = 2
        CpuCycleTable(103) = 1
        CpuCycleTable(104) = 1
        CpuCycleTable(105) = 1
        CpuCycleTable(106) = 1
        CpuCycleTable(107) = 1
        CpuCycleTable(108) = 1
        CpuCycleTable(109) = 1
        CpuCycleTable(110) = 2
        CpuCycleTable(111) = 1
        ' The stores to (HL) from &H70 to &H75 and &H77 cost 2 units, while HALT at &H76 costs 1.
        CpuCycleTable(112) = 2
        CpuCycleTable(113) = 2
        CpuCycleTable(114) = 2
        CpuCycleTable(115) = 2
        CpuCycleTable(116) = 2
        CpuCycleTable(117) = 2
        CpuCycleTable(118) = 1
        CpuCycleTable(119) = 2
        CpuCycleTable(120) = 1
        CpuCycleTable(121) = 1
        CpuCycleTable(122) = 1
        CpuCycleTable(123) = 1
        CpuCycleTable(124) = 1
        CpuCycleTable(125) = 1
        CpuCycleTable(126) = 2
        CpuCycleTable(127) = 1
        CpuCycleTable(128) = 1
        CpuCycleTable(129) = 1
        CpuCycleTable(130) = 1
        CpuCycleTable(131) = 1
        CpuCycleTable(132) = 1
        CpuCycleTable(133) = 1
        CpuCycleTable(134) = 2
        CpuCycleTable(135) = 1
        CpuCycleTable(136) = 1
        CpuCycleTable(137) = 1
        CpuCycleTable(138) = 1
        CpuCycleTable(139) = 1
        CpuCycleTable(140) = 1
        CpuCycleTable(141) = 1
        CpuCycleTable(142) = 2
        CpuCycleTable(143) = 1
        CpuCycleTable(144) = 1
        CpuCycleTable(145) = 1
        CpuCycleTable(146) = 1
        CpuCycleTable(147) = 1
        CpuCycleTable(148) = 1
        CpuCycleTable(149) = 1
        CpuCycleTable(150) = 2
        CpuCycleTable(151) = 1
        CpuCycleTable(152) = 1
        CpuCycleTable(153) = 1
        CpuCycleTable(154) = 1
        CpuCycleTable(155) = 1
        CpuCycleTable(156) = 1
        CpuCycleTable(157) = 1
        CpuCycleTable(158) = 2
        CpuCycleTable(159) = 1
        CpuCycleTable(160) = 1
        CpuCycleTable(161) = 1
        CpuCycleTable(162) = 1
        CpuCycleTable(163) = 1
        CpuCycleTable(164) = 1
        CpuCycleTable(165) = 1
        CpuCycleTable(166) = 2
        CpuCycleTable(167) = 1
        CpuCycleTable(168) = 1
        CpuCycleTable(169) = 1
        CpuCycleTable(170) = 1
        CpuCycleTable(171) = 1
        CpuCycleTable(172) = 1
        CpuCycleTable(173) = 1
        CpuCycleTable(174) = 2
        CpuCycleTable(175) = 1
        CpuCycleTable(176) = 1
        CpuCycleTable(177) = 1
        CpuCycleTable(178) = 1
        CpuCycleTable(179) = 1
        CpuCycleTable(180) = 1
        CpuCycleTable(181) = 1
        CpuCycleTable(182) = 2
        CpuCycleTable(183) = 1
        CpuCycleTable(184) = 1
        CpuCycleTable(185) = 1
        CpuCycleTable(186) = 1
        CpuCycleTable(187) = 1
        CpuCycleTable(188) = 1
        CpuCycleTable(189) = 1
        CpuCycleTable(190) = 2
        CpuCycleTable(191) = 1
        CpuCycleTable(192) = 2
        CpuCycleTable(193) = 3
        CpuCycleTable(194) = 3
        CpuCycleTable(195) = 4
        CpuCycleTable(196) = 3
        CpuCycleTable(197) = 4
        CpuCycleTable(198) = 2
        CpuCycleTable(199) = 4
        CpuCycleTable(200) = 2
        CpuCycleTable(201) = 4
        CpuCycleTable(202) = 3
        ' The &HCB entry is the only charge for every prefixed instruction; the second byte is
        ' never looked up here, so each CB operation costs 8 clocks, memory forms included.
        CpuCycleTable(203) = 2
        CpuCycleTable(204) = 3
        CpuCycleTable(205) = 6
        CpuCycleTable(206) = 2
        CpuCycleTable(207) = 4
        CpuCycleTable(208) = 2
        CpuCycleTable(209) = 3
        CpuCycleTable(210) = 3
        CpuCycleTable(211) = 3
        CpuCycleTable(212) = 3
        CpuCycleTable(213) = 4
        CpuCycleTable(214) = 2
        CpuCycleTable(215) = 4
        CpuCycleTable(216) = 2
        CpuCycleTable(217) = 4
        CpuCycleTable(218) = 3
        CpuCycleTable(219) = 0
        CpuCycleTable(220) = 3
        CpuCycleTable(221) = 0
        CpuCycleTable(222) = 2
        CpuCycleTable(223) = 4
        CpuCycleTable(224) = 3
        CpuCycleTable(225) = 3
        CpuCycleTable(226) = 2
        CpuCycleTable(227) = 0
        CpuCycleTable(228) = 0
        CpuCycleTable(229) = 4
        CpuCycleTable(230) = 2
        CpuCycleTable(231) = 4
        CpuCycleTable(232) = 4
        ' JP (HL) at &HE9 costs 1 unit, as it takes no operand.
        CpuCycleTable(233) = 1
        CpuCycleTable(234) = 4
        CpuCycleTable(235) = 0
        CpuCycleTable(236) = 0
        CpuCycleTable(237) = 0
        CpuCycleTable(238) = 2
        CpuCycleTable(239) = 4
        CpuCycleTable(240) = 2
        CpuCycleTable(241) = 3
        CpuCycleTable(242) = 2
        CpuCycleTable(243) = 1
        CpuCycleTable(244) = 0
        CpuCycleTable(245) = 4
        CpuCycleTable(246) = 2
        CpuCycleTable(247) = 4
        CpuCycleTable(248) = 2
        CpuCycleTable(249) = 2
        CpuCycleTable(250) = 4
        CpuCycleTable(251) = 1
        CpuCycleTable(252) = 0
        CpuCycleTable(253) = 0
        CpuCycleTable(254) = 2
        CpuCycleTable(255) = 4

        ' Example: the NOP entry 1 becomes 4 and &HCD's 6 becomes 24, the largest entry; the
        ' RunCycles subs add these scaled values to Clcount.
        For Index = 0 To 255
            CpuCycleTable(Index) *= 4
        Next Index

        ' The CB-prefixed BIT, SET and RES instructions look up their bit at (opcode And &H38),
        ' which is the bit number times 8: BITT holds the bit's mask and SETT all the others.
        For Index = 0 To 7
            ' Example: CB &H5E gives &H5E And &H38 = &H18, so BITT(&H18) is 8 (bit 3) and
            ' SETT(&H18) is 247. Only the eight multiples of 8 from 0 to 56 are filled, the only
            ' indexes And &H38 can produce.
            BITT(Index * 8) = 1 << Index
            SETT(Index * 8) = 255 - BITT(Index * 8)
        Next Index

    End Sub

    ''' <summary>
    ''' Runs one instruction through a Select Case on the value pb() returns. The cost, timer and
    ''' sound are charged from CpuCycleTable first, ime_stat is stepped second, and only then does
    ''' the matching case run.
    ''' </summary>
    Sub RunCycles1()

        memval = pb()
        ' The cost goes into Clcount before the body runs, so RunCpu2's threshold checks see the
        ' whole instruction's clocks at once. The table must already be filled and scaled by
        ' InitCPU.
        Clcount += CpuCycleTable(memval)
        utimer(CpuCycleTable(memval))

        ' With UseTurbo the timer is advanced a second time by the same amount, so &HFF05 counts
        ' twice as fast relative to Clcount.
        If UseTurbo Then utimer(CpuCycleTable(memval))
        If EmulateSound Then
            ' At cpuS 1 the sound gets half the opcode's cost; since a line is then 912 counted
            ' clocks instead of 456, sound receives about the same amount per line at either
            ' speed.
            If cpuS = 0 Then updatesnd(CpuCycleTable(memval)) Else updatesnd(CpuCycleTable(memval) / 2)
        End If

        ' ime_stat delays EI and DI: EI stores 1 and DI stores 2, the next instruction start turns
        ' them into 3 or 4, and the start after that applies the change and returns to 0. Checking
        ' 3 and 4 before 1 and 2 keeps a fresh 1 from being applied in the same step. So after EI
        ' the next instruction runs with the old setting, and IntReq can first dispatch after the
        ' second one.
        If ime_stat = 3 Then
            InterruptMasterEnable = True : ime_stat = 0
        End If
        If ime_stat = 4 Then
            InterruptMasterEnable = False : ime_stat = 0
        End If
        If ime_stat = 1 Then
            ime_stat = 3
        End If
        If ime_stat = 2 Then
            ime_stat = 4
        End If

        ' Operands are taken inside each case through pb() and pw(), in the order the case calls
        ' them.
        Select Case (memval)
            'NOP
            Case &H0

            ' The first pb() result goes into RegC and the second into RegB, so the low byte comes
            ' first; LD DE,nn and LD HL,nn keep the same order.
            Case &H1 'LD BC,nn
                RegC = pb()
                RegB = pb()

            Case &H2 'LD (BC),A
                ' Every BC, DE and HL address here is built as high * 256 + low, giving 0 to
                ' &HFFFF.
                WriteM((RegB * 256) + RegC, Accumulator)

            Case &H3 'INC BC
                ' 16-bit increments and decrements take the high register first and the low
                ' second, the same order for BC, DE and HL.
                Increment16(RegB, RegC)

            Case &H4 'INC B
                Increment(RegB)

            Case &H5 'DEC B
                Decrement(RegB)

            Case &H6 'LD B,n
                RegB = pb()

            Case &H7 'RLCA
                RotateLeftCircularAccumulator()

            Case &H8 'LD (nn),SP
                ' memptr holds the 16-bit target: the low byte of StackPointer goes to memptr and
                ' the high byte to memptr + 1.
                memptr = pw()
                WriteM(memptr, StackPointer And &HFF)
                WriteM(memptr + 1, StackPointer \ 256)

            Case &H9 'ADD HL,BC
                addHL(RegB, RegC)

            Case &HA 'LD A,(BC)
                Accumulator = readM((RegB * 256) + RegC)

            Case &HB 'DEC BC
                Decrement16(RegB, RegC)

            Case &HC 'INC C
                Increment(RegC)

            Case &HD 'DEC C
                Decrement(RegC)

            Case &HE 'LD C,n
                RegC = pb()

            Case &HF 'RRCA
                RotateRightCircularAccumulator()

            Case &H10 'STOP
                ' STOP has two roles. With SpeedSwitch 0 it waits: ProgramCounter goes back one
                ' byte while joyval1 and joyval2 are both 0, and forward one byte once either is
                ' nonzero. With any other SpeedSwitch it toggles cpuS between 0 and 1 and mirrors
                ' it into bit 7 of &HFF4D as 0 or &H80. It then clears SpeedSwitch so the next
                ' STOP waits again.
                If SpeedSwitch = 0 Then
                    If joyval1 = 0 And joyval2 = 0 Then ProgramCounter -= 1 Else ProgramCounter += 1
                Else
                    ' Toggling cpuS changes every later line step in RunCpu2 (456 + 456 * cpuS)
                    ' and halves the sound charge in both RunCycles subs.
                    If cpuS = 0 Then cpuS = 1 Else cpuS = 0
                    RAM(&HFF4D)(0) = cpuS * &H80
                    SpeedSwitch = 0
                End If

            Case &H11 'LD DE,nn
                RegE = pb()
                RegD = pb()

            Case &H12 'LD (DE),A
                WriteM((RegD * 256) + RegE, Accumulator)

            Case &H13 'INC DE
                Increment16(RegD, RegE)

            Case &H14 'INC D
                Increment(RegD)

            Case &H15 'DEC D
                Decrement(RegD)

            Case &H16 'LD D,n
                RegD = pb()

            Case &H17 'RLA
                RotateLeftAccumulatorThroughCarry()

            Case &H18 'JR nn
                ' The operand is evaluated before JumpRelative is called, whether or not the
                ' condition holds. JR passes True, the conditional forms pass getZ() or getC(),
                ' negated for NZ and NC.
                JumpRelative(pb(), True)

            Case &H19 'ADD HL,DE
                addHL(RegD, RegE)

            Case &H1A 'LD A,(DE)
                Accumulator = readM((RegD * 256) + RegE)

            Case &H1B 'DEC DE
                Decrement16(RegD, RegE)

            Case &H1C 'INC E
                Increment(RegE)

            Case &H1D 'DEC E
                Decrement(RegE)

            Case &H1E 'LD E,n
                RegE = pb()

            Case &H1F 'RRA
                RotateRightAccumulatorThroughCarry()

            Case &H20 'JR NZ,*
                JumpRelative(pb(), Not getZ())

            Case &H21 'LD HL, nn
                RegL = pb()
                RegH = pb()

            Case &H22 'LD (HL+),A
                ' The write uses HL's old value and Increment16 runs afterwards. Example: HL
                ' &HC000 stores A at &HC000 and leaves HL at &HC001.
                WriteM((RegH * 256) + RegL, Accumulator)
                Increment16(RegH, RegL)

            Case &H23 'INC HL
                Increment16(RegH, RegL)

            Case &H24 'INC H
                Increment(RegH)

            Case &H25 'DEC H
                Decrement(RegH)

            Case &H26 'LD H,n
                RegH = pb()

            Case &H27 'DAA
                DecimalAdjustAccumulator()

            Case &H28 'JR Z,*
                JumpRelative(pb(), getZ())

            Case &H29 'ADD HL,HL
                addHL(RegH, RegL)

            Case &H2A 'LD A,(HL+)
                Accumulator = readM((RegH * 256) + RegL)
                Increment16(RegH, RegL)

            Case &H2B 'DEC HL
                Decrement16(RegH, RegL)

            Case &H2C 'INC L
                Increment(RegL)

            Case &H2D 'DEC L
                Decrement(RegL)

            Case &H2E 'LD L,n
                RegL = pb()

            Case &H2F 'CPL
                ComplementAccumulator()

            Case &H30 'JR NC,*
                JumpRelative(pb(), Not getC())

            Case &H31 'LD SP,nn
                StackPointer = pw()

            Case &H32 'LD (HL-),A
                ' The same order as LD (HL+),A, except that HL steps down after the write.
                WriteM((RegH * 256) + RegL, Accumulator)
                Decrement16(RegH, RegL)

            Case &H33 'INC SP
                ' And &HFFFF wraps &HFFFF to 0.
                StackPointer = (StackPointer + 1) And &HFFFF

            Case &H34 'INC (HL)
                ' The byte at HL is read into memptr, passed to Increment and then written back to
                ' the same address, so the memory form shares Increment with the register forms;
                ' DEC (HL) below works the same way with Decrement.
                memptr = readM((RegH * 256) + RegL)
                Increment(memptr)
                WriteM((RegH * 256) + RegL, memptr)

            Case &H35 'DEC (HL)
                memptr = readM((RegH * 256) + RegL)
                Decrement(memptr)
                WriteM((RegH * 256) + RegL, memptr)

            Case &H36 'LD (HL),n
                WriteM((RegH * 256) + RegL, pb())

            Case &H37 'SCF
                ' The inner parentheses pass copies of literals. SCF sets C and clears N and H,
                ' leaving Z as it was.
                setC((True))
                setN((0))
                setH((0))

            Case &H38 'JR C,*
                JumpRelative(pb(), getC())

            Case &H39 'ADD HL,SP
                ' StackPointer is split into its high byte (\ 256) and low byte (And &HFF), so
                ' addHL receives the same two-byte form as for the register pairs.
                addHL((StackPointer \ 256), (StackPointer And &HFF))

            Case &H3A 'LD A,(HL-)
                Accumulator = readM((RegH * 256) + RegL)
                Decrement16(RegH, RegL)

            Case &H3B 'DEC SP
                ' Going below 0 is caught explicitly: 0 - 1 gives -1, which becomes &HFFFF.
                StackPointer -= 1
                If StackPointer = -1 Then StackPointer = &HFFFF

            Case &H3C 'INC A
                Increment(Accumulator)

            Case &H3D 'DEC A
                Decrement(Accumulator)

            Case &H3E 'LD A,n
                Accumulator = pb()

            Case &H3F 'CCF
                ' Not getC() inverts the current carry; Z is left alone while N and H are cleared.
                setC((Not getC()))
                setN((0))
                setH((0))

            ' &H40 to &H7F are loads with the destination in bits 5 to 3 and the source in bits 2
            ' to 0, both in the order B, C, D, E, H, L, (HL), A. Example: &H46 is 01 000 110,
            ' destination B and source (HL). A register loaded into itself has an empty case and
            ' is charged only its table cost.
            Case &H40 'LD B,b

            Case &H41 'LD B,c
                RegB = RegC

            Case &H42 'LD B,d
                RegB = RegD

            Case &H43 'LD B,e
                RegB = RegE

            Case &H44 'LD B,h
                RegB = RegH

            Case &H45 'LD B,l
                RegB = RegL

            Case &H46 'LD B,(HL)
                RegB = readM((RegH * 256) + RegL)

            Case &H47 'LD B,a
                RegB = Accumulator

            Case &H48 'LD C,b
                RegC = RegB

            Case &H49 'LD C,c

            Case &H4A 'LD C,d
                RegC = RegD

            Case &H4B 'LD C,e
                RegC = RegE

            Case &H4C 'LD C,h
                RegC = RegH

            Case &H4D 'LD C,l
                RegC = RegL

            Case &H4E 'LD C,(HL)
                RegC = readM((RegH * 256) + RegL)

            Case &H4F 'LD C,a
                RegC = Accumulator

            Case &H50 'LD D,b
                RegD = RegB

            Case &H51 'LD D,c
                RegD = RegC

            Case &H52 'LD D,d

            Case &H53 'LD D,e
                RegD = RegE

            Case &H54 'LD D,h
                RegD = RegH

            Case &H55 'LD D,l
                RegD = RegL

            Case &H56 'LD D,(HL)
                RegD = readM((RegH * 256) + RegL)

            Case &H57 'LD D,a
                RegD = Accumulator

            Case &H58 'LD E,b
                RegE = RegB

            Case &H59 'LD E,c
                RegE = RegC

            Case &H5A 'LD E,d
                RegE = RegD

            Case &H5B 'LD E,e

            Case &H5C 'LD E,h
                RegE = RegH

            Case &H5D 'LD E,l
                RegE = RegL

            Case &H5E 'LD E,(HL)
                RegE = readM((RegH * 256) + RegL)

            Case &H5F 'LD E,a
                RegE = Accumulator

            Case &H60 'LD H,b
                RegH = RegB

            Case &H61 'LD H,c
                RegH = RegC

            Case &H62 'LD H,d
                RegH = RegD

            Case &H63 'LD H,e
                RegH = RegE

            Case &H64 'LD H,h

            Case &H65 'LD H,l
                RegH = RegL

            Case &H66 'LD H,(HL)
                RegH = readM((RegH * 256) + RegL)

            Case &H67 'LD H,a
                RegH = Accumulator

            Case &H68 'LD L,b
                RegL = RegB

            Case &H69 'LD L,c
                RegL = RegC

            Case &H6A 'LD L,d
                RegL = RegD

            Case &H6B 'LD L,e
                RegL = RegE

            Case &H6C 'LD L,h
                RegL = RegH

            Case &H6D 'LD L,l

            Case &H6E 'LD L,(HL)
                RegL = readM((RegH * 256) + RegL)

            Case &H6F 'LD L,a
                RegL = Accumulator

            Case &H70 'LD (HL),b
                WriteM((RegH * 256) + RegL, RegB)

            Case &H71 'LD (HL),c
                WriteM((RegH * 256) + RegL, RegC)

            Case &H72 'LD (HL),d
                WriteM((RegH * 256) + RegL, RegD)

            Case &H73 'LD (HL),e
                WriteM((RegH * 256) + RegL, RegE)

            Case &H74 'LD (HL),h
                WriteM((RegH * 256) + RegL, RegH)

            Case &H75 'LD (HL),l
                WriteM((RegH * 256) + RegL, RegL)

            Case &H76 'HALT
                Halt()

            Case &H77 'LD (HL),a
                WriteM((RegH * 256) + RegL, Accumulator)

            Case &H78 'LD A,b
                Accumulator = RegB

            Case &H79 'LD A,c
                Accumulator = RegC

            Case &H7A 'LD A,d
                Accumulator = RegD

            Case &H7B 'LD A,e
                Accumulator = RegE

            Case &H7C 'LD A,h
                Accumulator = RegH

            Case &H7D 'LD A,l
                Accumulator = RegL

            Case &H7E 'LD A,(HL)
                Accumulator = readM((RegH * 256) + RegL)

            Case &H7F 'LD A,a

            ' &H80 to &HBF use bits 5 to 3 for the operation (ADD, ADC, SUB, SBC, AND, XOR, OR,
            ' CP) and bits 2 to 0 for the operand in the order B, C, D, E, H, L, (HL), A. Example:
            ' &HBE is CP (HL).
            Case &H80 'ADD A,B
                Add(RegB)

            Case &H81 'ADD A,C
                Add(RegC)

            Case &H82 'ADD A,D
                Add(RegD)

            Case &H83 'ADD A,E
                Add(RegE)

            Case &H84 'ADD A,H
                Add(RegH)

            Case &H85 'ADD A,L
                Add(RegL)

            Case &H86 'ADD A,(HL)
                Add(readM((RegH * 256) + RegL))

            Case &H87 'ADD A,a
                Add(Accumulator)

            Case &H88 'ADC A,B
                AddWithCarry(RegB)

            Case &H89 'ADC A,C
                AddWithCarry(RegC)

            Case &H8A 'ADC A,D
                AddWithCarry(RegD)

            Case &H8B 'ADC A,E
                AddWithCarry(RegE)

            Case &H8C 'ADC A,h
                AddWithCarry(RegH)

            Case &H8D 'ADC A,l
                AddWithCarry(RegL)

            Case &H8E 'ADC A,(HL)
                AddWithCarry(readM((RegH * 256) + RegL))

            Case &H8F 'ADC A
                AddWithCarry(Accumulator)

            Case &H90 'SUB B
                Subtract(RegB)

            Case &H91 'SUB c
                Subtract(RegC)

            Case &H92 'SUB d
                Subtract(RegD)

            Case &H93 'SUB e
                Subtract(RegE)

            Case &H94 'SUB h
                Subtract(RegH)

            Case &H95 'SUB l
                Subtract(RegL)

            Case &H96 'SUB (HL)
                Subtract(readM((RegH * 256) + RegL))

            Case &H97 'SUB A
                Subtract(Accumulator)

            Case &H98 'SBC A,B
                SubtractWithCarry(RegB)

            Case &H99 'SBC A,C
                SubtractWithCarry(RegC)

            Case &H9A 'SBC A,D
                SubtractWithCarry(RegD)

            Case &H9B 'SBC A,E
                SubtractWithCarry(RegE)

            Case &H9C 'SBC A,H
                SubtractWithCarry(RegH)

            Case &H9D 'SBC A,L
                SubtractWithCarry(RegL)

            Case &H9E 'SBC A,(HL)
                SubtractWithCarry(readM((RegH * 256) + RegL))

            Case &H9F 'SBC A
                SubtractWithCarry(Accumulator)

            Case &HA0 'AND B
                [And](RegB)

            Case &HA1 'AND C
                [And](RegC)

            Case &HA2 'AND D
                [And](RegD)

            Case &HA3 'AND E
                [And](RegE)

            Case &HA4 'AND H
                [And](RegH)

            Case &HA5 'AND L
                [And](RegL)

            Case &HA6 'AND (HL)
                [And](readM((RegH * 256) + RegL))

            Case &HA7 'AND A
                [And](Accumulator)

            Case &HA8 'XOR B
                [Xor](RegB)

            Case &HA9 'XOR C
                [Xor](RegC)

            Case &HAA 'XOR D
                [Xor](RegD)

            Case &HAB 'XOR E
                [Xor](RegE)

            Case &HAC 'XOR H
                [Xor](RegH)

            Case &HAD 'XOR L
                [Xor](RegL)

            Case &HAE 'XOR (HL)
                [Xor](readM((RegH * 256) + RegL))

            Case &HAF 'XOR A
                [Xor](Accumulator)

            Case &HB0 'OR B
                [Or](RegB)

            Case &HB1 'OR C
                [Or](RegC)

            Case &HB2 'OR D
                [Or](RegD)

            Case &HB3 'OR E
                [Or](RegE)

            Case &HB4 'OR H
                [Or](RegH)

            Case &HB5 'OR L
                [Or](RegL)

            Case &HB6 'OR (HL)
                [Or](readM((RegH * 256) + RegL))

            Case &HB7 'OR A
                [Or](Accumulator)

            Case &HB8 'CP B
                Compare(RegB)

            Case &HB9 'CP C
                Compare(RegC)

            Case &HBA 'CP D
                Compare(RegD)

            Case &HBB 'CP E
                Compare(RegE)

            Case &HBC 'CP H
                Compare(RegH)

            Case &HBD 'CP L
                Compare(RegL)

            Case &HBE 'CP (HL)
                Compare(readM((RegH * 256) + RegL))

            Case &HBF 'CP A
                Compare(Accumulator)

            Case &HC0 'RET NZ
                ' Conditional returns hand the flag test to [Return], and RET passes True. The
                ' table charges a fixed cost either way: 2 units (8 clocks) for RET NZ and 4 units
                ' (16 clocks) for RET.
                [Return](Not getZ())

            Case &HC1 'POP BC
                ' POP BC takes C and then B, the reverse of PUSH BC's B then C, so a push followed
                ' by a pop restores both registers; DE, HL and AF keep the same pairing.
                Pop(RegC)
                Pop(RegB)

            Case &HC2 'JP NZ,**
                JumpAbsolute(pw(), Not getZ())

            Case &HC3 'JP **
                ' Unconditional JP assigns ProgramCounter directly, while the conditional forms
                ' and JP (HL) go through JumpAbsolute with a condition.
                ProgramCounter = pw()

            Case &HC4 'CALL NZ,**
                ' The pw() argument is evaluated before zcall runs, even when the condition fails;
                ' the table charges 3 units (12 clocks) whichever way it goes.
                zcall(pw(), Not getZ())

            Case &HC5 'PUSH BC
                Push(RegB)
                Push(RegC)

            Case &HC6 'ADD A,#
                Add(pb())

            Case &HC7 'RST &0H
                ' The eight RST opcodes jump to &H00 through &H38 in steps of 8, the value held in
                ' bits 5 to 3 of the opcode; &HCF, for example, has 001 there and goes to &H08.
                Restart(&H0)

            Case &HC8 'RET Z
                [Return](getZ())

            Case &HC9 'RET
                [Return](True)

            Case &HCA 'JP Z,**
                JumpAbsolute(pw(), getZ())

            Case &HCB 'CB prefix
                ' memval is overwritten with the second byte; CpuCycleTable has charged only the
                ' &HCB entry, so every prefixed operation costs the same 8 clocks.
                memval = pb()

                ' Second bytes 0 to &H3F are rotates, shifts and swaps in groups of eight; in each
                ' group the low three bits pick B, C, D, E, H, L, (HL), A, so values ending in 6
                ' or E are the memory forms that read at HL, operate and write back.
                Select Case (memval)

                    Case 0 : RotateLeftCircular(RegB)
                    Case 1 : RotateLeftCircular(RegC)
                    Case 2 : RotateLeftCircular(RegD)
                    Case 3 : RotateLeftCircular(RegE)
                    Case 4 : RotateLeftCircular(RegH)
                    Case 5 : RotateLeftCircular(RegL)
                    Case 6
                        ' memptr holds the byte between the read and the write-back, so the same
                        ' operation sub serves memory and registers.
                        memptr = readM((RegH * 256) + RegL)
                        RotateLeftCircular(memptr)
                        WriteM((RegH * 256) + RegL, memptr)
                    Case 7 : RotateLeftCircular(Accumulator)
                    Case 8 : RotateRightCircular(RegB)
                    Case 9 : RotateRightCircular(RegC)
                    Case &HA : RotateRightCircular(RegD)
                    Case &HB : RotateRightCircular(RegE)
                    Case &HC : RotateRightCircular(RegH)
                    Case &HD : RotateRightCircular(RegL)
                    Case &HE
                        memptr = readM((RegH * 256) + RegL)
                        RotateRightCircular(memptr)
                        WriteM((RegH * 256) + RegL, memptr)
                    Case &HF : RotateRightCircular(Accumulator)
                    Case &H10 : RotateLeftThroughCarry(RegB)
                    Case &H11 : RotateLeftThroughCarry(RegC)
                    Case &H12 : RotateLeftThroughCarry(RegD)
                    Case &H13 : RotateLeftThroughCarry(RegE)
                    Case &H14 : RotateLeftThroughCarry(RegH)
                    Case &H15 : RotateLeftThroughCarry(RegL)
                    Case &H16
                        memptr = readM((RegH * 256) + RegL)
                        RotateLeftThroughCarry(memptr)
                        WriteM((RegH * 256) + RegL, memptr)
                    Case &H17 : RotateLeftThroughCarry(Accumulator)
                    Case &H18 : RotateRightThroughCarry(RegB)
                    Case &H19 : RotateRightThroughCarry(RegC)
                    Case &H1A : RotateRightThroughCarry(RegD)
                    Case &H1B : RotateRightThroughCarry(RegE)
                    Case &H1C : RotateRightThroughCarry(RegH)
                    Case &H1D : RotateRightThroughCarry(RegL)
                    Case &H1E
                        ' Some memory forms use memval as the scratch byte instead of memptr; that
                        ' works because the inner Select has already chosen this case and memval
                        ' is not read again.
                        memval = readM((RegH * 256) + RegL)
                        RotateRightThroughCarry(memval)
                        WriteM((RegH * 256) + RegL, memval)
                    Case &H1F : RotateRightThroughCarry(Accumulator)
                    Case &H20 : ShiftLeftArithmetic(RegB)
                    Case &H21 : ShiftLeftArithmetic(RegC)
                    Case &H22 : ShiftLeftArithmetic(RegD)
                    Case &H23 : ShiftLeftArithmetic(RegE)
                    Case &H24 : ShiftLeftArithmetic(RegH)
                    Case &H25 : ShiftLeftArithmetic(RegL)
                    Case &H26
                        memval = readM((RegH * 256) + RegL)
                        ShiftLeftArithmetic(memval)
                        WriteM((RegH * 256) + RegL, memval)
                    Case &H27 : ShiftLeftArithmetic(Accumulator)
                    Case &H28 : ShiftRightArithmetic(RegB)
                    Case &H29 : ShiftRightArithmetic(RegC)
                    Case &H2A : ShiftRightArithmetic(RegD)
                    Case &H2B : ShiftRightArithmetic(RegE)
                    Case &H2C : ShiftRightArithmetic(RegH)
                    Case &H2D : ShiftRightArithmetic(RegL)
                    Case &H2E
                        memval = readM((RegH * 256) + RegL)
                        ShiftRightArithmetic(memval)
                        WriteM((RegH * 256) + RegL, memval)
                    Case &H2F : ShiftRightArithmetic(Accumulator)
                    Case &H30 : SwapNibbles(RegB)
                    Case &H31 : SwapNibbles(RegC)
                    Case &H32 : SwapNibbles(RegD)
                    Case &H33 : SwapNibbles(RegE)
                    Case &H34 : SwapNibbles(RegH)
                    Case &H35 : SwapNibbles(RegL)
                    Case &H36
                        memval = readM((RegH * 256) + RegL)
                        SwapNibbles(memval)
                        WriteM((RegH * 256) + RegL, memval)
                    Case &H37 : SwapNibbles(Accumulator)
                    Case &H38 : ShiftRightLogical(RegB)
                    Case &H39 : ShiftRightLogical(RegC)
                    Case &H3A : ShiftRightLogical(RegD)
                    Case &H3B : ShiftRightLogical(RegE)
                    Case &H3C : ShiftRightLogical(RegH)
                    Case &H3D : ShiftRightLogical(RegL)
                    Case &H3E
                        memval = readM((RegH * 256) + RegL)
                        ShiftRightLogical(memval)
                        WriteM((RegH * 256) + RegL, memval)
                    Case &H3F : ShiftRightLogical(Accumulator)
                    Case Else
                        ' Values &H40 to &HFF are BIT, RES and SET: And &HC7 removes the bit
                        ' number held in bits 3 to 5, leaving the operation and the register code.
                        ' Example: &H5E And &HC7 = &H46, BIT on (HL), with bit 3 taken from &H5E
                        ' And &H38.
                        Select Case (memval And &HC7)

                            Case &H40 : TestBit(RegB, BITT(memval And &H38))
                            Case &H41 : TestBit(RegC, BITT(memval And &H38))
                            Case &H42 : TestBit(RegD, BITT(memval And &H38))
                            Case &H43 : TestBit(RegE, BITT(memval And &H38))
                            Case &H44 : TestBit(RegH, BITT(memval And &H38))
                            Case &H45 : TestBit(RegL, BITT(memval And &H38))
                            ' BIT only reads, so the (HL) form has no write-back.
                            Case &H46
                                memptr = readM((RegH * 256) + RegL)
                                TestBit(memptr, BITT(memval And &H38))
                            Case &H47 : TestBit(Accumulator, BITT(memval And &H38))
                            ' RES passes the SETT mask, with every bit set except the chosen one,
                            ' while BIT and SET pass the single-bit BITT mask.
                            Case &H80 : ResetBit(RegB, SETT(memval And &H38))
                            Case &H81 : ResetBit(RegC, SETT(memval And &H38))
                            Case &H82 : ResetBit(RegD, SETT(memval And &H38))
                            Case &H83 : ResetBit(RegE, SETT(memval And &H38))
                            Case &H84 : ResetBit(RegH, SETT(memval And &H38))
                            Case &H85 : ResetBit(RegL, SETT(memval And &H38))
                            Case &H86
                                ' memptr is the scratch byte here because memval must still supply
                                ' the bit number to SETT after the read.
                                memptr = readM((RegH * 256) + RegL)
                                ResetBit(memptr, SETT(memval And &H38))
                                WriteM((RegH * 256) + RegL, memptr)
                            Case &H87 : ResetBit(Accumulator, SETT(memval And &H38))
                            Case &HC0 : SetBit(RegB, BITT(memval And &H38))
                            Case &HC1 : SetBit(RegC, BITT(memval And &H38))
                            Case &HC2 : SetBit(RegD, BITT(memval And &H38))
                            Case &HC3 : SetBit(RegE, BITT(memval And &H38))
                            Case &HC4 : SetBit(RegH, BITT(memval And &H38))
                            Case &HC5 : SetBit(RegL, BITT(memval And &H38))
                            Case &HC6
                                memptr = readM((RegH * 256) + RegL)
                                SetBit(memptr, BITT(memval And &H38))
                                WriteM((RegH * 256) + RegL, memptr)
                            Case &HC7 : SetBit(Accumulator, BITT(memval And &H38))
                        End Select
                End Select

            Case &HCC 'CALL Z,**
                zcall(pw(), getZ())

            Case &HCD 'CALL **
                zcall(pw(), True)

            Case &HCE 'ADC A,n
                AddWithCarry(pb())

            Case &HCF 'RST &8H
                Restart(&H8)

            Case &HD0 'RET NC
                [Return](Not getC())

            Case &HD1 'POP DE
                Pop(RegE)
                Pop(RegD)

            Case &HD2 'JP NC,**
                JumpAbsolute(pw(), Not getC())

            ' The empty 'XXX' cases change nothing; &HD3 still charges 12 clocks and the others 0.
            Case &HD3 'XXX

            Case &HD4 'CALL NC,**
                zcall(pw(), Not getC())

            Case &HD5 'PUSH DE
                Push(RegD)
                Push(RegE)

            Case &HD6 'SUB A,n
                Subtract(pb())

            Case &HD7 'RST &10H
                Restart(&H10)

            Case &HD8 'RET C
                [Return](getC())

            Case &HD9 'RETI
                ' RETI has its own handler, ReturnFromInterrupt, separate from the [Return] used
                ' by RET.
                ReturnFromInterrupt()

            Case &HDA 'JP C,**
                JumpAbsolute(pw(), getC())

            Case &HDB 'XXX

            Case &HDC 'CALL C,**
                zcall(pw(), getC())

            Case &HDD 'XXX

            Case &HDE 'SBC A,n
                SubtractWithCarry(pb())

            Case &HDF 'RST &18H
                Restart(&H18)

            Case &HE0 'LD (FF00+n),A
                ' The address is &HFF00 plus the operand byte. Example: an operand of &H44 gives
                ' &HFF44, the line counter RunCpu2 maintains.
                WriteM(&HFF00 + pb(), Accumulator)

            Case &HE1 'POP HL
                Pop(RegL)
                Pop(RegH)

            Case &HE2 'LD (FF00+C),A
                ' The same high page, indexed by RegC instead of an operand.
                WriteM(&HFF00 + RegC, Accumulator)

            Case &HE3 'XXX

            Case &HE4 'XXX

            Case &HE5 'PUSH HL
                Push(RegH)
                Push(RegL)

            Case &HE6 'AND n
                [And](pb())

            Case &HE7 'RST &20H
                Restart(&H20)

            Case &HE8 'ADD SP,*
                ' The operand byte goes to addSP as it is; unlike LD HL,SP+* below, this case does
                ' no sign handling of its own.
                addSP(pb())

            Case &HE9 'JP (HL)
                ' HL is passed as the target with condition True, and no operand is taken.
                JumpAbsolute((RegH * 256) + RegL, True)

            Case &HEA 'LD (**),A
                ' LD (**),A here and LD A,(**) at &HFA take a full 16-bit address from pw().
                WriteM(pw(), Accumulator)

            Case &HEB 'XXX

            Case &HEC 'XXX

            Case &HED 'XXX

            Case &HEE 'XOR n
                [Xor](pb())

            Case &HEF 'RST &28H
                Restart(&H28)

            Case &HF0 'LD A,(FF00+n)
                Accumulator = readM(&HFF00 + pb())

            Case &HF1 'POP AF
                ' POP AF loads FlagRegister first and Accumulator second, the reverse of PUSH AF.
                ' The popped byte becomes FlagRegister whole, including the low four bits the
                ' getters ignore.
                Pop(FlagRegister)
                Pop(Accumulator)

            Case &HF2 'LD A,(FF00+C)
                Accumulator = readM(&HFF00 + RegC)

            ' DI acts only through ime_stat; InterruptMasterEnable goes off at the second
            ' instruction start after this one.
            Case &HF3 'DI
                'DISABLES THE INTERRUPT FLAG
                ime_stat = 2

            Case &HF4 'XXX

            Case &HF5 'PUSH AF
                Push(Accumulator)
                Push(FlagRegister)

            Case &HF6 'OR n
                [Or](pb())

            Case &HF7 'RST &30H
                Restart(&H30)

            Case &HF8 'LD HL,SP+*
                ' A byte above 127 is a negative offset, so &HFE becomes -2. The sum is masked to
                ' 16 bits. Carry and half-carry are the carries out of bits 7 and 3 of the low
                ' byte, bits 8 and 4 of StackPointer Xor offset Xor result. Z and N always end
                ' clear. Example: StackPointer &H1000 with offset -2 gives &H0FFE and clears C
                ' and H.
                memptr = pb()
                If memptr > 127 Then memptr -= 256
                ' memval, no longer needed once the Select has chosen this case, holds the masked
                ' sum.
                memval = ((StackPointer + memptr) And &HFFFF)
                If memptr >= 0 Then
                    setC(((StackPointer Xor memptr Xor memval) And &H100) > 0)
                    setH(((StackPointer Xor memptr Xor memval) And &H10) > 0)
                    RegH = memval \ 256
                    RegL = memval And &HFF
                Else
                    setC(((StackPointer Xor memptr Xor memval) And &H100) > 0)
                    setH(((StackPointer Xor memptr Xor memval) And &H10) > 0)
                    RegH = memval \ 256
                    RegL = memval And &HFF
                End If

                setZ(0)
                setN(0)

            Case &HF9 'LD SP,HL
                ' H and L are joined as high and low byte; no flags change.
                StackPointer = (RegH * &H100) + RegL

            Case &HFA 'LD A,(**)
                Accumulator = readM(pw())

            ' EI only stores 1 in ime_stat; InterruptMasterEnable turns on at the second
            ' instruction start after this one.
            Case &HFB 'EI
                'ENABLES THE INTERRUPT FLAG
                ime_stat = 1

            Case &HFC 'XXX

            Case &HFD 'XXX

            Case &HFE 'CP N
                Compare(pb())

            Case &HFF 'RST &38H
                Restart(&H38)

        End Select
    End Sub


    ''' <summary>
    ''' Runs the same instruction set as RunCycles1 by testing the opcode's bits from 7 down to 0
    ''' instead of a Select Case; RunCpu2 uses it when CoreMode is not 1. The charges and ime_stat
    ''' stepping match, but the eleven opcodes with empty cases in RunCycles1 reach Debugger.Break
    ''' here, and a breakpoint check against brkAddr closes each instruction.
    ''' </summary>
    Sub RunCycles2()

        memval = pb()
        Clcount += CpuCycleTable(memval)
        utimer(CpuCycleTable(memval))
        If UseTurbo Then utimer(CpuCycleTable(memval))
        If EmulateSound Then
            If cpuS = 0 Then updatesnd(CpuCycleTable(memval)) Else updatesnd(CpuCycleTable(memval) / 2)
        End If

        ' Keep these four checks identical to the ones in RunCycles1. CoreMode alone decides which
        ' decoder runs.
        If ime_stat = 3 Then
            InterruptMasterEnable = True : ime_stat = 0
        End If
        If ime_stat = 4 Then
            InterruptMasterEnable = False : ime_stat = 0
        End If
        If ime_stat = 1 Then
            ime_stat = 3
        End If
        If ime_stat = 2 Then
            ime_stat = 4
        End If

        ' Each nested If splits on one more bit, so the eighth test lands on a single opcode.
        ' Example: &HC9 is 1100 1001: bits 7 and 6 set, 5 and 4 clear, 3 set, 2 and 1 clear, 0
        ' set, which reaches [Return](True), RET.
        If memval And 128 Then
            ' Bits 7 and 6 set: &HC0 to &HFF, the jumps, calls, returns, stack operations,
            ' immediate arithmetic, RST and high-page loads.
            If memval And 64 Then
                ' &HE0 to &HFF; bit 4 then separates &HF0 to &HFF from &HE0 to &HEF.
                If memval And 32 Then
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H38) 'RST &38H
                                    Else
                                        Compare(pb()) 'CP N
                                    End If
                                Else
                                    ' &HFD and &HFC have no instruction here and call
                                    ' Debugger.Break, which stops in an attached debugger;
                                    ' RunCycles1 treats them as empty cases.
                                    If memval And 1 Then
                                        Debugger.Break()
                                    Else
                                        Debugger.Break()
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        'ENABLES THE INTERRUPT FLAG
                                        ime_stat = 1
                                    Else
                                        'LD A,(**)
                                        Accumulator = readM(pw())
                                    End If
                                Else
                                    If memval And 1 Then
                                        'LD SP,HL
                                        StackPointer = (RegH * 256) + RegL
                                    Else
                                        'LD HL,SP+*
                                        memptr = pb()
                                        If memptr > 127 Then memptr -= 256
                                        ' The same computation as LD HL,SP+* in RunCycles1; memval
                                        ' can hold the sum because all bit tests on it have
                                        ' finished.
                                        memval = ((StackPointer + memptr) And &HFFFF)
                                        If memptr >= 0 Then
                                            setC(((StackPointer Xor memptr Xor memval) And &H100) > 0)
                                            setH(((StackPointer Xor memptr Xor memval) And &H10) > 0)
                                            RegH = memval \ 256
                                            RegL = memval And &HFF
                                        Else
                                            setC(((StackPointer Xor memptr Xor memval) And &H100) > 0)
                                            setH(((StackPointer Xor memptr Xor memval) And &H10) > 0)
                                            RegH = memval \ 256
                                            RegL = memval And &HFF
                                        End If

                                        setZ(0)
                                        setN(0)
                                    End If
                                End If
                            End If
                        Else
                            ' &HF0 to &HF7: high-page load, POP AF, DI, PUSH AF, OR n and RST &H30
                            ' in the order the bits select them.
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H30) 'RST &30H
                                    Else
                                        [Or](pb()) 'OR N
                                    End If
                                Else
                                    If memval And 1 Then
                                        Push(Accumulator) 'PUSH AF
                                        Push(FlagRegister)
                                    Else
                                        ' &HF4 has no instruction and breaks into the debugger.
                                        Debugger.Break()
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        'DISABLES THE INTERRUPT FLAG
                                        ime_stat = 2
                                    Else
                                        'LD A,(FF00+C)
                                        Accumulator = readM(&HFF00 + RegC)
                                    End If
                                Else
                                    If memval And 1 Then
                                        Pop(FlagRegister) 'POP AF
                                        Pop(Accumulator)
                                    Else
                                        'LD A,(FF00+n)
                                        Accumulator = readM(&HFF00 + pb())
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' &HE0 to &HEF, the mirror of the &HF0 group with stores instead of loads
                        ' and AND, XOR in place of OR, CP.
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H28) 'RST &28H
                                    Else
                                        [Xor](pb()) 'XOR N
                                    End If
                                Else
                                    If memval And 1 Then
                                        ' &HED and &HEC have no instruction and break into the
                                        ' debugger.
                                        Debugger.Break()
                                    Else
                                        Debugger.Break()
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ' &HEB has no instruction and breaks into the debugger.
                                        Debugger.Break()
                                    Else
                                        'LD (**),A
                                        WriteM(pw(), Accumulator)
                                    End If
                                Else
                                    If memval And 1 Then
                                        'JP (HL)
                                        JumpAbsolute((RegH * 256) + RegL, True)
                                    Else
                                        addSP(pb()) 'ADD SP,*
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H20) 'RST &20H
                                    Else
                                        [And](pb()) 'AND N
                                    End If
                                Else
                                    If memval And 1 Then
                                        Push(RegH) 'PUSH HL
                                        Push(RegL)
                                    Else
                                        ' &HE4 has no instruction and breaks into the debugger.
                                        Debugger.Break()
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ' &HE3 has no instruction and breaks into the debugger.
                                        Debugger.Break()
                                    Else
                                        'LD (FF00+C),A
                                        WriteM(&HFF00 + RegC, Accumulator)
                                    End If
                                Else
                                    If memval And 1 Then
                                        Pop(RegL) 'POP HL
                                        Pop(RegH)
                                    Else
                                        'LD (FF00+n),A
                                        WriteM(&HFF00 + pb(), Accumulator)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' &HC0 to &HDF: bit 4 set selects the carry-tested group &HD0 to &HDF, clear
                    ' the zero-tested and unconditional group &HC0 to &HCF.
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H18) 'RST &18H
                                    Else
                                        SubtractWithCarry(pb()) 'SBC n
                                    End If
                                Else
                                    If memval And 1 Then
                                        ' &HDD has no instruction and breaks into the debugger.
                                        Debugger.Break()
                                    Else
                                        zcall(pw(), getC()) 'CALL C,**
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ' &HDB has no instruction and breaks into the debugger.
                                        Debugger.Break()
                                    Else
                                        JumpAbsolute(pw(), getC()) 'JP C,**
                                    End If
                                Else
                                    If memval And 1 Then
                                        ReturnFromInterrupt() 'RETI
                                    Else
                                        [Return](getC()) 'RET C
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H10) 'RST &10H
                                    Else
                                        Subtract(pb()) 'SUB n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Push(RegD) 'PUSH DE
                                        Push(RegE)
                                    Else
                                        zcall(pw(), Not getC()) 'CALL NC,**
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ' &HD3 has no instruction and breaks into the debugger,
                                        ' although the table still charges it 12 clocks.
                                        Debugger.Break()
                                    Else
                                        JumpAbsolute(pw(), Not getC()) 'JP NC,**
                                    End If
                                Else
                                    If memval And 1 Then
                                        Pop(RegE) 'POP DE
                                        Pop(RegD)
                                    Else
                                        [Return](Not getC()) 'RET NC
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' &HC0 to &HCF: bit 3 set gives the Z and unconditional forms plus the CB
                        ' prefix at &HCB, clear gives the NZ forms, PUSH BC, POP BC and JP **.
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H8) 'RST &8H
                                    Else
                                        AddWithCarry(pb()) 'ADC A,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        zcall(pw(), True) 'CALL **
                                    Else
                                        zcall(pw(), getZ()) 'CALL Z,**
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ' The CB prefix: this inner Select repeats RunCycles1's
                                        ' table case for case, with the same BITT and SETT masks,
                                        ' so the two copies behave the same only while they stay
                                        ' identical.
                                        memval = pb()
                                        Select Case (memval)
                                            Case 0 : RotateLeftCircular(RegB) 'CB Commands
                                            Case 1 : RotateLeftCircular(RegC)
                                            Case 2 : RotateLeftCircular(RegD)
                                            Case 3 : RotateLeftCircular(RegE)
                                            Case 4 : RotateLeftCircular(RegH)
                                            Case 5 : RotateLeftCircular(RegL)
                                            Case 6
                                                memptr = readM((RegH * 256) + RegL)
                                                RotateLeftCircular(memptr)
                                                WriteM((RegH * 256) + RegL, memptr)
                                            Case 7 : RotateLeftCircular(Accumulator)
                                            Case 8 : RotateRightCircular(RegB)
                                            Case 9 : RotateRightCircular(RegC)
                                            Case &HA : RotateRightCircular(RegD)
                                            Case &HB : RotateRightCircular(RegE)
                                            Case &HC : RotateRightCircular(RegH)
                                            Case &HD : RotateRightCircular(RegL)
                                            Case &HE
                                                memptr = readM((RegH * 256) + RegL)
                                                RotateRightCircular(memptr)
                                                WriteM((RegH * 256) + RegL, memptr)
                                            Case &HF : RotateRightCircular(Accumulator)
                                            Case &H10 : RotateLeftThroughCarry(RegB)
                                            Case &H11 : RotateLeftThroughCarry(RegC)
                                            Case &H12 : RotateLeftThroughCarry(RegD)
                                            Case &H13 : RotateLeftThroughCarry(RegE)
                                            Case &H14 : RotateLeftThroughCarry(RegH)
                                            Case &H15 : RotateLeftThroughCarry(RegL)
                                            Case &H16
                                                memptr = readM((RegH * 256) + RegL)
                                                RotateLeftThroughCarry(memptr)
                                                WriteM((RegH * 256) + RegL, memptr)
                                            Case &H17 : RotateLeftThroughCarry(Accumulator)
                                            Case &H18 : RotateRightThroughCarry(RegB)
                                            Case &H19 : RotateRightThroughCarry(RegC)
                                            Case &H1A : RotateRightThroughCarry(RegD)
                                            Case &H1B : RotateRightThroughCarry(RegE)
                                            Case &H1C : RotateRightThroughCarry(RegH)
                                            Case &H1D : RotateRightThroughCarry(RegL)
                                            Case &H1E
                                                memval = readM((RegH * 256) + RegL)
                                                RotateRightThroughCarry(memval)
                                                WriteM((RegH * 256) + RegL, memval)
                                            Case &H1F : RotateRightThroughCarry(Accumulator)
                                            Case &H20 : ShiftLeftArithmetic(RegB)
                                            Case &H21 : ShiftLeftArithmetic(RegC)
                                            Case &H22 : ShiftLeftArithmetic(RegD)
                                            Case &H23 : ShiftLeftArithmetic(RegE)
                                            Case &H24 : ShiftLeftArithmetic(RegH)
                                            Case &H25 : ShiftLeftArithmetic(RegL)
                                            Case &H26
                                                memval = readM((RegH * 256) + RegL)
                                                ShiftLeftArithmetic(memval)
                                                WriteM((RegH * 256) + RegL, memval)
                                            Case &H27 : ShiftLeftArithmetic(Accumulator)
                                            Case &H28 : ShiftRightArithmetic(RegB)
                                            Case &H29 : ShiftRightArithmetic(RegC)
                                            Case &H2A : ShiftRightArithmetic(RegD)
                                            Case &H2B : ShiftRightArithmetic(RegE)
                                            Case &H2C : ShiftRightArithmetic(RegH)
                                            Case &H2D : ShiftRightArithmetic(RegL)
                                            Case &H2E
                                                memval = readM((RegH * 256) + RegL)
                                                ShiftRightArithmetic(memval)
                                                WriteM((RegH * 256) + RegL, memval)
                                            Case &H2F : ShiftRightArithmetic(Accumulator)
                                            Case &H30 : SwapNibbles(RegB)
                                            Case &H31 : SwapNibbles(RegC)
                                            Case &H32 : SwapNibbles(RegD)
                                            Case &H33 : SwapNibbles(RegE)
                                            Case &H34 : SwapNibbles(RegH)
                                            Case &H35 : SwapNibbles(RegL)
                                            Case &H36
                                                memval = readM((RegH * 256) + RegL)
                                                SwapNibbles(memval)
                                                WriteM((RegH * 256) + RegL, memval)
                                            Case &H37 : SwapNibbles(Accumulator)
                                            Case &H38 : ShiftRightLogical(RegB)
                                            Case &H39 : ShiftRightLogical(RegC)
                                            Case &H3A : ShiftRightLogical(RegD)
                                            Case &H3B : ShiftRightLogical(RegE)
                                            Case &H3C : ShiftRightLogical(RegH)
                                            Case &H3D : ShiftRightLogical(RegL)
                                            Case &H3E
                                                memval = readM((RegH * 256) + RegL)
                                                ShiftRightLogical(memval)
                                                WriteM((RegH * 256) + RegL, memval)
                                            Case &H3F : ShiftRightLogical(Accumulator)
                                            Case Else
                                                Select Case (memval And &HC7)
                                                    Case &H40 : TestBit(RegB, BITT(memval And &H38))
                                                    Case &H41 : TestBit(RegC, BITT(memval And &H38))
                                                    Case &H42 : TestBit(RegD, BITT(memval And &H38))
                                                    Case &H43 : TestBit(RegE, BITT(memval And &H38))
                                                    Case &H44 : TestBit(RegH, BITT(memval And &H38))
                                                    Case &H45 : TestBit(RegL, BITT(memval And &H38))
                                                    Case &H46
                                                        memptr = readM((RegH * 256) + RegL)
                                                        TestBit(memptr, BITT(memval And &H38))
                                                    Case &H47 : TestBit(Accumulator, BITT(memval And &H38))
                                                    Case &H80 : ResetBit(RegB, SETT(memval And &H38))
                                                    Case &H81 : ResetBit(RegC, SETT(memval And &H38))
                                                    Case &H82 : ResetBit(RegD, SETT(memval And &H38))
                                                    Case &H83 : ResetBit(RegE, SETT(memval And &H38))
                                                    Case &H84 : ResetBit(RegH, SETT(memval And &H38))
                                                    Case &H85 : ResetBit(RegL, SETT(memval And &H38))
                                                    Case &H86
                                                        memptr = readM((RegH * 256) + RegL)
                                                        ResetBit(memptr, SETT(memval And &H38))
                                                        WriteM((RegH * 256) + RegL, memptr)
                                                    Case &H87 : ResetBit(Accumulator, SETT(memval And &H38))
                                                    Case &HC0 : SetBit(RegB, BITT(memval And &H38))
                                                    Case &HC1 : SetBit(RegC, BITT(memval And &H38))
                                                    Case &HC2 : SetBit(RegD, BITT(memval And &H38))
                                                    Case &HC3 : SetBit(RegE, BITT(memval And &H38))
                                                    Case &HC4 : SetBit(RegH, BITT(memval And &H38))
                                                    Case &HC5 : SetBit(RegL, BITT(memval And &H38))
                                                    Case &HC6
                                                        memptr = readM((RegH * 256) + RegL)
                                                        SetBit(memptr, BITT(memval And &H38))
                                                        WriteM((RegH * 256) + RegL, memptr)
                                                    Case &HC7 : SetBit(Accumulator, BITT(memval And &H38))
                                                End Select
                                        End Select
                                    Else
                                        JumpAbsolute(pw(), getZ()) 'JP Z,**
                                    End If
                                Else
                                    If memval And 1 Then
                                        [Return](True) 'RET
                                    Else
                                        [Return](getZ()) 'RET Z
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Restart(&H0) 'RST &0H
                                    Else
                                        Add(pb()) 'ADD N
                                    End If
                                Else
                                    If memval And 1 Then
                                        Push(RegB) 'PUSH BC
                                        Push(RegC)
                                    Else
                                        zcall(pw(), Not getZ()) 'CALL NZ,**
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ProgramCounter = pw() 'JP **
                                    Else
                                        JumpAbsolute(pw(), Not getZ()) 'JP NZ,**
                                    End If
                                Else
                                    If memval And 1 Then
                                        Pop(RegC) 'POP BC
                                        Pop(RegB)
                                    Else
                                        [Return](Not getZ()) 'RET NZ
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Bit 7 set and bit 6 clear: &H80 to &HBF, the arithmetic and logic group. Bit 5
                ' separates AND, XOR, OR and CP (&HA0 to &HBF) from ADD, ADC, SUB and SBC (&H80 to
                ' &H9F).
                If memval And 32 Then
                    ' &HB0 to &HBF; bit 3 separates CP (&HB8 to &HBF) from OR (&HB0 to &HB7).
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Compare(Accumulator) 'CP A
                                    Else
                                        Compare(readM((RegH * 256) + RegL)) 'CP (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        Compare(RegL) 'CP L
                                    Else
                                        Compare(RegH) 'CP H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Compare(RegE) 'CP E
                                    Else
                                        Compare(RegD) 'CP D
                                    End If
                                Else
                                    If memval And 1 Then
                                        Compare(RegC) 'CP C
                                    Else
                                        Compare(RegB) 'CP B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        [Or](Accumulator) 'OR A
                                    Else
                                        [Or](readM((RegH * 256) + RegL)) 'OR (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        [Or](RegL) 'OR L
                                    Else
                                        [Or](RegH) 'OR H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        [Or](RegE) 'OR E
                                    Else
                                        [Or](RegD) 'OR D
                                    End If
                                Else
                                    If memval And 1 Then
                                        [Or](RegC) 'OR C
                                    Else
                                        [Or](RegB) 'OR B
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        [Xor](Accumulator) 'XOR A
                                    Else
                                        [Xor](readM((RegH * 256) + RegL)) 'XOR (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        [Xor](RegL) 'XOR L
                                    Else
                                        [Xor](RegH) 'XOR H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        [Xor](RegE) 'XOR E
                                    Else
                                        [Xor](RegD) 'XOR D
                                    End If
                                Else
                                    If memval And 1 Then
                                        [Xor](RegC) 'XOR C
                                    Else
                                        [Xor](RegB) 'XOR B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        [And](Accumulator) 'AND A
                                    Else
                                        [And](readM((RegH * 256) + RegL)) 'AND (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        [And](RegL) 'AND L
                                    Else
                                        [And](RegH) 'AND H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        [And](RegE) 'AND E
                                    Else
                                        [And](RegD) 'AND D
                                    End If
                                Else
                                    If memval And 1 Then
                                        [And](RegC) 'AND C
                                    Else
                                        [And](RegB) 'AND B
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' &H80 to &H9F; bit 4 separates SUB and SBC from ADD and ADC, and bit 3 then
                    ' picks the carry form.
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        SubtractWithCarry(Accumulator) 'SBC A
                                    Else
                                        SubtractWithCarry(readM((RegH * 256) + RegL)) 'SBC (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        SubtractWithCarry(RegL) 'SBC L
                                    Else
                                        SubtractWithCarry(RegH) 'SBC H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        SubtractWithCarry(RegE) 'SBC E
                                    Else
                                        SubtractWithCarry(RegD) 'SBC D
                                    End If
                                Else
                                    If memval And 1 Then
                                        SubtractWithCarry(RegC) 'SBC C
                                    Else
                                        SubtractWithCarry(RegB) 'SBC B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Subtract(Accumulator) 'SUB A
                                    Else
                                        Subtract(readM((RegH * 256) + RegL)) 'SUB (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        Subtract(RegL) 'SUB L
                                    Else
                                        Subtract(RegH) 'SUB H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Subtract(RegE) 'SUB E
                                    Else
                                        Subtract(RegD) 'SUB D
                                    End If
                                Else
                                    If memval And 1 Then
                                        Subtract(RegC) 'SUB C
                                    Else
                                        Subtract(RegB) 'SUB B
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        AddWithCarry(Accumulator) 'ADC A
                                    Else
                                        AddWithCarry(readM((RegH * 256) + RegL)) 'ADC (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        AddWithCarry(RegL) 'ADC L
                                    Else
                                        AddWithCarry(RegH) 'ADC H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        AddWithCarry(RegE) 'ADC E
                                    Else
                                        AddWithCarry(RegD) 'ADC D
                                    End If
                                Else
                                    If memval And 1 Then
                                        AddWithCarry(RegC) 'ADC C
                                    Else
                                        AddWithCarry(RegB) 'ADC B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Add(Accumulator) 'ADD A
                                    Else
                                        Add(readM((RegH * 256) + RegL)) 'ADD (HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        Add(RegL) 'ADD L
                                    Else
                                        Add(RegH) 'ADD H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Add(RegE) 'ADD E
                                    Else
                                        Add(RegD) 'ADD D
                                    End If
                                Else
                                    If memval And 1 Then
                                        Add(RegC) 'ADD C
                                    Else
                                        Add(RegB) 'ADD B
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Bit 7 clear: bit 6 set gives the loads &H40 to &H7F with HALT at &H76, and bit 6
            ' clear leads to &H00 to &H3F.
            If memval And 64 Then
                If memval And 32 Then
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    ' Only the even opcode runs here: &H7F, LD A,A, has no branch,
                                    ' and neither do &H40, &H49, &H52, &H5B, &H64 and &H6D below,
                                    ' so those cost only their table clocks.
                                    If (memval And 1) = 0 Then
                                        Accumulator = readM((RegH * 256) + RegL) 'LD A,(HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        Accumulator = RegL 'LD A,L
                                    Else
                                        Accumulator = RegH 'LD A,H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Accumulator = RegE 'LD A,E
                                    Else
                                        Accumulator = RegD 'LD A,D
                                    End If
                                Else
                                    If memval And 1 Then
                                        Accumulator = RegC 'LD A,C
                                    Else
                                        Accumulator = RegB 'LD A,B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        WriteM((RegH * 256) + RegL, Accumulator) 'LD (HL),A
                                    Else
                                        ' &H76, which would be LD (HL),(HL) in the load pattern,
                                        ' is HALT.
                                        Halt() 'HALT
                                    End If
                                Else
                                    If memval And 1 Then
                                        WriteM((RegH * 256) + RegL, RegL) 'LD (HL),L
                                    Else
                                        WriteM((RegH * 256) + RegL, RegH) 'LD (HL),H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        WriteM((RegH * 256) + RegL, RegE) 'LD (HL),E
                                    Else
                                        WriteM((RegH * 256) + RegL, RegD) 'LD (HL),D
                                    End If
                                Else
                                    If memval And 1 Then
                                        WriteM((RegH * 256) + RegL, RegC) 'LD (HL),C
                                    Else
                                        WriteM((RegH * 256) + RegL, RegB) 'LD (HL),B
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegL = Accumulator 'LD L,A
                                    Else
                                        ' The address is built from the old H and L before RegL is
                                        ' overwritten; LD H,(HL) relies on the same order.
                                        RegL = readM((RegH * 256) + RegL) 'LD L,(HL)
                                    End If
                                Else
                                    If (memval And 1) = 0 Then
                                        RegL = RegH 'LD L,H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegL = RegE 'LD L,E
                                    Else
                                        RegL = RegD 'LD L,D
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegL = RegC 'LD L,C
                                    Else
                                        RegL = RegB 'LD L,B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegH = Accumulator 'LD H,A
                                    Else
                                        RegH = readM((RegH * 256) + RegL) 'LD H,(HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegH = RegL 'LD H,L
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegH = RegE 'LD H,E
                                    Else
                                        RegH = RegD 'LD H,D
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegH = RegC 'LD H,C
                                    Else
                                        RegH = RegB 'LD H,B
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegE = Accumulator 'LD E,A
                                    Else
                                        RegE = readM((RegH * 256) + RegL) 'LD E,(HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegE = RegL 'LD E,L
                                    Else
                                        RegE = RegH 'LD E,H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If (memval And 1) = 0 Then
                                        RegE = RegD 'LD E,D
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegE = RegC 'LD E,C
                                    Else
                                        RegE = RegB 'LD E,B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegD = Accumulator 'LD D,A
                                    Else
                                        RegD = readM((RegH * 256) + RegL) 'LD D,(HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegD = RegL 'LD D,L
                                    Else
                                        RegD = RegH 'LD D,H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegD = RegE 'LD D,E
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegD = RegC 'LD D,C
                                    Else
                                        RegD = RegB 'LD D,B
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegC = Accumulator 'LD C,A
                                    Else
                                        RegC = readM((RegH * 256) + RegL) 'LD C,(HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegC = RegL 'LD C,L
                                    Else
                                        RegC = RegH 'LD C,H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegC = RegE 'LD C,E
                                    Else
                                        RegC = RegD 'LD C,D
                                    End If
                                Else
                                    If (memval And 1) = 0 Then
                                        RegC = RegB 'LD C,B
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegB = Accumulator 'LD B,A
                                    Else
                                        RegB = readM((RegH * 256) + RegL) 'LD B,(HL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegB = RegL 'LD B,L
                                    Else
                                        RegB = RegH 'LD B,H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RegB = RegE 'LD B,E
                                    Else
                                        RegB = RegD 'LD B,D
                                    End If
                                Else
                                    If memval And 1 Then
                                        RegB = RegC 'LD B,C
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' &H00 to &H3F: each group of eight by bits 5 to 4 holds that row's 16-bit load,
                ' store, increment and decrement, the 8-bit increment, decrement and immediate
                ' load, and one accumulator or flag operation.
                If memval And 32 Then
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        'CCF
                                        setC(Not getC())
                                        setN(0)
                                        setH(0)
                                    Else
                                        Accumulator = pb() 'LD A,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(Accumulator) 'DEC A
                                    Else
                                        Increment(Accumulator) 'INC A
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        'DEC SP
                                        StackPointer -= 1
                                        ' The same wrap as in RunCycles1: 0 - 1 gives -1, stored
                                        ' as &HFFFF.
                                        If StackPointer = -1 Then StackPointer = &HFFFF
                                    Else
                                        'LD A,(HL-)
                                        Accumulator = readM((RegH * 256) + RegL)
                                        Decrement16(RegH, RegL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        addHL((StackPointer \ 256), (StackPointer And &HFF)) 'ADD HL,SP
                                    Else
                                        JumpRelative(pb(), getC()) 'JR C,*
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        'SCF
                                        setC(True)
                                        setN(0)
                                        setH(0)
                                    Else
                                        'LD (HL),n
                                        WriteM((RegH * 256) + RegL, pb())
                                    End If
                                Else
                                    If memval And 1 Then
                                        'DEC (HL)
                                        memptr = readM((RegH * 256) + RegL)
                                        Decrement(memptr)
                                        WriteM((RegH * 256) + RegL, memptr)
                                    Else
                                        'INC (HL)
                                        memptr = readM((RegH * 256) + RegL)
                                        Increment(memptr)
                                        WriteM((RegH * 256) + RegL, memptr)
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        StackPointer = (StackPointer + 1) And &HFFFF 'INC SP
                                    Else
                                        'LD (HL-),A
                                        WriteM((RegH * 256) + RegL, Accumulator)
                                        Decrement16(RegH, RegL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        StackPointer = pw() 'LD SP,nn
                                    Else
                                        JumpRelative(pb(), Not getC()) 'JR NC,*
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        ComplementAccumulator() 'CPL
                                    Else
                                        RegL = pb() 'LD L,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(RegL) 'DEC L
                                    Else
                                        Increment(RegL) 'INC L
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Decrement16(RegH, RegL) 'DEC HL
                                    Else
                                        'LD A,(HL+)
                                        Accumulator = readM((RegH * 256) + RegL)
                                        Increment16(RegH, RegL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        addHL(RegH, RegL) 'ADD HL,HL
                                    Else
                                        JumpRelative(pb(), getZ()) 'JR Z,*
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        DecimalAdjustAccumulator() 'DAA
                                    Else
                                        RegH = pb() 'LD H,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(RegH) 'DEC H
                                    Else
                                        Increment(RegH) 'INC H
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Increment16(RegH, RegL) 'INC HL
                                    Else
                                        'LD (HL+),A
                                        WriteM((RegH * 256) + RegL, Accumulator)
                                        Increment16(RegH, RegL)
                                    End If
                                Else
                                    If memval And 1 Then
                                        'LD HL,nn
                                        RegL = pb()
                                        RegH = pb()
                                    Else
                                        JumpRelative(pb(), Not getZ()) 'JR NZ,*
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    If memval And 16 Then
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RotateRightAccumulatorThroughCarry() 'RRA
                                    Else
                                        RegE = pb() 'LD E,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(RegE) 'DEC E
                                    Else
                                        Increment(RegE) 'INC E
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Decrement16(RegD, RegE) 'DEC DE
                                    Else
                                        'LD A,(DE)
                                        Accumulator = readM((RegD * 256) + RegE)
                                    End If
                                Else
                                    If memval And 1 Then
                                        addHL(RegD, RegE) 'ADD HL,DE
                                    Else
                                        JumpRelative(pb(), True) 'JR nn
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RotateLeftAccumulatorThroughCarry() 'RLA
                                    Else
                                        RegD = pb() 'LD D,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(RegD) 'DEC D
                                    Else
                                        Increment(RegD) 'INC D
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Increment16(RegD, RegE) 'INC DE
                                    Else
                                        'LD (DE),A
                                        WriteM((RegD * 256) + RegE, Accumulator)
                                    End If
                                Else
                                    If memval And 1 Then
                                        'LD DE,nn
                                        RegE = pb()
                                        RegD = pb()
                                    Else
                                        'STOP
                                        If SpeedSwitch = 0 Then
                                            ' The same STOP handling as RunCycles1, including
                                            ' clearing SpeedSwitch after a speed change.
                                            If joyval1 = 0 And joyval2 = 0 Then ProgramCounter -= 1 Else ProgramCounter += 1
                                        Else
                                            If cpuS = 0 Then cpuS = 1 Else cpuS = 0
                                            RAM(&HFF4D)(0) = cpuS * &H80
                                            SpeedSwitch = 0
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If memval And 8 Then
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RotateRightCircularAccumulator() 'RRCA
                                    Else
                                        RegC = pb() 'LD C,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(RegC) 'DEC C
                                    Else
                                        Increment(RegC) 'INC C
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Decrement16(RegB, RegC) 'DEC BC
                                    Else
                                        'LD A,(BC)
                                        Accumulator = readM((RegB * 256) + RegC)
                                    End If
                                Else
                                    If memval And 1 Then
                                        addHL(RegB, RegC) 'ADD HL,BC
                                    Else
                                        'LD (nn),SP
                                        memptr = pw()
                                        WriteM(memptr, StackPointer And &HFF)
                                        WriteM(memptr + 1, StackPointer \ 256)
                                    End If
                                End If
                            End If
                        Else
                            If memval And 4 Then
                                If memval And 2 Then
                                    If memval And 1 Then
                                        RotateLeftCircularAccumulator() 'RLCA
                                    Else
                                        RegB = pb() 'LD B,n
                                    End If
                                Else
                                    If memval And 1 Then
                                        Decrement(RegB) 'DEC B
                                    Else
                                        Increment(RegB) 'INC B
                                    End If
                                End If
                            Else
                                If memval And 2 Then
                                    If memval And 1 Then
                                        Increment16(RegB, RegC) 'INC BC
                                    Else
                                        'LD (BC),A
                                        WriteM((RegB * 256) + RegC, Accumulator)
                                    End If
                                Else
                                    ' &H00, NOP, has no branch; only its 4-clock cost has been
                                    ' charged.
                                    If memval And 1 Then
                                        'LD BC,nn
                                        RegC = pb()
                                        RegB = pb()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' This check runs after every instruction in this decoder only; RunCycles1 has none.
        ' brkAddr starts at -1 in RunCpu2, which matches no 16-bit address, so the break fires
        ' only after brkAddr holds a real one.
        If ProgramCounter = brkAddr Then Debugger.Break()
    End Sub

End Module
