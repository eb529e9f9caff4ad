Imports vnMSX2.Z80A.msxZ80A
Imports vnMSX2.FDC.msxFDC

''' <summary>Tape BIOS: the calls that the run loop traps, recording to and reading from .CAS files.</summary>
Public Class TapeTests
    <Fact>
    Public Sub RecordingIsWrittenWhenTheBufferFillsAndReadsBack()
        StartMachine(0)
        InTempDirectory(Sub(sDir)
            ' A cassette file that is not there fails the call.
            MSX.msxMSX.Gs_CAS_FILE = System.IO.Path.Combine(sDir, "MSX~none.CAS")
            MSX_TAPE_BIOS_TAPION()
            Assert.Equal(1, GET_Z80A_FLAG_C())

            Z80A_REG_A = 1
            MSX_TAPE_BIOS_TAPOON()
            ' One byte more than the 64 KB buffer holds; bytes 10 to 15 name the file.
            Dim sName As String = "AB:/CD"
            For i As Integer = 0 To &H10000
                If i >= 10 And i < 16 Then Z80A_REG_A = AscW(sName(i - 10)) Else Z80A_REG_A = i And &HFF
                MSX_TAPE_BIOS_TAPOUT()
            Next
            Assert.Equal(1, GET_Z80A_FLAG_C())
            MSX_TAPE_BIOS_TAPOOF()
            Dim sFile As String = System.IO.Directory.GetFiles(sDir).Single()
            Assert.Matches("^MSX~\d{8}~\d{6}~ABCD\.CAS$", System.IO.Path.GetFileName(sFile))
            Assert.Equal(65536L, New System.IO.FileInfo(sFile).Length)

            MSX.msxMSX.Gs_CAS_FILE = sFile
            MSX_TAPE_BIOS_TAPION()
            Assert.Equal(0, GET_Z80A_FLAG_C())
            MSX_TAPE_BIOS_TAPIN()
            MSX_TAPE_BIOS_TAPIN()
            Assert.Equal(1, Z80A_REG_A)
        End Sub)
    End Sub
End Class
