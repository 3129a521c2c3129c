Imports NESEMU.NESMOD

''' <summary>
''' Each test loads a few opcodes with Boot, sets registers and flags directly in NESMOD, then calls
''' Step6502 once per instruction and checks registers, flags, stack bytes and the cycle count that
''' Step6502 returns.
''' </summary>
Public Class CpuTests

    ''' <summary>
    ''' Runs the one instruction at $C000 from A and the carry given; returns A.
    ''' </summary>
    Private Function Exec(program As String, a As Integer, carry As Boolean) As Integer
        ' Boot wipes memory and runs reset, so A and carry are set only afterwards; the result
        ' comes from cpu_a, and the flags stay in NESMOD for the caller to check.
        Boot(program)
        cpu_a = a
        flag_c = carry
        Step6502()
        Return cpu_a
    End Function

    <Fact>
    Public Sub AdcAndSbcSetCarryAndOverflow()
        ' $50 + $50 = $A0: two positive operands give a negative result, so V and N are set and
        ' there is no carry out.
        Assert.Equal(&HA0, Exec("69 50", &H50, False))
        Assert.Equal({False, True, True}, {flag_c, flag_v, flag_n})
        ' $FF + $01 = $100 wraps to 0, so carry and zero are set; V stays clear because the
        ' operands have different signs.
        Assert.Equal(0, Exec("69 01", &HFF, False))
        Assert.Equal({True, False, True}, {flag_c, flag_v, flag_z})
        ' The incoming carry adds one: $10 + $10 + 1 = $21.
        Assert.Equal(&H21, Exec("69 10", &H10, True))
        ' SBC treats carry set as "no borrow": $50 - $F0 borrows, leaving $60 with C clear, and V
        ' stays clear since positive minus negative gave a positive result.
        Assert.Equal(&H60, Exec("E9 F0", &H50, True))
        Assert.Equal({False, False}, {flag_c, flag_v})
        ' $D0 - $70 = $60 needs no borrow, so C is set; a negative minus a positive giving a
        ' positive sets V.
        Assert.Equal(&H60, Exec("E9 70", &HD0, True))
        Assert.Equal({True, True}, {flag_c, flag_v})
        ' No decimal mode: SED / ADC #$01 on $09 gives $0A.
        Boot("F8 69 01")
        cpu_a = 9
        Step6502()
        Step6502()
        Assert.Equal(&HA, cpu_a)
    End Sub

    <Fact>
    Public Sub ComparesSetCarryZeroAndNegative()
        ' CMP #$40, CMP #$41, CMP #$30, CPX #$05, CPY #$06 with A = $40, X = 5, Y = 5
        Boot("C9 40 C9 41 C9 30 E0 05 C0 06")
        cpu_a = &H40 : cpu_x = 5 : cpu_y = 5
        Dim flags As New List(Of Boolean())
        For i As Integer = 1 To 5
            Step6502()
            flags.Add({flag_c, flag_z, flag_n})
        Next
        ' A compare sets carry when the register is at least the operand and zero when they are
        ' equal, and takes N from bit 7 of the difference: $40 - $41 and 5 - 6 give $FF, so N
        ' without carry, and $40 - $30 = $10 gives carry only.
        Assert.Equal({True, True, False}, flags(0))
        Assert.Equal({False, False, True}, flags(1))
        Assert.Equal({True, False, False}, flags(2))
        Assert.Equal({True, True, False}, flags(3))
        Assert.Equal({False, False, True}, flags(4))
    End Sub

    <Fact>
    Public Sub BranchesTakeACycleMoreAcrossAPage()
        Boot("D0 02")
        flag_z = True
        ' BNE with Z set falls through in 2 cycles to the next instruction at $C002.
        Assert.Equal(2, Step6502())
        Assert.Equal(&HC002, cpu_pc)
        ' A second Boot leaves Z clear, so the same BNE is taken: 3 cycles to $C002 + 2 = $C004.
        Boot("D0 02")
        Assert.Equal(3, Step6502())
        Assert.Equal(&HC004, cpu_pc)
        ' From $C0FC the branch target is $C0FE + $10 = $C10E, on the next page, so the extra
        ' cycle makes 4.
        Boot("D0 10", &HC0FC)
        Assert.Equal(4, Step6502())
        Assert.Equal(&HC10E, cpu_pc)
        ' Backwards: BMI -6 from $C102
        Boot("30 FA", &HC100)
        flag_n = True
        ' $FA is -6: $C102 - 6 = $C0FC falls back into page $C0, which also costs the extra cycle.
        Assert.Equal(4, Step6502())
        Assert.Equal(&HC0FC, cpu_pc)
    End Sub

    <Fact>
    Public Sub StackLivesInNesStackForEveryAccess()
        ' LDA #$77 / PHA / LDA $01FD / LDA #$33 / STA $0180 / LDA $0980 / PLA / TSX
        Boot("A9 77 48 AD FD 01 A9 33 8D 80 01 AD 80 09 68 BA")
        Step6502() : Step6502()
        ' PHA stores at index S of nes_stack and then decrements, so $77 lands at $FD and S drops
        ' to $FC.
        Assert.Equal(&H77, nes_stack(&HFD))
        Assert.Equal(&HFC, cpu_s)
        ' An absolute read of $01FD must reach the same byte that PHA wrote.
        Step6502()
        Assert.Equal(&H77, cpu_a)
        Step6502() : Step6502()
        Assert.Equal(&H33, nes_stack(&H80))
        ' $0980 mirrors $0180 within the 2 KB RAM, and the mirrored address also resolves into
        ' nes_stack.
        Step6502()
        Assert.Equal(&H33, cpu_a)
        Step6502() : Step6502()
        Assert.Equal({&H77, &HFD}, {cpu_a, cpu_x})
        ' Stack page bytes never go into nes_ram, so its $01FD entry stays zero.
        Assert.Equal(0, nes_ram(&H1FD))
    End Sub

    <Fact>
    Public Sub JsrRtsAndRtiReturn()
        ' JSR $C010 / LDA #$C0 / PHA / LDA #$20 / PHA / LDA #$C3 / PHA / RTI; $C010: RTS
        Boot("20 10 C0 A9 C0 48 A9 20 48 A9 C3 48 40")
        nes_ram(&HC010) = &H60
        ' JSR pushes the address of its own last byte, $C002, high byte first, so $C0 sits at $FD,
        ' $02 at $FC and S ends at $FB.
        Assert.Equal(6, Step6502())
        Assert.Equal({&HC010, &HFB}, {cpu_pc, cpu_s})
        Assert.Equal({CByte(&H2), CByte(&HC0)}, {nes_stack(&HFC), nes_stack(&HFD)})
        ' RTS pops $C002 and adds one, returning to the LDA at $C003 with S back at $FD.
        Assert.Equal(6, Step6502())
        Assert.Equal({&HC003, &HFD}, {cpu_pc, cpu_s})
        For i As Integer = 1 To 6
            Step6502()
        Next
        ' The six steps push $C0, $20 and $C3; RTI pulls P first ($C3), then the PC low byte $20
        ' and high byte $C0, and GetP reports $E3 because bit 5 is shown set.
        Assert.Equal(6, Step6502())
        Assert.Equal({&HC020, &HFD, &HE3}, {cpu_pc, cpu_s, GetP()})
    End Sub

    <Fact>
    Public Sub IndirectJmpWrapsInsideItsPage()
        Boot("6C FF 02")
        nes_ram(&H2FF) = &H34
        nes_ram(&H200) = &H12
        nes_ram(&H300) = &H56
        ' The pointer's high byte comes from $0200, not $0300, because the increment wraps inside
        ' page $02, giving $1234.
        Assert.Equal(5, Step6502())
        Assert.Equal(&H1234, cpu_pc)
    End Sub

    <Fact>
    Public Sub NmiAndBrkPushThroughTheirVectors()
        Boot("EA")
        nes_ram(&HFFFA) = &H50 : nes_ram(&HFFFB) = &HC0
        nes_ram(&HFFFE) = &H80 : nes_ram(&HFFFF) = &HC0
        ' $C050 holds BRK (opcode 0), so the instruction after the NMI enters through the $FFFE
        ' vector at $C080.
        nes_ram(&HC050) = 0
        flag_i = False
        nmi_pending = True
        Assert.Equal(7, Step6502())
        Assert.Equal(&HC050, cpu_pc)
        Assert.Equal({CByte(&HC0), CByte(0), CByte(&H20)}, {nes_stack(&HFD), nes_stack(&HFC), nes_stack(&HFB)})
        Assert.True(flag_i)
        ' BRK skips its padding byte and pushes B set.
        Assert.Equal(7, Step6502())
        Assert.Equal(&HC080, cpu_pc)
        Assert.Equal({CByte(&HC0), CByte(&H52), CByte(&H34)}, {nes_stack(&HFA), nes_stack(&HF9), nes_stack(&HF8)})
    End Sub

    <Fact>
    Public Sub CycleCountsOfTheFrame()
        ' LDA $03FF,X, STA $03FF,X, LDA ($10),Y, LDY $03FF,X with X = Y = 1, then LDA $0300,X and OAM DMA.
        Boot("BD FF 03 9D FF 03 B1 10 BC FF 03 BD 00 03 8D 14 40")
        nes_ram(&H10) = &HFF : nes_ram(&H11) = &H3
        cpu_x = 1 : cpu_y = 1
        ' With X = Y = 1, $03FF,X and ($10),Y reach $0400 and pay a page-cross cycle (5, 6, 5),
        ' STA abs,X takes 5 regardless, $0300,X stays on its page (4), and the write to $4014
        ' costs 4 plus 513 for the sprite DMA.
        Assert.Equal({5, 5, 6, 5, 4, 517}, Enumerable.Range(0, 6).Select(Function(i) Step6502()).ToArray())

        ' A frame gives the CPU 262 × 341 / 3 cycles: 14890 two-cycle NOPs.
        Boot("")
        ' NOPs fill $8000-$FFF9, leaving the vector bytes at $FFFA-$FFFF free for the reset vector
        ' set below.
        For addr As Integer = &H8000 To &HFFF9
            nes_ram(addr) = &HEA
        Next
        nes_ram(&HFFFC) = 0 : nes_ram(&HFFFD) = &H80
        Reset6502()
        EmulateFrame()
        ' 262 × 341 / 3 = 29780.67 cycles is 14890 NOPs with a fraction left over, so PC may have
        ' moved one NOP further.
        Assert.InRange(cpu_pc, &H8000 + 14890, &H8000 + 14891)
    End Sub

End Class
