Imports vnMSX2.FN.basFunction
Imports vnMSX2.TBL.msxTBL
Imports vnMSX2.VDT.msxVDT
Imports vnMSX2.Z80A.msxZ80A


Namespace VDTCMD
    Module msxVDT_CMD
        '7.5.2 Explanation of VDP command
        '    HMMC      -    High Speed Move CPU To VRAM 
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_HMMC()
            ' Copies bytes taken in order from MSX_VRAM_Buff straight into VRAM over an NX by NY
            ' area that starts at DX,DY. Each buffer byte replaces one whole VRAM byte, with no
            ' logical operation and no pixel masking, so one buffer byte covers two pixels in
            ' modes 5 and 7, four in mode 6 and one in mode 8. mI counts the buffer bytes used and
            ' is not reset between the mode branches; at most one branch runs because the mode has
            ' a single value.
            Dim mD, mI As Integer
            Dim mNX As Integer = GET_VDT_CMD_REG_NX()
            Dim mNY As Integer = GET_VDT_CMD_REG_NY()
            Dim mIX, mIY As Integer
            Dim mDX As Integer = Go_MSX_VDT_CMD_REG_DX
            Dim mDY As Integer = Go_MSX_VDT_CMD_REG_DY
            Dim mSX, mSY As Integer
            Dim mJ, mJ1, mK, mX, mY As Integer

            ' mSX and mSY are the inclusive far corner in the DIX and DIY directions, and mIX and
            ' mIY are the loop steps. DX=10 with NX=4 gives mSX=13 and a step of +1 when DIX=0,
            ' and mSX=7 with a step of -1 when DIX=1, so the loops visit exactly NX columns in
            ' either direction.
            If MSX_VDT_CMD_REG_DIX = 0 Then
                mSX = mDX + (mNX - 1)
                mIX = 1
            Else
                mSX = mDX - (mNX - 1)
                mIX = -1
            End If
            If MSX_VDT_CMD_REG_DIY = 0 Then
                mSY = mDY + (mNY - 1)
                mIY = 1
            Else
                mSY = mDY - (mNY - 1)
                mIY = -1
            End If
            ' To put one byte to the screen, do the following
            '    LET DY=DY+1
            '    CALL PUTDOT(DX,DY,ARG)
            '    Repeat this operation for NX times.
            '    DX=DX+1
            'Repeat all the operations above for NY times.

            '------------------------------------------------------ Screen 5

            mI = 0         'dem so diem da xu ly
            ' mD is the two-pixel phase. A byte is copied only when mD is 0, so only every second
            ' pixel uses a buffer byte. mD is not reset per row, so an odd NX carries the phase
            ' into the next row: with NX=3, bytes are copied at pixels 0 and 2 of the first row,
            ' then at pixel 1 of the second.
            mD = 0         'dem phan vram
            If Gi_MSX_SCREEN_MODE = 5 Then
                ' mY is the VRAM offset of the current row. It starts at the Go_M_Table128 entry
                ' for DY and then moves by the 128-byte row stride once per row.
                mY = Go_M_Table128(mDY)
                For mJ = mDY To mSY Step mIY
                    For mK = mDX To mSX Step mIX
                        mX = mK
                        ' A column that stepped left past 0 while DIX=1 is wrapped by the
                        ' 256-pixel width of mode 5, so -1 becomes 255.
                        If mX < 0 Then mX += 256
                        If mD = 0 Then
                            mJ1 = Gi_D_Table2(mX)
                            ' The byte offset inside the row comes from the Gi_D_Table2 lookup of
                            ' the column. The buffer byte overwrites the whole VRAM byte, so both
                            ' pixels in it change together.
                            MSX_VRAM(mY + mJ1) = MSX_VRAM_Buff(mI)
                            mI += 1
                            mD = 1
                        Else
                            mD = 0
                        End If
                    Next
                    ' The row offset moves one stride in the DIY direction. When moving up, a
                    ' negative result has 128 added back so the index never drops below zero.
                    If mIY = 1 Then
                        mY += 128
                    Else
                        mY -= 128
                        If mY < 0 Then mY += 128
                    End If
                Next
            End If

            '------------------------------------------------------Screen 6
            mD = 0
            ' Mode 6 walks the area the same way, but mD cycles 0 to 3, so one buffer byte is
            ' copied per four pixels, and negative columns wrap by 512. With DX=0 and NX=8, bytes
            ' are copied at pixels 0 and 4, which uses two buffer bytes per row.
            If Gi_MSX_SCREEN_MODE = 6 Then
                mY = Go_M_Table128(mDY)
                For mJ = mDY To mSY Step mIY
                    For mK = mDX To mSX Step mIX
                        mX = mK
                        If mX < 0 Then mX += 512
                        If mD = 0 Then
                            ' Gi_D_Table4 gives the byte offset for the four-pixels-per-byte
                            ' layout. As in mode 5, the phase in mD is kept from one row to the
                            ' next.
                            mJ1 = Gi_D_Table4(mX)
                            MSX_VRAM(mY + mJ1) = MSX_VRAM_Buff(mI)
                            mI += 1
                        End If
                        mD += 1
                        If mD = 4 Then mD = 0
                    Next
                    If mIY = 1 Then
                        mY += 128
                    Else
                        mY -= 128
                        If mY < 0 Then mY += 128
                    End If
                Next

            End If

            '------------------------------------------------------ Screen 7/8
            mD = 0
            ' Mode 7 uses the same two-pixel phase as mode 5, but with 256-byte rows from
            ' Go_M_Table256 and a 512-pixel wrap for negative columns.
            If Gi_MSX_SCREEN_MODE = 7 Then
                mY = Go_M_Table256(mDY)
                For mJ = mDY To mSY Step mIY
                    For mK = mDX To mSX Step mIX
                        mX = mK
                        If mX < 0 Then mX += 512

                        If mD = 0 Then
                            mJ1 = Gi_D_Table2(mX)
                            MSX_VRAM(mY + mJ1) = MSX_VRAM_Buff(mI)
                            mI += 1
                            mD = 1
                        Else
                            mD = 0
                        End If
                    Next
                    If mIY = 1 Then
                        ' Rows in modes 7 and 8 are 256 bytes apart, so the row offset moves by
                        ' 256 and is kept from going negative the same way as in mode 5.
                        mY += 256
                    Else
                        mY -= 256
                        If mY < 0 Then mY += 256
                    End If
                Next
            End If

            ' Mode 8 has one pixel per byte, so the wrapped column itself is the byte offset in
            ' the 256-byte row, and each pixel uses one buffer byte.
            If Gi_MSX_SCREEN_MODE = 8 Then
                mY = Go_M_Table256(mDY)
                For mJ = mDY To mSY Step mIY
                    For mK = mDX To mSX Step mIX
                        mX = mK
                        If mX < 0 Then mX += 256
                        mJ1 = mX
                        MSX_VRAM(mY + mJ1) = MSX_VRAM_Buff(mI)
                        mI += 1
                    Next
                    If mIY = 1 Then
                        mY += 256
                    Else
                        mY -= 256
                        If mY < 0 Then mY += 256
                    End If
                Next
            End If
            ' DY is moved NY rows in the DIY direction and NY is zeroed. Each new value passes
            ' through goGetLngToLng and is followed by the matching MSX_VDT_CMD_REG_ call. With
            ' DY=100 and NY=20 moving down, DY+NY=120 is the value passed through.
            If (mIY = 1) Then
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_NY)
            Else
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_NY)
            End If
            MSX_VDT_CMD_REG_DY()
            Go_MSX_VDT_CMD_REG_NY = goGetLngToLng(0)
            MSX_VDT_CMD_REG_NY()
            ' Gi_MSX_Screen_Out is raised only by the commands that take data from the CPU buffer,
            ' HMMC and LMMC.
            Gi_MSX_Screen_Out = 1
        End Sub

        '    HMMM      -  This command is explained in section 2.2.1.7.
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+          
        Public Sub MSX_VDT_CMD_REG46_YMMM()
            ' YMMM is HMMM called with iSel=1. The source column is taken from DX, and each row
            ' runs from there to the screen edge instead of using NX.
            MSX_VDT_CMD_REG46_HMMM(1)
        End Sub
        '============================================================================================================
        Public Sub MSX_VDT_CMD_REG46_HMMM(ByVal iSel As Integer)
            ' Copies whole VRAM bytes from a source area to a destination area. With iSel=0 (HMMM)
            ' the source corner is SX,SY and the area is NX by NY; with any other iSel (YMMM) the
            ' source corner is DX,SY. Destination rows start at DY, and destination columns start
            ' at DX and move by the pixel count mJ0 in the DIX direction. The locals mDX, mDY, mSX
            ' and mSY describe the source area, not the destination.
            Dim mJ0, mJ1, mJ2 As Integer
            Dim mNX As Integer = GET_VDT_CMD_REG_NX()
            Dim mNY As Integer = GET_VDT_CMD_REG_NY()
            Dim mNX1 As Integer
            Dim mIX, mIY, mK0 As Integer
            Dim mDX, mDY, mSX, mSY As Integer
            Dim mI, mJ, mK, mY0, mY1 As Integer

            If iSel = 0 Then
                'and the upper left corner coordinates (DX, DY) must be specified in the destination X-,Y-coordinat
                'and the upper left corner coordinates (SX, SY) must be specified in the source X-,Y-coordinat
                mDX = Go_MSX_VDT_CMD_REG_SX
                mDY = Go_MSX_VDT_CMD_REG_SY
                ' For HMMM the source column runs NX pixels from SX in the DIX direction. SX=20,
                ' NX=5 and DIX=1 give mSX=16 and a step of -1.
                If MSX_VDT_CMD_REG_DIX = 0 Then
                    mSX = mDX + (mNX - 1)
                    mIX = 1
                Else
                    mSX = mDX - (mNX - 1)
                    mIX = -1
                End If
                If MSX_VDT_CMD_REG_DIY = 0 Then
                    mSY = mDY + (mNY - 1)
                    mIY = 1
                Else
                    mSY = mDY - (mNY - 1)
                    mIY = -1
                End If
            Else
                'YMMM
                'and the upper left corner coordinates (DX,DY) must be specified in both the source and destination.
                'and the upper left corner coordinates (DX,SY) must be specified in both the source and destination.
                mDX = Go_MSX_VDT_CMD_REG_DX
                mDY = Go_MSX_VDT_CMD_REG_SY
                If MSX_VDT_CMD_REG_DIX = 0 Then
                    ' For YMMM the width ignores NX. Moving right it runs to the last column,
                    ' which is 255 in modes 5 and 8 and 511 in modes 6 and 7: DX=200 in mode 5
                    ' gives mNX1=56 and mSX=255.
                    If (Gi_MSX_SCREEN_MODE = 5) Or (Gi_MSX_SCREEN_MODE = 8) Then
                        mNX1 = 255 - mDX + 1
                    Else
                        mNX1 = 511 - mDX + 1
                    End If
                    mSX = mDX + (mNX1 - 1)
                    mIX = 1
                Else
                    ' Moving left, YMMM runs down to column 0 in every mode, so mNX1 is DX+1 and
                    ' mSX ends at 0. Both mode branches compute the same value.
                    If (Gi_MSX_SCREEN_MODE = 5) Or (Gi_MSX_SCREEN_MODE = 8) Then
                        mNX1 = mDX + 1
                    Else
                        mNX1 = mDX + 1
                    End If
                    mSX = mDX - (mNX1 - 1)
                    mIX = -1
                End If
                ' There is limit range for x coordinat dialog
                If MSX_VDT_CMD_REG_DIY = 0 Then
                    'The DIX and DIY specifies the transfer direction, ...
                    mSY = mDY + (mNY - 1)
                    mIY = 1
                Else
                    mSY = mDY - (mNY - 1)
                    mIY = -1
                End If
            End If

            '------------------------------------------------------Screen 5
            'copy one dot by PUSHX and GETDOT.
            '    LET DX1=DX
            '    LET DY1=DY
            '    FOR X=SX TO SX+(NX-1)
            '      LET DY2=DY1
            '      FOR Y=SY TO SY+(NY-1)
            '        LET A=POINT(X,Y)
            '        CALL PUSHX(A,DW)
            '        LET DY2=DY2+DIY
            '      Next Y
            '      LET DX1=DX1+DIX
            '    Next X
            '------------------------------------------------------ Screen 5
            mK0 = 0         'dem so diem da xu ly
            ' mY0 is the source row offset and mY1 the destination row offset. Both start from
            ' Go_M_Table128 and move together one row per line in the same DIY direction.
            If Gi_MSX_SCREEN_MODE = 5 Then
                mY0 = Go_M_Table128(mDY)
                mY1 = Go_M_Table128(Go_MSX_VDT_CMD_REG_DY)
                For mI = mDY To mSY Step mIY
                    ' mJ0 restarts at 0 on each row. mK0 does not, so as in HMMC an odd row width
                    ' shifts the copy phase into the next row.
                    mJ0 = 0
                    For mJ = mDX To mSX Step mIX
                        mK = mJ
                        ' A negative source column is wrapped by the 256-pixel width. The
                        ' destination column below is not wrapped the same way.
                        If mK < 0 Then mK += 256
                        ' As in HMMC, modes 5 and 7 move one byte per two pixels. The destination
                        ' byte is taken from DX plus the pixel count mJ0 in the DIX direction.
                        If mK0 = 0 Then
                            mJ2 = Gi_D_Table2(mK)
                            mJ1 = Gi_D_Table2(Go_MSX_VDT_CMD_REG_DX + mJ0 * mIX)
                            ' The destination byte takes the whole source byte. No logical
                            ' operation or pixel masking is applied in HMMM or YMMM.
                            MSX_VRAM(mY1 + mJ1) = MSX_VRAM(mY0 + mJ2)
                            mK0 = 1
                        Else
                            mK0 = 0
                        End If
                        mJ0 += 1
                    Next mJ
                    If mIY = 1 Then
                        mY0 += 128                                               'dd hang 
                        mY1 += 128
                    Else
                        mY0 -= 128
                        If mY0 < 0 Then mY0 += 128
                        mY1 -= 128
                        If mY1 < 0 Then mY1 += 128
                    End If
                Next mI
            End If

            '------------------------------------------------------Screen 6
            mK0 = 0
            ' Mode 6 copies one byte per four pixels, because mK0 cycles 0 to 3. It uses
            ' Gi_D_Table4 offsets on both sides, 128-byte rows and a 512 wrap for negative source
            ' columns.
            If Gi_MSX_SCREEN_MODE = 6 Then
                mY0 = Go_M_Table128(mDY)
                mY1 = Go_M_Table128(Go_MSX_VDT_CMD_REG_DY)
                For mI = mDY To mSY Step mIY
                    mJ0 = 0
                    For mJ = mDX To mSX Step mIX
                        mK = mJ
                        If mK < 0 Then mK += 512
                        If mK0 = 0 Then
                            mJ2 = Gi_D_Table4(mK)
                            mJ1 = Gi_D_Table4(Go_MSX_VDT_CMD_REG_DX + mJ0 * mIX)
                            MSX_VRAM(mY1 + mJ1) = MSX_VRAM(mY0 + mJ2)
                        End If
                        mK0 += 1
                        If mK0 = 4 Then mK0 = 0
                        mJ0 += 1
                    Next mJ
                    If mIY = 1 Then
                        mY0 += 128                                               've dau thezo thu tu do
                        mY1 += 128
                    Else
                        mY0 -= 128
                        If mY0 < 0 Then mY0 += 128
                        mY1 -= 128
                        If mY1 < 0 Then mY1 += 128
                    End If
                Next mI
            End If

            '------------------------------------------------------ Screen 7/8
            mK0 = 0
            ' Mode 7 copies one byte per two pixels, using 256-byte rows from Go_M_Table256 and a
            ' 512 wrap for negative source columns.
            If Gi_MSX_SCREEN_MODE = 7 Then
                mY0 = Go_M_Table256(mDY)
                mY1 = Go_M_Table256(Go_MSX_VDT_CMD_REG_DY)
                For mI = mDY To mSY Step mIY
                    mJ0 = 0
                    For mJ = mDX To mSX Step mIX
                        mK = mJ
                        If mK < 0 Then mK += 512
                        If mK0 = 0 Then
                            mJ2 = Gi_D_Table2(mK)
                            mJ1 = Gi_D_Table2(Go_MSX_VDT_CMD_REG_DX + mJ0 * mIX)
                            MSX_VRAM(mY1 + mJ1) = MSX_VRAM(mY0 + mJ2)
                            mK0 = 1
                        Else
                            mK0 = 0
                        End If
                        mJ0 += 1
                    Next mJ
                    If mIY = 1 Then
                        mY0 += 256
                        mY1 += 256
                    Else
                        mY0 -= 256
                        If mY0 < 0 Then mY0 += 256
                        mY1 -= 256
                        If mY1 < 0 Then mY1 += 256
                    End If
                Next mI
            End If
            ' Mode 8 copies one byte per pixel, and the destination column is DX plus mJ0 times
            ' mIX directly. DX=50 with DIX=1 puts the third pixel (mJ0=2) at column 48.
            If (Gi_MSX_SCREEN_MODE = 8) Then
                mY0 = Go_M_Table256(mDY)
                mY1 = Go_M_Table256(Go_MSX_VDT_CMD_REG_DY)
                For mI = mDY To mSY Step mIY
                    mJ0 = 0
                    For mJ = mDX To mSX Step mIX
                        mK = mJ
                        If mK < 0 Then mK += 256
                        mJ2 = mK
                        mJ1 = Go_MSX_VDT_CMD_REG_DX + mJ0 * mIX
                        MSX_VRAM(mY1 + mJ1) = MSX_VRAM(mY0 + mJ2)
                        mJ0 += 1
                    Next
                    If (mIY = 1) Then
                        mY0 += 256
                        mY1 += 256
                    Else
                        mY0 -= 256
                        If mY0 < 0 Then mY0 += 256
                        mY1 -= 256
                        If mY1 < 0 Then mY1 += 256
                    End If
                Next mI
            End If
            ' Both SY and DY move NY rows in the DIY direction and NY is zeroed, so the next block
            ' copy continues just past the rows copied here.
            If (mIY = 1) Then
                Go_MSX_VDT_CMD_REG_SY = goGetLngToLng(Go_MSX_VDT_CMD_REG_SY + Go_MSX_VDT_CMD_REG_NY)
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_NY)
            Else
                Go_MSX_VDT_CMD_REG_SY = goGetLngToLng(Go_MSX_VDT_CMD_REG_SY - Go_MSX_VDT_CMD_REG_NY)
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_NY)
            End If
            MSX_VDT_CMD_REG_SY()
            MSX_VDT_CMD_REG_DY()
            Go_MSX_VDT_CMD_REG_NY = goGetLngToLng(0)
            MSX_VDT_CMD_REG_NY()

        End Sub
        'HMMV      -  This command is explained in section 2.2.1.9.
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_HMMV()
            ' Fills through LMMV with LO forced to 0, so each pixel is set to the command color
            ' instead of being combined with the old pixel. LO is saved first and restored
            ' afterwards, so the caller's logical operation is kept. The fill still runs pixel by
            ' pixel through the LMMV_ helpers, with their range checks and masking.
            Dim iSaveLO As Integer = MSX_VDT_CMD_REG_LO
            MSX_VDT_CMD_REG_LO = 0
            MSX_VDT_CMD_REG46_LMMV()
            MSX_VDT_CMD_REG_LO = iSaveLO
        End Sub
        'LMMC      -  This command is explained in section 2.2.1.10.
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_LMMC()
            ' Writes NX by NY pixels from MSX_VRAM_Buff starting at DX,DY, one buffer entry per
            ' pixel (HMMC uses one entry per byte). Each entry is combined with the old pixel by
            ' the LO operation inside the LMMV_ helper for the mode, and those helpers skip pixels
            ' that lie off the page.
            Dim mDX, mI, mDY, mCol As Integer
            Dim mNX As Integer = GET_VDT_CMD_REG_NX()
            Dim mNY As Integer = GET_VDT_CMD_REG_NY()
            Dim mSX As Integer
            Dim mIX, mIY, mSX1 As Integer
            Dim mDX1 As Integer = 0
            Dim mSY, mSY1 As Integer
            Dim mSY0 As Integer = 0

            If MSX_VDT_CMD_REG_DIX = 0 Then
                ' mSX and mSY here are signed end offsets, not coordinates. DIX=1 with NX=4 gives
                ' mSX=-3 and a step of -1, so the loop visits offsets 0, -1, -2 and -3.
                mSX = mNX - 1
                mIX = 1
            Else
                mSX = (mNX - 1) * -1
                mIX = -1
            End If
            If MSX_VDT_CMD_REG_DIY = 0 Then
                mSY = mNY - 1
                mIY = 1
            Else
                mSY = (mNY - 1) * -1
                mIY = -1
            End If
            mI = 0        'chi so register mau
            For mSY1 = mSY0 To mSY Step mIY
                ' The row is the signed offset added to DY. A negative row offset is not wrapped,
                ' so rows above 0 reach the helper's range check.
                mDY = mSY1 + Go_MSX_VDT_CMD_REG_DY
                For mSX1 = mDX1 To mSX Step mIX
                    mDX = mSX1
                    ' A negative X offset has the screen width of the mode added before DX is
                    ' added: 256 in modes 5 and 8, 512 in modes 6 and 7.
                    If mDX < 0 Then
                        If Gi_MSX_SCREEN_MODE = 5 Then mDX += 256
                        If Gi_MSX_SCREEN_MODE = 6 Then mDX += 512
                        If Gi_MSX_SCREEN_MODE = 7 Then mDX += 512
                        If Gi_MSX_SCREEN_MODE = 8 Then mDX += 256
                    End If
                    mDX = mDX + Go_MSX_VDT_CMD_REG_DX
                    ' The buffer value is used as given here. The helper masks it to 4 bits in
                    ' modes 5 and 7 and to 2 bits in mode 6, and in mode 8 only the LO result is
                    ' cut to 8 bits.
                    mCol = MSX_VRAM_Buff(mI)

                    If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMMV_5(mDX, mDY, mCol)
                    If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMMV_6(mDX, mDY, mCol)
                    If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMMV_7(mDX, mDY, mCol)
                    If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMMV_8(mDX, mDY, mCol)
                    mI += 1
                Next
            Next
            If (mIY = 1) Then
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_NY)
            Else
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_NY)
            End If
            MSX_VDT_CMD_REG_DY()
            Go_MSX_VDT_CMD_REG_NY = goGetLngToLng(0)
            MSX_VDT_CMD_REG_NY()
            Gi_MSX_Screen_Out = 1
        End Sub
        'LMCM      -  Move VRAM To CPU
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_LMCM()
            ' Reads NX by NY pixels starting at SX,SY into MSX_VRAM_Buff, one entry per pixel.
            ' Go_MSX_VRAM_Buff_Count is the index where the per-mode helpers write, and afterwards
            ' it equals the pixel count, so NX=4 and NY=3 leave it at 12. Each helper also leaves
            ' the pixel it read in Gi_MSX_VDT_CMD_REG_Color, so the last pixel read ends up there.
            Dim mSX As Integer
            Dim mNX As Integer = GET_VDT_CMD_REG_NX()
            Dim mNY As Integer = GET_VDT_CMD_REG_NY()
            Dim mDX, mSX1, mDY As Integer
            Dim mIX, mIY As Integer
            Dim mDX1 As Integer = 0
            Dim mSY, mSY1 As Integer
            Dim mSY0 As Integer = 0

            If MSX_VDT_CMD_REG_DIX = 0 Then
                mSX = mNX - 1
                mIX = 1
            Else
                mSX = (mNX - 1) * -1
                mIX = -1
            End If
            If MSX_VDT_CMD_REG_DIY = 0 Then
                mSY = mNY - 1
                mIY = 1
            Else
                mSY = (mNY - 1) * -1
                mIY = -1
            End If
            ' The count is reset here, so every LMCM fills the buffer from index 0.
            Go_MSX_VRAM_Buff_Count = 0          'dem so diem da xu ly

            For mSY1 = mSY0 To mSY Step mIY
                mDY = mSY1 + Go_MSX_VDT_CMD_REG_SY
                For mSX1 = mDX1 To mSX Step mIX
                    mDX = mSX1
                    If mDX < 0 Then
                        If Gi_MSX_SCREEN_MODE = 5 Then mDX += 256
                        If Gi_MSX_SCREEN_MODE = 6 Then mDX += 512
                        If Gi_MSX_SCREEN_MODE = 7 Then mDX += 512
                        If Gi_MSX_SCREEN_MODE = 8 Then mDX += 256
                    End If
                    ' Source columns use the same wrap-then-add rule as LMMC, with SX in place of
                    ' DX and SY in place of DY.
                    mDX = mDX + Go_MSX_VDT_CMD_REG_SX
                    If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMCM_5(mDX, mDY)
                    If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMCM_6(mDX, mDY)
                    If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMCM_7(mDX, mDY)
                    If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMCM_8(mDX, mDY)
                    ' The count is advanced even when the mode is outside 5 to 8 and no helper
                    ' runs.
                    Go_MSX_VRAM_Buff_Count += 1
                Next mSX1
            Next mSY1
            ' SY moves NY rows in the DIY direction and NY is zeroed, and then MSX_VDT_CMD_REG_CLR
            ' is called.
            If (mIY = 1) Then
                Go_MSX_VDT_CMD_REG_SY = goGetLngToLng(Go_MSX_VDT_CMD_REG_SY + Go_MSX_VDT_CMD_REG_NY)
            Else
                Go_MSX_VDT_CMD_REG_SY = goGetLngToLng(Go_MSX_VDT_CMD_REG_SY - Go_MSX_VDT_CMD_REG_NY)
            End If
            MSX_VDT_CMD_REG_SY()
            Go_MSX_VDT_CMD_REG_NY = goGetLngToLng(0)
            MSX_VDT_CMD_REG_NY()
            MSX_VDT_CMD_REG_CLR()
        End Sub
        '--------------------------------------------------------------------------------------
        Public Sub MSX_VDT_CMD_REG46_LMCM_5(ByVal Sx As Integer, ByVal Sy As Integer)
            'color depending on the view screen with the relationship between color codes in higher order b7-b4
            '  each color2 dot bits and vice versaSth lower order b3-b0
            '---------------------------------------------------------------------------------------------------------
            'Screen 5
            '    bi chiem 2 dot
            '   color = (color2 >> 4)  ,  color2 = color << 4 + (color2 && 0x0F)
            '    LET A=POINT(Sx,Sy)
            '   mMSX_VDT_CMD_REG46_POINT
            Dim mI, mJ, mD0 As Integer
            ' Reads one mode-5 pixel. Gi_Col_Pos2 selects the nibble: 0 means the high nibble
            ' b7-b4, and 1 means the low nibble b3-b0. A high nibble goes through Gi_D_Table16
            ' after masking with &HF0. Unlike POINT_5, this helper does no range check, so Sx and
            ' Sy go straight into the index.
            Dim mJ0 As Integer = 0
            mI = Gi_Col_Pos2(Sx)
            mJ = Go_M_Table128(Sy) + Gi_D_Table2(Sx)
            mD0 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table16(mD0 And &HF0)
            If mI = 1 Then mJ0 = mD0 And &HF
            '     CALL PUSHX(A,DW)
            MSX_VRAM_Buff(Go_MSX_VRAM_Buff_Count) = mJ0
            ' The pixel is stored at the current buffer index, which the caller advances, and also
            ' as the command color.
            Gi_MSX_VDT_CMD_REG_Color = mJ0
        End Sub
        ''' <summary>
        ''' Mode 6 packs four 2-bit pixels per byte. Gi_Col_Pos4 value 0 selects bits 7-6, 1 selects
        ''' bits 5-4, 2 selects bits 3-2 and 3 selects bits 1-0, matching the masks that LMMM_6
        ''' writes with. Masking with &amp;H3F or &amp;HF first removes the pixels above the one
        ''' wanted before the table lookup.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMCM_6(ByVal Sx As Integer, ByVal Sy As Integer)
            'color depending on the view screen with the relationship between color codes in higher order b7-b4
            '  each color2 dot bits and vice versaSth lower order b3-b0
            '---------------------------------------------------------------------------------------------------------
            'Screen 6
            '   color = color << 6+(color1 && 0x3F)         vs nhau 4 dot
            '    color = (color1 >> 6)
            '    LET A=POINT(Sx,Sy)
            '   mMSX_VDT_CMD_REG46_POINT
            Dim mI, mJ, mD0 As Integer
            Dim mJ0 As Integer = 0
            mI = Gi_Col_Pos4(Sx)
            mJ = Go_M_Table128(Sy) + Gi_D_Table4(Sx)
            mD0 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table64(mD0)
            If mI = 1 Then mJ0 = Gi_D_Table16(mD0 And &H3F)
            If mI = 2 Then mJ0 = Gi_D_Table4(mD0 And &HF)
            ' Position 3 needs no lookup: a byte of &HE7 gives &HE7 And 3 = 3.
            If mI = 3 Then mJ0 = mD0 And &H3
            '     CALL PUSHX(A,DW)
            MSX_VRAM_Buff(Go_MSX_VRAM_Buff_Count) = mJ0
            Gi_MSX_VDT_CMD_REG_Color = mJ0
        End Sub
        ''' <summary>
        ''' Extracts the nibble the same way as LMCM_5, but the row base comes from Go_M_Table256
        ''' because mode 7 has 256-byte rows.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMCM_7(ByVal Sx As Integer, ByVal Sy As Integer)
            'color depending on the view screen with the relationship between color codes in higher order b7-b4
            '  each color2 dot bits and vice versaSth lower order b3-b0
            '---------------------------------------------------------------------------------------------------------
            'Screen 5,7
            '    bi chiem 2 dot
            '    LET A=POINT(Sx,Sy)
            '   mMSX_VDT_CMD_REG46_POINT_7
            Dim mI, mJ, mD0 As Integer
            Dim mJ0 As Integer = 0
            mI = Gi_Col_Pos2(Sx)
            mJ = Go_M_Table256(Sy) + Gi_D_Table2(Sx)
            mD0 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table16(mD0 And &HF0)
            If mI = 1 Then mJ0 = mD0 And &HF
            '     CALL PUSHX(A,DW)
            MSX_VRAM_Buff(Go_MSX_VRAM_Buff_Count) = mJ0
            Gi_MSX_VDT_CMD_REG_Color = mJ0
        End Sub
        ''' <summary>
        ''' In mode 8 a pixel is a whole byte at the 256-byte row base plus Sx, with no masking and
        ''' no range check.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMCM_8(ByVal Sx As Integer, ByVal Sy As Integer)
            'Screen 8
            '    bi chiem 1dot
            '    CALL PUSHX(A,DW)
            Dim mJ, mD0 As Integer
            mJ = Go_M_Table256(Sy) + Sx
            mD0 = MSX_VRAM(mJ)
            MSX_VRAM_Buff(Go_MSX_VRAM_Buff_Count) = mD0
            Gi_MSX_VDT_CMD_REG_Color = mD0
        End Sub
        'LMMM(9)  -  This command is explained in section 2.2.1.6.
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+            
        Public Sub MSX_VDT_CMD_REG46_LMMM()
            ' Copies NX by NY pixels from SX,SY to DX,DY one pixel at a time, applying the same
            ' signed offsets to source and destination. Each destination pixel is combined with
            ' the source pixel by the LO operation. Because the work is done per pixel, source and
            ' destination may sit at different positions inside their bytes, which HMMM cannot
            ' handle.
            Dim mSX2, mSY2 As Integer
            Dim mNX As Integer = GET_VDT_CMD_REG_NX()
            Dim mNY As Integer = GET_VDT_CMD_REG_NY()
            Dim mDX, mDY As Integer
            Dim mIX, mIY, mSX1 As Integer
            Dim mDX1 As Integer = 0
            Dim mSX, mSY1, mSY As Integer
            Dim mSY0 As Integer = 0

            If MSX_VDT_CMD_REG_DIX = 0 Then
                mSX = mNX - 1
                mIX = 1
            Else
                mSX = (mNX - 1) * -1
                mIX = -1
            End If
            If MSX_VDT_CMD_REG_DIY = 0 Then
                mSY = mNY - 1
                mIY = 1
            Else
                mSY = (mNY - 1) * -1
                mIY = -1
            End If

            For mSY1 = mSY0 To mSY Step mIY
                ' The source and destination rows use the same row offset, so both move in the DIY
                ' direction together.
                mSY2 = mSY1 + Go_MSX_VDT_CMD_REG_SY
                mDY = mSY1 + Go_MSX_VDT_CMD_REG_DY
                For mSX1 = mDX1 To mSX Step mIX
                    mDX = mSX1
                    If mDX < 0 Then
                        If Gi_MSX_SCREEN_MODE = 5 Then mDX += 256
                        If Gi_MSX_SCREEN_MODE = 6 Then mDX += 512
                        If Gi_MSX_SCREEN_MODE = 7 Then mDX += 512
                        If Gi_MSX_SCREEN_MODE = 8 Then mDX += 256
                    End If
                    ' The wrapped X offset is added to both corners: offset 2 with SX=40 and
                    ' DX=100 copies column 42 to column 102.
                    mSX2 = mDX + Go_MSX_VDT_CMD_REG_SX
                    mDX = mDX + Go_MSX_VDT_CMD_REG_DX
                    If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMMM_5(mSX2, mSY2, mDX, mDY)
                    If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMMM_6(mSX2, mSY2, mDX, mDY)
                    If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMMM_7(mSX2, mSY2, mDX, mDY)
                    If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMMM_8(mSX2, mSY2, mDX, mDY)
                Next mSX1
            Next mSY1
            ' Both SY and DY move NY rows in the DIY direction and NY is zeroed, as in HMMM.
            If (mIY = 1) Then
                Go_MSX_VDT_CMD_REG_SY = goGetLngToLng(Go_MSX_VDT_CMD_REG_SY + Go_MSX_VDT_CMD_REG_NY)
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_NY)
            Else
                Go_MSX_VDT_CMD_REG_SY = goGetLngToLng(Go_MSX_VDT_CMD_REG_SY - Go_MSX_VDT_CMD_REG_NY)
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_NY)
            End If
            MSX_VDT_CMD_REG_SY()
            MSX_VDT_CMD_REG_DY()
            Go_MSX_VDT_CMD_REG_NY = goGetLngToLng(0)
            MSX_VDT_CMD_REG_NY()
        End Sub
        ''' <summary>
        ''' Reads the source nibble and the destination nibble and combines them as
        ''' fi_MSX_VDT_CMD_LO(source, destination). It keeps the low 4 bits and writes them back
        ''' into the destination nibble only. With LO=2 (OR), source 5 and a destination byte of
        ''' &amp;H3A at the low nibble: the old pixel is &amp;HA, &amp;HA Or 5 = &amp;HF, and the
        ''' new byte is &amp;H3F.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMMM_5(ByVal Sx As Integer, ByVal Sy As Integer, ByVal Dx As Integer, ByVal Dy As Integer)
            'color depending on the view screen with the relationship between color codes in higher order b7-b4
            '  each color dot bits and vice versaSth lower order b3-b0
            '---------------------------------------------------------------------------------------------------------
            'Screen 5
            '    bi chiem 2 dot
            '   color = (color >> 4)  ,  color = color << 4 + (color && 0x0F)
            Dim mI, mJ, mD0, mD1 As Integer
            Dim mJ0 As Integer = 0
            Dim mJ2 As Integer = 0
            Dim mD2, mDX1, mJ3 As Integer
            mI = Gi_Col_Pos2(Sx)
            mJ = Go_M_Table128(Sy) + Gi_D_Table2(Sx)
            mDX1 = Gi_Col_Pos2(Dx)
            mJ3 = Go_M_Table128(Dy) + Gi_D_Table2(Dx)
            mD0 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table16(mD0 And &HF0)
            If mI = 1 Then mJ0 = mD0 And &HF
            mD1 = MSX_VRAM(mJ3)
            If mDX1 = 0 Then mJ2 = Gi_D_Table16(mD1 And &HF0)
            If mDX1 = 1 Then mJ2 = mD1 And &HF
            ' The LO result can carry bits above the pixel width, as with NOT, so it is masked to
            ' 4 bits before insertion.
            mD2 = fi_MSX_VDT_CMD_LO(mJ0, mJ2) And &HF
            '
            If mDX1 = 0 Then MSX_VRAM(mJ3) = (mD1 And &HF) Or Gi_M_Table16(mD2)
            If mDX1 = 1 Then MSX_VRAM(mJ3) = (mD1 And &HF0) Or mD2
        End Sub
        ''' <summary>
        ''' Mode-6 version of LMMM_5. It extracts the 2-bit source and destination fields, combines
        ''' them through LO, masks the result to 2 bits and shifts it into the destination field.
        ''' For position 1, the mask &amp;HCF clears bits 5-4 and the result is ORed in shifted left
        ''' by 4.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMMM_6(ByVal Sx As Integer, ByVal Sy As Integer, ByVal Dx As Integer, ByVal Dy As Integer)
            '    color = color << 6+(color && 0x3F),     (color >> 6)
            Dim mI, mJ, mD0, mD1 As Integer
            Dim mJ0 As Integer = 0
            Dim mJ2 As Integer = 0
            Dim mD2, mDX1, mJ3 As Integer
            mI = Gi_Col_Pos4(Sx)
            mJ = Go_M_Table128(Sy) + Gi_D_Table4(Sx)
            mDX1 = Gi_Col_Pos4(Dx)
            mJ3 = Go_M_Table128(Dy) + Gi_D_Table4(Dx)
            mD0 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table64(mD0)
            If mI = 1 Then mJ0 = Gi_D_Table16(mD0 And &H3F)
            If mI = 2 Then mJ0 = Gi_D_Table4(mD0 And &HF)
            If mI = 3 Then mJ0 = mD0 And &H3
            mD1 = MSX_VRAM(mJ3)
            If mDX1 = 0 Then mJ2 = Gi_D_Table64(mD1)
            If mDX1 = 1 Then mJ2 = Gi_D_Table16(mD1 And &H3F)
            If mDX1 = 2 Then mJ2 = Gi_D_Table4(mD1 And &HF)
            If mDX1 = 3 Then mJ2 = mD1 And &H3
            mD2 = fi_MSX_VDT_CMD_LO(mJ0, mJ2) And &H3
            '
            If mDX1 = 0 Then MSX_VRAM(mJ3) = (mD1 And &H3F) Or (mD2 << 6)
            If mDX1 = 1 Then MSX_VRAM(mJ3) = (mD1 And &HCF) Or (mD2 << 4)
            If mDX1 = 2 Then MSX_VRAM(mJ3) = (mD1 And &HF3) Or (mD2 << 2)
            If mDX1 = 3 Then MSX_VRAM(mJ3) = (mD1 And &HFC) Or mD2
        End Sub
        ''' <summary>
        ''' Mode-7 version of LMMM_5. It differs only in using 256-byte rows, from Go_M_Table256,
        ''' for both source and destination.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMMM_7(ByVal Sx As Integer, ByVal Sy As Integer, ByVal Dx As Integer, ByVal Dy As Integer)
            Dim mI, mJ, mD0, mD1 As Integer
            Dim mJ0 As Integer = 0
            Dim mJ2 As Integer = 0
            Dim mD2, mDX1, mJ3 As Integer
            mI = Gi_Col_Pos2(Sx)
            mJ = Go_M_Table256(Sy) + Gi_D_Table2(Sx)
            mDX1 = Gi_Col_Pos2(Dx)
            mJ3 = Go_M_Table256(Dy) + Gi_D_Table2(Dx)
            mD0 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table16(mD0 And &HF0)
            If mI = 1 Then mJ0 = mD0 And &HF
            mD1 = MSX_VRAM(mJ3)
            If mDX1 = 0 Then mJ2 = Gi_D_Table16(mD1 And &HF0)
            If mDX1 = 1 Then mJ2 = mD1 And &HF
            mD2 = fi_MSX_VDT_CMD_LO(mJ0, mJ2) And &HF
            '
            If mDX1 = 0 Then MSX_VRAM(mJ3) = (mD1 And &HF) Or Gi_M_Table16(mD2)
            If mDX1 = 1 Then MSX_VRAM(mJ3) = (&HF0 And mD1) Or mD2
        End Sub
        ''' <summary>
        ''' Mode 8 combines whole bytes. The source byte at Sy,Sx and the destination byte at Dy,Dx
        ''' go through LO and the low 8 bits are stored. Neither coordinate is range-checked here.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMMM_8(ByVal Sx As Integer, ByVal Sy As Integer, ByVal Dx As Integer, ByVal Dy As Integer)
            Dim mI, mJ2, mD1, mD0 As Integer
            mJ2 = Go_M_Table256(Sy) + Sx
            mD0 = Go_M_Table256(Dy) + Dx
            mD1 = MSX_VRAM(mJ2)
            mI = MSX_VRAM(mD0)
            MSX_VRAM(mD0) = fi_MSX_VDT_CMD_LO(mD1, mI) And &HFF
        End Sub
        ''' <summary>
        ''' Fills NX by NY pixels from DX,DY with the command color. It passes -1 so that each
        ''' helper uses Gi_MSX_VDT_CMD_REG_Color and applies the LO operation against the old pixel.
        ''' mJ0 and mJ1 are the signed end offsets, mI0 and mI1 the steps, and mD1 the fixed start
        ''' offset 0.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LMMV()
            Dim mDX, mDY As Integer
            Dim mNX As Integer = GET_VDT_CMD_REG_NX()
            Dim mNY As Integer = GET_VDT_CMD_REG_NY()

            Dim mI0, mI1, mD0 As Integer
            Dim mD1 As Integer = 0
            Dim mJ0, mJ1, mJ2 As Integer
            Dim mJ3 As Integer = 0

            If MSX_VDT_CMD_REG_DIX = 0 Then
                mJ0 = mNX - 1
                mI0 = 1
            Else
                mJ0 = (mNX - 1) * -1
                mI0 = -1
            End If
            If MSX_VDT_CMD_REG_DIY = 0 Then
                mJ1 = mNY - 1
                mI1 = 1
            Else
                mJ1 = (mNY - 1) * -1
                mI1 = -1
            End If
            '-------------------------------------------------------------------------
            For mJ2 = mD1 To mJ1 Step mI1
                mDY = mJ2 + Go_MSX_VDT_CMD_REG_DY
                For mJ3 = mD1 To mJ0 Step mI0
                    mD0 = mJ3                                   'Toa_Do_X
                    ' As in LMMC, a negative X offset has the screen width of the mode added
                    ' before DX is added. The row offset is added to DY without wrapping.
                    If mD0 < 0 Then
                        If Gi_MSX_SCREEN_MODE = 5 Then mD0 += 256
                        If Gi_MSX_SCREEN_MODE = 6 Then mD0 += 512
                        If Gi_MSX_SCREEN_MODE = 7 Then mD0 += 512
                        If Gi_MSX_SCREEN_MODE = 8 Then mD0 += 256
                    End If
                    mDX = mD0 + Go_MSX_VDT_CMD_REG_DX
                    If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMMV_5(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMMV_6(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMMV_7(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMMV_8(mDX, mDY, -1)
                Next
            Next
            ' DY moves NY rows in the DIY direction and NY is zeroed. HMMV leaves the registers in
            ' this same state because it runs through here.
            If (mI1 = 1) Then
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_NY)
            Else
                Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_NY)
            End If
            MSX_VDT_CMD_REG_DY()
            Go_MSX_VDT_CMD_REG_NY = goGetLngToLng(0)
            MSX_VDT_CMD_REG_NY()
        End Sub
        'LMMV      -  paint screen
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_LMMV_5(ByVal Dx As Integer, ByVal Dy As Integer, ByVal iCol As Integer)
            'Screen5 256 X 1024 
            Dim mJ0 As Integer = 0
            ' Writes one mode-5 pixel. Coordinates outside 0-255 by 0-1023 are skipped without any
            ' effect. Otherwise the color (iCol, or the command color when iCol is -1) is masked
            ' to 4 bits, combined with the old nibble through LO and put back into that nibble
            ' only. With LO=2, color 7 and byte &H3A at the low nibble: &HA Or 7 = &HF, and the
            ' byte becomes &H3F.
            If (Dx < 0) Or (Dx > 255) Then Exit Sub
            If (Dy < 0) Or (Dy > 1023) Then Exit Sub
            'iMode = 0:normal, iMode = 1:LAND, iMode = 2:OR, iMode = 3:XOR
            'iMode = 4:NOT, iMOde = 8:TPSET, iMove = 9:TPAND, iMOde = 10:TPOR
            'iMode = 11:TPXOR, iMode = 12:TPNOT
            Dim mI, mJ, mD, mJ1, mJ2 As Integer
            mI = Gi_Col_Pos2(Dx)
            mJ = Go_M_Table128(Dy) + Gi_D_Table2(Dx)
            '-----------------------------------------------
            If iCol = -1 Then
                mD = Gi_MSX_VDT_CMD_REG_Color And &HF
            Else
                mD = iCol And &HF
            End If
            mJ1 = MSX_VRAM(mJ)
            If mI = 0 Then mJ0 = Gi_D_Table16(mJ1 And &HF0)
            If mI = 1 Then mJ0 = mJ1 And &HF

            ' The result is cut to 4 bits before insertion because operations such as NOT set bits
            ' above the pixel.
            mJ2 = fi_MSX_VDT_CMD_LO(mD, mJ0) And &HF
            Select Case mI
                Case 0 : MSX_VRAM(mJ) = (mJ1 And &HF) Or Gi_M_Table16(mJ2)
                Case 1 : MSX_VRAM(mJ) = (mJ1 And &HF0) Or mJ2
            End Select
        End Sub
        '--------------------------------------------------------------------------------
        Public Sub MSX_VDT_CMD_REG46_LMMV_6(ByVal Dx As Integer, ByVal Dy As Integer, ByVal iCol As Integer)
            ' Mode-6 pixel write. Dx must be 0-511 and Dy 0-1023, and the color is masked to 2
            ' bits. Each case clears one 2-bit field with &H3F, &HCF, &HF3 or &HFC and ORs in the
            ' result, placed by Gi_M_Table64, 16 or 4, or as-is for position 3.
            Dim mJ0 As Integer = 0
            '   Screen 6 512 x 1024
            If (Dx < 0) Or (Dx > 511) Then Exit Sub
            If (Dy < 0) Or (Dy > 1023) Then Exit Sub

            Dim mI, mJ, mD, mJ1, mJ2 As Integer
            mI = Gi_Col_Pos4(Dx)
            mJ = Go_M_Table128(Dy) + Gi_D_Table4(Dx)
            '-----------------------------------------------
            If iCol = -1 Then
                mD = Gi_MSX_VDT_CMD_REG_Color And &H3
            Else
                mD = iCol And &H3
            End If
            mJ1 = MSX_VRAM(mJ)

            If mI = 0 Then mJ0 = Gi_D_Table64(mJ1)
            If mI = 1 Then mJ0 = Gi_D_Table16(mJ1 And &H3F)
            If mI = 2 Then mJ0 = Gi_D_Table4(mJ1 And &HF)
            If mI = 3 Then mJ0 = mJ1 And &H3
            ' The LO result is cut to 2 bits so that it cannot spill into the neighbouring pixels
            ' of the byte.
            mJ2 = fi_MSX_VDT_CMD_LO(mD, mJ0) And &H3
            '
            Select Case mI
                Case 0 : MSX_VRAM(mJ) = (mJ1 And &H3F) Or Gi_M_Table64(mJ2)
                Case 1 : MSX_VRAM(mJ) = (mJ1 And &HCF) Or Gi_M_Table16(mJ2)
                Case 2 : MSX_VRAM(mJ) = (mJ1 And &HF3) Or Gi_M_Table4(mJ2)
                Case 3 : MSX_VRAM(mJ) = (mJ1 And &HFC) Or mJ2
            End Select
        End Sub
        '--------------------------------------------------------------------------------
        Public Sub MSX_VDT_CMD_REG46_LMMV_7(ByVal Dx As Integer, ByVal Dy As Integer, ByVal iCol As Integer)
            ' Mode-7 pixel write. Dx must be 0-511 and Dy 0-511; rows are 256 bytes apart, and the
            ' nibble handling is the same as in LMMV_5.
            Dim mJ0 As Integer = 0
            If (Dx < 0) Or (Dx > 511) Then Exit Sub
            If (Dy < 0) Or (Dy > 511) Then Exit Sub
            Dim mI, mJ, mD, mJ1, mJ2 As Integer
            mI = Gi_Col_Pos2(Dx)
            mJ = Go_M_Table256(Dy) + Gi_D_Table2(Dx)
            '-----------------------------------------------
            If iCol = -1 Then
                mD = Gi_MSX_VDT_CMD_REG_Color And &HF
            Else
                mD = iCol And &HF
            End If
            mJ1 = MSX_VRAM(mJ)

            If mI = 0 Then mJ0 = Gi_D_Table16(mJ1 And &HF0)
            If mI = 1 Then mJ0 = mJ1 And &HF
            mJ2 = fi_MSX_VDT_CMD_LO(mD, mJ0) And &HF
            '
            Select Case mI
                Case 0 : MSX_VRAM(mJ) = (mJ1 And &HF) Or Gi_M_Table16(mJ2)
                Case 1 : MSX_VRAM(mJ) = (mJ1 And &HF0) Or mJ2
            End Select
        End Sub

        '--------------------------------------------------------------------------------
        Public Sub MSX_VDT_CMD_REG46_LMMV_8(ByVal Dx As Integer, ByVal Dy As Integer, ByVal iCol As Integer)
            'Screen 8
            If (Dx < 0) Or (Dx > 255) Then Exit Sub
            ' Mode-8 pixel write for Dx 0-255 and Dy 0-511. The color is not masked before LO;
            ' only the result is cut to 8 bits.
            If (Dy < 0) Or (Dy > 511) Then Exit Sub
            Dim mJ, mD, mJ0 As Integer
            mJ = Go_M_Table256(Dy) + Dx
            '-----------------------------------------------
            If iCol = -1 Then
                mD = Gi_MSX_VDT_CMD_REG_Color
            Else
                mD = iCol
            End If
            mJ0 = MSX_VRAM(mJ)
            MSX_VRAM(mJ) = fi_MSX_VDT_CMD_LO(mD, mJ0) And &HFF
        End Sub
        ''' <summary>
        ''' Draws a line from DX,DY using the long side Mjg and the short side Min. MAJ=0 makes X
        ''' the long axis, otherwise Y, and DIX and DIY give the sign of each side. The far end
        ''' point is computed and the two ends are put in order so the loop runs forward along the
        ''' long axis. Each step plots one pixel with the command color and LO, and the short-axis
        ''' position is the start plus giInt(step*slope+0.5) times the short-axis sign.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_LINE()
            Dim mDX, mDY As Integer
            Dim mSX As Double
            Dim mSY As Double
            Dim mI As Integer
            Dim mSX1 As Integer = Go_MSX_VDT_CMD_REG_DX
            Dim mDX0, mDY0, mDX2 As Integer
            Dim mDY2 As Double
            Dim mSY1 As Integer = Go_MSX_VDT_CMD_REG_DY
            Dim mSY2 As Integer
            '
            If (MSX_VDT_CMD_REG_MAJ = 0) Then
                If MSX_VDT_CMD_REG_DIX = 0 Then
                    mDX0 = mSX1 + Go_MSX_VDT_CMD_REG_Mjg
                Else
                    mDX0 = mSX1 + (Go_MSX_VDT_CMD_REG_Mjg * -1)
                End If
                If MSX_VDT_CMD_REG_DIY = 0 Then
                    mDY0 = mSY1 + Go_MSX_VDT_CMD_REG_Min
                Else
                    mDY0 = mSY1 + (Go_MSX_VDT_CMD_REG_Min * -1)
                End If
                ' When the start lies to the right of the end, gtSwap16 is called on both
                ' coordinate pairs so the loop below can count X upward. Only locals are swapped,
                ' not the registers.
                If mSX1 > mDX0 Then
                    gtSwap16(mSX1, mDX0)
                    gtSwap16(mSY1, mDY0)
                End If
                mSX = (mDX0 - mSX1)
                ' mSY2 keeps the sign of the Y travel and mSY its size, so the slope stays
                ' non-negative and the sign is applied per pixel.
                If mSY1 <= mDY0 Then
                    mSY2 = 1
                    mSY = mDY0 - mSY1
                Else
                    mSY2 = -1
                    mSY = mSY1 - mDY0
                End If
                '-------------cach chinh-----------
                mDY2 = 0
                ' DX=10, DY=20, Mjg=4, Min=2 and DIX=DIY=0 give the end point 14,22, mSX=4, mSY=2
                ' and a slope of 0.5, so five pixels are plotted at x=10 to 14. A zero run length
                ' leaves the slope at 0, and the loop plots only the start pixel.
                If mSX <> 0 Then mDY2 = mSY / mSX
                '
                For mI = 0 To mDX0 - mSX1
                    mDX = mSX1 + mI
                    mDY = mSY1 + (giInt(mI * mDY2 + 0.5) * mSY2)
                    If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMMV_5(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMMV_6(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMMV_7(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMMV_8(mDX, mDY, -1)
                Next
                '--------------------------
            Else
                ' With MAJ set the roles swap: Min moves X and Mjg moves Y. The ends are ordered
                ' by Y, and the loop steps Y while X follows the slope mSX/mSY.
                If MSX_VDT_CMD_REG_DIX = 0 Then
                    mDX0 = mSX1 + Go_MSX_VDT_CMD_REG_Min
                Else
                    mDX0 = mSX1 + (Go_MSX_VDT_CMD_REG_Min * -1)
                End If
                If MSX_VDT_CMD_REG_DIY = 0 Then
                    mDY0 = mSY1 + Go_MSX_VDT_CMD_REG_Mjg
                Else
                    mDY0 = mSY1 + (Go_MSX_VDT_CMD_REG_Mjg * -1)
                End If
                If mSY1 > mDY0 Then
                    gtSwap16(mSX1, mDX0)
                    gtSwap16(mSY1, mDY0)
                End If
                mSY = (mDY0 - mSY1)
                If mSX1 <= mDX0 Then
                    mDX2 = 1
                    mSX = mDX0 - mSX1
                Else
                    mDX2 = -1
                    mSX = mSX1 - mDX0
                End If
                '
                mDY2 = 0
                ' The loop runs mDY0-mSY1+1 times, once per row from the upper end to the lower
                ' end, so Mjg=0 plots a single pixel.
                If mSY <> 0 Then mDY2 = mSX / mSY
                For mI = 0 To mDY0 - mSY1
                    mDY = mSY1 + mI
                    mDX = mSX1 + (giInt(mI * mDY2 + 0.5) * mDX2)
                    If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMMV_5(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMMV_6(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMMV_7(mDX, mDY, -1)
                    If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMMV_8(mDX, mDY, -1)
                Next
            End If
            ' Afterwards only DY is updated, by the side that moved Y (Min when MAJ=0, Mjg
            ' otherwise) in the DIY direction. DX and the swapped local ends are not written back.
            If (MSX_VDT_CMD_REG_MAJ = 0) Then
                If MSX_VDT_CMD_REG_DIY = 0 Then
                    Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_Min)
                Else
                    Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_Min)
                End If
            Else
                If MSX_VDT_CMD_REG_DIY = 0 Then
                    Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY + Go_MSX_VDT_CMD_REG_Mjg)
                Else
                    Go_MSX_VDT_CMD_REG_DY = goGetLngToLng(Go_MSX_VDT_CMD_REG_DY - Go_MSX_VDT_CMD_REG_Mjg)
                End If
            End If
            MSX_VDT_CMD_REG_DY()
        End Sub
        'SRCH      -  This command is explained in section 2.2.1.2.
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_SRCH()
            ' Scans row SY from SX toward the screen edge in the DIX direction, comparing each
            ' pixel with the command color. The edge is the last column of the mode when moving
            ' right, or 0 when moving left. With EQ=0 the scan stops at the first matching pixel;
            ' with EQ set it stops at the first pixel that differs. On a hit BD becomes 1 and the
            ' column goes into BX; otherwise BD stays 0 and BX is left as it was.
            Dim mSX As Integer
            Dim mSX0, mSX1, mCol As Integer
            Dim mSY1 As Integer
            Dim mDIX As Integer = 0
            mCol = 0
            mSX0 = 0
            mSX1 = Go_MSX_VDT_CMD_REG_SX
            mSY1 = Go_MSX_VDT_CMD_REG_SY
            'Set border coordinate
            If (MSX_VDT_CMD_REG_DIX = 0) Then
                If (Gi_MSX_SCREEN_MODE = 5) Then mSX0 = 255
                If (Gi_MSX_SCREEN_MODE = 6) Then mSX0 = 511
                If (Gi_MSX_SCREEN_MODE = 7) Then mSX0 = 511
                If (Gi_MSX_SCREEN_MODE = 8) Then mSX0 = 255
                mDIX = 1
            Else
                mSX0 = 0
                mDIX = -1
            End If
            ' BD is cleared before the scan, so a search that runs off the edge reports 0.
            MSX_VDT_ST_REG_BD = 0
            ' The SX column itself is tested first, so a search that starts on a qualifying pixel
            ' ends at once with BX holding SX.
            For mSX = mSX1 To mSX0 Step mDIX
                If Gi_MSX_SCREEN_MODE = 5 Then mCol = MSX_VDT_CMD_REG46_POINT_5(mSX, mSY1)
                If Gi_MSX_SCREEN_MODE = 6 Then mCol = MSX_VDT_CMD_REG46_POINT_6(mSX, mSY1)
                If Gi_MSX_SCREEN_MODE = 7 Then mCol = MSX_VDT_CMD_REG46_POINT_7(mSX, mSY1)
                If Gi_MSX_SCREEN_MODE = 8 Then mCol = MSX_VDT_CMD_REG46_POINT_8(mSX, mSY1)
                If MSX_VDT_CMD_REG_EQ = 0 Then
                    ' The empty Then branch means a pixel that differs lets the scan continue, and
                    ' only an equal pixel ends it.
                    If mCol <> Gi_MSX_VDT_CMD_REG_Color Then
                    Else
                        '          TR VS ht gia tri can tim kiem.cap nhat vao thanh ghi trang thai 
                        MSX_VDT_ST_REG_BD = 1
                        ' The column keeps 9 bits and all upper bits are set: column 300 (&H12C)
                        ' gives &HFF2C.
                        Go_MSX_VDT_ST_REG_BX = (mSX And &H1FF) Or &HFE00
                        Exit For
                    End If
                Else
                    If mCol <> Gi_MSX_VDT_CMD_REG_Color Then
                        MSX_VDT_ST_REG_BD = 1
                        Go_MSX_VDT_ST_REG_BX = (mSX And &H1FF) Or &HFE00
                        Exit For
                    End If
                End If
            Next mSX
        End Sub
        ''' <summary>
        ''' Sets one pixel at DX,DY with the command color through the LMMV_ helper of the mode, so
        ''' the LO operation and the range checks apply. No coordinate or count value is changed.
        ''' </summary>
        Public Sub MSX_VDT_CMD_REG46_PSET()
            Dim mJ0, mJ1 As Integer
            mJ0 = Go_MSX_VDT_CMD_REG_DX
            mJ1 = Go_MSX_VDT_CMD_REG_DY
            If Gi_MSX_SCREEN_MODE = 5 Then MSX_VDT_CMD_REG46_LMMV_5(mJ0, mJ1, -1)
            If Gi_MSX_SCREEN_MODE = 6 Then MSX_VDT_CMD_REG46_LMMV_6(mJ0, mJ1, -1)
            If Gi_MSX_SCREEN_MODE = 7 Then MSX_VDT_CMD_REG46_LMMV_7(mJ0, mJ1, -1)
            If Gi_MSX_SCREEN_MODE = 8 Then MSX_VDT_CMD_REG46_LMMV_8(mJ0, mJ1, -1)

        End Sub
        'POINT     -  This command is explained in section 2.2.1.8.
        '             +--------------------------------+
        '             + Command Register Set           +  
        '             +--------------------------------+
        Public Sub MSX_VDT_CMD_REG46_POINT()
            ' Reads the pixel at SX,SY into the status color, copies it into the command color as
            ' well, and then calls MSX_VDT_CMD_REG_CLR. For a mode outside 5 to 8 the status color
            ' is left unchanged, and that old value is what gets copied.
            Dim mX As Integer = Go_MSX_VDT_CMD_REG_SX
            Dim mY As Integer = Go_MSX_VDT_CMD_REG_SY
            If Gi_MSX_SCREEN_MODE = 5 Then Gi_MSX_VDT_ST_REG_Color = MSX_VDT_CMD_REG46_POINT_5(mX, mY)
            If Gi_MSX_SCREEN_MODE = 6 Then Gi_MSX_VDT_ST_REG_Color = MSX_VDT_CMD_REG46_POINT_6(mX, mY)
            If Gi_MSX_SCREEN_MODE = 7 Then Gi_MSX_VDT_ST_REG_Color = MSX_VDT_CMD_REG46_POINT_7(mX, mY)
            If Gi_MSX_SCREEN_MODE = 8 Then Gi_MSX_VDT_ST_REG_Color = MSX_VDT_CMD_REG46_POINT_8(mX, mY)
            Gi_MSX_VDT_CMD_REG_Color = Gi_MSX_VDT_ST_REG_Color
            MSX_VDT_CMD_REG_CLR()
        End Sub
        ''' <summary>
        ''' Returns the mode-5 pixel at Sx,Sy, or 0 when Sx is outside 0-255 or Sy outside 0-1023,
        ''' so a read off the page looks the same as color 0. A byte of &amp;H3A at Gi_Col_Pos2
        ''' position 1 returns &amp;HA.
        ''' </summary>
        Public Function MSX_VDT_CMD_REG46_POINT_5(ByVal Sx As Integer, ByVal Sy As Integer) As Integer
            '---------------------------------------------------------------------------------------------------------
            'Screen 5
            '    bi cheim 2 dot
            '    color = (color >> 4)  ,  color = color << 4 + (color && 0x0F)
            Dim mJ, mJ1, mD1 As Integer
            Dim mD0 As Integer = 0
            If (Sx < 0) Or (Sx > 255) Then Exit Function
            If (Sy < 0) Or (Sy > 1023) Then Exit Function
            mD1 = Gi_Col_Pos2(Sx)
            mJ1 = Go_M_Table128(Sy) + Gi_D_Table2(Sx)
            mJ = MSX_VRAM(mJ1)
            If mD1 = 0 Then mD0 = Gi_D_Table16(mJ And &HF0)
            If mD1 = 1 Then mD0 = mJ And &HF
            MSX_VDT_CMD_REG46_POINT_5 = mD0
        End Function
        '-----------------------------------------------------------------------------------------------------------
        Public Function MSX_VDT_CMD_REG46_POINT_6(ByVal Sx As Integer, ByVal Sy As Integer) As Integer
            '    color = (color >> 6)
            Dim mJ, mJ1, mD1 As Integer
            ' Mode-6 read with a range of 0-511 by 0-1023. The 2-bit pixel is selected by
            ' Gi_Col_Pos4 as in LMCM_6, and a read out of range returns 0. A byte of &HE7 at
            ' position 3 returns 3.
            Dim mD0 As Integer = 0
            If (Sx < 0) Or (Sx > 511) Then Exit Function
            If (Sy < 0) Or (Sy > 1023) Then Exit Function
            mD1 = Gi_Col_Pos4(Sx)
            mJ1 = Go_M_Table128(Sy) + Gi_D_Table4(Sx)
            mJ = MSX_VRAM(mJ1)
            If mD1 = 0 Then mD0 = Gi_D_Table64(mJ)
            If mD1 = 1 Then mD0 = Gi_D_Table16(mJ And &H3F)
            If mD1 = 2 Then mD0 = Gi_D_Table4(mJ And &HF)
            If mD1 = 3 Then mD0 = mJ And &H3
            MSX_VDT_CMD_REG46_POINT_6 = mD0
        End Function
        '--------------------------------------------------------------------------
        Public Function MSX_VDT_CMD_REG46_POINT_7(ByVal Sx As Integer, ByVal Sy As Integer) As Integer
            Dim mJ, mJ1, mD1 As Integer
            Dim mD0 As Integer = 0
            If (Sx < 0) Or (Sx > 511) Then Exit Function
            If (Sy < 0) Or (Sy > 511) Then Exit Function
            mD1 = Gi_Col_Pos2(Sx)
            mJ1 = Go_M_Table256(Sy) + Gi_D_Table2(Sx)
            mJ = MSX_VRAM(mJ1)
            If mD1 = 0 Then mD0 = Gi_D_Table16(mJ And &HF0)
            If mD1 = 1 Then mD0 = mJ And &HF
            MSX_VDT_CMD_REG46_POINT_7 = mD0
        End Function
        '------------------------------------------------------------------------------------------------------------
        Public Function MSX_VDT_CMD_REG46_POINT_8(ByVal Sx As Integer, ByVal Sy As Integer) As Integer
            ' Mode-8 read with a range of 0-255 by 0-511. The whole byte is the color, and a read
            ' out of range returns 0.
            Dim mJ As Integer
            Dim mD0 As Integer = 0
            If (Sx < 0) Or (Sx > 255) Then Exit Function
            If (Sy < 0) Or (Sy > 511) Then Exit Function
            mJ = Go_M_Table256(Sy) + Sx
            mD0 = MSX_VRAM(mJ)
            MSX_VDT_CMD_REG46_POINT_8 = mD0
        End Function
        '****************************************************************************
        Public Function fi_MSX_VDT_CMD_LO(ByVal iColS As Integer, ByVal iColD As Integer) As Integer
            ' Combines a source color with a destination color by the value of MSX_VDT_CMD_REG_LO.
            ' Values 8 to 12 are the same five operations as 0 to 4, but they keep the destination
            ' when the source is 0. Any other LO value returns 0. The result is not masked, so
            ' callers cut it to their pixel width.
            Dim mD0 As Integer = 0
            '
            If MSX_VDT_CMD_REG_LO = 0 Then mD0 = iColS          '         : IMP 
            If MSX_VDT_CMD_REG_LO = 1 Then mD0 = iColS And iColD      '         : AND 
            If MSX_VDT_CMD_REG_LO = 2 Then mD0 = iColS Or iColD       '         : OR 
            ' XOR is built as (Not s And d) Or (s And Not d), with each Not passed through
            ' giGetIntToInt before the And.
            If MSX_VDT_CMD_REG_LO = 3 Then mD0 = (giGetIntToInt(Not iColS) And iColD) Or (iColS And giGetIntToInt(Not iColD))  '     xor
            If MSX_VDT_CMD_REG_LO = 4 Then mD0 = giGetIntToInt(Not iColS)                  '         : NOT 
            If (MSX_VDT_CMD_REG_LO >= 8) And MSX_VDT_CMD_REG_LO <= 12 Then
                ' A source of 0 keeps the destination: LO=9 with source 0 and destination 6 gives
                ' 6, while source 3 and destination 6 gives 3 And 6 = 2.
                If iColS = 0 Then
                    mD0 = iColD
                Else
                    If MSX_VDT_CMD_REG_LO = 8 Then mD0 = iColS          '         : IMP 
                    If MSX_VDT_CMD_REG_LO = 9 Then mD0 = iColS And iColD      '         : AND 
                    If MSX_VDT_CMD_REG_LO = 10 Then mD0 = iColS Or iColD       '         : OR 
                    If MSX_VDT_CMD_REG_LO = 11 Then mD0 = (giGetIntToInt(Not iColS) And iColD) Or (iColS And giGetIntToInt(Not iColD))  '     xor
                    If MSX_VDT_CMD_REG_LO = 12 Then mD0 = giGetIntToInt(Not iColS)                  '         : NOT 
                End If
            End If
            fi_MSX_VDT_CMD_LO = mD0
        End Function
    End Module
End Namespace
