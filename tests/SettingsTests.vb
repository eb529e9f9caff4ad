Imports vnMSX2.MEM.msxMEM

''' <summary>The cassette and ROM boxes of the settings dialog, driven through its buttons.</summary>
Public Class SettingsTests
    Private Function Box(ByVal f As Form, ByVal sName As String) As Control
        Return f.Controls.Find(sName, True).Single()
    End Function

    <Fact>
    Public Sub CassetteSaveLoadsBackAndMissingFilesAreLeftAlone()
        StartMachine(0)
        ' RAM in pages 2 and 3; the BASIC text 8001h-8004h, as the four pointers give it.
        PortOut(&HA8, &HA0)
        PUT_MSX_MEMORY_16(&HF676, &H8001)
        PUT_MSX_MEMORY_16(&HF6C2, &H8005)
        PUT_MSX_MEMORY_16(&HF6C4, &H8005)
        PUT_MSX_MEMORY_16(&HF6C6, &H8005)
        For i As Integer = 1 To 4
            PUT_MSX_MEMORY(&H8000 + i, i)
        Next

        InTempDirectory(Sub(sDir)
            Dim f As New SetsFrm()
            Try
                f.Show()
                CType(Box(f, "CasWriteCmd"), Button).PerformClick()
                Dim sFile As String = System.IO.Directory.GetFiles(sDir).Single()
                Assert.Matches("^MSX-\d{8}-\d{6}\.CAS$", System.IO.Path.GetFileName(sFile))
                Assert.Equal(12L, New System.IO.FileInfo(sFile).Length)

                For i As Integer = 1 To 4
                    PUT_MSX_MEMORY(&H8000 + i, 0)
                Next
                Box(f, "CasFileTxt").Text = sFile
                CType(Box(f, "CasEnterCmd"), Button).PerformClick()
                Assert.Equal(3, GET_MSX_MEMORY(&H8003))

                ' Names of files that are not there load nothing and leave the buttons usable.
                Box(f, "CasFileTxt").Text = System.IO.Path.Combine(sDir, "MSX-none.CAS")
                CType(Box(f, "CasEnterCmd"), Button).PerformClick()
                Box(f, "RomFileTxt").Text = System.IO.Path.Combine(sDir, "NONE.ROM")
                CType(Box(f, "RomEnterCmd"), Button).PerformClick()
                Assert.True(Box(f, "CasEnterCmd").Enabled)
                Assert.True(Box(f, "RomEnterCmd").Enabled)
            Finally
                f.Close()
            End Try
        End Sub)
    End Sub
End Class
