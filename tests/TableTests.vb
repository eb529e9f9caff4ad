Imports vnMSX2.Z80A.msxZ80A

''' <summary>The lookup tables, as the CPU and the I/O ports read them.</summary>
Public Class TableTests
    <Fact>
    Public Sub LogicInstructionsSetParityFromTheTable()
        StartMachine(0)
        ' LD A,03h / OR A: two bits set, even parity.
        RunCode(2, &H3E, &H3, &HB7)
        Assert.Equal(1, GET_Z80A_FLAG_PV())
        ' LD A,07h / AND A: three bits set, odd parity.
        RunCode(2, &H3E, &H7, &HA7)
        Assert.Equal(0, GET_Z80A_FLAG_PV())
        ' XOR A gives 0, even.
        RunCode(1, &HAF)
        Assert.Equal(1, GET_Z80A_FLAG_PV())
    End Sub

    <Fact>
    Public Sub BitInstructionsUseTheBitMasks()
        StartMachine(0)
        ' LD B,00h / SET 7,B / RES 0,B / BIT 7,B
        RunCode(4, &H6, &H0, &HCB, &HF8, &HCB, &H80, &HCB, &H78)
        Assert.Equal(&H80, Z80A_REG_B)
        Assert.Equal(0, GET_Z80A_FLAG_Z())
        ' LD B,FFh / RES 7,B / BIT 7,B
        RunCode(3, &H6, &HFF, &HCB, &HB8, &HCB, &H78)
        Assert.Equal(&H7F, Z80A_REG_B)
        Assert.Equal(1, GET_Z80A_FLAG_Z())
    End Sub

    <Fact>
    Public Sub SlotPortsDecodeAndReadBack()
        StartMachine(0)
        ' Page 3 slot 3, page 2 slot 2, page 1 slot 1, page 0 slot 0.
        PortOut(&HA8, &HE4)
        Assert.Equal(3, MEM.msxMEM.Gi_MEM_PAGE3)
        Assert.Equal(2, MEM.msxMEM.Gi_MEM_PAGE2)
        Assert.Equal(1, MEM.msxMEM.Gi_MEM_PAGE1)
        Assert.Equal(0, MEM.msxMEM.Gi_MEM_PAGE0)
        Assert.Equal(&HE4, PortIn(&HA8))
    End Sub

    <Fact>
    Public Sub PortABSetsAndResetsOneBitOfPortC()
        StartMachine(0)
        PortOut(&HAA, &H25)
        ' Set bit 7 (0Fh), then reset bit 5 (0Ah).
        PortOut(&HAB, &HF)
        Assert.Equal(&HA5, PortIn(&HAA))
        PortOut(&HAB, &HA)
        Assert.Equal(&H85, PortIn(&HAA))
    End Sub

    <Fact>
    Public Sub TextCellsFollowTheFontWidthChosenAtInit()
        StartMachine(0)
        ' With the 8*8 font the last cell's last pixel is the last of the 320 x 192 buffer.
        Assert.Equal(61439, TBL.msxTBL.Go_T_VRamTable(959) + 7 * 320 + 7)
        MSX.msxMSX.GiCHAR = 1
        MSX.msxMSX.MSX_INIT()
        ' With the 6*8 font it is the last of the 240 x 192 buffer, and of 480 x 192 in 80 columns.
        Assert.Equal(46079, TBL.msxTBL.Go_T_VRamTable(959) + 7 * 240 + 5)
        Assert.Equal(92159, TBL.msxTBL.Go_T2_VRamTable(80 * 23 + 79) + 7 * 480 + 5)
    End Sub
End Class
