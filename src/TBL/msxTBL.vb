Namespace TBL
''' <summary>
''' Lookup tables read by the CPU, memory, I/O and video code. MSX_INIT fills them through the
''' three MSX_INIT_*_Table routines, so the text screen layouts follow the font width in GiCHAR.
''' </summary>
Module msxTBL

    ' Z80 parity: 1 when the byte has an even number of set bits.
    Public Gi_P_Table(255) As Integer
    ' Gi_B_Table(n) is the mask of bit n; Gi_NB_Table(n) clears only bit n of a byte.
    Public Gi_B_Table(7) As Integer
    Public Gi_NB_Table(7) As Integer

    ' Gi_M_TableN(x) and Go_M_TableN(x) hold x * N.
    Public Gi_M_Table2(31) As Integer
    Public Gi_M_Table4(63) As Integer
    Public Gi_M_Table8(255) As Integer
    Public Gi_M_Table16(31) As Integer
    Public Gi_M_Table32(7) As Integer
    Public Gi_M_Table36(7) As Integer
    Public Gi_M_Table64(255) As Integer
    Public Go_M_Table128(1023) As Integer
    Public Go_M_Table256(1023) As Integer
    Public Go_M_Table512(255) As Integer
    Public Go_M_Table1024(127) As Integer
    Public Go_M_Table2048(63) As Integer
    Public Go_M_Table4096(31) As Integer
    Public Go_M_Table8192(15) As Integer
    Public Go_M_Table16384(255) As Integer
    Public Go_M_Table32768(3) As Integer
    Public Go_M_Table65536(3) As Integer

    ' Gi_D_TableN(x) holds x \ N.
    Public Gi_D_Table2(1023) As Integer
    Public Gi_D_Table4(1023) As Integer
    Public Gi_D_Table8(255) As Integer
    Public Gi_D_Table16(255) As Integer
    Public Gi_D_Table32(767) As Integer
    Public Gi_D_Table64(255) As Integer
    Public Gi_D_Table128(255) As Integer

    ' Position of pixel x inside its byte: 2 pixels a byte (screens 5, 7) or 4 (screen 6).
    Public Gi_Col_Pos2(1023) As Integer
    Public Gi_Col_Pos4(1023) As Integer

    ' Buffer offset of the top-left pixel of each character cell: 40 and 80 column text, and
    ' the 32 x 24 cells of screens 1 and 2.
    Public Go_T_VRamTable(959) As Integer
    Public Go_T2_VRamTable(2159) As Integer
    Public Go_G_VRamTable(767) As Integer

    ' First pattern of a 16 x 16 sprite: the two low bits of the pattern number are ignored.
    Public Gi_Spr_TableStart(255) As Integer

    ' Colour byte of screens 1 and 2: foreground in the high nibble, background in the low.
    Public Gi_MSX_ForeColors(255) As Integer
    Public Gi_MSX_BackColors(255) As Integer

    Public Sub MSX_INIT_P_Table()
        Dim i As Integer, iBit As Integer, iCount As Integer
        For i = 0 To 255
            iCount = 0
            For iBit = 0 To 7
                If (i And (1 << iBit)) <> 0 Then iCount += 1
            Next
            Gi_P_Table(i) = IIf((iCount And 1) = 0, 1, 0)
        Next
    End Sub

    Public Sub MSX_INIT_B_Table()
        Dim i As Integer
        For i = 0 To 7
            Gi_B_Table(i) = 1 << i
            Gi_NB_Table(i) = &HFF Xor (1 << i)
        Next
    End Sub

    Public Sub MSX_INIT_MD_Table()
        Dim i As Integer
        ' Text cells are 8 pixels wide with the 8*8 font and 6 with the 6*8 font.
        Dim iWidth As Integer = IIf(MSX.msxMSX.GiCHAR = 0, 8, 6)

        FillMul(Gi_M_Table2, 2) : FillMul(Gi_M_Table4, 4) : FillMul(Gi_M_Table8, 8)
        FillMul(Gi_M_Table16, 16) : FillMul(Gi_M_Table32, 32) : FillMul(Gi_M_Table36, 36)
        FillMul(Gi_M_Table64, 64) : FillMul(Go_M_Table128, 128) : FillMul(Go_M_Table256, 256)
        FillMul(Go_M_Table512, 512) : FillMul(Go_M_Table1024, 1024) : FillMul(Go_M_Table2048, 2048)
        FillMul(Go_M_Table4096, 4096) : FillMul(Go_M_Table8192, 8192) : FillMul(Go_M_Table16384, 16384)
        FillMul(Go_M_Table32768, 32768) : FillMul(Go_M_Table65536, 65536)

        FillDiv(Gi_D_Table2, 2) : FillDiv(Gi_D_Table4, 4) : FillDiv(Gi_D_Table8, 8)
        FillDiv(Gi_D_Table16, 16) : FillDiv(Gi_D_Table32, 32) : FillDiv(Gi_D_Table64, 64)
        FillDiv(Gi_D_Table128, 128)

        For i = 0 To 1023
            Gi_Col_Pos2(i) = i And 1
            Gi_Col_Pos4(i) = i And 3
        Next
        For i = 0 To 959
            Go_T_VRamTable(i) = (i \ 40) * (40 * iWidth) * 8 + (i Mod 40) * iWidth
        Next
        For i = 0 To 2159
            Go_T2_VRamTable(i) = (i \ 80) * (80 * iWidth) * 8 + (i Mod 80) * iWidth
        Next
        For i = 0 To 767
            Go_G_VRamTable(i) = (i \ 32) * 2048 + (i Mod 32) * 8
        Next
        For i = 0 To 255
            Gi_Spr_TableStart(i) = i And &HFC
            Gi_MSX_ForeColors(i) = i \ 16
            Gi_MSX_BackColors(i) = i And 15
        Next
    End Sub

    Private Sub FillMul(ByVal aTable() As Integer, ByVal iFactor As Integer)
        Dim i As Integer
        For i = 0 To UBound(aTable)
            aTable(i) = i * iFactor
        Next
    End Sub

    Private Sub FillDiv(ByVal aTable() As Integer, ByVal iFactor As Integer)
        Dim i As Integer
        For i = 0 To UBound(aTable)
            aTable(i) = i \ iFactor
        Next
    End Sub

End Module
End Namespace
