Namespace VDT
''' <summary>
''' The V9938 (and, on MSX1, TMS9918) video chip core: VRAM, the register file with its decoded
''' flags, the palette, the status registers and the command registers. msxIO writes the ports
''' into it, msxVDT_OUT and msxVDT_SPRITE draw from it and msxVDT_CMD runs the commands that
''' MSX_VDT_CMD_REG46_SET starts.
''' </summary>
Module msxVDT

    '--------------------------------------
    ' VRAM and port state (the address and the byte phases are kept by msxIO)
    '--------------------------------------
    Public MSX_VRAM(131071) As Integer
    Public Go_MSX_VRAM_ADDRESS As Integer
    Public Gi_MSX_VRAM_Flg As Integer
    Public Gi_MSX2_VRAM_Flg As Integer
    Public Gi_MSX_VRAM_IO As Integer
    ' CPU transfer buffer of HMMC, LMMC (filled through R44) and LMCM (read through S#7).
    Public MSX_VRAM_Buff(524287) As Integer
    Public Go_MSX_VRAM_Buff_Size As Integer
    Public Go_MSX_VRAM_Buff_Count As Integer

    '--------------------------------------
    ' Register file, palette and the flags decoded from R0, R1, R8 and R9 (each 0 or 1)
    '--------------------------------------
    Public MSX_VDT_REG(63) As Integer
    Public MSX_VDT_REG_PAL_Red(15) As Integer
    Public MSX_VDT_REG_PAL_Green(15) As Integer
    Public MSX_VDT_REG_PAL_Blue(15) As Integer
    Public MSX_VDT_REG_IE1, MSX_VDT_REG_EV, MSX_VDT_REG_16K, MSX_VDT_REG_ON, MSX_VDT_REG_IE0 As Integer
    Public MSX_VDT_REG_SZ, MSX_VDT_REG_SM, MSX_VDT_REG_TP, MSX_VDT_REG_SPD As Integer
    Public MSX_VDT_REG_LN, MSX_VDT_REG_IL, MSX_VDT_REG_EO As Integer

    '--------------------------------------
    ' Status registers S#0 to S#9
    '--------------------------------------
    Public MSX_VDT_ST_REG_FF, Gi_MSX_VDT_ST_REG_FF, MSX_VDT_ST_REG_5S, MSX_VDT_ST_REG_C, MSX_VDT_ST_REG_5SN As Integer
    Public MSX_VDT_ST_REG_FL, MSX_VDT_ST_REG_LPS, MSX_VDT_ST_REG_ID, MSX_VDT_ST_REG_FH As Integer
    Public MSX_VDT_ST_REG_TR, MSX_VDT_ST_REG_VR, MSX_VDT_ST_REG_HR, MSX_VDT_ST_REG_BD, MSX_VDT_ST_REG_EO, MSX_VDT_ST_REG_CE As Integer
    Public Go_MSX_VDT_ST_REG_Column, Go_MSX_VDT_ST_REG_Row, Go_MSX_VDT_ST_REG_BX As Integer
    Public Gi_MSX_VDT_ST_REG_Color As Integer

    '--------------------------------------
    ' Command registers R32 to R46
    '--------------------------------------
    Public Go_MSX_VDT_CMD_REG_SX, Go_MSX_VDT_CMD_REG_SY, Go_MSX_VDT_CMD_REG_DX, Go_MSX_VDT_CMD_REG_DY As Integer
    Public Go_MSX_VDT_CMD_REG_NX, Go_MSX_VDT_CMD_REG_NY, Go_MSX_VDT_CMD_REG_Mjg, Go_MSX_VDT_CMD_REG_Min As Integer
    Public Gi_MSX_VDT_CMD_REG_Color As Integer
    Public MSX_VDT_CMD_REG_MXC, MSX_VDT_CMD_REG_MXD, MSX_VDT_CMD_REG_MXS As Integer
    Public MSX_VDT_CMD_REG_DIY, MSX_VDT_CMD_REG_DIX, MSX_VDT_CMD_REG_EQ, MSX_VDT_CMD_REG_MAJ As Integer
    Public MSX_VDT_CMD_REG_CMD, MSX_VDT_CMD_REG_LO As Integer

    '--------------------------------------
    ' Screen mode (BASIC numbers, 10 = 80 column text) and the table addresses the renderer sets
    '--------------------------------------
    Public Gi_MSX_SCREEN_MODE, Gi_MSX_Screen_Mode_Prv, Gi_MSX_VDT_Reg_LN_Prv, Gi_MSX_Screen_Out, Gi_MSX_Graphic_Page As Integer
    Public Go_MSX_SCR_CHAR_ADDR, Go_MSX_SCR_FONT_ADDR, Go_MSX_SCR_COLR_ADDR, Go_MSX_SCR_BLNK_ADDR As Integer
    Public Go_MSX_SPR_ATRB_ADDR, Go_MSX_SPR_FONT_ADDR, Go_MSX_SPR_COLR_ADDR As Integer

    '--------------------------------------
    ' Colours: 32-bit pixels for the bitmaps, and System.Drawing colours for the border
    '--------------------------------------
    Public Go_MSX_Color(15) As Integer
    Public Go_MSX_Color_G7(15) As Integer
    Public Gc_MSX_Color_RGB(15) As System.Drawing.Color
    Public Gi_MSX_ForeColor, Gi_MSX_BackColor, Gi_MSX_OutColor As Integer
    Public Gi_MSX_ForeColor_Blink, Gi_MSX_BackColor_Blink, Gi_MSX_Blink_Time_Bl, Gi_MSX_Blink_Time_Co As Integer

    ' TMS9918 colours 0-15 as R, G, B.
    Private ReadOnly fiMSX1Colors() As Integer = {
        0, 0, 0, 0, 0, 0, 33, 200, 66, 94, 220, 120, 84, 85, 237, 125, 118, 252, 212, 82, 77, 66, 235, 245,
        252, 85, 84, 255, 121, 120, 212, 193, 84, 230, 206, 128, 33, 176, 59, 201, 91, 186, 204, 204, 204, 255, 255, 255}
    ' V9938 power-on palette 0-15 as R, G, B levels 0-7.
    Private ReadOnly fiMSX2Palette() As Integer = {
        0, 0, 0, 0, 0, 0, 1, 6, 1, 3, 7, 3, 1, 1, 7, 2, 3, 7, 5, 1, 1, 2, 6, 7,
        7, 1, 1, 7, 3, 3, 6, 6, 1, 6, 6, 4, 1, 4, 1, 6, 2, 5, 5, 5, 5, 7, 7, 7}
    ' Fixed sprite colours of screen 8 as G, R, B levels 0-7.
    Private ReadOnly fiG7SpriteColors() As Integer = {
        0, 0, 0, 0, 0, 2, 0, 3, 0, 0, 3, 2, 3, 0, 0, 3, 0, 2, 3, 3, 0, 3, 3, 2,
        4, 7, 2, 0, 0, 7, 0, 7, 0, 0, 7, 7, 7, 0, 0, 7, 0, 7, 7, 7, 0, 7, 7, 7}

    ''' <summary>
    ''' Power-on state. The previous mode and line values are -1, a value no mode takes, so the
    ''' first frame builds the bitmap header.
    ''' </summary>
    Public Sub MSX_INIT_VDT()
        Array.Clear(MSX_VRAM, 0, MSX_VRAM.Length)
        Array.Clear(MSX_VDT_REG, 0, MSX_VDT_REG.Length)
        Array.Clear(MSX_VRAM_Buff, 0, MSX_VRAM_Buff.Length)
        Go_MSX_VRAM_ADDRESS = 0 : Gi_MSX_VRAM_Flg = 0 : Gi_MSX2_VRAM_Flg = 0 : Gi_MSX_VRAM_IO = 0
        Go_MSX_VRAM_Buff_Size = 0 : Go_MSX_VRAM_Buff_Count = 0

        MSX_VDT_ST_REG_FF = 0 : Gi_MSX_VDT_ST_REG_FF = 0 : MSX_VDT_ST_REG_5S = 0 : MSX_VDT_ST_REG_C = 0
        MSX_VDT_ST_REG_5SN = 0 : MSX_VDT_ST_REG_FL = 0 : MSX_VDT_ST_REG_LPS = 0 : MSX_VDT_ST_REG_ID = 0
        MSX_VDT_ST_REG_FH = 0 : MSX_VDT_ST_REG_TR = 0 : MSX_VDT_ST_REG_VR = 0 : MSX_VDT_ST_REG_HR = 0
        MSX_VDT_ST_REG_BD = 0 : MSX_VDT_ST_REG_EO = 0 : MSX_VDT_ST_REG_CE = 0
        Go_MSX_VDT_ST_REG_Column = 0 : Go_MSX_VDT_ST_REG_Row = 0 : Go_MSX_VDT_ST_REG_BX = 0
        Gi_MSX_VDT_ST_REG_Color = 0

        Go_MSX_VDT_CMD_REG_SX = 0 : Go_MSX_VDT_CMD_REG_SY = 0 : Go_MSX_VDT_CMD_REG_DX = 0 : Go_MSX_VDT_CMD_REG_DY = 0
        Go_MSX_VDT_CMD_REG_NX = 0 : Go_MSX_VDT_CMD_REG_NY = 0 : Go_MSX_VDT_CMD_REG_Mjg = 0 : Go_MSX_VDT_CMD_REG_Min = 0
        Gi_MSX_VDT_CMD_REG_Color = 0
        MSX_VDT_CMD_REG45_SET()
        MSX_VDT_CMD_REG_CMD = 0 : MSX_VDT_CMD_REG_LO = 0

        ' The flags, the mode and the page follow from the cleared registers.
        MSX_SCREEN_MODE_SET()
        MSX_SCREEN_MODE_SET8()
        MSX_SCREEN_MODE_SET9()
        Gi_MSX_Screen_Mode_Prv = -1
        Gi_MSX_VDT_Reg_LN_Prv = -1
        Gi_MSX_Screen_Out = 1
    End Sub

    ''' <summary>
    ''' The 16 colours of the machine: TMS9918 colours on MSX1, the V9938 power-on palette on MSX2.
    ''' They also go into the palette registers, from which a state load rebuilds them.
    ''' </summary>
    Public Sub MSX_Color_Setting()
        Dim i As Integer
        For i = 0 To 15
            If MSX.msxMSX.GiMSX2 = 0 Then
                MSX_VDT_REG_PAL_Red(i) = fiMSX1Colors(i * 3)
                MSX_VDT_REG_PAL_Green(i) = fiMSX1Colors(i * 3 + 1)
                MSX_VDT_REG_PAL_Blue(i) = fiMSX1Colors(i * 3 + 2)
            Else
                MSX_VDT_REG_PAL_Red(i) = fiMSX2Palette(i * 3) * 36
                MSX_VDT_REG_PAL_Green(i) = fiMSX2Palette(i * 3 + 1) * 36
                MSX_VDT_REG_PAL_Blue(i) = fiMSX2Palette(i * 3 + 2) * 36
            End If
            MSX_COLOR_PALETTE(i, MSX_VDT_REG_PAL_Red(i), MSX_VDT_REG_PAL_Green(i), MSX_VDT_REG_PAL_Blue(i))
            Go_MSX_Color_G7(i) = FN.basFunction.goRGB(fiG7SpriteColors(i * 3 + 1) * 36, fiG7SpriteColors(i * 3) * 36, fiG7SpriteColors(i * 3 + 2) * 36)
        Next
    End Sub

    ''' <summary>
    ''' Sets colour iIdx from red, green and blue in 0-255 (palette levels arrive scaled by 36).
    ''' </summary>
    Public Sub MSX_COLOR_PALETTE(ByVal iIdx As Integer, ByVal iR As Integer, ByVal iG As Integer, ByVal iB As Integer)
        Go_MSX_Color(iIdx) = FN.basFunction.goRGB(iR, iG, iB)
        Gc_MSX_Color_RGB(iIdx) = System.Drawing.Color.FromArgb(iR, iG, iB)
    End Sub

    ''' <summary>
    ''' Decodes R0 and R1: the screen mode from M1-M5 and the flags IE1, EV, 16K, ON (BL), IE0, SZ
    ''' and SM. M4 and M5 exist only on MSX2.
    ''' </summary>
    Public Sub MSX_SCREEN_MODE_SET()
        Dim iR0 As Integer = MSX_VDT_REG(0)
        Dim iR1 As Integer = MSX_VDT_REG(1)
        Dim iM1 As Integer = (iR1 >> 4) And 1
        Dim iM2 As Integer = (iR1 >> 3) And 1
        Dim iM3 As Integer = (iR0 >> 1) And 1
        Dim iM4 As Integer = (iR0 >> 2) And 1
        Dim iM5 As Integer = (iR0 >> 3) And 1
        If MSX.msxMSX.GiMSX2 = 0 Then iM4 = 0 : iM5 = 0

        If iM1 = 1 Then
            ' TEXT1, or TEXT2 (80 columns) with M4.
            Gi_MSX_SCREEN_MODE = IIf(iM4 = 1, 10, 0)
        ElseIf iM2 = 1 Then
            Gi_MSX_SCREEN_MODE = 3
        ElseIf iM5 = 1 Then
            ' GRAPHIC 5, 6 (M3) and 7 (M3 and M4).
            Gi_MSX_SCREEN_MODE = 6 + iM3 + (iM3 And iM4)
        Else
            ' GRAPHIC 1, 2 (M3), 3 (M4) and 4 (M3 and M4).
            Gi_MSX_SCREEN_MODE = 1 + iM3 + 3 * iM4
        End If

        MSX_VDT_REG_EV = iR0 And 1
        MSX_VDT_REG_IE1 = (iR0 >> 4) And 1
        MSX_VDT_REG_16K = (iR1 >> 7) And 1
        MSX_VDT_REG_ON = (iR1 >> 6) And 1
        MSX_VDT_REG_IE0 = (iR1 >> 5) And 1
        MSX_VDT_REG_SZ = (iR1 >> 1) And 1
        MSX_VDT_REG_SM = iR1 And 1
        ' R2 may have been written while another mode was shown.
        MSX_SCREEN_MODE_SET2()
    End Sub

    ''' <summary>
    ''' The page shown in the bitmap modes from R2: 32 KB pages 0-3 in screens 5 and 6, 64 KB pages
    ''' 0-1 in screens 7 and 8.
    ''' </summary>
    Public Sub MSX_SCREEN_MODE_SET2()
        Select Case Gi_MSX_SCREEN_MODE
            Case 5, 6 : Gi_MSX_Graphic_Page = (MSX_VDT_REG(2) >> 5) And 3
            Case 7, 8 : Gi_MSX_Graphic_Page = (MSX_VDT_REG(2) >> 5) And 1
            Case Else : Gi_MSX_Graphic_Page = 0
        End Select
    End Sub

    ''' <summary>
    ''' R8: TP (colour 0 is drawn as palette 0) and SPD (sprites off).
    ''' </summary>
    Public Sub MSX_SCREEN_MODE_SET8()
        MSX_VDT_REG_TP = (MSX_VDT_REG(8) >> 5) And 1
        MSX_VDT_REG_SPD = (MSX_VDT_REG(8) >> 1) And 1
    End Sub

    ''' <summary>
    ''' R9: LN (212 lines), IL (interlace) and EO (even/odd pages).
    ''' </summary>
    Public Sub MSX_SCREEN_MODE_SET9()
        MSX_VDT_REG_LN = (MSX_VDT_REG(9) >> 7) And 1
        MSX_VDT_REG_IL = (MSX_VDT_REG(9) >> 3) And 1
        MSX_VDT_REG_EO = (MSX_VDT_REG(9) >> 2) And 1
    End Sub

    '--------------------------------------
    ' Status registers. msxIO clears F after an S#0 read and FH after an S#1 read.
    '--------------------------------------
    ''' <summary>
    ''' S#0: F, 5S, C and the fifth sprite number. The run loop sets F when it raises an
    ''' interrupt; with the VDT_ST_FF setting on, F reads 1 on every read.
    ''' </summary>
    Public Function MSX_VDT_REG_ST() As Integer
        If MSX.msxMSX.Gi_MSX_VDT_ST_FF = 1 Then MSX_VDT_ST_REG_FF = 1
        Return (MSX_VDT_ST_REG_FF << 7) Or (MSX_VDT_ST_REG_5S << 6) Or (MSX_VDT_ST_REG_C << 5) Or (MSX_VDT_ST_REG_5SN And &H1F)
    End Function
    Public Function MSX_VDT_REG_ST1() As Integer
        Return (MSX_VDT_ST_REG_FL << 7) Or (MSX_VDT_ST_REG_LPS << 6) Or ((MSX_VDT_ST_REG_ID And &H1F) << 1) Or MSX_VDT_ST_REG_FH
    End Function
    ''' <summary>
    ''' S#2: TR, VR, HR, BD, EO and CE. HR toggles on every read and VR on every second, so loops
    ''' that wait for a retrace end.
    ''' </summary>
    Public Function MSX_VDT_REG_ST2() As Integer
        MSX_VDT_ST_REG_HR = 1 - MSX_VDT_ST_REG_HR
        If MSX_VDT_ST_REG_HR = 1 Then MSX_VDT_ST_REG_VR = 1 - MSX_VDT_ST_REG_VR
        Return (MSX_VDT_ST_REG_TR << 7) Or (MSX_VDT_ST_REG_VR << 6) Or (MSX_VDT_ST_REG_HR << 5) Or (MSX_VDT_ST_REG_BD << 4) Or &HC Or (MSX_VDT_ST_REG_EO << 1) Or MSX_VDT_ST_REG_CE
    End Function
    Public Function MSX_VDT_REG_ST3() As Integer
        Return Go_MSX_VDT_ST_REG_Column And &HFF
    End Function
    Public Function MSX_VDT_REG_ST4() As Integer
        Return &HFE Or ((Go_MSX_VDT_ST_REG_Column >> 8) And 1)
    End Function
    Public Function MSX_VDT_REG_ST5() As Integer
        Return Go_MSX_VDT_ST_REG_Row And &HFF
    End Function
    Public Function MSX_VDT_REG_ST6() As Integer
        Return &HFC Or ((Go_MSX_VDT_ST_REG_Row >> 8) And 3)
    End Function
    ''' <summary>
    ''' S#7: while an LMCM transfer is pending, its next pixel; otherwise the colour register.
    ''' </summary>
    Public Function MSX_VDT_REG_ST7() As Integer
        If MSX_VDT_ST_REG_CE = 1 And MSX_VDT_CMD_REG_CMD = 10 Then
            Gi_MSX_VDT_ST_REG_Color = MSX_VRAM_Buff(Go_MSX_VRAM_Buff_Count)
            Go_MSX_VRAM_Buff_Count += 1
            If Go_MSX_VRAM_Buff_Count >= Go_MSX_VRAM_Buff_Size Then MSX_VDT_CMD_END()
        End If
        Return Gi_MSX_VDT_ST_REG_Color
    End Function
    Public Function MSX_VDT_REG_ST8() As Integer
        Return Go_MSX_VDT_ST_REG_BX And &HFF
    End Function
    Public Function MSX_VDT_REG_ST9() As Integer
        Return (Go_MSX_VDT_ST_REG_BX >> 8) And &HFF
    End Function

    '--------------------------------------
    ' Command registers: each write recomputes the field from its register pair.
    '--------------------------------------
    Public Sub MSX_VDT_CMD_REG32_SET()
        Go_MSX_VDT_CMD_REG_SX = MSX_VDT_REG(32) + (MSX_VDT_REG(33) And 1) * 256
    End Sub
    Public Sub MSX_VDT_CMD_REG33_SET()
        MSX_VDT_CMD_REG32_SET()
    End Sub
    Public Sub MSX_VDT_CMD_REG34_SET()
        Go_MSX_VDT_CMD_REG_SY = MSX_VDT_REG(34) + (MSX_VDT_REG(35) And 3) * 256
    End Sub
    Public Sub MSX_VDT_CMD_REG35_SET()
        MSX_VDT_CMD_REG34_SET()
    End Sub
    Public Sub MSX_VDT_CMD_REG36_SET()
        Go_MSX_VDT_CMD_REG_DX = MSX_VDT_REG(36) + (MSX_VDT_REG(37) And 1) * 256
    End Sub
    Public Sub MSX_VDT_CMD_REG37_SET()
        MSX_VDT_CMD_REG36_SET()
    End Sub
    Public Sub MSX_VDT_CMD_REG38_SET()
        Go_MSX_VDT_CMD_REG_DY = MSX_VDT_REG(38) + (MSX_VDT_REG(39) And 3) * 256
    End Sub
    Public Sub MSX_VDT_CMD_REG39_SET()
        MSX_VDT_CMD_REG38_SET()
    End Sub
    ''' <summary>
    ''' NX, which LINE reads as the long side (Mjg).
    ''' </summary>
    Public Sub MSX_VDT_CMD_REG40_SET()
        Go_MSX_VDT_CMD_REG_NX = MSX_VDT_REG(40) + (MSX_VDT_REG(41) And 1) * 256
        Go_MSX_VDT_CMD_REG_Mjg = Go_MSX_VDT_CMD_REG_NX
    End Sub
    Public Sub MSX_VDT_CMD_REG41_SET()
        MSX_VDT_CMD_REG40_SET()
    End Sub
    ''' <summary>
    ''' NY, which LINE reads as the short side (Min).
    ''' </summary>
    Public Sub MSX_VDT_CMD_REG42_SET()
        Go_MSX_VDT_CMD_REG_NY = MSX_VDT_REG(42) + (MSX_VDT_REG(43) And 3) * 256
        Go_MSX_VDT_CMD_REG_Min = Go_MSX_VDT_CMD_REG_NY
    End Sub
    Public Sub MSX_VDT_CMD_REG43_SET()
        MSX_VDT_CMD_REG42_SET()
    End Sub
    ''' <summary>
    ''' CLR. While HMMC or LMMC waits for data, each byte is also the next one of the transfer,
    ''' and the command runs once the last one has come.
    ''' </summary>
    Public Sub MSX_VDT_CMD_REG44_SET()
        Gi_MSX_VDT_CMD_REG_Color = MSX_VDT_REG(44)
        If MSX_VDT_ST_REG_CE = 1 And (MSX_VDT_CMD_REG_CMD = 15 Or MSX_VDT_CMD_REG_CMD = 11) Then
            MSX_VRAM_Buff(Go_MSX_VRAM_Buff_Count) = Gi_MSX_VDT_CMD_REG_Color
            Go_MSX_VRAM_Buff_Count += 1
            If Go_MSX_VRAM_Buff_Count >= Go_MSX_VRAM_Buff_Size Then MSX_VDT_CMD_TRANSFER_RUN()
        End If
    End Sub
    Public Sub MSX_VDT_CMD_REG45_SET()
        Dim iR45 As Integer = MSX_VDT_REG(45)
        MSX_VDT_CMD_REG_MAJ = iR45 And 1
        MSX_VDT_CMD_REG_EQ = (iR45 >> 1) And 1
        MSX_VDT_CMD_REG_DIX = (iR45 >> 2) And 1
        MSX_VDT_CMD_REG_DIY = (iR45 >> 3) And 1
        MSX_VDT_CMD_REG_MXS = (iR45 >> 4) And 1
        MSX_VDT_CMD_REG_MXD = (iR45 >> 5) And 1
        MSX_VDT_CMD_REG_MXC = (iR45 >> 6) And 1
    End Sub

    ''' <summary>
    ''' R46: the command code (bits 7-4) and the logical operation (bits 3-0). The transfers from
    ''' the CPU (HMMC, LMMC) wait for their data through R44, with R44's current value as the first
    ''' byte; LMCM reads the block at once and hands it out through S#7; the others run at once.
    ''' </summary>
    Public Sub MSX_VDT_CMD_REG46_SET()
        MSX_VDT_CMD_REG_CMD = (MSX_VDT_REG(46) >> 4) And &HF
        MSX_VDT_CMD_REG_LO = MSX_VDT_REG(46) And &HF
        MSX_VDT_CMD_END()
        Select Case MSX_VDT_CMD_REG_CMD
            Case 4 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_POINT()
            Case 5 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_PSET()
            Case 6 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_SRCH()
            Case 7 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_LINE()
            Case 8 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_LMMV()
            Case 9 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_LMMM()
            Case 10
                VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_LMCM()
                Go_MSX_VRAM_Buff_Size = Go_MSX_VRAM_Buff_Count
                Go_MSX_VRAM_Buff_Count = 0
                If Go_MSX_VRAM_Buff_Size > 0 Then MSX_VDT_ST_REG_CE = 1 : MSX_VDT_ST_REG_TR = 1
            Case 11, 15
                ' HMMC packs two pixels a byte in screens 5 and 7 and four in screen 6.
                Go_MSX_VRAM_Buff_Size = GET_VDT_CMD_REG_NX() * GET_VDT_CMD_REG_NY()
                If MSX_VDT_CMD_REG_CMD = 15 Then
                    If Gi_MSX_SCREEN_MODE = 5 Or Gi_MSX_SCREEN_MODE = 7 Then Go_MSX_VRAM_Buff_Size = (Go_MSX_VRAM_Buff_Size + 1) \ 2
                    If Gi_MSX_SCREEN_MODE = 6 Then Go_MSX_VRAM_Buff_Size = (Go_MSX_VRAM_Buff_Size + 3) \ 4
                End If
                MSX_VRAM_Buff(0) = Gi_MSX_VDT_CMD_REG_Color
                Go_MSX_VRAM_Buff_Count = 1
                If Go_MSX_VRAM_Buff_Count >= Go_MSX_VRAM_Buff_Size Then
                    MSX_VDT_CMD_TRANSFER_RUN()
                Else
                    MSX_VDT_ST_REG_CE = 1 : MSX_VDT_ST_REG_TR = 1
                End If
            Case 12 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_HMMV()
            Case 13 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_HMMM(0)
            Case 14 : VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_YMMM()
        End Select
    End Sub

    ' Runs HMMC or LMMC once its data is in the buffer.
    Private Sub MSX_VDT_CMD_TRANSFER_RUN()
        MSX_VDT_CMD_END()
        If MSX_VDT_CMD_REG_CMD = 15 Then VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_HMMC()
        If MSX_VDT_CMD_REG_CMD = 11 Then VDTCMD.msxVDT_CMD.MSX_VDT_CMD_REG46_LMMC()
    End Sub

    ' Ends (or, through STOP, cancels) a pending transfer.
    Private Sub MSX_VDT_CMD_END()
        MSX_VDT_ST_REG_CE = 0
        MSX_VDT_ST_REG_TR = 0
    End Sub

    '--------------------------------------
    ' Write-backs of the command engine into the register file, and the counts it iterates
    '--------------------------------------
    Public Sub MSX_VDT_CMD_REG_SY()
        Go_MSX_VDT_CMD_REG_SY = Go_MSX_VDT_CMD_REG_SY And &H3FF
        MSX_VDT_REG(34) = Go_MSX_VDT_CMD_REG_SY And &HFF
        MSX_VDT_REG(35) = Go_MSX_VDT_CMD_REG_SY >> 8
    End Sub
    Public Sub MSX_VDT_CMD_REG_DY()
        Go_MSX_VDT_CMD_REG_DY = Go_MSX_VDT_CMD_REG_DY And &H3FF
        MSX_VDT_REG(38) = Go_MSX_VDT_CMD_REG_DY And &HFF
        MSX_VDT_REG(39) = Go_MSX_VDT_CMD_REG_DY >> 8
    End Sub
    Public Sub MSX_VDT_CMD_REG_NY()
        Go_MSX_VDT_CMD_REG_NY = Go_MSX_VDT_CMD_REG_NY And &H3FF
        Go_MSX_VDT_CMD_REG_Min = Go_MSX_VDT_CMD_REG_NY
        MSX_VDT_REG(42) = Go_MSX_VDT_CMD_REG_NY And &HFF
        MSX_VDT_REG(43) = Go_MSX_VDT_CMD_REG_NY >> 8
    End Sub
    Public Sub MSX_VDT_CMD_REG_CLR()
        MSX_VDT_REG(44) = Gi_MSX_VDT_CMD_REG_Color And &HFF
    End Sub

    ''' <summary>
    ''' Dots a row: NX, where 0 means 512, cut at the screen edge from the start X in the DIX
    ''' direction (SX for LMCM, DX and SX for the copies, DX otherwise).
    ''' </summary>
    Public Function GET_VDT_CMD_REG_NX() As Integer
        Dim iWidth As Integer = IIf(Gi_MSX_SCREEN_MODE = 6 Or Gi_MSX_SCREEN_MODE = 7, 512, 256)
        Dim iCount As Integer = IIf(Go_MSX_VDT_CMD_REG_NX = 0, 512, Go_MSX_VDT_CMD_REG_NX)
        iCount = fi_CMD_Clip(iCount, iWidth, Go_MSX_VDT_CMD_REG_DX, Go_MSX_VDT_CMD_REG_SX, MSX_VDT_CMD_REG_DIX)
        Return iCount
    End Function
    ''' <summary>
    ''' Rows: NY, where 0 means 1024, cut at the bottom (or top) of VRAM from the start Y.
    ''' </summary>
    Public Function GET_VDT_CMD_REG_NY() As Integer
        Dim iHeight As Integer = IIf(Gi_MSX_SCREEN_MODE = 7 Or Gi_MSX_SCREEN_MODE = 8, 512, 1024)
        Dim iCount As Integer = IIf(Go_MSX_VDT_CMD_REG_NY = 0, 1024, Go_MSX_VDT_CMD_REG_NY)
        iCount = fi_CMD_Clip(iCount, iHeight, Go_MSX_VDT_CMD_REG_DY, Go_MSX_VDT_CMD_REG_SY, MSX_VDT_CMD_REG_DIY)
        Return iCount
    End Function
    Private Function fi_CMD_Clip(ByVal iCount As Integer, ByVal iSize As Integer, ByVal iDst As Integer, ByVal iSrc As Integer, ByVal iDir As Integer) As Integer
        Dim iCmd As Integer = MSX_VDT_CMD_REG_CMD
        ' LMCM reads from the source only, LMMM, HMMM and YMMM use both; the rest write to the
        ' destination.
        If iCmd <> 10 Then iCount = fi_CMD_Room(iCount, iSize, iDst, iDir)
        If iCmd = 9 Or iCmd = 10 Or iCmd = 13 Or iCmd = 14 Then iCount = fi_CMD_Room(iCount, iSize, iSrc, iDir)
        Return iCount
    End Function
    Private Function fi_CMD_Room(ByVal iCount As Integer, ByVal iSize As Integer, ByVal iStart As Integer, ByVal iDir As Integer) As Integer
        Dim iRoom As Integer = IIf(iDir = 0, iSize - iStart, iStart + 1)
        If iRoom < 0 Then iRoom = 0
        Return Math.Min(iCount, iRoom)
    End Function

End Module
End Namespace
