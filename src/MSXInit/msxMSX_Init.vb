' Fills MSX_MEM with 16 KB ROM images, each stored as text with one two-digit hex byte every three
' characters. Get_MSX1_ROM and Get_MSX2_ROM write the same range under first index 0, so whichever
' runs later wins.
Imports vnMSX2.MEM
Imports vnMSX2.FN

Namespace MSXInit
Partial Module msxMSX_Init

    Public Sub Get_MSX1_ROM()
        Dim vsMSX1_BIOS As String
        Dim viBase As Integer
        Dim viIdx As Integer
        ' Get MSX1 bios
        vsMSX1_BIOS = gs_Get_MSX1_BIOS()
        viBase = 0
        ' Byte viIdx starts at character viIdx*3+1, so byte 2 reads characters 7 and 8. The 16384
        ' bytes fill 0 to &H3FFF.
        For viIdx = 0 To 16383
            MSX_MEM(0, viBase + viIdx) = giHex8ToInt(gsTrim(gsMid(vsMSX1_BIOS, viIdx * 3 + 1, 2)))
        Next
        ' Get MSX1 BASIC
        vsMSX1_BIOS = gs_Get_MSX1_BASIC()
        ' The BASIC image follows directly, so the two images span 0 to &H7FFF.
        viBase = &H4000
        For viIdx = 0 To 16383
            MSX_MEM(0, viBase + viIdx) = giHex8ToInt(gsTrim(gsMid(vsMSX1_BIOS, viIdx * 3 + 1, 2)))
        Next
    End Sub

    Public Sub Get_MSX2_ROM()
        Dim vsMSX2_BIOS As String
        Dim viBase As Integer
        Dim viIdx As Integer
        ' Get MSX2 bios
        vsMSX2_BIOS = gs_Get_MSX2_BIOS()
        viBase = 0
        For viIdx = 0 To 16383
            MSX_MEM(0, viBase + viIdx) = giHex8ToInt(gsTrim(gsMid(vsMSX2_BIOS, viIdx * 3 + 1, 2)))
        Next
        ' Get MSX2 BASIC
        vsMSX2_BIOS = gs_Get_MSX2_BASIC()
        viBase = &H4000
        For viIdx = 0 To 16383
            MSX_MEM(0, viBase + viIdx) = giHex8ToInt(gsTrim(gsMid(vsMSX2_BIOS, viIdx * 3 + 1, 2)))
        Next
        ' This image goes under first index 3 starting at 0, leaving &H4000 upward free for
        ' Get_MSX_DISK_ROM.
        vsMSX2_BIOS = gs_Get_MSX2X_BIOS()
        viBase = 0
        For viIdx = 0 To 16383
            MSX_MEM(3, viBase + viIdx) = giHex8ToInt(gsTrim(gsMid(vsMSX2_BIOS, viIdx * 3 + 1, 2)))
        Next

    End Sub


    Public Sub Get_MSX_DISK_ROM()
        Dim vsDISK_BIOS As String
        Dim viBase As Integer
        Dim viIdx As Integer
        vsDISK_BIOS = gs_Get_MSX_DISK()
        ' This image lands above the one Get_MSX2_ROM writes under index 3, so either call order
        ' keeps both.
        viBase = &H4000
        For viIdx = 0 To 16383
            MSX_MEM(3, viBase + viIdx) = giHex8ToInt(gsTrim(gsMid(vsDISK_BIOS, viIdx * 3 + 1, 2)))
        Next
    End Sub


End Module
End Namespace
