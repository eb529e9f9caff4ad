Imports vnMSX2.VDT.msxVDT

''' <summary>The VDP through the ports 98h-9Bh, as msxIO joins them.</summary>
Public Class VdtTests
    <Fact>
    Public Sub RegisterWritesChangeTheScreenMode()
        StartMachine(1)
        Assert.Equal(1, Gi_MSX_SCREEN_MODE)
        VdpRegister(1, &H50)
        Assert.Equal(0, Gi_MSX_SCREEN_MODE)
        Assert.Equal(1, MSX_VDT_REG_ON)
        VdpRegister(0, &H4)
        Assert.Equal(10, Gi_MSX_SCREEN_MODE)
        VdpRegister(1, &H40)
        VdpRegister(0, &HE)
        Assert.Equal(8, Gi_MSX_SCREEN_MODE)
        ' Screen 8 shows 64 KB pages: R2 bit 5 picks page 1.
        VdpRegister(2, &H3F)
        Assert.Equal(1, Gi_MSX_Graphic_Page)
        VdpRegister(9, &H80)
        Assert.Equal(1, MSX_VDT_REG_LN)
    End Sub

    <Fact>
    Public Sub Msx1HasNoMsx2Modes()
        StartMachine(0)
        VdpRegister(1, &H40)
        VdpRegister(0, &HE)
        Assert.Equal(2, Gi_MSX_SCREEN_MODE)
    End Sub

    <Fact>
    Public Sub VramIsWrittenAndReadThroughPort98()
        StartMachine(1)
        ' Address 1234h in bank 5 (R14), set for writing.
        VdpRegister(14, 5)
        PortOut(&H99, &H34, &H52)
        PortOut(&H98, &H11, &H22)
        Assert.Equal(&H11, MSX_VRAM(&H15234))
        PortOut(&H99, &H34, &H12)
        Assert.Equal(&H11, PortIn(&H98))
        Assert.Equal(&H22, PortIn(&H98))
    End Sub

    <Fact>
    Public Sub PaletteWritesThroughPort9A()
        StartMachine(1)
        VdpRegister(16, 3)
        ' Red 7, blue 2, then green 5.
        PortOut(&H9A, &H72, &H5)
        Assert.Equal(FN.basFunction.goRGB(252, 180, 72), Go_MSX_Color(3))
        Assert.Equal(System.Drawing.Color.FromArgb(252, 180, 72), Gc_MSX_Color_RGB(3))
        Assert.Equal(4, MSX_VDT_REG(16))
    End Sub

    ''' <summary>Writes R32-R46 through port 9Bh with R17 auto-incrementing from 32.</summary>
    Private Sub Command(ByVal iSX As Integer, ByVal iSY As Integer, ByVal iDX As Integer, ByVal iDY As Integer,
                        ByVal iNX As Integer, ByVal iNY As Integer, ByVal iClr As Integer, ByVal iArg As Integer, ByVal iCmd As Integer)
        VdpRegister(17, 32)
        PortOut(&H9B, iSX And &HFF, iSX >> 8, iSY And &HFF, iSY >> 8, iDX And &HFF, iDX >> 8, iDY And &HFF, iDY >> 8,
                iNX And &HFF, iNX >> 8, iNY And &HFF, iNY >> 8, iClr, iArg, iCmd)
    End Sub

    <Fact>
    Public Sub LmmvFillsTheRectangleAndMovesDY()
        Screen5()
        Command(0, 0, 2, 3, 4, 2, 5, 0, &H80)
        ' Screen 5: 128 bytes a row, two pixels a byte; x 2-5 are bytes 1 and 2.
        For iRow As Integer = 3 To 4
            Assert.Equal(0, MSX_VRAM(iRow * 128))
            Assert.Equal(&H55, MSX_VRAM(iRow * 128 + 1))
            Assert.Equal(&H55, MSX_VRAM(iRow * 128 + 2))
            Assert.Equal(0, MSX_VRAM(iRow * 128 + 3))
        Next
        Assert.Equal(0, MSX_VRAM(5 * 128 + 1))
        Assert.Equal(5, MSX_VDT_REG(38))
        Assert.Equal(0, MSX_VDT_REG(42))
    End Sub

    <Fact>
    Public Sub HmmcTakesItsBytesThroughR44()
        Screen5()
        ' 4 x 2 pixels are 4 bytes: the first is in CLR, the others follow through R44.
        Command(0, 0, 0, 10, 4, 2, &H12, 0, &HF0)
        Assert.Equal(&H81, PortStatus(2) And &H81)
        VdpRegister(17, &H80 Or 44)
        PortOut(&H9B, &H34, &H56)
        Assert.Equal(0, MSX_VRAM(10 * 128))
        PortOut(&H9B, &H78)
        Assert.Equal(0, PortStatus(2) And &H81)
        Assert.Equal(&H12, MSX_VRAM(10 * 128))
        Assert.Equal(&H34, MSX_VRAM(10 * 128 + 1))
        Assert.Equal(&H56, MSX_VRAM(11 * 128))
        Assert.Equal(&H78, MSX_VRAM(11 * 128 + 1))
    End Sub

    <Fact>
    Public Sub PointAndLmcmReadBackThroughS7()
        Screen5()
        Command(0, 0, 7, 20, 0, 0, 9, 0, &H50)
        Command(7, 20, 0, 0, 0, 0, 0, 0, &H40)
        Assert.Equal(9, PortStatus(7))
        ' LMCM of the two pixels x 6-7: 0 then 9, one for each S#7 read, with CE until the last.
        Command(6, 20, 0, 0, 2, 1, 0, 0, &HA0)
        Assert.Equal(1, PortStatus(2) And 1)
        Assert.Equal(0, PortStatus(7))
        Assert.Equal(9, PortStatus(7))
        Assert.Equal(0, PortStatus(2) And 1)
    End Sub

    <Fact>
    Public Sub SrchFindsTheColourAndReportsItsX()
        Screen5()
        Command(0, 0, 40, 30, 0, 0, 3, 0, &H50)
        Command(10, 30, 0, 0, 0, 0, 3, 0, &H60)
        Assert.Equal(&H10, PortStatus(2) And &H10)
        Assert.Equal(40, PortStatus(8))
        Assert.Equal(&HFE, PortStatus(9))
    End Sub

    Private Function PortStatus(ByVal iReg As Integer) As Integer
        VdpRegister(15, iReg)
        Return PortIn(&H99)
    End Function

    <Fact>
    Public Sub StatusFlagFReadsOncePerInterrupt()
        StartMachine(0)
        Assert.Equal(0, PortIn(&H99) And &H80)
        RaiseInterrupt()
        Assert.Equal(&H80, PortIn(&H99) And &H80)
        Assert.Equal(0, PortIn(&H99) And &H80)
        ' The VDT_ST_FF setting reports F on every read.
        MSX.msxMSX.Gi_MSX_VDT_ST_FF = 1
        Assert.Equal(&H80, PortIn(&H99) And &H80)
        Assert.Equal(&H80, PortIn(&H99) And &H80)
        MSX.msxMSX.Gi_MSX_VDT_ST_FF = 0
    End Sub

    <Fact>
    Public Sub HmmmToTheLeftWritesLeftOfDX()
        Screen5()
        ' Bytes 2 and 3 of row 0 are the pixels x 4-7; copied leftward from x 7 to x 103.
        MSX_VRAM(2) = &H23
        MSX_VRAM(3) = &H45
        Command(7, 0, 103, 1, 4, 1, 0, &H4, &HD0)
        Assert.Equal(&H23, MSX_VRAM(128 + 50))
        Assert.Equal(&H45, MSX_VRAM(128 + 51))
        Assert.Equal(0, MSX_VRAM(128 + 52))
    End Sub

    <Fact>
    Public Sub LmmmInScreen6CopiesTheBlockWhole()
        StartMachine(1)
        VdpRegister(1, &H40)
        VdpRegister(0, &H8)
        Assert.Equal(6, Gi_MSX_SCREEN_MODE)
        ' Screen 6: 128 bytes a row, four 2-bit pixels a byte. The source is 64 x 16 of colour 3.
        For iRow As Integer = 0 To 15
            For iByte As Integer = 0 To 15
                MSX_VRAM(iRow * 128 + iByte) = &HFF
            Next
        Next
        ' The pixels x 100-101 beside the copy at x 102 hold 2 and 1.
        MSX_VRAM(50 * 128 + 25) = &H90
        Command(0, 0, 102, 50, 64, 16, 0, 0, &H90)
        For iRow As Integer = 50 To 65
            Assert.Equal(0, MSX_VRAM(iRow * 128 + 24))
            Assert.Equal(If(iRow = 50, &H9F, &HF), MSX_VRAM(iRow * 128 + 25))
            For iByte As Integer = 26 To 40
                Assert.Equal(&HFF, MSX_VRAM(iRow * 128 + iByte))
            Next
            Assert.Equal(&HF0, MSX_VRAM(iRow * 128 + 41))
            Assert.Equal(0, MSX_VRAM(iRow * 128 + 42))
        Next
        Assert.Equal(0, MSX_VRAM(66 * 128 + 26))
    End Sub

    <Fact>
    Public Sub Screen3DrawsItsBlocksFromThePatternBase()
        StartMachine(1)
        ' Screen 3, names at 1800h, patterns at 0800h (R4 = 1), sprites ended at 1B00h.
        VdpRegister(1, &H48)
        VdpRegister(2, &H6)
        VdpRegister(4, &H1)
        VdpRegister(5, &H36)
        MSX_VRAM(&H1B00) = &HD0
        ' Cell 0 (name 0, pattern row 0): blocks 4 and 10 above, 6 and 13 below.
        MSX_VRAM(&H800) = &H4A
        MSX_VRAM(&H801) = &H6D
        VDTOUT.msxVDT_OUT.MSX_SCREEN_3_DISP()
        Dim iBuf() As Integer = VDTOUT.msxVDT_OUT.vdtBuffer32
        Assert.Equal(Go_MSX_Color(4), iBuf(0))
        Assert.Equal(Go_MSX_Color(10), iBuf(3 * 256 + 7))
        Assert.Equal(Go_MSX_Color(6), iBuf(4 * 256 + 3))
        Assert.Equal(Go_MSX_Color(13), iBuf(7 * 256 + 4))
    End Sub

    <Fact>
    Public Sub SpritesInScreens6And7LandInTheShownBuffer()
        StartMachine(1)
        ' Screen 7, 192 lines; sprite attributes at FA00h, colours 200h below, patterns at F000h.
        VdpRegister(1, &H40)
        VdpRegister(0, &HA)
        Assert.Equal(7, Gi_MSX_SCREEN_MODE)
        VdpRegister(5, &HF7)
        VdpRegister(11, &H1)
        VdpRegister(6, &H1E)
        ' Sprite 0 at y 10 (drawn from line 11), x 20, pattern 0: its top row is one pixel.
        MSX_VRAM(&HFA00) = 10 : MSX_VRAM(&HFA01) = 20 : MSX_VRAM(&HFA02) = 0
        MSX_VRAM(&HFA04) = 216
        MSX_VRAM(&HF000) = &H80
        MSX_VRAM(&HF800) = 9
        Array.Clear(VDTOUT.msxVDT_OUT.vdtBuffer64, 0, VDTOUT.msxVDT_OUT.vdtBuffer64.Length)
        VDTSPR.msxVDT_SPRITE.MSX_SPRITE_2_DISP(0)
        ' A sprite pixel is two pixels of the 512-pixel line.
        Dim iAt As Integer = 11 * 512 + 40
        Assert.Equal(Go_MSX_Color(9), VDTOUT.msxVDT_OUT.vdtBuffer64(iAt))
        Assert.Equal(Go_MSX_Color(9), VDTOUT.msxVDT_OUT.vdtBuffer64(iAt + 1))
        Assert.Equal(1, VDTOUT.msxVDT_OUT.vdtBuffer64.Count(Function(c) c <> 0) \ 2)
    End Sub
End Class
