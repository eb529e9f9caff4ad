' STAND-IN for the MSX system ROM images that MSX_INIT loads and this repository does not hold
' (MSX firmware is outside code). The MSX1 BIOS and BASIC halves and the MSX2 sub ROM are read
' from the free C-BIOS images of Debian's cbios package; the MSX2 BASIC ROM and the disk ROM are
' plain placeholders. Each function returns 16 KB in the text form of gs_Get_MSX2_BIOS: two
' uppercase hex digits and one space for every byte.
Namespace MSXInit
Partial Module msxMSX_Init

    Private Const CBIOS_DIR As String = "/usr/share/cbios/"

    Public Function gs_Get_MSX1_BIOS() As String
        Return fs_Rom_Hex(fb_Rom_File(CBIOS_DIR & "cbios_main_msx1.rom", 0))
    End Function

    Public Function gs_Get_MSX1_BASIC() As String
        Return fs_Rom_Hex(fb_Rom_File(CBIOS_DIR & "cbios_main_msx1.rom", &H4000))
    End Function

    Public Function gs_Get_MSX2X_BIOS() As String
        Return fs_Rom_Hex(fb_Rom_File(CBIOS_DIR & "cbios_sub.rom", 0))
    End Function

    ''' <summary>
    ''' Boot stub at 7BD2h, where the MSX2 BIOS reset jumps: RAM (slot 2) in page 3, the stack,
    ''' RET in every hook, then a launcher copied to C000h switches pages 1 and 2 to slot 1 and
    ''' calls the INIT address after the "AB" ID at 4000h, else at 8000h. Without a cartridge, or
    ''' when INIT returns, it halts with interrupts off.
    ''' </summary>
    Public Function gs_Get_MSX2_BASIC() As String
        Dim bRom As Byte() = fb_Rom_Blank()
        Dim bBoot As Byte() = {
            &HF3, &H3E, &H80, &HD3, &HA8, &H31, &H80, &HF3,
            &H21, &H9A, &HFD, &H36, &HC9, &H11, &H9B, &HFD, &H1, &H2F, &H2, &HED, &HB0,
            &H21, &HF5, &H7B, &H11, &H0, &HC0, &H1, &H26, &H0, &HED, &HB0, &HC3, &H0, &HC0,
            &H3E, &H94, &HD3, &HA8, &H11, &H41, &H42,
            &H2A, &H0, &H40, &HB7, &HED, &H52, &H2A, &H2, &H40, &H28, &HF,
            &H2A, &H0, &H80, &HB7, &HED, &H52, &H2A, &H2, &H80, &H28, &H4,
            &HF3, &H76, &H18, &HFD,
            &H11, &H1D, &HC0, &HD5, &HE9}
        Array.Copy(bBoot, 0, bRom, &H3BD2, bBoot.Length)
        Return fs_Rom_Hex(bRom)
    End Function

    ''' <summary>
    ''' The disk BIOS calls are served by msxFDC, whose handlers return through the RET at 4033h.
    ''' </summary>
    Public Function gs_Get_MSX_DISK() As String
        Dim bRom As Byte() = fb_Rom_Blank()
        bRom(&H33) = &HC9
        Return fs_Rom_Hex(bRom)
    End Function

    Private Function fb_Rom_File(ByVal sFile As String, ByVal iOffset As Integer) As Byte()
        Dim bRom(16383) As Byte
        Array.Copy(System.IO.File.ReadAllBytes(sFile), iOffset, bRom, 0, 16384)
        Return bRom
    End Function

    Private Function fb_Rom_Blank() As Byte()
        Dim bRom(16383) As Byte
        For i As Integer = 0 To 16383
            bRom(i) = &HFF
        Next
        Return bRom
    End Function

    Private Function fs_Rom_Hex(ByVal bRom As Byte()) As String
        Dim sb As New System.Text.StringBuilder(16384 * 3)
        For Each b As Byte In bRom
            sb.Append(b.ToString("X2")).Append(" "c)
        Next
        Return sb.ToString()
    End Function

End Module
End Namespace
