' Renders the emulated video memory of each screen mode into 32-bit pixel buffers and stretches
' them onto the ScrnMSX control with GDI StretchDIBits. MSX_SCREEN_DISP is the per-tick entry
' point: when execution is on and the VDP timer flag is set, it clears the flag, rebuilds the
' shared bitmap header through MSX_SCREEN_INIT if the mode or the LN setting changed, and calls
' the one drawing routine for the current mode. Each mode routine derives table addresses from VDP
' registers held in msxVDT and decodes VRAM into the buffer whose size fits that mode. Every mode
' except 0 and 10 then calls the sprite module, and each routine ends by blitting the buffer to
' the control. The header in vdtBMPInfo is shared by every routine, so the buffer a routine draws
' into must have the width and height that the last MSX_SCREEN_INIT call wrote into the header.
Option Strict Off
Option Explicit On
Namespace VDTOUT
Module msxVDT_OUT
    ''' <summary>
    ''' The one bitmap header shared by every mode routine. MSX_SCREEN_INIT is the only code that
    ''' changes it, and only its bmiHeader part is handed to StretchDIBits.
    ''' </summary>
    Dim vdtBMPInfo As BITMAPINFO
    ''' <summary>
    ''' Win32 StretchDIBits. The Integer array reaches GDI as a pointer to its first element, one
    ''' 32-bit colour per pixel. The first four numbers after hdc are the destination x, y, width
    ''' and height; the next four are the source rectangle inside the bitmap.
    ''' </summary>
    Private Declare Function StretchDIBits Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal XDest As Integer, ByVal YDest As Integer, ByVal nDestWidth As Integer, ByVal nDestHeight As Integer, ByVal XSrc As Integer, ByVal YSrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal lpBits() As Integer, ByRef lpBitsInfo As BITMAPINFOHEADER, ByVal iUsage As Integer, ByVal dwRop As Integer) As Integer

    ''' <summary>
    ''' Field-for-field layout of the Win32 BITMAPINFOHEADER. Nine Integer fields of 4 bytes and two
    ''' Short fields of 2 bytes make 36 + 4 = 40 bytes, which is why biSize is always set to 40.
    ''' </summary>
    Private Structure BITMAPINFOHEADER
        Dim biSize As Integer
        Dim biWidth As Integer
        Dim biHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    ''' <summary>
    ''' The header followed by three Long slots. MSX_SCREEN_INIT zeroes the slots, but StretchDIBits
    ''' is given only bmiHeader, so they never reach GDI.
    ''' </summary>
    Private Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        Dim bmiColor0 As Long
        Dim bmiColor1 As Long
        Dim bmiColor2 As Long
    End Structure


    ''' <summary>
    ''' Every buffer holds one colour per pixel, row by row. Each upper bound is width times height
    ''' minus one; for example 320*192 = 61440 gives 61439. The buffers are Public, so other modules
    ''' can reach them.
    ''' </summary>
    Public vdtBuffer40(61439) As Integer '320x192
    Public vdtBuffer46(46079) As Integer '240x192

    ''' <summary>
    ''' vdtBuffer32 is shared by modes 1, 2, 3 and 4, and by modes 5 and 8 while MSX_VDT_REG_LN is
    ''' 0.
    ''' </summary>
    Public vdtBuffer32(49151) As Integer '256x192
    Public vdtBufferSpr(49151) As Integer '256x192

    ''' <summary>
    ''' The buffers ending in p are the 212-line variants, used when MSX_VDT_REG_LN is nonzero. For
    ''' example, 640*212 = 135680 entries gives an upper bound of 135679.
    ''' </summary>
    Public vdtBuffer80(122879) As Integer '640x192
    Public vdtBuffer80p(135679) As Integer '640x212
    Public vdtBuffer86(92159) As Integer '480x192
    Public vdtBuffer86p(101759) As Integer '480x212
    Public vdtBuffer32p(54271) As Integer '256x212
    Public vdtBuffer64(98303) As Integer '512x192
    Public vdtBuffer64p(108543) As Integer '512x212
    Public vdtBufferSpr2(54271) As Integer '256x212


    ''' <summary>
    ''' With DIB_RGB_COLORS, GDI treats the pixel values as literal colours rather than palette
    ''' indices. SRCCOPY copies the source pixels over the destination unchanged.
    ''' </summary>
    Private Const DIB_RGB_COLORS = 0 '  color table in RGBs
    Private Const SRCCOPY = &HCC0020
    Private Const SRCAND = &H8800C6
    Private Const BI_RGB = 0
    Private Const GDI_ERROR = -1

    ''' <summary>
    ''' Chooses the width and height of the shared header from the current mode, GiCHAR and
    ''' MSX_VDT_REG_LN. All other fields are fixed: one plane, 32 bits per pixel, uncompressed.
    ''' Every height is negative, which makes the bitmap top-down, so buffer index 0 is the top-left
    ''' pixel. The mode tests cover disjoint values, so at most one block runs; for a mode none of
    ''' them names, width and height keep their earlier values.
    ''' </summary>
    Public Sub MSX_SCREEN_INIT()

        ' Mode 0 does not consult LN: GiCHAR alone chooses 320 or 240 width, always with 192
        ' lines, to match vdtBuffer40 or vdtBuffer46.
        If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 0 Then
            If vnMSX2.MSX.msxMSX.GiCHAR = 0 Then
                vdtBMPInfo.bmiHeader.biSize = 40
                vdtBMPInfo.bmiHeader.biWidth = 320
                vdtBMPInfo.bmiHeader.biHeight = -192
                vdtBMPInfo.bmiHeader.biPlanes = 1
                vdtBMPInfo.bmiHeader.biBitCount = 32
                vdtBMPInfo.bmiHeader.biCompression = 0
                vdtBMPInfo.bmiHeader.biSizeImage = 0
                vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biClrUsed = 0
                vdtBMPInfo.bmiHeader.biClrImportant = 0
            Else
                vdtBMPInfo.bmiHeader.biSize = 40
                vdtBMPInfo.bmiHeader.biWidth = 240
                vdtBMPInfo.bmiHeader.biHeight = -192
                vdtBMPInfo.bmiHeader.biPlanes = 1
                vdtBMPInfo.bmiHeader.biBitCount = 32
                vdtBMPInfo.bmiHeader.biCompression = 0
                vdtBMPInfo.bmiHeader.biSizeImage = 0
                vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biClrUsed = 0
                vdtBMPInfo.bmiHeader.biClrImportant = 0

            End If
        End If

        ' Mode 10 uses both switches: GiCHAR chooses 640 or 480 width, and LN chooses 192 or 212
        ' lines, matching vdtBuffer80/80p or vdtBuffer86/86p.
        If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 10 Then
            If vnMSX2.MSX.msxMSX.GiCHAR = 0 Then
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBMPInfo.bmiHeader.biSize = 40
                    vdtBMPInfo.bmiHeader.biWidth = 640
                    vdtBMPInfo.bmiHeader.biHeight = -192
                    vdtBMPInfo.bmiHeader.biPlanes = 1
                    vdtBMPInfo.bmiHeader.biBitCount = 32
                    vdtBMPInfo.bmiHeader.biCompression = 0
                    vdtBMPInfo.bmiHeader.biSizeImage = 0
                    vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biClrUsed = 0
                    vdtBMPInfo.bmiHeader.biClrImportant = 0
                Else
                    vdtBMPInfo.bmiHeader.biSize = 40
                    vdtBMPInfo.bmiHeader.biWidth = 640
                    vdtBMPInfo.bmiHeader.biHeight = -212
                    vdtBMPInfo.bmiHeader.biPlanes = 1
                    vdtBMPInfo.bmiHeader.biBitCount = 32
                    vdtBMPInfo.bmiHeader.biCompression = 0
                    vdtBMPInfo.bmiHeader.biSizeImage = 0
                    vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biClrUsed = 0
                    vdtBMPInfo.bmiHeader.biClrImportant = 0
                End If
            Else
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBMPInfo.bmiHeader.biSize = 40
                    vdtBMPInfo.bmiHeader.biWidth = 480
                    vdtBMPInfo.bmiHeader.biHeight = -192
                    vdtBMPInfo.bmiHeader.biPlanes = 1
                    vdtBMPInfo.bmiHeader.biBitCount = 32
                    vdtBMPInfo.bmiHeader.biCompression = 0
                    vdtBMPInfo.bmiHeader.biSizeImage = 0
                    vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biClrUsed = 0
                    vdtBMPInfo.bmiHeader.biClrImportant = 0
                Else
                    vdtBMPInfo.bmiHeader.biSize = 40
                    vdtBMPInfo.bmiHeader.biWidth = 480
                    vdtBMPInfo.bmiHeader.biHeight = -212
                    vdtBMPInfo.bmiHeader.biPlanes = 1
                    vdtBMPInfo.bmiHeader.biBitCount = 32
                    vdtBMPInfo.bmiHeader.biCompression = 0
                    vdtBMPInfo.bmiHeader.biSizeImage = 0
                    vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                    vdtBMPInfo.bmiHeader.biClrUsed = 0
                    vdtBMPInfo.bmiHeader.biClrImportant = 0
                End If
            End If
        End If

        ' Modes 1 to 4 always draw 256x192 into vdtBuffer32, whatever LN holds.
        If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 1 Or vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 2 Or vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 4 Or vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 3 Then
            vdtBMPInfo.bmiHeader.biSize = 40
            vdtBMPInfo.bmiHeader.biWidth = 256
            vdtBMPInfo.bmiHeader.biHeight = -192
            vdtBMPInfo.bmiHeader.biPlanes = 1
            vdtBMPInfo.bmiHeader.biBitCount = 32
            vdtBMPInfo.bmiHeader.biCompression = 0
            vdtBMPInfo.bmiHeader.biSizeImage = 0
            vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
            vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
            vdtBMPInfo.bmiHeader.biClrUsed = 0
            vdtBMPInfo.bmiHeader.biClrImportant = 0
        End If

        ' Modes 5 and 8 share the 256 width; LN picks the height of vdtBuffer32 or vdtBuffer32p.
        If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 5 Or vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 8 Then
            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                vdtBMPInfo.bmiHeader.biSize = 40
                vdtBMPInfo.bmiHeader.biWidth = 256
                vdtBMPInfo.bmiHeader.biHeight = -192
                vdtBMPInfo.bmiHeader.biPlanes = 1
                vdtBMPInfo.bmiHeader.biBitCount = 32
                vdtBMPInfo.bmiHeader.biCompression = 0
                vdtBMPInfo.bmiHeader.biSizeImage = 0
                vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biClrUsed = 0
                vdtBMPInfo.bmiHeader.biClrImportant = 0
            Else
                vdtBMPInfo.bmiHeader.biSize = 40
                vdtBMPInfo.bmiHeader.biWidth = 256
                vdtBMPInfo.bmiHeader.biHeight = -212
                vdtBMPInfo.bmiHeader.biPlanes = 1
                vdtBMPInfo.bmiHeader.biBitCount = 32
                vdtBMPInfo.bmiHeader.biCompression = 0
                vdtBMPInfo.bmiHeader.biSizeImage = 0
                vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biClrUsed = 0
                vdtBMPInfo.bmiHeader.biClrImportant = 0
            End If
        End If

        ' Modes 6 and 7 are 512 wide, with LN choosing between the heights of vdtBuffer64 and
        ' vdtBuffer64p.
        If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 6 Or vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 7 Then
            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                vdtBMPInfo.bmiHeader.biSize = 40
                vdtBMPInfo.bmiHeader.biWidth = 512
                vdtBMPInfo.bmiHeader.biHeight = -192
                vdtBMPInfo.bmiHeader.biPlanes = 1
                vdtBMPInfo.bmiHeader.biBitCount = 32
                vdtBMPInfo.bmiHeader.biCompression = 0
                vdtBMPInfo.bmiHeader.biSizeImage = 0
                vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biClrUsed = 0
                vdtBMPInfo.bmiHeader.biClrImportant = 0
            Else
                vdtBMPInfo.bmiHeader.biSize = 40
                vdtBMPInfo.bmiHeader.biWidth = 512
                vdtBMPInfo.bmiHeader.biHeight = -212
                vdtBMPInfo.bmiHeader.biPlanes = 1
                vdtBMPInfo.bmiHeader.biBitCount = 32
                vdtBMPInfo.bmiHeader.biCompression = 0
                vdtBMPInfo.bmiHeader.biSizeImage = 0
                vdtBMPInfo.bmiHeader.biXPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biYPelsPerMeter = 0
                vdtBMPInfo.bmiHeader.biClrUsed = 0
                vdtBMPInfo.bmiHeader.biClrImportant = 0
            End If
        End If


        ' The trailing slots are cleared on every rebuild, even though StretchDIBits receives only
        ' the header.
        vdtBMPInfo.bmiColor0 = 0
        vdtBMPInfo.bmiColor1 = 0
        vdtBMPInfo.bmiColor2 = 0


    End Sub

    ''' <summary>
    ''' Draws at most one frame per VDP timer tick. It acts only while Gi_MSX_Execute and
    ''' Gi_MSX_Timer_16_VDP are both 1, and it clears the timer flag at once, so calling it again
    ''' before something sets the flag does nothing.
    ''' </summary>
    Public Sub MSX_SCREEN_DISP()

        If vnMSX2.MSX.msxMSX.Gi_MSX_Execute = 1 And vnMSX2.MSX.msxMSX.Gi_MSX_Timer_16_VDP = 1 Then
            ' Gi_MSX_Screen_Out is reset to 0 each time a frame is drawn.
            vnMSX2.VDT.msxVDT.Gi_MSX_Screen_Out = 0
            vnMSX2.MSX.msxMSX.Gi_MSX_Timer_16_VDP = 0


            ' The header is rebuilt when the mode changes or, for mode values 5 and above (mode 10
            ' included), when LN changes. The current values are stored afterwards, so the next
            ' call compares against this frame. Modes 0 to 4 need no LN test, because their header
            ' height does not depend on LN.
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE <> vnMSX2.VDT.msxVDT.Gi_MSX_Screen_Mode_Prv Or (vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE >= 5 And vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN <> vnMSX2.VDT.msxVDT.Gi_MSX_VDT_Reg_LN_Prv) Then
                MSX_SCREEN_INIT()
                vnMSX2.VDT.msxVDT.Gi_MSX_Screen_Mode_Prv = vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE
                vnMSX2.VDT.msxVDT.Gi_MSX_VDT_Reg_LN_Prv = vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN
            End If

            ' The tests are on distinct values, so exactly one routine runs per frame. A mode
            ' value other than 0 to 8 or 10 updates the flags but draws nothing.
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 0 Then MSX_SCREEN_0_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 1 Then MSX_SCREEN_1_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 2 Then MSX_SCREEN_2_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 3 Then MSX_SCREEN_3_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 10 Then MSX_SCREEN_10_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 4 Then MSX_SCREEN_4_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 5 Then MSX_SCREEN_5_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 6 Then MSX_SCREEN_6_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 7 Then MSX_SCREEN_7_DISP()
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 8 Then MSX_SCREEN_8_DISP()
        End If
    End Sub

    ''' <summary>
    ''' Draws 960 characters: the name table chooses each glyph, the glyph table gives its bits, and
    ''' register 7 gives the two colours. Glyph rows go into vdtBuffer40 at 8 pixels per glyph row,
    ''' or into vdtBuffer46 at 6 pixels when GiCHAR is nonzero, and the buffer is then stretched
    ''' onto ScrnMSX.
    ''' </summary>
    Public Sub MSX_SCREEN_0_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control

        ' ScrnMSX is found by name on the main form. The Graphics from CreateGraphics supplies the
        ' device context through GetHdc, and every path ends with ReleaseHdc followed by Dispose,
        ' so the context is handed back before the Graphics is freed.
        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()


        ' When GiMSX2 is 0, fewer register bits take part in the table addresses: 3 bits of
        ' register 4 and 4 bits of register 2, against 6 and 7 bits otherwise.
        If vnMSX2.MSX.msxMSX.GiMSX2 = 0 Then
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H7)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &HF)
        Else
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H3F)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &H7F)
        End If

        ' The high nibble of register 7, passed through Gi_D_Table16, is the foreground index, and
        ' the low nibble is the background index. The border colour copies the background, except
        ' that 0 is replaced by 4 before it colours the control's BackColor.
        vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor = vnMSX2.TBL.msxTBL.Gi_D_Table16((vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF0))
        vnMSX2.VDT.msxVDT.Gi_MSX_BackColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.Gi_MSX_BackColor

        If vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = 0 Then vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = 4

        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)


        If vnMSX2.MSX.msxMSX.GiCHAR = 0 Then
            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then
                For T = 0 To 959
                    MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                    C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                    I = vnMSX2.TBL.msxTBL.Go_T_VRamTable(T)
                    For R = 0 To 7
                        MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + R
                        X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT)
                        For K = 1 To 8
                            ' K = 1 tests Gi_B_Table(7) and K = 8 tests Gi_B_Table(0), so the
                            ' glyph byte is read from that top entry downward, left to right.
                            ' Pixel K lands at I + K - 1; for example, K = 3 with I = 640 writes
                            ' index 642.
                            If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                                vdtBuffer40(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor)
                            Else
                                vdtBuffer40(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_BackColor)
                            End If
                        Next K
                        I = I + 320
                    Next R
                Next T

            Else

                ' With the display off, every entry from 0 to 61439 gets the border colour, and no
                ' glyphs are read.
                For T = 0 To 61439
                    vdtBuffer40(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                Next T

            End If

            ' The 320x192 source is stretched into a 941x691 rectangle whose top-left corner sits
            ' at (11, 12) on the control.
            X = StretchDIBits(g.GetHdc, 11, 12, 941, 691, 0, 0, 320, 192, vdtBuffer40, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        Else


            ' Same walk as above, but K runs only from 1 to 6, so Gi_B_Table entries 7 down to 2
            ' are tested and the last two bits of each glyph byte never show. Rows step by 240.
            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then
                For T = 0 To 959
                    MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                    C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                    I = vnMSX2.TBL.msxTBL.Go_T_VRamTable(T)
                    For R = 0 To 7
                        MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + R
                        X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT)
                        For K = 1 To 6
                            If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                                vdtBuffer46(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor)
                            Else
                                vdtBuffer46(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_BackColor)
                            End If
                        Next K
                        I = I + 240
                    Next R
                Next T

            Else

                For T = 0 To 46079
                    vdtBuffer46(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                Next T

            End If

            ' The narrower 240x192 source goes to a 936x691 rectangle at (13, 12).
            X = StretchDIBits(g.GetHdc, 13, 12, 936, 691, 0, 0, 240, 192, vdtBuffer46, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)

        End If





        g.ReleaseHdc()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Draws 2160 characters, each with a blink bit that switches it to the colours in register 12.
    ''' Glyph rows go into the 640-wide buffers at 8 pixels per glyph row, or the 480-wide buffers
    ''' at 6 pixels when GiCHAR is nonzero, with LN picking the 192- or 212-line variant.
    ''' </summary>
    Public Sub MSX_SCREEN_10_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim MSX_VRAM_CHAR_BLNK, MSX_VRAM_CHAR_BLNK_bgn0, MSX_VRAM_CHAR_BLNK_bgn1 As Integer
        Dim VBuffer As Integer


        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H3F)
        ' The name-table address is register 2's low 7 bits passed through Gi_D_Table4 and then
        ' Go_M_Table4096, a different mapping from the one mode 0 uses.
        vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table4096(vnMSX2.TBL.msxTBL.Gi_D_Table4(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &H7F))
        ' The blink-table address combines register 10's low 3 bits, through Gi_M_Table32, with
        ' register 3, through Gi_D_Table8. The sum is then mapped again through Go_M_Table512 on
        ' the next line.
        vnMSX2.VDT.msxVDT.Go_MSX_SCR_BLNK_ADDR = vnMSX2.TBL.msxTBL.Gi_M_Table32((vnMSX2.VDT.msxVDT.MSX_VDT_REG(10) And &H7)) + vnMSX2.TBL.msxTBL.Gi_D_Table8(vnMSX2.VDT.msxVDT.MSX_VDT_REG(3))
        vnMSX2.VDT.msxVDT.Go_MSX_SCR_BLNK_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table512(vnMSX2.VDT.msxVDT.Go_MSX_SCR_BLNK_ADDR)
        vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor = vnMSX2.TBL.msxTBL.Gi_D_Table16((vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF0))
        vnMSX2.VDT.msxVDT.Gi_MSX_BackColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.Gi_MSX_BackColor

        If vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = 0 Then vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = 4
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
        ' Register 12 gives the blink colours in the same nibble layout as register 7. Register
        ' 13's two nibbles go to Gi_MSX_Blink_Time_Bl and Gi_MSX_Blink_Time_Co.
        vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor_Blink = vnMSX2.TBL.msxTBL.Gi_D_Table16((vnMSX2.VDT.msxVDT.MSX_VDT_REG(12) And &HF0))
        vnMSX2.VDT.msxVDT.Gi_MSX_BackColor_Blink = vnMSX2.VDT.msxVDT.MSX_VDT_REG(12) And &HF
        vnMSX2.VDT.msxVDT.Gi_MSX_Blink_Time_Bl = vnMSX2.TBL.msxTBL.Gi_D_Table16((vnMSX2.VDT.msxVDT.MSX_VDT_REG(13) And &HF0))
        vnMSX2.VDT.msxVDT.Gi_MSX_Blink_Time_Co = vnMSX2.VDT.msxVDT.MSX_VDT_REG(13) And &HF

        If vnMSX2.MSX.msxMSX.GiCHAR = 0 Then


            ' bgn0 is the byte offset into the blink table and bgn1 the Gi_B_Table entry tested in
            ' that byte. They start at byte 0, entry 7, and are set again before each branch's
            ' loop, so every frame starts from the first blink byte.
            MSX_VRAM_CHAR_BLNK_bgn0 = 0
            MSX_VRAM_CHAR_BLNK_bgn1 = 7

            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then


                For T = 0 To 2159
                    MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                    C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                    MSX_VRAM_CHAR_BLNK = vnMSX2.VDT.msxVDT.MSX_VRAM(vnMSX2.VDT.msxVDT.Go_MSX_SCR_BLNK_ADDR + MSX_VRAM_CHAR_BLNK_bgn0)

                    ' Blink colours apply only when this character's blink bit is set and
                    ' Gi_MSX_Blink_Time_Bl is nonzero. VBuffer then holds the foreground index,
                    ' and R, which is not a row counter here, holds the background index.
                    If (MSX_VRAM_CHAR_BLNK And vnMSX2.TBL.msxTBL.Gi_B_Table(MSX_VRAM_CHAR_BLNK_bgn1)) = 0 Or vnMSX2.VDT.msxVDT.Gi_MSX_Blink_Time_Bl = 0 Then
                        VBuffer = vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor
                        R = vnMSX2.VDT.msxVDT.Gi_MSX_BackColor
                    Else
                        VBuffer = vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor_Blink
                        R = vnMSX2.VDT.msxVDT.Gi_MSX_BackColor_Blink
                    End If

                    I = vnMSX2.TBL.msxTBL.Go_T2_VRamTable(T)
                    For K = 0 To 7
                        MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + K
                        X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT)
                        For P = 1 To 8

                            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                                ' 2160 characters of 64 pixels need 138240 entries, more than
                                ' vdtBuffer80's 122880 or vdtBuffer80p's 135680. Any pixel whose
                                ' index falls past the chosen buffer's end is therefore skipped
                                ' rather than written.
                                If (I + P - 1) < 122880 Then
                                    If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - P)) > 0 Then
                                        vdtBuffer80(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(VBuffer)
                                    Else
                                        vdtBuffer80(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                                    End If
                                End If
                            Else
                                If (I + P - 1) < 135680 Then
                                    If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - P)) > 0 Then
                                        vdtBuffer80p(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(VBuffer)
                                    Else
                                        vdtBuffer80p(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                                    End If
                                End If
                            End If

                        Next P
                        ' Moves one line down in the 640-wide buffer.
                        I = I + 640
                    Next K

                    ' The blink bit advances after each character: bgn1 counts from 7 down to 0,
                    ' then bgn0 moves to the next byte and bgn1 returns to 7, so one blink byte
                    ' covers 8 consecutive characters. For example, T = 9 reads byte 1 and tests
                    ' entry 6.
                    MSX_VRAM_CHAR_BLNK_bgn1 = MSX_VRAM_CHAR_BLNK_bgn1 - 1
                    If MSX_VRAM_CHAR_BLNK_bgn1 < 0 Then
                        MSX_VRAM_CHAR_BLNK_bgn0 = MSX_VRAM_CHAR_BLNK_bgn0 + 1
                        MSX_VRAM_CHAR_BLNK_bgn1 = 7
                    End If

                Next T

            Else
                ' With the display off, the whole buffer chosen by LN is filled with the border
                ' colour.
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    For T = 0 To 122879
                        vdtBuffer80(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Next T
                Else
                    For T = 0 To 135679
                        vdtBuffer80p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Next T
                End If


            End If

            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                ' A 640x192 source goes to 941x691, and a 640x212 source to 941x689, both at (11,
                ' 12).
                X = StretchDIBits(g.GetHdc, 11, 12, 941, 691, 0, 0, 640, 192, vdtBuffer80, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
            Else
                X = StretchDIBits(g.GetHdc, 11, 12, 941, 689, 0, 0, 640, 212, vdtBuffer80p, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
            End If

        Else


            ' The 6-pixel variant keeps the same blink walk, but rows step by 480 and the bounds
            ' are 92160 (480*192) and 101760 (480*212).
            MSX_VRAM_CHAR_BLNK_bgn0 = 0
            MSX_VRAM_CHAR_BLNK_bgn1 = 7

            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then

                For T = 0 To 2159
                    MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                    C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                    MSX_VRAM_CHAR_BLNK = vnMSX2.VDT.msxVDT.MSX_VRAM(vnMSX2.VDT.msxVDT.Go_MSX_SCR_BLNK_ADDR + MSX_VRAM_CHAR_BLNK_bgn0)

                    If (MSX_VRAM_CHAR_BLNK And vnMSX2.TBL.msxTBL.Gi_B_Table(MSX_VRAM_CHAR_BLNK_bgn1)) = 0 Or vnMSX2.VDT.msxVDT.Gi_MSX_Blink_Time_Bl = 0 Then
                        VBuffer = vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor
                        R = vnMSX2.VDT.msxVDT.Gi_MSX_BackColor
                    Else
                        VBuffer = vnMSX2.VDT.msxVDT.Gi_MSX_ForeColor_Blink
                        R = vnMSX2.VDT.msxVDT.Gi_MSX_BackColor_Blink
                    End If

                    I = vnMSX2.TBL.msxTBL.Go_T2_VRamTable(T)
                    For K = 0 To 7
                        MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + K
                        X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT)
                        ' Only P = 1 to 6 is drawn, so Gi_B_Table entries 7 down to 2 are tested,
                        ' as in mode 0's narrow branch.
                        For P = 1 To 6
                            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then ' LN=0
                                If (I + P - 1) < 92160 Then
                                    If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - P)) > 0 Then
                                        vdtBuffer86(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(VBuffer)
                                    Else
                                        vdtBuffer86(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                                    End If
                                End If
                            Else
                                If (I + P - 1) < 101760 Then
                                    If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - P)) > 0 Then
                                        vdtBuffer86p(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(VBuffer)
                                    Else
                                        vdtBuffer86p(I + P - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                                    End If
                                End If
                            End If
                        Next P
                        I = I + 480
                    Next K

                    MSX_VRAM_CHAR_BLNK_bgn1 = MSX_VRAM_CHAR_BLNK_bgn1 - 1
                    If MSX_VRAM_CHAR_BLNK_bgn1 < 0 Then
                        MSX_VRAM_CHAR_BLNK_bgn0 = MSX_VRAM_CHAR_BLNK_bgn0 + 1
                        MSX_VRAM_CHAR_BLNK_bgn1 = 7
                    End If


                Next T


            Else

                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    For T = 0 To 92159
                        vdtBuffer86(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Next T
                Else
                    For T = 0 To 101759
                        vdtBuffer86p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Next T
                End If

            End If

            ' The 480-wide source is stretched to the same destination rectangles as the 640-wide
            ' case.
            If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                X = StretchDIBits(g.GetHdc, 11, 12, 941, 691, 0, 0, 480, 192, vdtBuffer86, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
            Else
                X = StretchDIBits(g.GetHdc, 11, 12, 941, 689, 0, 0, 480, 212, vdtBuffer86p, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
            End If


        End If


        g.ReleaseHdc()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws 768 characters of 8x8 pixels into vdtBuffer32, with each character code's colours
    ''' taken from the colour table. Sprites are drawn on top, and the 256x192 result is blitted to
    ''' the control.
    ''' </summary>
    Public Sub MSX_SCREEN_1_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim GiColor, GiBackC, GiForeC, VBuffer As Integer


        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        ' When GiMSX2 is nonzero, register 10's low 3 bits, through Go_M_Table16384, are added to
        ' the colour-table address taken from register 3.
        If vnMSX2.MSX.msxMSX.GiMSX2 = 0 Then
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H7)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &HF)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR = vnMSX2.TBL.msxTBL.Gi_M_Table64((vnMSX2.VDT.msxVDT.MSX_VDT_REG(3)))
        Else
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H3F)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &H7F)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR = vnMSX2.TBL.msxTBL.Gi_M_Table64((vnMSX2.VDT.msxVDT.MSX_VDT_REG(3)))
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR + vnMSX2.TBL.msxTBL.Go_M_Table16384((vnMSX2.VDT.msxVDT.MSX_VDT_REG(10) And &H7))
        End If


        ' The border colour is register 7's low nibble used as is; unlike modes 0 and 10, a 0 is
        ' not replaced.
        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then
            For T = 0 To 767
                MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                ' The colour table is indexed by Gi_D_Table8(C), so character codes that map to
                ' the same entry share one foreground and one background colour.
                GiColor = vnMSX2.VDT.msxVDT.MSX_VRAM(vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR + vnMSX2.TBL.msxTBL.Gi_D_Table8(C))

                GiForeC = vnMSX2.TBL.msxTBL.Gi_MSX_ForeColors(GiColor)
                GiBackC = vnMSX2.TBL.msxTBL.Gi_MSX_BackColors(GiColor)

                ' A colour index of 0 is drawn in the border colour, for both foreground and
                ' background.
                If GiForeC = 0 Then GiForeC = vnMSX2.VDT.msxVDT.Gi_MSX_OutColor
                If GiBackC = 0 Then GiBackC = vnMSX2.VDT.msxVDT.Gi_MSX_OutColor

                ' Go_G_VRamTable(T) gives the buffer index of the character's top-left pixel; each
                ' of its 8 rows lies 256 entries further on.
                I = vnMSX2.TBL.msxTBL.Go_G_VRamTable(T)

                For R = 0 To 7
                    MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + R
                    X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT)

                    For K = 1 To 8
                        If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                            vdtBuffer32(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(GiForeC)
                        Else
                            vdtBuffer32(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(GiBackC)
                        End If
                    Next K

                    I = I + 256

                Next R

            Next T
            ' Sprites are drawn only while the display is on. They run after the patterns so they
            ' overwrite them, and before the blit so they appear in this frame.
            vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_DISP()
        Else
            ' With the display off, all 49152 entries get the border colour, and no sprites are
            ' drawn.
            For T = 0 To 49151
                vdtBuffer32(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
            Next T
        End If
        X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 256, 192, vdtBuffer32, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)

        g.ReleaseHdc()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Works like mode 1, except that each glyph row has its own colour byte and each third of the
    ''' screen has its own pattern and colour blocks. Mode 4 comes here as well; the mode only
    ''' decides which sprite routine runs.
    ''' </summary>
    Public Sub MSX_SCREEN_2_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT, MSX_VRAM_SCR_COLR_ADDR As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim GiColor, GiBackC, GiForeC As Integer


        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        ' When GiMSX2 is 0, only bit &H4 of register 4 and bit &H80 of register 3 choose the
        ' pattern and colour bases. Otherwise register 4 keeps 6 bits, and register 10 adds a
        ' further offset to the colour base.
        If vnMSX2.MSX.msxMSX.GiMSX2 = 0 Then
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table8192(vnMSX2.TBL.msxTBL.Gi_D_Table4(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H4))
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &HF)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table8192(vnMSX2.TBL.msxTBL.Gi_D_Table128(vnMSX2.VDT.msxVDT.MSX_VDT_REG(3) And &H80))
        Else
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table8192(vnMSX2.TBL.msxTBL.Gi_D_Table4(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H3F))
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &H7F)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table8192(vnMSX2.TBL.msxTBL.Gi_D_Table128(vnMSX2.VDT.msxVDT.MSX_VDT_REG(3) And &H80))
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR + vnMSX2.TBL.msxTBL.Go_M_Table16384((vnMSX2.VDT.msxVDT.MSX_VDT_REG(10) And &H7))
        End If

        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then
            For T = 0 To 767
                MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                I = vnMSX2.TBL.msxTBL.Go_G_VRamTable(T)

                For R = 0 To 7

                    MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + R
                    ' The colour byte sits at the same offset from the colour base as the pattern
                    ' byte does from the font base, which gives each glyph row its own pair of
                    ' colours.
                    MSX_VRAM_SCR_COLR_ADDR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_COLR_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C) + R

                    ' Characters 256 to 511 read 2048 further into both tables, and characters 512
                    ' to 767 read 4096 further, since both tests pass. For example, T = 600 adds
                    ' 4096 to both addresses.
                    If T >= 256 Then
                        MSX_VRAM_FONT = MSX_VRAM_FONT + 2048
                        MSX_VRAM_SCR_COLR_ADDR = MSX_VRAM_SCR_COLR_ADDR + 2048
                    End If

                    If T >= 512 Then
                        MSX_VRAM_FONT = MSX_VRAM_FONT + 2048
                        MSX_VRAM_SCR_COLR_ADDR = MSX_VRAM_SCR_COLR_ADDR + 2048
                    End If

                    X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT)
                    GiColor = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_SCR_COLR_ADDR)
                    ' The row's colour byte is split through Gi_MSX_ForeColors and
                    ' Gi_MSX_BackColors; an index of 0 shows the border colour.
                    GiForeC = vnMSX2.TBL.msxTBL.Gi_MSX_ForeColors(GiColor)
                    GiBackC = vnMSX2.TBL.msxTBL.Gi_MSX_BackColors(GiColor)

                    If GiForeC = 0 Then GiForeC = vnMSX2.VDT.msxVDT.Gi_MSX_OutColor
                    If GiBackC = 0 Then GiBackC = vnMSX2.VDT.msxVDT.Gi_MSX_OutColor


                    For K = 1 To 8
                        If (X And vnMSX2.TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                            vdtBuffer32(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(GiForeC)
                        Else
                            vdtBuffer32(I + K - 1) = vnMSX2.VDT.msxVDT.Go_MSX_Color(GiBackC)
                        End If

                    Next K

                    I = I + 256
                Next R

            Next T

            ' Mode 2 uses MSX_SPRITE_DISP; mode 4, routed here through MSX_SCREEN_4_DISP, uses
            ' MSX_SPRITE_2_DISP with argument 0.
            If vnMSX2.VDT.msxVDT.Gi_MSX_SCREEN_MODE = 2 Then
                vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_DISP()
            Else
                vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_2_DISP(0)
            End If

        Else
            For T = 0 To 49151
                vdtBuffer32(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
            Next T
        End If

        ' Both modes blit 256x192 to a 942x691 rectangle at (11, 12).
        X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 256, 192, vdtBuffer32, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        g.ReleaseHdc()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Each of the 768 name entries selects a pattern, and two bytes of that pattern are read. Each
    ''' byte holds two colour nibbles, giving a 2x2 group of blocks, and ft_MSX_SCREEN_3_PSet paints
    ''' each block as a 4x4 square in vdtBuffer32.
    ''' </summary>
    Public Sub MSX_SCREEN_3_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X, P, Q As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control


        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        If vnMSX2.MSX.msxMSX.GiMSX2 = 0 Then
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H7)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &HF)
        Else
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table2048(vnMSX2.VDT.msxVDT.MSX_VDT_REG(4) And &H3F)
            vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table1024(vnMSX2.VDT.msxVDT.MSX_VDT_REG(2) And &H7F)
        End If


        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then
            For T = 0 To 767
                MSX_VRAM_CHAR = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR + T
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                MSX_VRAM_FONT = vnMSX2.VDT.msxVDT.Go_MSX_SCR_FONT_ADDR + vnMSX2.TBL.msxTBL.Gi_M_Table8(C)
                I = vnMSX2.TBL.msxTBL.Gi_D_Table32(T)
                Q = T Mod 32
                P = vnMSX2.TBL.msxTBL.Gi_M_Table2(I Mod 4)
                Q = vnMSX2.TBL.msxTBL.Gi_M_Table2(Q)
                I = vnMSX2.TBL.msxTBL.Gi_M_Table2(I)
                X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT + P)
                ' The high nibble, through Gi_D_Table16, colours the left block and the low nibble
                ' the right one. The second byte does the same for the block row I + 1. R and C
                ' are reused as colour holders, and colour 0 is not replaced by the border colour
                ' here.
                R = vnMSX2.TBL.msxTBL.Gi_D_Table16(X And &HF0)
                C = X And &HF
                ft_MSX_SCREEN_3_PSet(Q + 0, I + 0, vnMSX2.VDT.msxVDT.Go_MSX_Color(R))
                ft_MSX_SCREEN_3_PSet(Q + 1, I + 0, vnMSX2.VDT.msxVDT.Go_MSX_Color(C))
                X = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_FONT + P + 1)
                R = vnMSX2.TBL.msxTBL.Gi_D_Table16(X And &HF0)
                C = X And &HF
                ft_MSX_SCREEN_3_PSet(Q + 0, I + 1, vnMSX2.VDT.msxVDT.Go_MSX_Color(R))
                ft_MSX_SCREEN_3_PSet(Q + 1, I + 1, vnMSX2.VDT.msxVDT.Go_MSX_Color(C))
            Next T
        Else
            For T = 0 To 49151
                vdtBuffer32(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
            Next T
        End If

        ' Sprites run whether or not the display is on, unlike in modes 1 and 2.
        vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_DISP()
        X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 256, 192, vdtBuffer32, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)

        g.ReleaseHdc()
        g.Dispose()
    End Sub

    Public Sub ft_MSX_SCREEN_3_PSet(ByVal X As Integer, ByVal Y As Integer, ByVal C As Integer)
        Dim T, P As Integer
        P = vnMSX2.TBL.msxTBL.Go_M_Table256(vnMSX2.TBL.msxTBL.Gi_M_Table4(Y)) + vnMSX2.TBL.msxTBL.Gi_M_Table4(X)

        For T = 0 To 3
            vdtBuffer32(P + T) = C
            vdtBuffer32(P + T + 256) = C
            vdtBuffer32(P + T + 512) = C
            vdtBuffer32(P + T + 768) = C
        Next T
    End Sub

    ''' <summary>
    ''' Mode 4 draws exactly as mode 2 does; MSX_SCREEN_2_DISP tests the mode itself to pick the
    ''' sprite routine.
    ''' </summary>
    Public Sub MSX_SCREEN_4_DISP()
        MSX_SCREEN_2_DISP()
    End Sub
    ''' <summary>
    ''' Bitmap mode with two 4-bit pixels per VRAM byte and 256 pixels per line. Pixels are read
    ''' from the 32K page chosen by Gi_MSX_Graphic_Page, starting at the line register 23 selects,
    ''' into vdtBuffer32 or vdtBuffer32p as LN chooses. A line match can end the frame early and set
    ''' MSX_VDT_ST_REG_FH.
    ''' </summary>
    Public Sub MSX_SCREEN_5_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim X1, X2, X3, VBuffer, VMAX As Integer
        Dim UD As Integer

        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table32768(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)

        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)

        ' VMAX is the last pixel index: 256*192-1 = 49151, or 256*212-1 = 54271. It matches the
        ' buffer that LN selects below.
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            VMAX = 49151
        Else
            VMAX = 54271
        End If

        X = 0
        X1 = 0
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then

            ' UD says which nibble of the current byte comes next. VBuffer is the last address of
            ' the page and is used to wrap the read pointer.
            UD = 0
            X3 = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR
            X2 = vnMSX2.TBL.msxTBL.Go_M_Table128(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23))
            MSX_VRAM_CHAR = X3 + X2
            VBuffer = X3 + &H7FFF
            For T = 0 To VMAX
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                ' The high nibble is the left pixel. The pointer advances only after the low
                ' nibble, and it wraps from X3 + &H8000 back to X3, so reads stay inside the page.
                If UD = 0 Then
                    R = (vnMSX2.TBL.msxTBL.Gi_D_Table16((C And &HF0)))
                    UD = 1
                Else
                    R = (C And &HF)
                    UD = 0
                    MSX_VRAM_CHAR = MSX_VRAM_CHAR + 1
                    If MSX_VRAM_CHAR > VBuffer Then MSX_VRAM_CHAR = MSX_VRAM_CHAR - 32768
                End If
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    ' While MSX_VDT_REG_TP is 0, colour 0 shows the border colour; with TP set, it
                    ' is drawn as colour 0.
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_TP = 0 And R = 0 Then
                        vdtBuffer32(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Else
                        vdtBuffer32(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                    End If
                Else
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_TP = 0 And R = 0 Then
                        vdtBuffer32p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Else
                        vdtBuffer32p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                    End If
                End If
                X1 = X1 + 1
                ' X1 counts pixels within the line. When it reaches 256 the line is finished, and
                ' X is the index of the line just drawn.
                If X1 = 256 Then
                    ' With MSX_VDT_REG_IE1 set, the line number is register 23 + X, wrapped into 0
                    ' to 255. If it equals register 19 + 3, FH is set and the frame stops, leaving
                    ' the rest of the buffer as the previous frame left it. For example, register
                    ' 23 = 250 and X = 10 give 260, which wraps to 4 and matches register 19 = 1.
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_IE1 = 1 Then
                        X2 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X
                        If X2 > 255 Then X2 = X2 - &H100
                        If X2 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(19) + 3 Then
                            vnMSX2.VDT.msxVDT.MSX_VDT_ST_REG_FH = 1
                            Exit For
                        End If
                    End If
                    X1 = 0
                    X = X + 1
                    ' Each line's start address is worked out again from the page base and
                    ' register 23 + X instead of continuing the pointer, with the same wrap inside
                    ' the page.
                    X3 = vnMSX2.TBL.msxTBL.Go_M_Table32768(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)
                    X2 = vnMSX2.TBL.msxTBL.Go_M_Table128(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X)
                    MSX_VRAM_CHAR = X3 + X2
                    VBuffer = X3 + &H7FFF
                    If MSX_VRAM_CHAR > VBuffer Then MSX_VRAM_CHAR = MSX_VRAM_CHAR - 32768
                End If
            Next T
        Else
            ' With the display off, the buffer is cleared to 0 rather than to the border colour
            ' the character modes use.
            For T = 0 To VMAX
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBuffer32(T) = 0
                Else
                    vdtBuffer32p(T) = 0
                End If
            Next T

        End If

        ' Sprites are drawn whether or not the display is on, with LN passed along.
        vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_2_DISP(vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            ' The 256-wide source goes to 942x691 for 192 lines, or to 942x689 for 212 lines.
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 256, 192, vdtBuffer32, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        Else
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 689, 0, 0, 256, 212, vdtBuffer32p, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        End If


        g.ReleaseHdc()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Uses the same frame walk as mode 5, but with four 2-bit pixels per byte and 512 pixels per
    ''' line, into vdtBuffer64 or vdtBuffer64p.
    ''' </summary>
    Public Sub MSX_SCREEN_6_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim X1, X2, X3, VBuffer, VMAX As Integer
        Dim UD As Integer
        Dim ClrR As Integer

        ClrR = 0
        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table32768(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)

        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)

        ' The last pixel index is 512*192-1 = 98303, or 512*212-1 = 108543.
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            VMAX = 98303
        Else
            VMAX = 108543
        End If

        X = 0
        X1 = 0
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then

            UD = 0
            X3 = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR
            X2 = vnMSX2.TBL.msxTBL.Go_M_Table128(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23))
            MSX_VRAM_CHAR = X3 + X2
            VBuffer = X3 + &H7FFF
            For T = 0 To VMAX
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                ' UD values 0 to 3 pick the bit pairs &HC0, &H30, &HC and &H3 in that order, so
                ' the leftmost pixel comes from the top two bits. ClrR keeps the value for the
                ' pixel written below.
                If UD = 0 Then
                    ClrR = (vnMSX2.TBL.msxTBL.Gi_D_Table64((C And &HC0)))
                End If
                If UD = 1 Then
                    ClrR = (vnMSX2.TBL.msxTBL.Gi_D_Table16((C And &H30)))
                End If
                If UD = 2 Then
                    ClrR = (vnMSX2.TBL.msxTBL.Gi_D_Table4((C And &HC)))
                End If
                If UD = 3 Then
                    ClrR = C And &H3
                End If
                ' The pointer advances only after the fourth pair, with the same 32K wrap as in
                ' mode 5.
                UD = UD + 1
                If UD = 4 Then
                    UD = 0
                    MSX_VRAM_CHAR = MSX_VRAM_CHAR + 1
                    If MSX_VRAM_CHAR > VBuffer Then MSX_VRAM_CHAR = MSX_VRAM_CHAR - 32768
                End If
                ' As in mode 5, colour 0 shows the border colour unless MSX_VDT_REG_TP is set.
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_TP = 0 And ClrR = 0 Then
                        vdtBuffer64(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Else
                        vdtBuffer64(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(ClrR)
                    End If
                Else
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_TP = 0 And ClrR = 0 Then
                        vdtBuffer64p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Else
                        vdtBuffer64p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(ClrR)
                    End If
                End If
                X1 = X1 + 1
                ' A line ends at 512 pixels here. The line-match test and the per-line restart are
                ' the same as in mode 5, and rows are still offset through Go_M_Table128.
                If X1 = 512 Then
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_IE1 = 1 Then
                        X2 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X
                        If X2 > 255 Then X2 = X2 - &H100
                        If X2 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(19) + 3 Then
                            vnMSX2.VDT.msxVDT.MSX_VDT_ST_REG_FH = 1
                            Exit For
                        End If
                    End If
                    X1 = 0
                    X = X + 1
                    X3 = vnMSX2.TBL.msxTBL.Go_M_Table32768(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)
                    X2 = vnMSX2.TBL.msxTBL.Go_M_Table128(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X)
                    MSX_VRAM_CHAR = X3 + X2
                    VBuffer = X3 + &H7FFF
                    If MSX_VRAM_CHAR > VBuffer Then MSX_VRAM_CHAR = MSX_VRAM_CHAR - 32768
                End If
            Next T
        Else
            ' With the display off, the buffer LN selects is cleared to 0.
            For T = 0 To VMAX
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBuffer64(T) = 0
                Else
                    vdtBuffer64p(T) = 0
                End If
            Next T

        End If

        ' Sprites are drawn before the 512-wide buffer is stretched to the same rectangles as in
        ' mode 5.
        vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_2_DISP(vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 512, 192, vdtBuffer64, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        Else
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 689, 0, 0, 512, 212, vdtBuffer64p, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        End If


        g.ReleaseHdc()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Uses 4-bit pixels as in mode 5, but with 512 per line. The page base comes from
    ''' Go_M_Table65536 and line offsets from Go_M_Table256, so reads wrap within 64K instead of
    ''' 32K.
    ''' </summary>
    Public Sub MSX_SCREEN_7_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim X1, X2, X3, VBuffer, VMAX As Integer
        Dim UD As Integer

        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table65536(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)

        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            VMAX = 98303
        Else
            VMAX = 108543
        End If

        X = 0
        X1 = 0
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then

            UD = 0
            X3 = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR
            ' The first line starts at the offset Go_M_Table256 gives for register 23.
            X2 = vnMSX2.TBL.msxTBL.Go_M_Table256(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23))
            MSX_VRAM_CHAR = X3 + X2
            ' VBuffer is the base plus &HFFFF, so a pointer that passes it drops back by 65536 to
            ' the page start.
            VBuffer = X3 + &HFFFF
            For T = 0 To VMAX
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(MSX_VRAM_CHAR)
                ' The high nibble comes first and the low nibble second, and the pointer advances
                ' after the low one.
                If UD = 0 Then
                    R = (vnMSX2.TBL.msxTBL.Gi_D_Table16((C And &HF0)))
                    UD = 1
                Else
                    R = (C And &HF)
                    UD = 0
                    MSX_VRAM_CHAR = MSX_VRAM_CHAR + 1
                    If MSX_VRAM_CHAR > VBuffer Then MSX_VRAM_CHAR = MSX_VRAM_CHAR - 65536
                End If
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_TP = 0 And R = 0 Then
                        vdtBuffer64(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Else
                        vdtBuffer64(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                    End If
                Else
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_TP = 0 And R = 0 Then
                        vdtBuffer64p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)
                    Else
                        vdtBuffer64p(T) = vnMSX2.VDT.msxVDT.Go_MSX_Color(R)
                    End If
                End If
                X1 = X1 + 1
                ' At 512 pixels a line ends; the FH line-match test and the restart from register
                ' 23 + X follow mode 5, using the 64K page mapping.
                If X1 = 512 Then
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_IE1 = 1 Then
                        X2 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X
                        If X2 > 255 Then X2 = X2 - &H100
                        If X2 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(19) + 3 Then
                            vnMSX2.VDT.msxVDT.MSX_VDT_ST_REG_FH = 1
                            Exit For
                        End If
                    End If
                    X1 = 0
                    X = X + 1
                    X3 = vnMSX2.TBL.msxTBL.Go_M_Table65536(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)
                    X2 = vnMSX2.TBL.msxTBL.Go_M_Table256(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X)
                    MSX_VRAM_CHAR = X3 + X2
                    VBuffer = X3 + &HFFFF
                    If MSX_VRAM_CHAR > VBuffer Then MSX_VRAM_CHAR = MSX_VRAM_CHAR - 65536
                End If
            Next T
        Else
            ' With the display off, the buffer is cleared to 0.
            For T = 0 To VMAX
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBuffer64(T) = 0
                Else
                    vdtBuffer64p(T) = 0
                End If
            Next T

        End If

        vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_2_DISP(vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 512, 192, vdtBuffer64, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        Else
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 689, 0, 0, 512, 212, vdtBuffer64p, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        End If

        g.ReleaseHdc()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' One byte per pixel, 256 per line, from the 64K page. Each byte becomes a colour through
    ''' goRGB directly rather than Go_MSX_Color, so neither TP nor the border colour affects any
    ''' pixel.
    ''' </summary>
    Public Sub MSX_SCREEN_8_DISP()
        Dim MSX_VRAM_CHAR, MSX_VRAM_FONT As Integer
        Dim T, R, C, I As Integer
        Dim X, X1, X2, X3, X4 As Integer
        Dim frmMSX As vnMSX2Frm
        Dim g As System.Drawing.Graphics
        Dim c1 As System.Windows.Forms.Control
        Dim X_R, X_G, X_B, VMAX, X5, X6, VBuffer As Integer

        frmMSX = My.Forms.vnMSX2Frm
        c1 = My.Forms.vnMSX2Frm.Controls.Item("ScrnMSX")
        g = c1.CreateGraphics()

        vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR = vnMSX2.TBL.msxTBL.Go_M_Table65536(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)

        vnMSX2.VDT.msxVDT.Gi_MSX_OutColor = vnMSX2.VDT.msxVDT.MSX_VDT_REG(7) And &HF
        c1.BackColor = vnMSX2.VDT.msxVDT.Gc_MSX_Color_RGB(vnMSX2.VDT.msxVDT.Gi_MSX_OutColor)


        ' The last pixel index is 49151 or 54271, the same as in mode 5.
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            VMAX = 49151
        Else
            VMAX = 54271
        End If


        X = 0
        X2 = 0
        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_ON = 1 Then

            ' X5 is the read pointer and X6 the last address of the 64K window. X2 counts pixels
            ' in the line and X1 holds the line number, the reverse of the names mode 5 uses.
            X3 = vnMSX2.VDT.msxVDT.Go_MSX_SCR_CHAR_ADDR
            X4 = vnMSX2.TBL.msxTBL.Go_M_Table256(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23))
            X5 = X3 + X4
            X6 = X3 + &HFFFF
            For T = 0 To VMAX
                C = vnMSX2.VDT.msxVDT.MSX_VRAM(X5)

                X5 = X5 + 1
                ' The pointer advances after every byte and wraps back by &H10000 past the
                ' window's end.
                If X5 > X6 Then X5 = X5 - &H10000

                ' The byte splits into three fields by the masks &HE0, &H1C and &H3. Each field
                ' passes through its own table and then through Gi_M_Table36.
                X_R = vnMSX2.TBL.msxTBL.Gi_D_Table32((C And &HE0))
                X_G = vnMSX2.TBL.msxTBL.Gi_D_Table4((C And &H1C))
                X_B = vnMSX2.TBL.msxTBL.Gi_M_Table2((C And &H3))

                X_R = vnMSX2.TBL.msxTBL.Gi_M_Table36(X_R)
                X_G = vnMSX2.TBL.msxTBL.Gi_M_Table36(X_G)
                X_B = vnMSX2.TBL.msxTBL.Gi_M_Table36(X_B)

                ' goRGB receives the fields in the order X_G, X_R, X_B, and its result is stored
                ' as the pixel value unchanged.
                VBuffer = vnMSX2.FN.basFunction.goRGB(X_G, X_R, X_B)

                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBuffer32(T) = VBuffer
                Else
                    vdtBuffer32p(T) = VBuffer
                End If
                X2 = X2 + 1

                ' A line ends at 256 pixels. When IE1 is set, the line number is register 23 + X
                ' wrapped into 0 to 255; a match with register 19 + 3 sets FH and stops the frame.
                If X2 = 256 Then
                    If vnMSX2.VDT.msxVDT.MSX_VDT_REG_IE1 = 1 Then
                        X1 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X
                        If X1 > 255 Then X1 = X1 - &H100
                        If X1 = vnMSX2.VDT.msxVDT.MSX_VDT_REG(19) + 3 Then
                            vnMSX2.VDT.msxVDT.MSX_VDT_ST_REG_FH = 1

                            Exit For
                        End If
                    End If

                    X2 = 0
                    X = X + 1

                    ' The next line restarts from the page base plus the offset Go_M_Table256
                    ' gives for register 23 + X, with the 64K wrap.
                    X3 = vnMSX2.TBL.msxTBL.Go_M_Table65536(vnMSX2.VDT.msxVDT.Gi_MSX_Graphic_Page)
                    X4 = vnMSX2.TBL.msxTBL.Go_M_Table256(vnMSX2.VDT.msxVDT.MSX_VDT_REG(23) + X)
                    X5 = X3 + X4
                    X6 = X3 + &HFFFF
                    If X5 > X6 Then X5 = X5 - &H10000

                End If
            Next T

        Else


            ' With the display off, the buffer is cleared to 0.
            For T = 0 To VMAX
                If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
                    vdtBuffer32(T) = 0
                Else
                    vdtBuffer32p(T) = 0
                End If
            Next T

        End If

        ' Sprites are drawn over the bitmap with LN passed along, after which the 256-wide buffer
        ' is blitted like those of mode 5.
        vnMSX2.VDTSPR.msxVDT_SPRITE.MSX_SPRITE_2_DISP(vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN)

        If vnMSX2.VDT.msxVDT.MSX_VDT_REG_LN = 0 Then
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 691, 0, 0, 256, 192, vdtBuffer32, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        Else
            X = StretchDIBits(g.GetHdc, 11, 12, 942, 689, 0, 0, 256, 212, vdtBuffer32p, vdtBMPInfo.bmiHeader, DIB_RGB_COLORS, SRCCOPY)
        End If

        g.ReleaseHdc()
        g.Dispose()
    End Sub
 End Module
End Namespace
