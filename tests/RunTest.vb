Imports vnMSX2.MEM.msxMEM
Imports vnMSX2.MSX.msxMSX

''' <summary>Run: the MSX boots from the chosen machine, with interrupts from the timer.</summary>
Public Class RunTest
    <Fact>
    Public Sub Msx1BootsCBiosToItsStartScreen()
        StartMachine(0)
        RunSteps(3000000)
        Dim sText As String = ScreenText()
        Assert.Contains("C-BIOS", sText)
        ' The message comes only after C-BIOS has waited out its frames on interrupts.
        Assert.Contains("No cartridge found.", sText)
        Assert.Equal(1, VDT.msxVDT.Gi_MSX_SCREEN_MODE)
    End Sub

    <Fact>
    Public Sub Msx2StartsTheCartridgeInSlot1()
        StartMachine(1)
        ' A cartridge as the ROM dialog loads it: ID "AB", INIT 4010h, where it writes 5Ah to
        ' RAM at E000h (LD A,5Ah / LD (E000h),A / JR $).
        Dim iRom() As Integer = {&H41, &H42, &H10, &H40}
        For i As Integer = 0 To iRom.Length - 1
            MSX_MEM(1, &H4000 + i) = iRom(i)
        Next
        Dim iInit() As Integer = {&H3E, &H5A, &H32, &H0, &HE0, &H18, &HFE}
        For i As Integer = 0 To iInit.Length - 1
            MSX_MEM(1, &H4010 + i) = iInit(i)
        Next
        RunSteps(20000)
        Assert.Equal(&H4015, Z80A.msxZ80A.Z80A_REG_PC)
        Assert.Equal(&H5A, GET_MSX_MEMORY(&HE000))
        Assert.Equal(1, Gi_MEM_PAGE1)
        Assert.Equal(1, Gi_MEM_PAGE2)
    End Sub
End Class
