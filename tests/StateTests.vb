Imports vnMSX2.VDT.msxVDT
Imports vnMSX2.PSG.msxPSG

''' <summary>Save state and load state through MsxSaveStatus and MsxLoadStatus.</summary>
Public Class StateTests
    <Fact>
    Public Sub SaveThenLoadGivesBackTheState()
        ' Screen 5 showing page 1.
        Screen5()
        VdpRegister(2, &H3F)
        ' A zero period on PSG channel B: no note.
        PortOut(&HA0, 2) : PortOut(&HA1, 0)
        PortOut(&HA0, 3) : PortOut(&HA1, 0)
        Assert.Equal(-1, Gi_MIDI_TON_B)
        ' VRAM address 15234h for writing, then one byte through port 98h.
        VdpRegister(14, 5)
        PortOut(&H99, &H34, &H52)
        PortOut(&H98, &H11)

        InTempDirectory(Sub(sDir)
            MSL.msxSaveLoad.MsxSaveStatus()
            Dim sFile As String = System.IO.Directory.GetFiles(sDir).Single()
            Assert.Matches("^MSX-\d{8}-\d{6}\.MSX$", System.IO.Path.GetFileName(sFile))
            Assert.Equal(8913498L, New System.IO.FileInfo(sFile).Length)

            StartMachine(1)
            MSL.msxSaveLoad.MsxLoadStatus(sFile)
            Assert.Equal(-1, Gi_MIDI_TON_B)
            Assert.Equal(&H15235, Go_MSX_VRAM_ADDRESS)
            Assert.Equal(5, Gi_MSX_SCREEN_MODE)
            Assert.Equal(1, Gi_MSX_Graphic_Page)
        End Sub)
    End Sub
End Class
