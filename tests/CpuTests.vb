Imports vnMSX2.Z80A.msxZ80A

''' <summary>Flags and cycle counts of the Z80, run through the instruction decoder.</summary>
Public Class CpuTests
    <Fact>
    Public Sub CarryAndOverflowReachTheFlags()
        StartMachine(0)
        ' SCF / LD A,00h / ADC A,0Fh: the carry into the low nibble sets H.
        RunCode(3, &H37, &H3E, &H0, &HCE, &HF)
        Assert.Equal(&H10, Z80A_REG_A)
        Assert.Equal(1, GET_Z80A_FLAG_H())
        ' SCF / LD A,10h / SBC A,0Fh: the borrow from the low nibble sets H.
        RunCode(3, &H37, &H3E, &H10, &HDE, &HF)
        Assert.Equal(0, Z80A_REG_A)
        Assert.Equal(1, GET_Z80A_FLAG_H())
        ' LD A,80h / CP 01h: -128 - 1 overflows.
        RunCode(2, &H3E, &H80, &HFE, &H1)
        Assert.Equal(1, GET_Z80A_FLAG_PV())
        ' LD HL,C100h / LD BC,1 / LD A,9 / SCF / CPI with 5 at C100h: carry stays set.
        RunCode(0)
        MEM.msxMEM.PUT_MSX_MEMORY(&HC100, 5)
        RunCode(5, &H21, &H0, &HC1, &H1, &H1, &H0, &H3E, &H9, &H37, &HED, &HA1)
        Assert.Equal(1, GET_Z80A_FLAG_C())
        Assert.Equal(0, GET_Z80A_FLAG_PV())
        Assert.Equal(&HC101, GET_Z80A_REG_HL())
    End Sub

    <Fact>
    Public Sub MemoryFormsOfCbTakeTheirCycles()
        StartMachine(0)
        ' RLC B, BIT 0,(HL) and RLC (HL).
        RunCode(1, &HCB, &H0)
        Assert.Equal(8, MSX.msxMSX.Gi_Z80A_CLOCK)
        RunCode(1, &HCB, &H46)
        Assert.Equal(12, MSX.msxMSX.Gi_Z80A_CLOCK)
        RunCode(1, &HCB, &H6)
        Assert.Equal(15, MSX.msxMSX.Gi_Z80A_CLOCK)
    End Sub
End Class
