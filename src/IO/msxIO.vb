' Routes the emulated Z80's port reads and writes to state held here and in the VDT, PSG, PPI and
' MEM modules. GET_MSX_PORT and PUT_MSX_PORT pick a device by comparing the port number against
' each handled value in turn. Ports they do not handle read as 0 and ignore writes. Some ports
' work as latches: a select or index byte stored in MSX_PORT is read back by the next access to
' the data port, so the order of calls matters. The gt_* routines carry out the Z80 IN/OUT
' instructions, including the block forms, on top of these two entry points and update HL, B, the
' flags and the clock count.
Namespace IO
Module msxIO

    ''' <summary>
    ''' One slot for each of the 256 port numbers, indexed by port. Only the latch ports (&amp;H90,
    ''' &amp;H99, &amp;HA0, &amp;HB4, &amp;HFC-&amp;HFF) store their last value here.
    ''' </summary>
    Public MSX_PORT(&HFF) As Integer
    ''' <summary>
    ''' Four blocks of sixteen clock registers. The low two bits of block 0 register 13 select which
    ''' block registers 0-12 use. Registers 13-15 always live in block 0.
    ''' </summary>
    Public MSX_CLOCK_REG(3, 15) As Integer
    ' Write MSX Port
    Public Gi_MSX_PortWrite As Integer
    '-------------------------------------------------------------------------------
    ' MSX PORT I/O
    '-------------------------------------------------------------------------------
    Public Sub MSX_INIT_IO()
        ' Zeroes all port latches and every clock register. The clock block selector in (0, 13)
        ' therefore starts at block 0.
        Dim lpCount As Int32, lpCount2 As Int32
        For lpCount = 0 To 255
            MSX_PORT(lpCount) = 0
        Next
        For lpCount = 0 To 3
            For lpCount2 = 0 To 15
                MSX_CLOCK_REG(lpCount, lpCount2) = 0
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns 0 unless a branch below matches. Each branch may also change device state as a side
    ''' effect, such as the VRAM pointer, status flags or key and PSG status.
    ''' </summary>
    Public Function GET_MSX_PORT(ByVal iAddress As Int32) As Int32
        Dim iCount As Int32
        GET_MSX_PORT = 0
        If iAddress = &H90 Then GET_MSX_PORT = MSX_PORT(iAddress)
        ' Reads VRAM at the current pointer, then post-increments it. The pointer wraps past
        ' &H3FFF when GiMSX2 is 0 and past &H1FFFF otherwise. For example, reading at &H3FFF on a
        ' non-MSX2 setup leaves the pointer at 0.
        If iAddress = &H98 Then
            GET_MSX_PORT = VDT.msxVDT.MSX_VRAM(VDT.msxVDT.Go_MSX_VRAM_ADDRESS)
            VDT.msxVDT.Go_MSX_VRAM_ADDRESS += 1
            If MSX.msxMSX.GiMSX2 = 0 Then
                If VDT.msxVDT.Go_MSX_VRAM_ADDRESS > &H3FFF Then VDT.msxVDT.Go_MSX_VRAM_ADDRESS = 0
            Else
                If VDT.msxVDT.Go_MSX_VRAM_ADDRESS > &H1FFFF Then VDT.msxVDT.Go_MSX_VRAM_ADDRESS = 0
            End If
        End If
        ' Status read. With GiMSX2 = 0 this is always status register 0. Otherwise VDT register 15
        ' selects status register 0-9, and any other value reads as 0. Reading status 0 clears
        ' MSX_VDT_ST_REG_FF and reading status 1 clears MSX_VDT_ST_REG_FH, so a second read can
        ' return a different value.
        If iAddress = &H99 Then
            If MSX.msxMSX.GiMSX2 = 0 Then
                GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST()
                VDT.msxVDT.MSX_VDT_ST_REG_FF = 0
            Else
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 0 Then
                    GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST()
                    VDT.msxVDT.MSX_VDT_ST_REG_FF = 0
                End If
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 1 Then
                    GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST1()
                    VDT.msxVDT.MSX_VDT_ST_REG_FH = 0
                End If
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 2 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST2()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 3 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST3()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 4 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST4()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 5 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST5()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 6 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST6()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 7 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST7()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 8 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST8()
                If VDT.msxVDT.MSX_VDT_REG(&HF) = 9 Then GET_MSX_PORT = VDT.msxVDT.MSX_VDT_REG_ST9()
            End If
        End If
        ' Returns the PSG register whose index was last written to port &HA0. An index above 15
        ' reads as 0.
        If iAddress = &HA2 Then
            iCount = MSX_PORT(&HA0)
            If iCount = 0 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(0)
            If iCount = 1 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(1)
            If iCount = 2 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(2)
            If iCount = 3 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(3)
            If iCount = 4 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(4)
            If iCount = 5 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(5)
            If iCount = 6 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(6)
            If iCount = 7 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(7)
            If iCount = 8 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(8)
            If iCount = 9 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(9)
            If iCount = 10 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(10)
            If iCount = 11 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(11)
            If iCount = 12 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(12)
            If iCount = 13 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(13)
            ' Register 14 is refreshed by SET_MSX_PSG_STATUS before it is returned, so the value
            ' read reflects the current status rather than the last write.
            If iCount = 14 Then
                PSG.msxPSG.SET_MSX_PSG_STATUS()
                GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(14)
            End If
            If iCount = 15 Then GET_MSX_PORT = PSG.msxPSG.MSX_PSG_REG(15)
        End If
        If iAddress = &HA8 Then GET_MSX_PORT = PPI.msxPPI.GET_MSX_PPI_REG_A()
        ' Key status is refreshed first, so MSX_PPI_REG_B holds the current key state at read
        ' time.
        If iAddress = &HA9 Then
            PPI.msxPPI.SET_MSX_KEY_STATUS()
            GET_MSX_PORT = PPI.msxPPI.MSX_PPI_REG_B
        End If
        If iAddress = &HAA Then GET_MSX_PORT = PPI.msxPPI.GET_MSX_PPI_REG_C()
        ' Clock data read using the index latched through port &HB4. Indices 14 and 15 read as 0.
        ' For example, if register (0, 13) is 6, then 6 And 3 = 2 and index 5 reads
        ' MSX_CLOCK_REG(2, 5), while index 13 always reads block 0.
        If iAddress = &HB5 Then
            iCount = MSX_PORT(&HB4)
            If iCount <= 13 Then
                GET_MSX_PORT = MSX_CLOCK_REG(CInt(IIf(iCount <= 12, MSX_CLOCK_REG(0, 13) And &H3, 0)), iCount)
            End If
        End If
    End Function
    ''' <summary>
    ''' Dispatches a write by port number. Several ports are two-step protocols whose first byte is
    ''' held in a latch or a toggle flag until the second byte arrives.
    ''' </summary>
    Public Sub PUT_MSX_PORT(ByVal iAddress As Int32, ByVal iVal As Int32)
        Dim iReg8 As Int32
        Dim iReg16 As Int32
        Dim iCount As Int32
        If iAddress = &H90 Then MSX_PORT(iAddress) = iVal
        ' VRAM write with the same post-increment and wrap as the read path. Gi_MSX_Screen_Out is
        ' set to 1 so the screen is flagged for output.
        If iAddress = &H98 Then
            VDT.msxVDT.MSX_VRAM(VDT.msxVDT.Go_MSX_VRAM_ADDRESS) = iVal
            VDT.msxVDT.Go_MSX_VRAM_ADDRESS += 1
            If MSX.msxMSX.GiMSX2 = 0 Then
                If VDT.msxVDT.Go_MSX_VRAM_ADDRESS > &H3FFF Then VDT.msxVDT.Go_MSX_VRAM_ADDRESS = 0
            Else
                If VDT.msxVDT.Go_MSX_VRAM_ADDRESS > &H1FFFF Then VDT.msxVDT.Go_MSX_VRAM_ADDRESS = 0
            End If
            VDT.msxVDT.Gi_MSX_Screen_Out = 1
        End If
        ' Port &H99 takes bytes in pairs, and Gi_MSX_VRAM_Flg tracks which byte of the pair comes
        ' next. The first byte is parked in MSX_PORT(&H99), and the second byte decides what the
        ' pair means.
        If iAddress = &H99 Then
            If VDT.msxVDT.Gi_MSX_VRAM_Flg = 0 Then
                VDT.msxVDT.Gi_MSX_VRAM_Flg = 1
                MSX_PORT(iAddress) = iVal
            Else
                VDT.msxVDT.Gi_MSX_VRAM_Flg = 0
                iCount = MSX_PORT(iAddress)
                ' Bit 7 set on the second byte means a register write: the first byte goes into
                ' the register numbered by the second byte's low bits.
                If (iVal And &H80) > 0 Then
                    ' Without MSX2 only the low three bits select the register (0-7). With MSX2,
                    ' six bits allow registers up to 63.
                    If MSX.msxMSX.GiMSX2 = 0 Then
                        iReg8 = iVal And &H7
                    Else
                        iReg8 = iVal And &H3F
                    End If
                    VDT.msxVDT.MSX_VDT_REG(iReg8) = iCount
                    ' Writes to mode-related registers re-derive the screen setup at once.
                    ' Registers 8 and 9 call both MSX_SCREEN_MODE_SET and their own handler.
                    If iReg8 = 0 Or iReg8 = 1 Then VDT.msxVDT.MSX_SCREEN_MODE_SET()
                    If iReg8 = 8 Or iReg8 = 9 Then VDT.msxVDT.MSX_SCREEN_MODE_SET()
                    If iReg8 = 2 Then VDT.msxVDT.MSX_SCREEN_MODE_SET2()
                    If iReg8 = 8 Then VDT.msxVDT.MSX_SCREEN_MODE_SET8()
                    If iReg8 = 9 Then VDT.msxVDT.MSX_SCREEN_MODE_SET9()
                    If iReg8 = &HE Then MSX_VDT_ADDRESS_HIGH()
                    If iReg8 = &H20 Then VDT.msxVDT.MSX_VDT_CMD_REG32_SET()
                    If iReg8 = &H21 Then VDT.msxVDT.MSX_VDT_CMD_REG33_SET()
                    If iReg8 = &H22 Then VDT.msxVDT.MSX_VDT_CMD_REG34_SET()
                    If iReg8 = &H23 Then VDT.msxVDT.MSX_VDT_CMD_REG35_SET()
                    If iReg8 = &H24 Then VDT.msxVDT.MSX_VDT_CMD_REG36_SET()
                    If iReg8 = &H25 Then VDT.msxVDT.MSX_VDT_CMD_REG37_SET()
                    If iReg8 = &H26 Then VDT.msxVDT.MSX_VDT_CMD_REG38_SET()
                    If iReg8 = &H27 Then VDT.msxVDT.MSX_VDT_CMD_REG39_SET()
                    If iReg8 = &H28 Then VDT.msxVDT.MSX_VDT_CMD_REG40_SET()
                    If iReg8 = &H29 Then VDT.msxVDT.MSX_VDT_CMD_REG41_SET()
                    If iReg8 = &H2A Then VDT.msxVDT.MSX_VDT_CMD_REG42_SET()
                    If iReg8 = &H2B Then VDT.msxVDT.MSX_VDT_CMD_REG43_SET()
                    If iReg8 = &H2C Then VDT.msxVDT.MSX_VDT_CMD_REG44_SET()
                    If iReg8 = &H2D Then VDT.msxVDT.MSX_VDT_CMD_REG45_SET()
                    If iReg8 = &H2E Then VDT.msxVDT.MSX_VDT_CMD_REG46_SET()
                    VDT.msxVDT.Gi_MSX_Screen_Out = 1
                Else
                    ' Bit 7 clear means the pair sets the VRAM pointer. Bit 6 decides
                    ' Gi_MSX_VRAM_IO (1 when clear, 2 when set). goGetIntHLToLng combines the
                    ' second byte's low six bits with the first byte.
                    iReg8 = iVal And &H3F
                    If (iVal And &H40) = 0 Then
                        VDT.msxVDT.Gi_MSX_VRAM_IO = 1
                    Else
                        VDT.msxVDT.Gi_MSX_VRAM_IO = 2
                    End If
                    VDT.msxVDT.Go_MSX_VRAM_ADDRESS = Z80A.msxZ80A.goGetIntHLToLng(iReg8, iCount)
                    ' On MSX2 the pointer then gains its upper bits from VDT register 14.
                    If MSX.msxMSX.GiMSX2 = 1 Then MSX_VDT_ADDRESS_HIGH()
                End If
            End If
        End If
        ' Palette write, MSX2 only, into the entry selected by the low four bits of VDT register
        ' 16. It takes two bytes, tracked by Gi_MSX2_VRAM_Flg.
        If iAddress = &H9A Then
            If MSX.msxMSX.GiMSX2 = 1 Then
                iCount = VDT.msxVDT.MSX_VDT_REG(16) And &HF
                If VDT.msxVDT.Gi_MSX2_VRAM_Flg = 0 Then
                    ' First byte: bits 4-6 give red and bits 0-2 give blue, each mapped through
                    ' the TBL tables.
                    VDT.msxVDT.MSX_VDT_REG_PAL_Red(iCount) = TBL.msxTBL.Gi_M_Table36(TBL.msxTBL.Gi_D_Table16(iVal And &H70))
                    VDT.msxVDT.MSX_VDT_REG_PAL_Blue(iCount) = TBL.msxTBL.Gi_M_Table36(iVal And &H7)
                    VDT.msxVDT.Gi_MSX2_VRAM_Flg = 1
                Else
                    VDT.msxVDT.MSX_VDT_REG_PAL_Green(iCount) = TBL.msxTBL.Gi_M_Table36(iVal And &H7)
                    ' Second byte: bits 0-2 give green, then register 16 advances with wrap so
                    ' consecutive pairs fill consecutive entries. For example, entry 15 is
                    ' followed by entry 0.
                    VDT.msxVDT.MSX_VDT_REG(16) = (VDT.msxVDT.MSX_VDT_REG(16) + 1) And &HF
                    VDT.msxVDT.Gi_MSX2_VRAM_Flg = 0
                End If
                ' The colour is rebuilt after each byte, so after only the first byte the entry
                ' still carries the previous green.
                VDT.msxVDT.MSX_COLOR_PALETTE(iCount, VDT.msxVDT.MSX_VDT_REG_PAL_Red(iCount), VDT.msxVDT.MSX_VDT_REG_PAL_Green(iCount), VDT.msxVDT.MSX_VDT_REG_PAL_Blue(iCount))
                VDT.msxVDT.Gi_MSX_Screen_Out = 1
            End If
        End If
        ' Indirect register write, MSX2 only: the target is the low six bits of VDT register 17.
        ' Register 17 itself and numbers above 46 are not stored, though the handler checks below
        ' still run.
        If iAddress = &H9B Then
            If MSX.msxMSX.GiMSX2 = 1 Then
                iReg8 = VDT.msxVDT.MSX_VDT_REG(17) And &H3F
                If iReg8 <> 17 And iReg8 <= 46 Then
                    VDT.msxVDT.MSX_VDT_REG(iReg8) = iVal
                End If
                If iReg8 = 0 Or iReg8 = 1 Then VDT.msxVDT.MSX_SCREEN_MODE_SET()
                If iReg8 = 2 Then VDT.msxVDT.MSX_SCREEN_MODE_SET2()
                If iReg8 = 8 Then VDT.msxVDT.MSX_SCREEN_MODE_SET8()
                If iReg8 = 9 Then VDT.msxVDT.MSX_SCREEN_MODE_SET9()
                If iReg8 = &HE Then MSX_VDT_ADDRESS_HIGH()
                If iReg8 = &H20 Then VDT.msxVDT.MSX_VDT_CMD_REG32_SET()
                If iReg8 = &H21 Then VDT.msxVDT.MSX_VDT_CMD_REG33_SET()
                If iReg8 = &H22 Then VDT.msxVDT.MSX_VDT_CMD_REG34_SET()
                If iReg8 = &H23 Then VDT.msxVDT.MSX_VDT_CMD_REG35_SET()
                If iReg8 = &H24 Then VDT.msxVDT.MSX_VDT_CMD_REG36_SET()
                If iReg8 = &H25 Then VDT.msxVDT.MSX_VDT_CMD_REG37_SET()
                If iReg8 = &H26 Then VDT.msxVDT.MSX_VDT_CMD_REG38_SET()
                If iReg8 = &H27 Then VDT.msxVDT.MSX_VDT_CMD_REG39_SET()
                If iReg8 = &H28 Then VDT.msxVDT.MSX_VDT_CMD_REG40_SET()
                If iReg8 = &H29 Then VDT.msxVDT.MSX_VDT_CMD_REG41_SET()
                If iReg8 = &H2A Then VDT.msxVDT.MSX_VDT_CMD_REG42_SET()
                If iReg8 = &H2B Then VDT.msxVDT.MSX_VDT_CMD_REG43_SET()
                If iReg8 = &H2C Then VDT.msxVDT.MSX_VDT_CMD_REG44_SET()
                If iReg8 = &H2D Then VDT.msxVDT.MSX_VDT_CMD_REG45_SET()
                If iReg8 = &H2E Then VDT.msxVDT.MSX_VDT_CMD_REG46_SET()
                ' Auto-increment applies when bit 7 of register 17 is clear. For example, register
                ' 17 = &H20 writes register 32 and leaves register 17 at 33. The new value is
                ' iReg8 + 1, so the old bit 6 is dropped.
                If (VDT.msxVDT.MSX_VDT_REG(17) And &H80) = 0 Then VDT.msxVDT.MSX_VDT_REG(17) = iReg8 + 1
                VDT.msxVDT.Gi_MSX_Screen_Out = 1
            End If
        End If
        If iAddress = &HA0 Then
            MSX_PORT(iAddress) = iVal
        End If
        ' Data write to the PSG register latched through port &HA0. Registers 0-13 are stored and
        ' then their write handler runs, while 14 and 15 are only stored.
        If iAddress = &HA1 Then
            iCount = MSX_PORT(&HA0)
            If iCount = 0 Then
                PSG.msxPSG.MSX_PSG_REG(0) = iVal
                PSG.msxPSG.MSX_PSG_REG_R00_WRITE()
            End If
            If iCount = 1 Then
                PSG.msxPSG.MSX_PSG_REG(1) = iVal
                PSG.msxPSG.MSX_PSG_REG_R01_WRITE()
            End If
            If iCount = 2 Then
                PSG.msxPSG.MSX_PSG_REG(2) = iVal
                PSG.msxPSG.MSX_PSG_REG_R02_WRITE()
            End If
            If iCount = 3 Then
                PSG.msxPSG.MSX_PSG_REG(3) = iVal
                PSG.msxPSG.MSX_PSG_REG_R03_WRITE()
            End If
            If iCount = 4 Then
                PSG.msxPSG.MSX_PSG_REG(4) = iVal
                PSG.msxPSG.MSX_PSG_REG_R04_WRITE()
            End If
            If iCount = 5 Then
                PSG.msxPSG.MSX_PSG_REG(5) = iVal
                PSG.msxPSG.MSX_PSG_REG_R05_WRITE()
            End If
            If iCount = 6 Then
                PSG.msxPSG.MSX_PSG_REG(6) = iVal
                PSG.msxPSG.MSX_PSG_REG_R06_WRITE()
            End If
            If iCount = 7 Then
                PSG.msxPSG.MSX_PSG_REG(7) = iVal
                PSG.msxPSG.MSX_PSG_REG_R07_WRITE()
            End If
            If iCount = 8 Then
                PSG.msxPSG.MSX_PSG_REG(8) = iVal
                PSG.msxPSG.MSX_PSG_REG_R08_WRITE()
            End If
            If iCount = 9 Then
                PSG.msxPSG.MSX_PSG_REG(9) = iVal
                PSG.msxPSG.MSX_PSG_REG_R09_WRITE()
            End If
            If iCount = 10 Then
                PSG.msxPSG.MSX_PSG_REG(10) = iVal
                PSG.msxPSG.MSX_PSG_REG_R10_WRITE()
            End If
            If iCount = 11 Then
                PSG.msxPSG.MSX_PSG_REG(11) = iVal
                PSG.msxPSG.MSX_PSG_REG_R11_WRITE()
            End If
            If iCount = 12 Then
                PSG.msxPSG.MSX_PSG_REG(12) = iVal
                PSG.msxPSG.MSX_PSG_REG_R12_WRITE()
            End If
            If iCount = 13 Then
                PSG.msxPSG.MSX_PSG_REG(13) = iVal
                PSG.msxPSG.MSX_PSG_REG_R13_WRITE()
            End If
            If iCount = 14 Then
                PSG.msxPSG.MSX_PSG_REG(14) = iVal
            End If
            If iCount = 15 Then
                PSG.msxPSG.MSX_PSG_REG(15) = iVal
            End If
        End If
        ' Splits the byte into four 2-bit page selectors. For example, &HE4 (11100100) gives page
        ' 3 = 3, page 2 = 2, page 1 = 1 and page 0 = 0.
        If iAddress = &HA8 Then
            MEM.msxMEM.Gi_MEM_PAGE3 = (iVal And &HC0) >> 6
            MEM.msxMEM.Gi_MEM_PAGE2 = (iVal And &H30) >> 4
            MEM.msxMEM.Gi_MEM_PAGE1 = (iVal And &HC) >> 2
            MEM.msxMEM.Gi_MEM_PAGE0 = (iVal And &H3)
        End If
        If iAddress = &HAA Then PPI.msxPPI.PUT_MSX_PPI_REG_C(iVal)
        If iAddress = &HAB Then
            ' SET BIT PPI REG C
            iReg16 = (iVal And &HE) >> 1
            ' Bits 1-3 choose the table entry and bit 0 chooses the operation. For example, &H07
            ' gives entry 3 ORed into register C, while &H06 ANDs in Gi_NB_Table(3).
            If (iVal And 1) = 1 Then
                PPI.msxPPI.PUT_MSX_PPI_REG_C(PPI.msxPPI.GET_MSX_PPI_REG_C() Or TBL.msxTBL.Gi_B_Table(iReg16))
            Else
                PPI.msxPPI.PUT_MSX_PPI_REG_C(PPI.msxPPI.GET_MSX_PPI_REG_C() And TBL.msxTBL.Gi_NB_Table(iReg16))
            End If
        End If
        ' Only the low four bits are kept as the clock register index, so it stays in 0-15.
        If iAddress = &HB4 Then MSX_PORT(&HB4) = iVal And &HF
        If iAddress = &HB5 Then
            iCount = MSX_PORT(&HB4)
            ' Writes use the same block selection as reads, but indices 14 and 15 are also
            ' writable in block 0. Writing register 13 changes the block that later accesses to
            ' registers 0-12 use.
            If iCount <= 15 Then MSX_CLOCK_REG(CInt(IIf(iCount <= 12, MSX_CLOCK_REG(0, 13) And &H3, 0)), iCount) = iVal
        End If

        ' Ports &HFC-&HFF are handled only with MSX2. Each stores its value and passes it to
        ' MSX_MEMORY_CHANGE with page numbers 0-3 in port order.
        If MSX.msxMSX.GiMSX2 = 1 Then
            If iAddress = &HFC Then
                MSX_PORT(&HFC) = iVal
                MEM.msxMEM.MSX_MEMORY_CHANGE(0, iVal)
            End If
            If iAddress = &HFD Then
                MSX_PORT(&HFD) = iVal
                MEM.msxMEM.MSX_MEMORY_CHANGE(1, iVal)
            End If
            If iAddress = &HFE Then
                MSX_PORT(&HFE) = iVal
                MEM.msxMEM.MSX_MEMORY_CHANGE(2, iVal)
            End If
            If iAddress = &HFF Then
                MSX_PORT(&HFF) = iVal
                MEM.msxMEM.MSX_MEMORY_CHANGE(3, iVal)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the low 14 bits of the VRAM pointer and replaces the bits above them with register
    ''' 14's low three bits times 16384. For example, pointer &amp;H4123 with register 14 = 5
    ''' becomes &amp;H0123 + &amp;H14000 = &amp;H14123.
    ''' </summary>
    Public Sub MSX_VDT_ADDRESS_HIGH()
        VDT.msxVDT.Go_MSX_VRAM_ADDRESS = (VDT.msxVDT.Go_MSX_VRAM_ADDRESS And &H3FFF) + (VDT.msxVDT.MSX_VDT_REG(14) And &H7) * 16384
    End Sub

    ''' <summary>
    ''' IN A,(n) and OUT (n),A forms, where the port comes from the caller and no flags change.
    ''' </summary>
    Public Sub gt_PORT_IN_A(ByVal iPort As Int32)
        Z80A.msxZ80A.Z80A_REG_A = GET_MSX_PORT(iPort)
    End Sub
    Public Sub gt_PORT_OUT_A(ByVal iPort As Int32)
        PUT_MSX_PORT(iPort, Z80A.msxZ80A.Z80A_REG_A)
    End Sub
    ''' <summary>
    ''' IN r,(C): the port comes from register C. N and H are cleared, PV is taken from Gi_P_Table
    ''' for the byte read, and S and Z follow the value.
    ''' </summary>
    Public Sub gt_PORT_IN(ByRef Reg8 As Int32)
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(0)
        Reg8 = GET_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C)
        Z80A.msxZ80A.PUT_Z80A_FLAG_H(0)
        Z80A.msxZ80A.PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
        Z80A.msxZ80A.PUT_Z80A_FLAG_S(Z80A.msxZ80A.giGet8Sign(Reg8))
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(Z80A.msxZ80A.giGet8Zero(Reg8))
    End Sub
    Public Sub gt_PORT_OUT(ByVal Reg8 As Int32)
        PUT_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C, Reg8)
    End Sub
    ''' <summary>
    ''' One step of a block input: the byte from port C is stored at HL, HL advances with 16-bit
    ''' wrap, B counts down, and Z is set only when B reaches 0.
    ''' </summary>
    Public Sub gt_INI()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
        MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL(), GET_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C))
        Z80A.msxZ80A.PUT_Z80A_REG_HL((Z80A.msxZ80A.GET_Z80A_REG_HL + 1) And &HFFFF)
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(IIf(Z80A.msxZ80A.Z80A_REG_B = 0, 1, 0))
    End Sub
    ''' <summary>
    ''' Repeats the INI step within this single call until B reaches 0. Each repeated step adds 21
    ''' to the clock and the final step adds 16. For example, starting with B = 3 adds 21 + 21 + 16
    ''' = 58.
    ''' </summary>
    Public Sub gt_INIR()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
Loop_Here:
        MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL(), GET_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C))
        Z80A.msxZ80A.PUT_Z80A_REG_HL((Z80A.msxZ80A.GET_Z80A_REG_HL + 1) And &HFFFF)
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        If Z80A.msxZ80A.Z80A_REG_B = 0 Then GoTo Loop_Out
        MSX.msxMSX.Gi_Z80A_CLOCK += 21
        GoTo Loop_Here
Loop_Out:
        MSX.msxMSX.Gi_Z80A_CLOCK += 16
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(1)
    End Sub
    ''' <summary>
    ''' Like gt_INI, but HL moves down through goGetLngToLng instead of up.
    ''' </summary>
    Public Sub gt_IND()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
        MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL(), GET_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C))
        Z80A.msxZ80A.PUT_Z80A_REG_HL(Z80A.msxZ80A.goGetLngToLng(Z80A.msxZ80A.GET_Z80A_REG_HL() - 1))
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(IIf(Z80A.msxZ80A.Z80A_REG_B = 0, 1, 0))
    End Sub
    ''' <summary>
    ''' Repeating form of gt_IND, with the same clock accounting as gt_INIR.
    ''' </summary>
    Public Sub gt_INDR()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
Loop_Here:
        MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL(), GET_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C))
        Z80A.msxZ80A.PUT_Z80A_REG_HL(Z80A.msxZ80A.goGetLngToLng(Z80A.msxZ80A.GET_Z80A_REG_HL() - 1))
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        If Z80A.msxZ80A.Z80A_REG_B = 0 Then GoTo Loop_Out
        MSX.msxMSX.Gi_Z80A_CLOCK += 21
        GoTo Loop_Here
Loop_Out:
        MSX.msxMSX.Gi_Z80A_CLOCK += 16
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(1)
    End Sub
    ''' <summary>
    ''' Output counterpart of gt_INI: the byte at HL is sent to port C through PUT_MSX_PORT, so any
    ''' port side effects happen once per byte.
    ''' </summary>
    Public Sub gt_OUTI()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
        PUT_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL()))
        Z80A.msxZ80A.PUT_Z80A_REG_HL((Z80A.msxZ80A.GET_Z80A_REG_HL + 1) And &HFFFF)
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(IIf(Z80A.msxZ80A.Z80A_REG_B = 0, 1, 0))
    End Sub
    ''' <summary>
    ''' Repeats gt_OUTI's step until B reaches 0, with clocks counted as in gt_INIR. The whole block
    ''' is sent before control returns.
    ''' </summary>
    Public Sub gt_OTIR()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
Loop_Here:
        PUT_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL()))
        Z80A.msxZ80A.PUT_Z80A_REG_HL((Z80A.msxZ80A.GET_Z80A_REG_HL + 1) And &HFFFF)
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        If Z80A.msxZ80A.Z80A_REG_B = 0 Then GoTo Loop_Out
        MSX.msxMSX.Gi_Z80A_CLOCK += 21
        GoTo Loop_Here
Loop_Out:
        MSX.msxMSX.Gi_Z80A_CLOCK += 16
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(1)
    End Sub
    ''' <summary>
    ''' Like gt_OUTI, but HL moves down.
    ''' </summary>
    Public Sub gt_OUTD()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
        PUT_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL()))
        Z80A.msxZ80A.PUT_Z80A_REG_HL(Z80A.msxZ80A.goGetLngToLng(Z80A.msxZ80A.GET_Z80A_REG_HL() - 1))
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(IIf(Z80A.msxZ80A.Z80A_REG_B = 0, 1, 0))
    End Sub
    ''' <summary>
    ''' Repeating form of gt_OUTD, with the same loop and clock accounting as gt_OTIR.
    ''' </summary>
    Public Sub gt_OTDR()
        Z80A.msxZ80A.PUT_Z80A_FLAG_N(1)
Loop_Here:
        PUT_MSX_PORT(Z80A.msxZ80A.Z80A_REG_C, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL()))
        Z80A.msxZ80A.PUT_Z80A_REG_HL(Z80A.msxZ80A.goGetLngToLng(Z80A.msxZ80A.GET_Z80A_REG_HL() - 1))
        Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.giGetIntToInt(Z80A.msxZ80A.Z80A_REG_B - 1)
        If Z80A.msxZ80A.Z80A_REG_B = 0 Then GoTo Loop_Out
        MSX.msxMSX.Gi_Z80A_CLOCK += 21
        GoTo Loop_Here
Loop_Out:
        MSX.msxMSX.Gi_Z80A_CLOCK += 16
        Z80A.msxZ80A.PUT_Z80A_FLAG_Z(1)
    End Sub

End Module
End Namespace
