' Renders the sprite layer of a video display emulation into shared output buffers.
' MSX_SPRITE_DISP handles the mode where each attribute entry carries its own colour, and
' MSX_SPRITE_2_DISP the mode with a separate per-line colour table. Both derive pattern and
' attribute base addresses from VDT.msxVDT.MSX_VDT_REG into shared fields, then walk up to 32
' attribute entries in MSX_VRAM. Each set pattern bit is plotted into a per-pixel sprite buffer
' that starts filled with -1, and overlaps raise MSX_VDT_ST_REG_C. A last pass overwrites only the
' frame-buffer pixels whose sprite entry is non-negative, so the background must already be in the
' frame buffer when either routine runs.
Option Explicit On

Namespace VDTSPR
Module msxVDT_SPRITE

    ''' <summary>
    ''' Draws all sprites for one frame into vdtBufferSpr, indexed row by row with a 256-entry
    ''' stride, then copies them over vdtBuffer32. Within the buffer, -1 means no sprite and -2
    ''' means a colour-0 sprite pixel; only values of 0 or more reach the screen.
    ''' </summary>
    Public Sub MSX_SPRITE_DISP()

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
#Region "MSX_SPR_1"
        Dim lx1 As Integer
        Dim A_Tmp As Integer
        Dim R As Integer

        Dim A_Sft As Integer
        Dim C_Vl As Integer
        Dim A_Add(3) As Integer
        Dim C_Xp As Integer
        Dim C_Yp As Integer

        Dim Hole_X(3) As Integer
        Dim Hole_Y(3) As Integer

        Dim C_Add As Integer
        Dim C_Dat As Integer
        Dim C_Dy As Integer
        Dim B_Num As Integer

        Dim S_Num As Integer

        ' The pattern base comes from the low three bits of register 6 and the attribute base from
        ' the low seven bits of register 5, each looked up through a table. Both results are
        ' stored in shared fields that other code can also read.
        VDT.msxVDT.Go_MSX_SPR_FONT_ADDR = TBL.msxTBL.Go_M_Table2048(VDT.msxVDT.MSX_VDT_REG(6) And 7)
        VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR = TBL.msxTBL.Go_M_Table128(VDT.msxVDT.MSX_VDT_REG(5) And &H7F)

        ' Bit 1 of register 1 selects one 8x8 pattern (0) or four 8x8 quadrants (1) per sprite.
        ' Bit 0 is stored in MSX_VDT_REG_SM but is not read here.
        VDT.msxVDT.MSX_VDT_REG_SZ = CInt(IIf((VDT.msxVDT.MSX_VDT_REG(1) And 2) = 0, 0, 1))
        VDT.msxVDT.MSX_VDT_REG_SM = CInt(IIf((VDT.msxVDT.MSX_VDT_REG(1) And 1) = 0, 0, 1))

        ' The collision flag is cleared on every call, so it reports only overlaps found in this
        ' frame.
        VDT.msxVDT.MSX_VDT_ST_REG_C = 0

        ' Resetting every entry to -1 lets the plotting code tell a free pixel from one an earlier
        ' sprite already owns. Without this, pixels from the last frame would block new ones and
        ' raise false collisions.
        For K = 0 To 49151
            VDTOUT.msxVDT_OUT.vdtBufferSpr(K) = -1
        Next

        ' Entries are processed in table order, so a lower-numbered sprite wins any overlapping
        ' pixel.
        For I = 0 To 31
            R = VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR + TBL.msxTBL.Gi_M_Table4(I)

            ' The first byte chooses the buffer row and the second the column offset, because
            ' A_Tmp indexes Go_M_Table256 while C_Yp is added directly to the index.
            A_Tmp = VDT.msxVDT.MSX_VRAM(R)
            C_Yp = VDT.msxVDT.MSX_VRAM(R + 1)

            ' An entry whose first byte is 208 ends the scan, and neither it nor any later entry
            ' is drawn.
            If A_Tmp = 208 Then
                Exit For
            End If

            C_Xp = VDT.msxVDT.MSX_VRAM(R + 2)
            C_Dat = VDT.msxVDT.MSX_VRAM(R + 3)
            ' Bit 7 of the fourth byte becomes C_Dy, and the low four bits are kept as the colour
            ' index.
            C_Dy = CInt(IIf((C_Dat And &H80) = 0, 0, 1))
            C_Dat = C_Dat And &HF

            ' The row is shifted down by one and wraps around, so 254 becomes 255 and 255 becomes
            ' 0.
            If A_Tmp = 255 Then   'SPRITE SCAN LINE VERTICAL ADDRESS
                A_Tmp = 0
            Else
                A_Tmp = A_Tmp + 1
            End If

            ' With bit 7 set, the column moves 32 to the left; a column byte of 10 becomes -22,
            ' and columns below 0 are later clipped.
            If C_Dy = 1 Then
                C_Yp = C_Yp - 32
            End If

            '<===================================================================>
            'UPPER SCAN LINE VERTICAL ADDRESS 1, 1
            Hole_X(0) = A_Tmp
            Hole_Y(0) = C_Yp
            ' Each quadrant start index is the row base plus the column. Quadrant 1 sits 8 rows
            ' lower, quadrant 2 sits 8 columns right, and quadrant 3 is offset both ways.
            A_Add(0) = TBL.msxTBL.Go_M_Table256(Hole_X(0)) + Hole_Y(0)

            Hole_X(1) = A_Tmp + 8
            Hole_Y(1) = C_Yp
            A_Add(1) = TBL.msxTBL.Go_M_Table256(Hole_X(1)) + Hole_Y(1)

            Hole_X(2) = A_Tmp
            Hole_Y(2) = C_Yp + 8
            A_Add(2) = TBL.msxTBL.Go_M_Table256(Hole_X(2)) + Hole_Y(2)

            Hole_X(3) = A_Tmp + 8
            Hole_Y(3) = C_Yp + 8
            A_Add(3) = TBL.msxTBL.Go_M_Table256(Hole_X(3)) + Hole_Y(3)

            A_Sft = A_Add(0)

            If VDT.msxVDT.MSX_VDT_REG_SZ = 0 Then

                ' In 8x8 mode the byte at R+2 picks the pattern, and the eight pattern bytes
                ' starting at C_Add are read as eight rows.
                C_Add = VDT.msxVDT.Go_MSX_SPR_FONT_ADDR + TBL.msxTBL.Gi_M_Table8(C_Xp)

                For J = 0 To 7
                    C_Vl = VDT.msxVDT.MSX_VRAM(C_Add + J)
                    For K = 1 To 8
                        ' K runs 1 to 8 and tests Gi_B_Table(7) down to Gi_B_Table(0), placing
                        ' each tested bit at column offset K-1.
                        If (C_Vl And TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                            ' Columns outside 0..255 are skipped, so a sprite partly off the left
                            ' or right edge is clipped instead of wrapping into the next row.
                            S_Num = Hole_Y(0) + K - 1

                            If S_Num >= 0 And S_Num <= 255 Then
                                B_Num = A_Sft + K - 1
                                ' Indices past 65535 wrap by 65536 (for example, 65540 becomes 4),
                                ' which lets sprites near the bottom reappear at the top when the
                                ' result is in range.
                                If B_Num > 65535 Then
                                    B_Num = B_Num - 65536
                                End If

                                ' Only indices inside the 256x192 buffer are written; anything
                                ' else is dropped.
                                If B_Num >= 0 And B_Num <= 49151 Then
                                    ' A free pixel takes the colour, or -2 when the colour is 0,
                                    ' so the pixel is marked as covered without being painted.
                                    If VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = -1 Then
                                        VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = CInt(IIf(C_Dat = 0, -2, C_Dat))
                                    Else
                                        ' A pixel held only by a colour-0 sprite is handed to this
                                        ' sprite. Either way, two set bits meeting on one pixel
                                        ' raise the collision flag, even when both sprites are
                                        ' colour 0.
                                        If VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = -2 Then
                                            VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = CInt(IIf(C_Dat = 0, -2, C_Dat))
                                        End If
                                        VDT.msxVDT.MSX_VDT_ST_REG_C = 1
                                    End If
                                End If

                            End If

                        End If
                    Next K

                    ' Each pattern row moves the write position down one buffer row of 256
                    ' entries.
                    A_Sft = A_Sft + 256

                Next J

            Else

                ' In 16x16 mode the pattern number is mapped through Gi_Spr_TableStart, and the
                ' four quadrant patterns are read from that value plus 0 to 3.
                C_Xp = TBL.msxTBL.Gi_Spr_TableStart(C_Xp)

                ' Quadrants are drawn in the order upper-left, lower-left, upper-right,
                ' lower-right. Each one starts at its own A_Add position and reuses the same
                ' clipping and collision rules as the 8x8 path.
                For lx1 = 0 To 3

                    C_Add = VDT.msxVDT.Go_MSX_SPR_FONT_ADDR + TBL.msxTBL.Gi_M_Table8(C_Xp + lx1)
                    If lx1 = 0 Then
                        A_Sft = A_Add(0)
                    End If
                    If lx1 = 1 Then
                        A_Sft = A_Add(1)
                    End If
                    If lx1 = 2 Then
                        A_Sft = A_Add(2)
                    End If
                    If lx1 = 3 Then
                        A_Sft = A_Add(3)
                    End If

                    For J = 0 To 7
                        C_Vl = VDT.msxVDT.MSX_VRAM(C_Add + J)
                        For K = 1 To 8
                            If (C_Vl And TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                                S_Num = Hole_Y(lx1) + K - 1

                                If S_Num >= 0 And S_Num <= 255 Then
                                    B_Num = A_Sft + K - 1
                                    If B_Num > 65535 Then
                                        B_Num = B_Num - 65536
                                    End If

                                    If B_Num >= 0 And B_Num <= 49151 Then
                                        If VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = -1 Then
                                            VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = CInt(IIf(C_Dat = 0, -2, C_Dat))
                                        Else
                                            If VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = -2 Then
                                                VDTOUT.msxVDT_OUT.vdtBufferSpr(B_Num) = CInt(IIf(C_Dat = 0, -2, C_Dat))
                                            End If
                                            VDT.msxVDT.MSX_VDT_ST_REG_C = 1
                                        End If
                                    End If

                                End If

                            End If
                        Next K

                        A_Sft = A_Sft + 256

                    Next J

                Next lx1

            End If

            '<===================================================================>

        Next I

        '<==============================================================>
        For K = 0 To 49151
            ' Entries of -1 and -2 leave the frame buffer untouched. Colour indices 0 to 15 are
            ' turned into output colours through Go_MSX_Color.
            If VDTOUT.msxVDT_OUT.vdtBufferSpr(K) >= 0 Then
                VDTOUT.msxVDT_OUT.vdtBuffer32(K) = VDT.msxVDT.Go_MSX_Color(VDTOUT.msxVDT_OUT.vdtBufferSpr(K))
            End If
        Next

#End Region

    End Sub

    ''' <summary>
    ''' Draws sprites for the modes with a per-line colour table into vdtBufferSpr2, which is sized
    ''' for 212 rows. When iLn is 0, only the first 192 rows are copied to the 256-wide or 512-wide
    ''' frame buffer; any other value copies all 212 rows into the "p" buffers.
    ''' </summary>
    Public Sub MSX_SPRITE_2_DISP(iLn As Integer)

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim tp As Integer

        ' Nothing at all is drawn or cleared while MSX_VDT_REG_SPD equals 1, so the frame buffers
        ' and the collision flag keep their earlier contents.
        If VDT.msxVDT.MSX_VDT_REG_SPD <> 1 Then
            '<===================================================================>

            Dim lx1 As Integer
            Dim A_Tmp As Integer
            Dim R As Integer

            Dim A_Sft As Integer
            Dim C_Vl As Integer
            Dim A_Add(3) As Integer
            Dim C_Xp As Integer
            Dim C_Yp As Integer

            Dim Hole_X(3) As Integer
            Dim Hole_Y(3) As Integer

            Dim C_Dat As Integer
            Dim C_Dx As Integer
            Dim C_Dy As Integer
            Dim B_Num As Integer
            Dim S_Num As Integer
            Dim V_Num As Integer
            Dim W_Num As Integer

            '<===================================================================>
            VDT.msxVDT.Go_MSX_SPR_FONT_ADDR = TBL.msxTBL.Go_M_Table2048(VDT.msxVDT.MSX_VDT_REG(6) And 63)

            ' The attribute base combines the low two bits of register 11 with register 5 masked
            ' by 252 before the table lookup. The colour table is taken to begin 512 bytes lower,
            ' clamped at 0.
            VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR = Z80A.msxZ80A.goGetIntHLToLng(VDT.msxVDT.MSX_VDT_REG(11) And 3, VDT.msxVDT.MSX_VDT_REG(5) And 252)
            VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR = TBL.msxTBL.Go_M_Table128(VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR)

            VDT.msxVDT.Go_MSX_SPR_COLR_ADDR = VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR - &H200
            If VDT.msxVDT.Go_MSX_SPR_COLR_ADDR < 0 Then
                VDT.msxVDT.Go_MSX_SPR_COLR_ADDR = 0
            End If

            VDT.msxVDT.MSX_VDT_REG_SZ = CInt(IIf((VDT.msxVDT.MSX_VDT_REG(1) And 2) = 0, 0, 1))
            VDT.msxVDT.MSX_VDT_REG_SM = CInt(IIf((VDT.msxVDT.MSX_VDT_REG(1) And 1) = 0, 0, 1))

            ' Cleared here and set again below only by a collision that counts under this mode's
            ' rules.
            VDT.msxVDT.MSX_VDT_ST_REG_C = 0

            For J = 0 To 54271 '256 * 212 - 1
                VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) = -1
            Next J

            For I = 0 To 31
                R = VDT.msxVDT.Go_MSX_SPR_ATRB_ADDR + TBL.msxTBL.Gi_M_Table4(I)

                A_Tmp = VDT.msxVDT.MSX_VRAM(R)  'SPRITE SCAN LINE VERTICAL ADDRESS
                C_Yp = VDT.msxVDT.MSX_VRAM(R + 1)

                ' In this mode, a first byte of 216 ends the attribute scan.
                If A_Tmp = 216 Then
                    Exit For
                End If

                ' Register 23 is subtracted and the result wrapped into 0..255; for example, a row
                ' of 10 with a register value of 20 gives 246, before the same +1 wrap as above.
                A_Tmp = A_Tmp - VDT.msxVDT.MSX_VDT_REG(23)

                If A_Tmp < 0 Then
                    A_Tmp = A_Tmp + 256
                End If

                C_Xp = VDT.msxVDT.MSX_VRAM(R + 2)

                ' Each sprite owns a block of colour bytes, one per pattern row, starting at
                ' V_Num. Only the first byte's bit 7 decides the 32-column shift.
                V_Num = VDT.msxVDT.Go_MSX_SPR_COLR_ADDR + TBL.msxTBL.Gi_M_Table16(I)

                C_Dat = VDT.msxVDT.MSX_VRAM(V_Num)

                C_Dy = CInt(IIf((C_Dat And &H80) = 0, 0, 1))

                If A_Tmp = 255 Then   'SPRITE SCAN LINE VERTICAL ADDRESS
                    A_Tmp = 0
                Else
                    A_Tmp = A_Tmp + 1
                End If

                If C_Dy = 1 Then
                    C_Yp = C_Yp - 32
                End If

                '<===================================================================>
                'UPPER SCAN LINE VERTICAL ADDRESS 1, 1
                Hole_X(0) = A_Tmp
                Hole_Y(0) = C_Yp
                A_Add(0) = TBL.msxTBL.Go_M_Table256(Hole_X(0)) + Hole_Y(0)

                Hole_X(1) = A_Tmp + 8
                Hole_Y(1) = C_Yp
                A_Add(1) = TBL.msxTBL.Go_M_Table256(Hole_X(1)) + Hole_Y(1)

                Hole_X(2) = A_Tmp
                Hole_Y(2) = C_Yp + 8
                A_Add(2) = TBL.msxTBL.Go_M_Table256(Hole_X(2)) + Hole_Y(2)

                Hole_X(3) = A_Tmp + 8
                Hole_Y(3) = C_Yp + 8
                A_Add(3) = TBL.msxTBL.Go_M_Table256(Hole_X(3)) + Hole_Y(3)

                A_Sft = A_Add(0)

                If VDT.msxVDT.MSX_VDT_REG_SZ = 0 Then

                    W_Num = VDT.msxVDT.Go_MSX_SPR_FONT_ADDR + TBL.msxTBL.Gi_M_Table8(C_Xp)

                    For J = 0 To 7
                        ' Each pattern row reads its own colour byte, so colour and flags can
                        ' change from row to row.
                        C_Dat = VDT.msxVDT.MSX_VRAM(V_Num + J)

                        ' Bit 6 of the row's colour byte (C_Dx) lets this row combine with a pixel
                        ' already drawn. Bit 5 is held in C_Dy, which is reused here with a
                        ' different meaning from the earlier shift flag.
                        C_Dx = CInt(IIf((C_Dat And &H40) = 0, 0, 1))
                        C_Dy = CInt(IIf((C_Dat And &H20) = 0, 0, 1))
                        C_Dat = C_Dat And &HF

                        C_Vl = VDT.msxVDT.MSX_VRAM(W_Num + J)
                        For K = 1 To 8
                            If (C_Vl And TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                                S_Num = Hole_Y(0) + K - 1

                                If S_Num >= 0 And S_Num <= 255 Then
                                    B_Num = A_Sft + K - 1
                                    If B_Num > 65535 Then
                                        B_Num = B_Num - 65536
                                    End If

                                    If B_Num >= 0 And B_Num <= 54271 Then
                                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = -1 Then
                                            ' Colour 0 is stored as -2 only while MSX_VDT_REG_TP
                                            ' is 0; otherwise it is stored as 0 and later painted
                                            ' as colour index 0.
                                            VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = CInt(IIf(VDT.msxVDT.MSX_VDT_REG_TP = 0 And C_Dat = 0, -2, C_Dat))
                                        Else
                                            ' When the pixel holds a real colour, a row with bit 6
                                            ' set ORs its colour into it. For example, 5 Or 10
                                            ' gives 15, unless this row is transparent colour 0.
                                            If VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = -2 Then
                                                VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = CInt(IIf(VDT.msxVDT.MSX_VDT_REG_TP = 0 And C_Dat = 0, -2, C_Dat))
                                            ElseIf Not (VDT.msxVDT.MSX_VDT_REG_TP = 0 And C_Dat = 0) Then
                                                If C_Dx = 1 Then
                                                    If VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) < 0 Then
                                                        VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = 0
                                                    End If
                                                    VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) Or C_Dat
                                                End If
                                            End If
                                            ' A row with bit 6 or bit 5 set never raises the
                                            ' collision flag, even where it overlaps another
                                            ' sprite.
                                            If C_Dx = 0 And C_Dy = 0 Then
                                                VDT.msxVDT.MSX_VDT_ST_REG_C = 1
                                            End If
                                        End If
                                    End If

                                End If

                            End If
                        Next K

                        A_Sft = A_Sft + 256

                    Next J

                Else

                    ' The 16x16 path reads the same four quadrants as the 8x8 path, but colours
                    ' come from the colour block rather than from the attribute entry.
                    C_Xp = TBL.msxTBL.Gi_Spr_TableStart(C_Xp)

                    For lx1 = 0 To 3

                        W_Num = VDT.msxVDT.Go_MSX_SPR_FONT_ADDR + TBL.msxTBL.Gi_M_Table8(C_Xp + lx1)
                        If lx1 = 0 Then
                            A_Sft = A_Add(0)
                        End If
                        If lx1 = 1 Then
                            A_Sft = A_Add(1)
                        End If
                        If lx1 = 2 Then
                            A_Sft = A_Add(2)
                        End If
                        If lx1 = 3 Then
                            A_Sft = A_Add(3)
                        End If

                        For J = 0 To 7
                            ' Lower quadrants (1 and 3) read colour bytes 8 to 15 and upper
                            ' quadrants read 0 to 7. Each 16-pixel line therefore shares one
                            ' colour byte across its left and right halves.
                            C_Dat = VDT.msxVDT.MSX_VRAM(V_Num + IIf(lx1 = 1 Or lx1 = 3, 8, 0) + J)

                            C_Dx = CInt(IIf((C_Dat And &H40) = 0, 0, 1))
                            C_Dy = CInt(IIf((C_Dat And &H20) = 0, 0, 1))
                            C_Dat = C_Dat And &HF

                            C_Vl = VDT.msxVDT.MSX_VRAM(W_Num + J)
                            For K = 1 To 8
                                If (C_Vl And TBL.msxTBL.Gi_B_Table(8 - K)) > 0 Then
                                    S_Num = Hole_Y(lx1) + K - 1

                                    If S_Num >= 0 And S_Num <= 255 Then
                                        B_Num = A_Sft + K - 1
                                        If B_Num > 65535 Then
                                            B_Num = B_Num - 65536
                                        End If

                                        If B_Num >= 0 And B_Num <= 54271 Then
                                            If VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = -1 Then
                                                VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = CInt(IIf(VDT.msxVDT.MSX_VDT_REG_TP = 0 And C_Dat = 0, -2, C_Dat))
                                            Else
                                                If VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = -2 Then
                                                    VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = CInt(IIf(VDT.msxVDT.MSX_VDT_REG_TP = 0 And C_Dat = 0, -2, C_Dat))
                                                ElseIf Not (VDT.msxVDT.MSX_VDT_REG_TP = 0 And C_Dat = 0) Then
                                                    If C_Dx = 1 Then
                                                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) < 0 Then
                                                            VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = 0
                                                        End If
                                                        VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) = VDTOUT.msxVDT_OUT.vdtBufferSpr2(B_Num) Or C_Dat
                                                    End If
                                                End If
                                                If C_Dx = 0 And C_Dy = 0 Then
                                                    VDT.msxVDT.MSX_VDT_ST_REG_C = 1
                                                End If
                                            End If
                                        End If

                                    End If

                                End If
                            Next K

                            A_Sft = A_Sft + 256

                        Next J

                    Next lx1

                End If
            Next I

            ' Modes 4 and 5 convert through Go_MSX_Color into the 256-wide buffers: vdtBuffer32
            ' for 192 rows when iLn is 0, otherwise vdtBuffer32p for 212 rows.
            If VDT.msxVDT.Gi_MSX_SCREEN_MODE = 4 Or VDT.msxVDT.Gi_MSX_SCREEN_MODE = 5 Then
                If iLn = 0 Then
                    For J = 0 To 49151 '256 * 192 - 1
                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) >= 0 Then
                            tp = VDT.msxVDT.Go_MSX_Color(VDTOUT.msxVDT_OUT.vdtBufferSpr2(J))
                            VDTOUT.msxVDT_OUT.vdtBuffer32(J) = tp
                        End If
                    Next J
                Else
                    For J = 0 To 54271 '256 * 212 - 1
                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) >= 0 Then
                            tp = VDT.msxVDT.Go_MSX_Color(VDTOUT.msxVDT_OUT.vdtBufferSpr2(J))
                            VDTOUT.msxVDT_OUT.vdtBuffer32p(J) = tp
                        End If
                    Next J
                End If
            End If

            ' Mode 8 uses Go_MSX_Color_G7 for the conversion but follows the same 192-row or
            ' 212-row choice.
            If VDT.msxVDT.Gi_MSX_SCREEN_MODE = 8 Then
                If iLn = 0 Then
                    For J = 0 To 49151 '256 * 192 - 1
                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) >= 0 Then
                            tp = VDT.msxVDT.Go_MSX_Color_G7(VDTOUT.msxVDT_OUT.vdtBufferSpr2(J))
                            VDTOUT.msxVDT_OUT.vdtBuffer32(J) = tp
                        End If
                    Next J
                Else
                    For J = 0 To 54271 '256 * 212 - 1
                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) >= 0 Then
                            tp = VDT.msxVDT.Go_MSX_Color_G7(VDTOUT.msxVDT_OUT.vdtBufferSpr2(J))
                            VDTOUT.msxVDT_OUT.vdtBuffer32p(J) = tp
                        End If
                    Next J
                End If
            End If

            ' Modes 6 and 7 write each sprite pixel into two consecutive entries of the 512-pixel
            ' buffers, at twice its place.
            If VDT.msxVDT.Gi_MSX_SCREEN_MODE = 6 Or VDT.msxVDT.Gi_MSX_SCREEN_MODE = 7 Then
                If iLn = 0 Then

                    For J = 0 To 49151  '256 * 192 - 1
                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) >= 0 Then
                            tp = VDT.msxVDT.Go_MSX_Color(VDTOUT.msxVDT_OUT.vdtBufferSpr2(J))
                            ' Sprite pixel J lands at entries 2J and 2J+1, so pixel 300 fills
                            ' entries 600 and 601, keeping sprites at their 256-pixel positions on
                            ' the wider screen.
                            W_Num = J * 2
                            VDTOUT.msxVDT_OUT.vdtBuffer64(W_Num) = tp

                            W_Num = W_Num + 1

                            VDTOUT.msxVDT_OUT.vdtBuffer64(W_Num) = tp
                        End If
                    Next J
                Else

                    For J = 0 To 54271  '256 * 212 - 1
                        If VDTOUT.msxVDT_OUT.vdtBufferSpr2(J) >= 0 Then
                            tp = VDT.msxVDT.Go_MSX_Color(VDTOUT.msxVDT_OUT.vdtBufferSpr2(J))
                            W_Num = J * 2
                            VDTOUT.msxVDT_OUT.vdtBuffer64p(W_Num) = tp

                            W_Num = W_Num + 1

                            VDTOUT.msxVDT_OUT.vdtBuffer64p(W_Num) = tp
                        End If
                    Next J
                End If
            End If

            '<===================================================================>
        End If

    End Sub


End Module
End Namespace
