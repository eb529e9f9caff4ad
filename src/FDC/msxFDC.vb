' Handles disk and cassette BIOS calls in host code instead of running the Z80 routines. Each
' handler takes its arguments from the Z80A registers and works against disk image files or an
' in-memory cassette buffer. Most handlers report the result through the carry flag, with an error
' code in A on failure, and every handler ends by loading a fixed address into PC. Disk handlers
' move whole 512-byte sectors through the shared dskBuffer, so each sector access overwrites
' whatever the previous one left there. Cassette handlers share a mode value, a byte counter and
' the PPI motor flag, and expect the order TAPION then TAPIN, or TAPOON then TAPOUT then TAPOOF.
Imports vnMSX2.PPI.msxPPI
Imports vnMSX2.Z80A.msxZ80A
Imports vnMSX2.MSX.msxMSX
Imports vnMSX2.MEM.msxMEM
Imports vnMSX2.FN.basFunction

Namespace FDC
Module msxFDC
    ''' <summary>
    ''' Polled by TAPION so that holding a key on the host cancels a cassette load.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Integer) As Integer
    ''' <summary>
    ''' Holds one cassette image of up to 65536 bytes. It is either loaded from a file for reading
    ''' or filled while recording, and Gi_MSX_TAPE_Count indexes it.
    ''' </summary>
    Public MSX_TAPE_Buffer(0 To &HFFFF) As Integer
    ''' <summary>
    ''' Holds one sector, one byte value per entry. Every LBA read fills it and every LBA write
    ''' saves it, so callers must use or refill it before the next disk access.
    ''' </summary>
    Public dskBuffer(0 To 511) As Integer
    Public dskCluster(0 To 1023) As Integer
    Public dskFAT12(0 To 1535) As Integer
    Public dskFAT12Entry(0 To 713) As Integer

    ''' <summary>
    ''' Cassette mode: 0 is idle, 1 is reading after TAPION, and 2 is recording after TAPOON.
    ''' </summary>
    Public Gi_MSX_TAPE_Work As Integer
    ''' <summary>
    ''' Index of the next byte in MSX_TAPE_Buffer. While recording, it is also the byte count that
    ''' fb_MSX_TAPE_File_Write saves.
    ''' </summary>
    Public Gi_MSX_TAPE_Count As Integer

    ''' <summary>
    ''' Base name of the current recording, set by TAPOON and reused by every TAPOOF until the next
    ''' new recording.
    ''' </summary>
    Public fsCasFile As String


    ''' <summary>
    ''' Resets only the cassette mode to idle; disk state is left as it is.
    ''' </summary>
    Public Sub MSX_INIT_FDC()
        Gi_MSX_TAPE_Work = 0
    End Sub
    ''' <summary>
    ''' The image name that DSKCHG last reported for drive A (the B field does the same for drive
    ''' B). A mismatch with the current name counts as a disk swap.
    ''' </summary>
    Public Gs_DSK_A_FILE_Bak As String
    Public Gs_DSK_B_FILE_Bak As String

    Public Const Gi_MSX_DISK_Dpb = 0
    ''' <summary>
    ''' Every disk handler reloads the selected drive's run counter with this value.
    ''' </summary>
    Public Const Gi_MSX_DISK_Run_Time = 20
    Public Gi_MSX_DISK_A_Run As Integer
    Public Gi_MSX_DISK_B_Run As Integer
    ''' <summary>
    ''' DSKIO: transfers B sectors starting at sector DE, to or from memory at HL. On failure it
    ''' sets carry with A holding 12 (B is zero), 6 (sector out of range) or 2 (no enabled drive).
    ''' </summary>
    Public Sub MSX_DISK_BIOS_DSKIO()
        Dim iDisk As Integer
        iDisk = 0
        ' Bit 0 of A picks drive A or B, and that drive must be enabled. There is no fallback to
        ' the other drive; iDisk stays 0 and the call fails with A=2.
        If (Z80A_REG_A And 1) = &H0 And Gi_DSK_A_ON = 1 Then
            iDisk = 1
        End If
        If (Z80A_REG_A And 1) = &H1 And Gi_DSK_B_ON = 1 Then
            iDisk = 2
        End If
        If iDisk <> 0 Then
            If iDisk = 1 Then
                Gi_MSX_DISK_A_Run = Gi_MSX_DISK_Run_Time
            End If
            If iDisk = 2 Then
                Gi_MSX_DISK_B_Run = Gi_MSX_DISK_Run_Time
            End If

            If Z80A_REG_B < 1 Then
                Z80A_REG_A = 12
                PUT_Z80A_FLAG_C(1)
            Else
                ' iAddr keeps advancing across sectors, so sector DE+i lands at HL+512*i.
                Dim iAddr As Integer = GET_Z80A_REG_HL()
                Dim iPage As Integer
                Dim iLba As Integer
                Dim iLoop As Integer

                For iLoop = 1 To Z80A_REG_B
                    iLba = GET_Z80A_REG_DE() + iLoop - 1
                    ' Only sectors 0 to 1439 exist. A failure partway through leaves earlier
                    ' sectors already transferred: with DE=1438 and B=3, sectors 1438 and 1439 are
                    ' moved, then sector 1440 fails with A=6.
                    If iLba < 0 Or iLba > 1439 Then
                        Z80A_REG_A = &H6
                        PUT_Z80A_FLAG_C(1)
                        GoTo aaa
                    Else
                        ' The carry flag on entry selects the direction: clear reads from the
                        ' image, set writes to it. Nothing in the loop changes the flag, so every
                        ' sector goes the same way.
                        If GET_Z80A_FLAG_C() = 0 Then
                            Gb_READ_MSX_DSK_LBA(iDisk, iLba)

                            For iPage = 0 To 511
                                PUT_MSX_MEMORY_SLOT2(iAddr, dskBuffer(iPage))
                                iAddr += 1
                            Next
                        Else
                            For iPage = 0 To 511
                                dskBuffer(iPage) = GET_MSX_MEMORY_SLOT2(iAddr)
                                iAddr += 1
                            Next
                            Gb_WRITE_MSX_DSK_LBA(iDisk, iLba)
                        End If

                    End If
                Next
                PUT_Z80A_FLAG_C(0)
            End If
        Else
            Z80A_REG_A = &H2
            PUT_Z80A_FLAG_C(1)
        End If
aaa:
        Z80A_REG_PC = &H4033
    End Sub
    ''' <summary>
    ''' DSKCHG: returns B=255 when the disk in the chosen drive counts as changed and B=1 when it
    ''' does not, always with carry clear for an enabled drive.
    ''' </summary>
    Public Sub MSX_DISK_BIOS_DSKCHG()
        Dim iDisk As Integer
        iDisk = 0
        If (Z80A_REG_A And 1) = &H0 And Gi_DSK_A_ON = 1 Then
            iDisk = 1
        End If
        If (Z80A_REG_A And 1) = &H1 And Gi_DSK_B_ON = 1 Then
            iDisk = 2
        End If
        If iDisk <> 0 Then
            If iDisk = 1 Then
                Gi_MSX_DISK_A_Run = Gi_MSX_DISK_Run_Time
            End If
            If iDisk = 2 Then
                Gi_MSX_DISK_B_Run = Gi_MSX_DISK_Run_Time
            End If

            ' A different file name is reported as changed without reading the image. Storing the
            ' new name means the next call falls through to the media-byte check instead.
            If iDisk = 1 AndAlso Gs_DSK_A_FILE <> Gs_DSK_A_FILE_Bak Then
                Gs_DSK_A_FILE_Bak = Gs_DSK_A_FILE
                Z80A_REG_B = 255
                PUT_Z80A_FLAG_C(0)
            ElseIf iDisk = 2 AndAlso Gs_DSK_B_FILE <> Gs_DSK_B_FILE_Bak Then
                Gs_DSK_B_FILE_Bak = Gs_DSK_B_FILE
                Z80A_REG_B = 255
                PUT_Z80A_FLAG_C(0)
            Else
                Gb_READ_MSX_DSK_LBA(iDisk, 0)
                ' Compares C with byte 21 of sector 0, the byte that GETDPB copies to HL+1 as the
                ' media type.
                Z80A_REG_B = IIf(Z80A_REG_C = dskBuffer(21), 1, 255)
                PUT_Z80A_FLAG_C(0)
            End If

        Else
            Z80A_REG_A = &H2
            PUT_Z80A_FLAG_C(1)
        End If
        Z80A_REG_PC = &H4033
    End Sub
    ''' <summary>
    ''' GETDPB: reads sector 0 and writes a parameter block to HL+1 through HL+18. Two-byte values
    ''' are stored low byte first.
    ''' </summary>
    Public Sub MSX_DISK_BIOS_GETDPB()
        Dim iDisk As Integer
        Dim iTemp As Integer
        Dim iBytePerSector As Integer
        Dim iTotalSector As Integer
        Dim iSectorPerFat As Integer
        Dim iReservedSector As Integer


        iDisk = 0
        If (Z80A_REG_A And 1) = &H0 And Gi_DSK_A_ON = 1 Then
            iDisk = 1
        End If
        If (Z80A_REG_A And 1) = &H1 And Gi_DSK_B_ON = 1 Then
            iDisk = 2
        End If
        If iDisk <> 0 Then
            If iDisk = 1 Then
                Gi_MSX_DISK_A_Run = Gi_MSX_DISK_Run_Time
            End If
            If iDisk = 2 Then
                Gi_MSX_DISK_B_Run = Gi_MSX_DISK_Run_Time
            End If

            Gb_READ_MSX_DSK_LBA(iDisk, 0)

            ' Boot-sector words are little-endian. For example, bytes &HB=&H00 and &HC=&H02 give
            ' 512.
            iBytePerSector = ((dskBuffer(&HC) * &H100) + dskBuffer(&HB))
            iTotalSector = ((dskBuffer(&H14) * &H100) + dskBuffer(&H13))
            iSectorPerFat = ((dskBuffer(&H17) * &H100) + dskBuffer(&H16))
            iReservedSector = ((dskBuffer(&HF) * &H100) + dskBuffer(&HE))

            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 1, dskBuffer(&H15))     'Media type
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 2, dskBuffer(&HB))     'Byte per Sector
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 3, dskBuffer(&HC))     'Byte per Sector
            ' For 512 bytes per sector: 512/32=16, so the value stored at HL+4 is 15.
            iTemp = giInt(CStr(iBytePerSector / 32)) - 1
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 4, iTemp)      'Cluster Mask
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 5, giLen(gsCStr(giVal(gsBin(iTemp, 0)), 0))) 'Cluster Shift
            ' Sectors per cluster minus one; for example, 2 sectors per cluster gives 1.
            iTemp = dskBuffer(&HD) - 1
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 6, iTemp)     'Cluster Mask
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 7, giLen(gsCStr(giVal(gsBin(iTemp, 0)), 0)) + 1)     'Cluster Shift

            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 8, dskBuffer(&HE))     'FirstFAT Sector
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 9, dskBuffer(&HF))     'FirstFAT Sector

            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 10, dskBuffer(&H10))     'Number of FAT
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 11, dskBuffer(&H11))     'Number of RootFolder


            ' First data sector = reserved + FAT copies * sectors per FAT + root sectors. Example:
            ' with 1 reserved sector, 2 FATs of 2 sectors, 64 root entries and 512 bytes per
            ' sector, this is 1+4+2048/512 = 9.
            iTemp = iReservedSector + dskBuffer(&H10) * iSectorPerFat
            ' "/" divides in floating point, and assigning the result to an Integer rounds it, so
            ' a root size that is not a whole number of sectors is rounded, not truncated.
            iTemp = (iTemp + ((32 * dskBuffer(&H11)) / iBytePerSector))
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 12, iTemp And &HFF)     'FirstDATA Sector
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 13, giInt(CStr(iTemp / 256)) And &HFF)     'FirstDATA Sector

            ' Maximum cluster = (total sectors - first data sector) / sectors per cluster. For
            ' example, (729-9)/2 = 360, split into the low byte at HL+14 and the high byte at
            ' HL+15.
            iTemp = ((iTotalSector - iTemp) / dskBuffer(&HD))
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 14, iTemp And &HFF)     'Maxim Cluster
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 15, giInt(CStr(iTemp / 256)) And &HFF)     'Maxim Cluster

            ' Only the low byte of sectors per FAT is stored.
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 16, dskBuffer(&H16))     'SectorPerFat
            ' Recomputed because iTemp was reused above. The root folder starts right after the
            ' FATs: 1+2*2 = 5 in the earlier example.
            iTemp = iReservedSector + dskBuffer(&H10) * iSectorPerFat
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 17, iTemp And &HFF)     'RootFolder First
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL() + 18, giInt(CStr(iTemp / 256)) And &HFF)     'RootFolder First

            PUT_Z80A_FLAG_C(0)
        Else
            Z80A_REG_A = &H2
            PUT_Z80A_FLAG_C(1)
        End If
        Z80A_REG_PC = &H4033
    End Sub
    ''' <summary>
    ''' DSKFMT: takes the drive from bit 0 of D rather than A, and rebuilds the whole image,
    ''' ignoring any other format parameters in the registers.
    ''' </summary>
    Public Sub MSX_DISK_BIOS_DSKFMT()
        Dim iDisk As Integer
        Dim sDsk As String
        iDisk = 0
        If (Z80A_REG_D And 1) = &H0 And Gi_DSK_A_ON = 1 Then
            iDisk = 1
            sDsk = Gs_DSK_A_FILE
        End If
        If (Z80A_REG_D And 1) = &H1 And Gi_DSK_B_ON = 1 Then
            iDisk = 2
            sDsk = Gs_DSK_B_FILE
        End If
        If iDisk <> 0 Then
            If iDisk = 1 Then
                Gi_MSX_DISK_A_Run = Gi_MSX_DISK_Run_Time
            End If
            If iDisk = 2 Then
                Gi_MSX_DISK_B_Run = Gi_MSX_DISK_Run_Time
            End If
            Gt_Disk_B_Create(iDisk)

            PUT_Z80A_FLAG_C(0)

        Else
            Z80A_REG_A = &H2
            PUT_Z80A_FLAG_C(1)
        End If
        Z80A_REG_PC = &H4033
    End Sub

    ''' <summary>
    ''' TAPION: prepares reading from the cassette file named in Gs_CAS_FILE. It sets carry if the
    ''' key is held, the name is unusable or the file yields no bytes.
    ''' </summary>
    Public Sub MSX_TAPE_BIOS_TAPION()
        ' The high bit of GetAsyncKeyState means the key (&H7B, F12) is down at the moment of the
        ' call.
        If (GetAsyncKeyState(&H7B) And &H8000) > 0 Then
            Gi_MSX_TAPE_Work = 0
            PUT_Z80A_FLAG_C(1)
        Else
            ' Only names containing "MSX~" are accepted, which matches the names that TAPOON gives
            ' recordings.
            If Gs_CAS_FILE = "" Or giInStr(1, Gs_CAS_FILE, "MSX~") = 0 Then
                Gi_MSX_TAPE_Work = 0
                PUT_Z80A_FLAG_C(1)
            Else
                ' When already reading, the current position is kept, so a second TAPION continues
                ' where the last TAPIN stopped. Otherwise the file is loaded and the position
                ' rewinds to 0.
                If Gi_MSX_TAPE_Work <> 1 Then
                    If fb_MSX_TAPE_File_Read() Then
                        Gi_MSX_TAPE_Count = 0
                    Else
                        Gi_MSX_TAPE_Work = 0
                        PUT_Z80A_FLAG_C(1)
                        GoTo aaa
                    End If
                End If
                Gi_MSX_TAPE_Work = 1
                ' 0 marks the motor running. TAPIN ends reading once TAPIOF or STMOTR sets this
                ' flag to 1.
                MSX_PPI_REG_C_CMT = 0
                PUT_Z80A_FLAG_C(0)
            End If
        End If
aaa:
        Z80A_REG_PC = &HD11
    End Sub
    ''' <summary>
    ''' TAPIN: returns the next cassette byte in A with carry clear, or sets carry when not reading
    ''' or when reading has ended.
    ''' </summary>
    Public Sub MSX_TAPE_BIOS_TAPIN()
        If Gi_MSX_TAPE_Work <> 1 Then
            PUT_Z80A_FLAG_C(1)
        Else
            ' The buffer is zero-filled before loading, so past the end of the file TAPIN returns
            ' zeros until the index passes &HFFFF.
            If MSX_PPI_REG_C_CMT = 1 Or Gi_MSX_TAPE_Count > &HFFFF Then
                ' Going back to idle makes the next TAPION reload the file from the start.
                Gi_MSX_TAPE_Work = 0
                PUT_Z80A_FLAG_C(1)
            Else
                Z80A_REG_A = MSX_TAPE_Buffer(Gi_MSX_TAPE_Count)
                Gi_MSX_TAPE_Count += 1
                PUT_Z80A_FLAG_C(0)
            End If
        End If
        Z80A_REG_PC = &HD11

    End Sub
    ''' <summary>
    ''' TAPIOF: while reading, it only stops the motor and keeps the position. A TAPION before the
    ''' next TAPIN restarts the motor and resumes from the same byte.
    ''' </summary>
    Public Sub MSX_TAPE_BIOS_TAPIOF()
        If Gi_MSX_TAPE_Work = 1 Then
            MSX_PPI_REG_C_CMT = 1
        Else
            Gi_MSX_TAPE_Work = 0
        End If
        Z80A_REG_PC = &HD11

    End Sub
    ''' <summary>
    ''' TAPOON: a nonzero A starts a new recording at position 0; A=0 only continues a recording
    ''' already in mode 2.
    ''' </summary>
    Public Sub MSX_TAPE_BIOS_TAPOON()
        If Z80A_REG_A <> 0 Then
            Gi_MSX_TAPE_Work = 2
            Gi_MSX_TAPE_Count = 0
            ' The name has the form MSX~yyyyMMdd~HHmmss, and TAPION accepts it because it contains
            ' "MSX~".
            fsCasFile = "MSX~" & Date.Now.ToString("yyyyMMdd") & "~" & Date.Now.ToString("HHmmss")
        Else
            ' The count is not reset here, so resumed bytes are appended after those already
            ' recorded.
            If Gi_MSX_TAPE_Work <> 2 Then
                Gi_MSX_TAPE_Work = 0
                PUT_Z80A_FLAG_C(1)
                GoTo aaa
            End If
        End If
        MSX_PPI_REG_C_CMT = 0
        PUT_Z80A_FLAG_C(0)
aaa:
        Z80A_REG_PC = &HD11
    End Sub
    Public Sub MSX_TAPE_BIOS_TAPOUT()
        If Gi_MSX_TAPE_Work <> 2 Then
            PUT_Z80A_FLAG_C(1)
        Else
            ' The flag value 1 comes from TAPOOF or STMOTR and ends recording. A full buffer only
            ' refuses the byte, so TAPOOF still writes what was recorded.
            If MSX_PPI_REG_C_CMT = 1 Or Gi_MSX_TAPE_Count > &HFFFF Then
                If MSX_PPI_REG_C_CMT = 1 Then Gi_MSX_TAPE_Work = 0
                PUT_Z80A_FLAG_C(1)
            Else
                MSX_TAPE_Buffer(Gi_MSX_TAPE_Count) = Z80A_REG_A
                Gi_MSX_TAPE_Count += 1
                PUT_Z80A_FLAG_C(0)
            End If
        End If
        Z80A_REG_PC = &HD11
    End Sub
    ''' <summary>
    ''' TAPOOF: while recording, it saves the file and stops the motor but leaves mode 2 set. The
    ''' next TAPOUT turns the mode idle. A TAPOON with A=0 before that resumes recording, and a
    ''' later TAPOOF overwrites the same file with the longer content.
    ''' </summary>
    Public Sub MSX_TAPE_BIOS_TAPOOF()
        If Gi_MSX_TAPE_Work = 2 Then
            MSX_PPI_REG_C_CMT = 1
            fb_MSX_TAPE_File_Write()
        Else
            Gi_MSX_TAPE_Work = 0
        End If
        Z80A_REG_PC = &HD11

    End Sub
    ''' <summary>
    ''' STMOTR: A=0 stops the motor, A=1 starts it, A=255 toggles it, and any other value leaves it
    ''' unchanged.
    ''' </summary>
    Public Sub MSX_TAPE_BIOS_STMOTR()
        If Z80A_REG_A = 0 Then MSX_PPI_REG_C_CMT = 1
        If Z80A_REG_A = 1 Then MSX_PPI_REG_C_CMT = 0
        If Z80A_REG_A = 255 Then
            If MSX_PPI_REG_C_CMT = 0 Then
                MSX_PPI_REG_C_CMT = 1
            Else
                MSX_PPI_REG_C_CMT = 0
            End If
        End If
        Z80A_REG_PC = &HD11
    End Sub
    ''' <summary>
    ''' Loads Gs_CAS_FILE into MSX_TAPE_Buffer and returns True only if at least one byte was read.
    ''' A missing or empty file returns False.
    ''' </summary>
    Public Function fb_MSX_TAPE_File_Read() As Boolean
        Dim bRead As Boolean = False
        Dim iBun As Integer
        Dim objFileRead As System.IO.FileStream
        Dim objBinaryRead As System.IO.BinaryReader
        ' Zero-filling first stops bytes from an earlier, longer tape from showing up after the
        ' end of this one.
        For iBun = 0 To &HFFFF
            MSX_TAPE_Buffer(iBun) = 0
        Next
        If Not System.IO.File.Exists(Gs_CAS_FILE) Then Return bRead
        objFileRead = New System.IO.FileStream(Gs_CAS_FILE, System.IO.FileMode.Open)
        objBinaryRead = New System.IO.BinaryReader(objFileRead)
        iBun = 0
        ' The loop ends only on an exception: either the end of the stream or the store at index
        ' 65536. Files longer than 65536 bytes are therefore cut off at that size.
        Do While 1 = 1
            Try
                MSX_TAPE_Buffer(iBun) = objBinaryRead.ReadByte
                iBun += 1
            Catch ex As Exception
                Dim sTemp As String
                sTemp = ex.ToString
                objBinaryRead.Close()
                Exit Do
            End Try
        Loop
        objBinaryRead.Close()
        If iBun > 0 Then bRead = True
        fb_MSX_TAPE_File_Read = bRead
    End Function

    ''' <summary>
    ''' Saves the first Gi_MSX_TAPE_Count recorded bytes to a new file named from fsCasFile plus a
    ''' suffix taken from the recording.
    ''' </summary>
    Public Sub fb_MSX_TAPE_File_Write()
        Dim objFileWrite As System.IO.FileStream
        Dim objBinaryWrite As System.IO.BinaryWriter

        Dim sTemp As String
        Dim iLine As Integer
        Dim iWork As Integer
        sTemp = ""
        ' Only printable ASCII from bytes 10 to 15 of the recording is kept, less the characters
        ' that file names refuse. Example: "AB:/  " becomes fsCasFile & "~AB.CAS".
        For iLine = 10 To 15
            iWork = MSX_TAPE_Buffer(iLine)
            If iWork >= 32 And iWork <= 126 And giInStr(1, "\/:*?""<>|", gsChr(iWork)) = 0 Then
                sTemp += gsChr(iWork)
            End If
        Next
        sTemp = gsTrim(sTemp)
        If sTemp <> "" Then
            sTemp = "~" & sTemp
        End If
        sTemp = fsCasFile & sTemp & ".CAS"
        ' The name has no folder, so the file goes to the process's current directory.
        ' FileMode.Create replaces any file with the same name.
        objFileWrite = New System.IO.FileStream(sTemp, System.IO.FileMode.Create)
        objBinaryWrite = New System.IO.BinaryWriter(objFileWrite)

        For iLine = 0 To Gi_MSX_TAPE_Count - 1
            objBinaryWrite.BaseStream.WriteByte(MSX_TAPE_Buffer(iLine))
        Next
        objBinaryWrite.Close()
    End Sub
    ''' <summary>
    ''' Formats the image of drive iDisk. FileMode.Open in the LBA writer means the file must
    ''' already exist; zeroing sectors 0 to 1439 extends it to full size if it is shorter.
    ''' </summary>
    Public Sub Gt_Disk_B_Create(ByVal iDisk As Integer)
        Dim iLoop As Integer
        Dim bWrite As Boolean
        For iLoop = 0 To 511
            dskBuffer(iLoop) = 0
        Next

        For iLoop = 0 To 1439
            bWrite = Gb_WRITE_MSX_DSK_LBA(iDisk, iLoop)
        Next

        ' dskBuffer is still zero after the wipe, so sectors 1 and 4 get these three bytes
        ' followed by zeros.
        dskBuffer(&H0) = &HF9
        dskBuffer(&H1) = &HFF
        dskBuffer(&H2) = &HFF
        bWrite = Gb_WRITE_MSX_DSK_LBA(iDisk, &H1)
        bWrite = Gb_WRITE_MSX_DSK_LBA(iDisk, &H4)
        ' The boot sector is written last because loading it overwrites dskBuffer.
        Gt_Read_MSX_DISK_BOOT()
        For iLoop = 0 To 511
            ' Each byte takes three characters in the text, two hex digits and a space, so byte i
            ' starts at character i*3+1; byte 2, for example, starts at character 7.
            dskBuffer(iLoop) = giHex8ToInt(gsTrim(gsMid(MSX_DISK_BOOT, iLoop * 3 + 1, 2)))
        Next
        bWrite = Gb_WRITE_MSX_DSK_LBA(iDisk, &H0)


    End Sub
    ''' <summary>
    ''' The CHS read and write functions only convert head, track and sector to an LBA and call the
    ''' LBA version.
    ''' </summary>
    Public Function Gb_READ_MSX_DSK_CHS(ByVal iDisk As Integer, ByVal iHead As Integer, ByVal iTrack As Integer, ByVal iSector As Integer) As Boolean
        Dim bReturn As Boolean = Gb_READ_MSX_DSK_LBA(iDisk, Gi_GET_CHS_TO_LBA(iHead, iTrack, iSector))
        Return bReturn
    End Function
    Public Function Gb_WRITE_MSX_DSK_CHS(ByVal iDisk As Integer, ByVal iHead As Integer, ByVal iTrack As Integer, ByVal iSector As Integer) As Boolean
        Dim bReturn As Boolean = Gb_WRITE_MSX_DSK_LBA(iDisk, Gi_GET_CHS_TO_LBA(iHead, iTrack, iSector))
        Return bReturn
    End Function
    ''' <summary>
    ''' Reads sector iLba of drive iDisk (1 or 2) into dskBuffer. Any other drive number returns
    ''' False and leaves the buffer untouched; a missing file raises an exception from FileStream.
    ''' </summary>
    Public Function Gb_READ_MSX_DSK_LBA(ByVal iDisk As Integer, ByVal iLba As Integer) As Boolean
        Dim bReturn As Boolean = False
        Dim sDisk As String = ""
        Dim objFileRead As System.IO.FileStream
        Dim objBinaryRead As System.IO.BinaryReader
        Dim iBun As Integer
        Dim iLoop As Integer
        Dim iSeek As Integer


        If iDisk < 1 Or iDisk > 2 Then Return False
        If iDisk = 1 Then sDisk = Gs_DSK_A_FILE
        If iDisk = 2 Then sDisk = Gs_DSK_B_FILE

        iBun = iLba
        iSeek = iBun * 512
        objFileRead = New System.IO.FileStream(sDisk, System.IO.FileMode.Open)
        objBinaryRead = New System.IO.BinaryReader(objFileRead)
        For iLoop = 0 To 511
            ' The stream seeks before every byte. Positions past the end of the file make ReadByte
            ' return -1, which is stored as-is.
            objBinaryRead.BaseStream.Seek(iSeek, System.IO.SeekOrigin.Begin)
            iSeek += 1
            dskBuffer(iLoop) = objBinaryRead.BaseStream.ReadByte
        Next
        objBinaryRead.Close()
        bReturn = True
        Return bReturn
    End Function
    ''' <summary>
    ''' Writes dskBuffer to sector iLba of drive iDisk, returning False only for a drive number
    ''' other than 1 or 2. Writing past the end of the file extends it.
    ''' </summary>
    Public Function Gb_WRITE_MSX_DSK_LBA(ByVal iDisk As Integer, ByVal iLba As Integer) As Boolean
        Dim bReturn As Boolean = False
        Dim sDisk As String = ""
        Dim iLoop As Integer
        Dim iSeek As Integer
        Dim iBun As Integer
        Dim objFileWrite As System.IO.FileStream
        Dim objBinaryWrite As System.IO.BinaryWriter

        If iDisk < 1 Or iDisk > 2 Then Return False
        If iDisk = 1 Then sDisk = Gs_DSK_A_FILE
        If iDisk = 2 Then sDisk = Gs_DSK_B_FILE

        iBun = iLba
        iSeek = iBun * 512
        objFileWrite = New System.IO.FileStream(sDisk, System.IO.FileMode.Open)
        objBinaryWrite = New System.IO.BinaryWriter(objFileWrite)
        For iLoop = 0 To 511
            objBinaryWrite.BaseStream.Seek(iSeek, System.IO.SeekOrigin.Begin)
            iSeek += 1
            ' Each entry is converted implicitly to Byte, so buffer values must be in the range 0
            ' to 255.
            objBinaryWrite.BaseStream.WriteByte(dskBuffer(iLoop))
        Next
        objBinaryWrite.Close()
        bReturn = True
        Return bReturn

    End Function
    ''' <summary>
    ''' Each cluster is two sectors and cluster 2 starts at sector 14; for example, cluster 5 maps
    ''' to (5-2)*2+14 = 20.
    ''' </summary>
    Public Function Gi_GET_CLUSTER_TO_LBA(ByVal iCluster As Integer) As Integer
        Dim iLba As Integer = -1
        iLba = (iCluster - 2) * 2 + 14
        Return iLba
    End Function
    ''' <summary>
    ''' Two heads and nine sectors per track, with sectors numbered from 1: head 1, track 2, sector
    ''' 3 gives (2*2+1)*9+2 = 47.
    ''' </summary>
    Public Function Gi_GET_CHS_TO_LBA(ByVal iHead As Integer, ByVal iTrack As Integer, ByVal iSector As Integer) As Integer
        Dim iLba As Integer = -1
        iLba = (iTrack * 2 + iHead) * 9 + (iSector - 1)
        Return iLba
    End Function
    ''' <summary>
    ''' Builds the boot sector as hex text: 32 lines of 16 space-separated bytes, 512 bytes in all,
    ''' which Gt_Disk_B_Create parses.
    ''' </summary>
    Public Sub Gt_Read_MSX_DISK_BOOT()
        Dim sDump As String = ""
        sDump = sDump & "EB FE 90 76 62 4D 53 58 64 73 6B 00 02 02 01 00 "
        sDump = sDump & "02 70 00 A0 05 F9 03 00 09 00 02 00 00 00 D0 ED "
        sDump = sDump & "53 58 C0 32 C2 C0 36 55 23 36 C0 31 1F F5 11 9D "
        sDump = sDump & "C0 0E 0F CD 7D F3 3C 28 28 11 00 01 0E 1A CD 7D "
        sDump = sDump & "F3 21 01 00 22 AB C0 21 00 3F 11 9D C0 0E 27 CD "
        sDump = sDump & "7D F3 C3 00 01 57 C0 CD 00 00 79 E6 FE FE 02 20 "
        sDump = sDump & "07 3A C2 C0 A7 CA 22 40 11 77 C0 0E 09 CD 7D F3 "
        sDump = sDump & "0E 07 CD 7D F3 18 B4 42 6F 6F 74 20 65 72 72 6F "
        sDump = sDump & "72 0D 0A 50 72 65 73 73 20 61 6E 79 20 6B 65 79 "
        sDump = sDump & "20 66 6F 72 20 72 65 74 72 79 0D 0A 24 00 4D 53 "
        sDump = sDump & "58 44 4F 53 20 20 53 59 53 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 F3 2A "
        sDump = sDump & "51 F3 11 00 01 19 01 00 01 11 00 C1 ED B0 3A EE "
        sDump = sDump & "C0 47 11 EF C0 21 00 00 CD 51 52 F3 76 C9 18 64 "
        sDump = sDump & "3A AF 80 F9 CA 6D 48 D3 A5 0C 8C 2F 9C CB E9 89 "
        sDump = sDump & "D2 00 32 26 40 94 61 19 20 E6 80 6D 8A 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        sDump = sDump & "00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 "
        MSX_DISK_BOOT = sDump
    End Sub
    ''' <summary>
    ''' Filled by Gt_Read_MSX_DISK_BOOT and read only by Gt_Disk_B_Create.
    ''' </summary>
    Public MSX_DISK_BOOT As String
    Public fiDisk As Integer
End Module
End Namespace
