' Emulates the MSX address space: a 4 x 64K array holds each slot's view, while two separate 4M
' arrays hold the cartridge ROM image and mapper RAM. Reads and writes go through GET_MSX_MEMORY
' and PUT_MSX_MEMORY. These split the 64K address into four 16K pages and look up the slot chosen
' for each page in Gi_MEM_PAGE0..3. When GiMSX2 is 1 and that slot is 2, they redirect to the
' mapper routines, which use the segment held in Gi_RAM_PAGE0..3. Writes first check Gi_Big32K_ROM
' and Gi_ROM_TYPE, and may switch cartridge banks by copying 8K or 16K blocks from MSX_ROM into
' slot 1. MSX_INIT_MEM resets all arrays and page selections before use.
Imports vnMSX2.TBL.msxTBL
Imports vnMSX2.MSX.msxMSX

Namespace MEM
Module msxMEM
    ''' <summary>
    ''' The first index is the slot number 0 to 3 as stored in Gi_MEM_PAGE0..3, and the second is
    ''' the full 16-bit address, so each slot keeps its own complete 64K image.
    ''' </summary>
    Public MSX_MEM(3, 65535) As Integer
    ''' <summary>
    ''' The bank-switching routines read from here at bank number times 8192 or 16384, so a full
    ''' copy stays inside the array only for an 8K bank up to 511 or a 16K bank up to 255.
    ''' </summary>
    Public MSX_ROM(4194303) As Integer     ' This is the place where all ROM will be put 4096*1024 byte = 4M bytes
    ''' <summary>
    ''' Each value is used directly as the first index of MSX_MEM, so it must stay within 0 to 3.
    ''' Writes reach MSX_MEM only when it is 2, and mapper RAM is used instead when GiMSX2 is 1 and
    ''' it is 2.
    ''' </summary>
    Public Gi_MEM_PAGE0 As Integer      ' 0=BIOS ROM, 1=EXT ROM, 2=RAM
    Public Gi_MEM_PAGE1 As Integer
    Public Gi_MEM_PAGE2 As Integer
    Public Gi_MEM_PAGE3 As Integer

    Public Gi_MEM_EXT_PAGE0 As Integer      ' Used for extend slot 
    Public Gi_MEM_EXT_PAGE1 As Integer
    Public Gi_MEM_EXT_PAGE2 As Integer
    Public Gi_MEM_EXT_PAGE3 As Integer

    ''' <summary>
    ''' When 1, PUT_MSX_MEMORY first treats writes as cartridge bank-switch commands, chosen by
    ''' Gi_ROM_TYPE.
    ''' </summary>
    Public Gi_Big32K_ROM As Integer

    ''' <summary>
    ''' The slot-2 pages address this array on MSX2 through a segment number plus a 16K offset,
    ''' instead of through MSX_MEM.
    ''' </summary>
    Public MSX_RAM(4194303) As Integer          ' 32768*128 byte = 4194304
    ''' <summary>
    ''' Segment numbers for each 16K page, set by MSX_MEMORY_CHANGE and looked up in Go_M_Table16384
    ''' to find the base index into MSX_RAM.
    ''' </summary>
    Public Gi_RAM_PAGE0 As Integer
    Public Gi_RAM_PAGE1 As Integer
    Public Gi_RAM_PAGE2 As Integer
    Public Gi_RAM_PAGE3 As Integer

    ''' <summary>
    ''' Clears every memory array entry to zero and resets the page selections. The RAM segments are
    ''' set in reverse order, so page 0 gets segment 3 and page 3 gets segment 0.
    ''' </summary>
    Public Sub MSX_INIT_MEM()
        Dim i As Integer
        Dim j As Integer

        For i = 0 To 3
            For j = 0 To 65535
                MSX_MEM(i, j) = 0
            Next
        Next
        Gi_MEM_PAGE0 = 0   ' Memory segment setting
        Gi_MEM_PAGE1 = 0
        Gi_MEM_PAGE2 = 0
        Gi_MEM_PAGE3 = 0

        Gi_MEM_EXT_PAGE0 = 0
        Gi_MEM_EXT_PAGE1 = 0
        Gi_MEM_EXT_PAGE2 = 0
        Gi_MEM_EXT_PAGE3 = 0

        ' The ROM image is wiped too, so a cartridge must be loaded into MSX_ROM after this call,
        ' not before.
        For i = 0 To 4194303
            MSX_ROM(i) = 0
        Next
        Gi_Big32K_ROM = 0

        For i = 0 To 4194303
            MSX_RAM(i) = 0
        Next

        Gi_RAM_PAGE0 = 3    ' 0 1 2 3 RAM BLOCK NUMBER
        Gi_RAM_PAGE1 = 2
        Gi_RAM_PAGE2 = 1
        Gi_RAM_PAGE3 = 0
    End Sub
    ''' <summary>
    ''' Reads one address in slot 2 whatever the current page selections are. On MSX2 it passes -1,
    ''' so the mapper routine derives the page from the address itself; for example &amp;H8123 gives
    ''' page 2 and uses Gi_RAM_PAGE2.
    ''' </summary>
    Public Function GET_MSX_MEMORY_SLOT2(ByVal oAddr As Int32) As Integer
        ' For VDP only, normal virtual memory
        If GiMSX2 = 0 Then
            Return MSX_MEM(2, oAddr)
        Else
            Return GET_MSX_MEMORY_MAPPER(oAddr, -1)
        End If
    End Function
    ''' <summary>
    ''' Write counterpart of GET_MSX_MEMORY_SLOT2, with the same slot-2 or mapper choice and no ROM
    ''' or bank-switch checks.
    ''' </summary>
    Public Sub PUT_MSX_MEMORY_SLOT2(ByVal oAddr As Int32, ByVal iVal As Integer)
        If GiMSX2 = 0 Then
            MSX_MEM(2, oAddr) = (iVal)
        Else
            Call PUT_MSX_MEMORY_MAPPER(oAddr, iVal, -1)
        End If
    End Sub
    ''' <summary>
    ''' Exactly one of the four range tests matches an address from 0 to &amp;HFFFF; for example
    ''' &amp;H8005 with Gi_MEM_PAGE2 = 1 returns MSX_MEM(1, &amp;H8005). An address outside that
    ''' range matches none and returns 0.
    ''' </summary>
    Public Function GET_MSX_MEMORY(ByVal oAddr As Int32) As Integer
        Dim temp As Integer
        temp = 0
        If oAddr >= &H0 And oAddr <= &H3FFF Then
            If GiMSX2 = 1 And Gi_MEM_PAGE0 = 2 Then
                temp = GET_MSX_MEMORY_MAPPER(oAddr, 0)
            Else
                temp = MSX_MEM(Gi_MEM_PAGE0, oAddr)
            End If
        End If

        If oAddr >= &H4000 And oAddr <= &H7FFF Then
            If GiMSX2 = 1 And Gi_MEM_PAGE1 = 2 Then
                temp = GET_MSX_MEMORY_MAPPER(oAddr, 1)
            Else
                temp = MSX_MEM(Gi_MEM_PAGE1, oAddr)
            End If
        End If

        If oAddr >= &H8000 And oAddr <= &HBFFF Then
            If GiMSX2 = 1 And Gi_MEM_PAGE2 = 2 Then
                temp = GET_MSX_MEMORY_MAPPER(oAddr, 2)
            Else
                temp = MSX_MEM(Gi_MEM_PAGE2, oAddr)
            End If
        End If

        If oAddr >= &HC000 And oAddr <= &HFFFF Then
            If GiMSX2 = 1 And Gi_MEM_PAGE3 = 2 Then
                temp = GET_MSX_MEMORY_MAPPER(oAddr, 3)
            Else
                temp = MSX_MEM(Gi_MEM_PAGE3, oAddr)
            End If
        End If
        Return temp
    End Function
    ''' <summary>
    ''' Bank switching runs before the normal write, so a write in a cartridge control range changes
    ''' banks and then falls through to the page write below, which drops it when the page is in
    ''' slot 1.
    ''' </summary>
    Public Sub PUT_MSX_MEMORY(ByVal oAddr As Int32, ByVal iVal As Integer)

        ' ########################################
        If Gi_Big32K_ROM = 1 Then
            ' Konami mapping: a write anywhere inside an 8K window switches that window, and the
            ' written value is the 8K bank number.
            If Gi_ROM_TYPE = 0 Then     ' Konami
                If Gi_MEM_PAGE1 = 1 Then
                    If oAddr >= &H4000 And oAddr <= &H5FFF Then
                        Call Move_Rom_To_Page_Konami4(1, iVal)
                    End If
                    If oAddr >= &H6000 And oAddr <= &H7FFF Then
                        ' For example, writing 5 anywhere in &H6000..&H7FFF copies MSX_ROM indices
                        ' 40960 to 49151 into MSX_MEM(1, &H6000..&H7FFF).
                        Call Move_Rom_To_Page_Konami4(2, iVal)
                    End If
                End If
                If Gi_MEM_PAGE2 = 1 Then
                    If oAddr >= &H8000 And oAddr <= &H9FFF Then
                        Call Move_Rom_To_Page_Konami4(3, iVal)
                    End If
                    If oAddr >= &HA000 And oAddr <= &HBFFF Then
                        Call Move_Rom_To_Page_Konami4(4, iVal)
                    End If
                End If
            End If

            ' Only the 2K area starting at &H5000, &H7000, &H9000 or &HB000 switches a window
            ' here; other writes in the window leave the banks unchanged.
            If Gi_ROM_TYPE = 1 Then    ' Konami with SCC
                If Gi_MEM_PAGE1 = 1 Then
                    If oAddr >= &H5000 And oAddr <= &H57FF Then
                        Call Move_Rom_To_Page_Konami5(1, iVal)
                    End If
                    If oAddr >= &H7000 And oAddr <= &H77FF Then
                        Call Move_Rom_To_Page_Konami5(2, iVal)
                    End If
                End If
                If Gi_MEM_PAGE2 = 1 Then
                    If oAddr >= &H9000 And oAddr <= &H97FF Then
                        Call Move_Rom_To_Page_Konami5(3, iVal)
                    End If
                    If oAddr >= &HB000 And oAddr <= &HB7FF Then
                        Call Move_Rom_To_Page_Konami5(4, iVal)
                    End If
                End If
            End If

            ' All four 8K windows are switched from control areas in page 1, so these writes need
            ' slot 1 in page 1 even when the window being changed is at &H8000 or &HA000.
            If Gi_ROM_TYPE = 2 Then         ' ASC8
                If Gi_MEM_PAGE1 = 1 Then
                    If oAddr >= &H6000 And oAddr <= &H67FF Then
                        Call Move_Rom_To_Page_Ascii8(1, iVal)
                    End If
                    If oAddr >= &H6800 And oAddr <= &H6FFF Then
                        Call Move_Rom_To_Page_Ascii8(2, iVal)
                    End If
                    If oAddr >= &H7000 And oAddr <= &H77FF Then
                        Call Move_Rom_To_Page_Ascii8(3, iVal)
                    End If
                    If oAddr >= &H7800 And oAddr <= &H7FFF Then
                        Call Move_Rom_To_Page_Ascii8(4, iVal)
                    End If
                End If
            End If

            If Gi_ROM_TYPE = 3 Then         ' ASC16
                If Gi_MEM_PAGE1 = 1 Then
                    If oAddr >= &H6000 And oAddr <= &H67FF Then
                        Call Move_Rom_To_Page_Ascii16(1, iVal)
                    End If
                    If oAddr >= &H7000 And oAddr <= &H77FF Then
                        ' Bank 3 maps to &H8000 and the 16K copy covers &H8000..&HBFFF, so these
                        ' two control areas switch the lower and upper 16K halves of the cartridge
                        ' space.
                        Call Move_Rom_To_Page_Ascii16(3, iVal)
                    End If
                End If
            End If

            If Gi_ROM_TYPE = 4 Then         ' 80 cat in 1
                If Gi_MEM_PAGE1 = 1 Then
                    ' Here single addresses, not ranges, select the window: &H4000 to &H4003
                    ' switch the 8K windows at &H4000, &H6000, &H8000 and &HA000.
                    If oAddr = &H4000 Then
                        Call Move_Rom_To_Page_80_in_1(1, iVal)
                    End If
                    If oAddr = &H4001 Then
                        Call Move_Rom_To_Page_80_in_1(2, iVal)
                    End If
                    If oAddr = &H4002 Then
                        Call Move_Rom_To_Page_80_in_1(3, iVal)
                    End If
                    If oAddr = &H4003 Then
                        Call Move_Rom_To_Page_80_in_1(4, iVal)
                    End If
                End If
            End If

            If Gi_ROM_TYPE = 5 Then         ' 126 cat in 1
                If Gi_MEM_PAGE1 = 1 Then
                    ' &H4000 switches the 16K window at &H4000, and &H4001 switches the one at
                    ' &H8000, because bank 3 maps to &H8000.
                    If oAddr = &H4000 Then
                        Call Move_Rom_To_Page_126_in_1(1, iVal)
                    End If
                    If oAddr = &H4001 Then
                        Call Move_Rom_To_Page_126_in_1(3, iVal)
                    End If
                End If
            End If

        End If
        ' ##########################################

        If oAddr >= &H0 And oAddr <= &H3FFF Then
            ' Slots 0, 1 and 3 take no writes, so writes to them are dropped. Only slot 2 is
            ' written, either as mapper RAM on MSX2 or in MSX_MEM otherwise.
            If Gi_MEM_PAGE0 = 0 Then     ' Bios, KANJIROM
            ElseIf Gi_MEM_PAGE0 = 1 Then
            ElseIf Gi_MEM_PAGE0 = 3 Then
            Else
                If GiMSX2 = 1 And Gi_MEM_PAGE0 = 2 Then
                    Call PUT_MSX_MEMORY_MAPPER(oAddr, iVal, 0)
                Else
                    If (Gi_MEM_PAGE0 = 2) Then MSX_MEM(Gi_MEM_PAGE0, oAddr) = (iVal)
                End If
            End If
        End If
        If oAddr >= &H4000 And oAddr <= &H7FFF Then
            If Gi_MEM_PAGE1 = 0 Then     ' Bios, KANJIROM
            ElseIf Gi_MEM_PAGE1 = 1 Then
            ElseIf Gi_MEM_PAGE1 = 3 Then
            Else
                If GiMSX2 = 1 And Gi_MEM_PAGE1 = 2 Then
                    Call PUT_MSX_MEMORY_MAPPER(oAddr, iVal, 1)
                Else
                    If (Gi_MEM_PAGE1 = 2) Then MSX_MEM(Gi_MEM_PAGE1, oAddr) = (iVal)
                End If
            End If
        End If
        If oAddr >= &H8000 And oAddr <= &HBFFF Then
            If Gi_MEM_PAGE2 = 0 Then     ' Bios, KANJIROM
            ElseIf Gi_MEM_PAGE2 = 1 Then
            ElseIf Gi_MEM_PAGE2 = 3 Then
            Else
                If GiMSX2 = 1 And Gi_MEM_PAGE2 = 2 Then
                    Call PUT_MSX_MEMORY_MAPPER(oAddr, iVal, 2)
                Else
                    If (Gi_MEM_PAGE2 = 2) Then MSX_MEM(Gi_MEM_PAGE2, oAddr) = (iVal)
                End If
            End If
        End If
        If oAddr >= &HC000 And oAddr <= &HFFFF Then
            If Gi_MEM_PAGE3 = 0 Then     ' Bios, KANJIROM
            ElseIf Gi_MEM_PAGE3 = 1 Then
            ElseIf Gi_MEM_PAGE3 = 3 Then
            Else
                If GiMSX2 = 1 And Gi_MEM_PAGE3 = 2 Then
                    Call PUT_MSX_MEMORY_MAPPER(oAddr, iVal, 3)
                Else
                    If (Gi_MEM_PAGE3 = 2) Then MSX_MEM(Gi_MEM_PAGE3, oAddr) = (iVal)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Little-endian read: the byte at oAddr is the low half and the next byte is the high half.
    ''' The second address wraps, so &amp;HFFFF takes its high byte from &amp;H0000.
    ''' </summary>
    Public Function GET_MSX_MEMORY_16(ByVal oAddr As Int32) As Integer
        ' Get 2 byte from memory
        Dim oVal1 As Integer
        Dim oVal2 As Integer
        Dim oVal As Integer
        oVal1 = 0
        oVal2 = 0
        oVal2 = GET_MSX_MEMORY(oAddr)
        oAddr = (oAddr + 1) And 65535
        oVal1 = GET_MSX_MEMORY(oAddr)
        ' For example, bytes &H34 then &H12 give &H1234.
        oVal = (oVal1 << 8) Or oVal2
        Return (oVal)
    End Function

    ''' <summary>
    ''' Stores the low byte first at oAddr and the high byte at the wrapped next address. oVal must
    ''' fit in 16 bits, since a larger value would leave more than 8 bits in the high byte.
    ''' </summary>
    Public Sub PUT_MSX_MEMORY_16(ByVal oAddr As Int32, ByVal oVal As Integer)
        Dim oVal1 As Integer
        Dim oVal2 As Integer

        oVal1 = (oVal >> 8)
        oVal2 = (oVal And &HFF)
        Call PUT_MSX_MEMORY(oAddr, oVal2)
        oAddr = (oAddr + 1) And 65535
        Call PUT_MSX_MEMORY(oAddr, oVal1)
    End Sub
    ''' <summary>
    ''' Any iPage outside 0 to 3 changes nothing. iSeg is not checked here, but it is later used as
    ''' an index into Go_M_Table16384.
    ''' </summary>
    Public Sub MSX_MEMORY_CHANGE(ByVal iPage As Integer, ByVal iSeg As Integer)
        ' Using for MAPPER memory
        If iPage = 0 Then Gi_RAM_PAGE0 = iSeg
        If iPage = 1 Then Gi_RAM_PAGE1 = iSeg
        If iPage = 2 Then Gi_RAM_PAGE2 = iSeg
        If iPage = 3 Then Gi_RAM_PAGE3 = iSeg
    End Sub

    ''' <summary>
    ''' Reduces the address to an offset within its 16K page, picks that page's segment, and reads
    ''' MSX_RAM at the offset plus the segment's base from Go_M_Table16384. For example, &amp;HC010
    ''' with page 3 and Gi_RAM_PAGE3 = 0 reads index &amp;H10 plus Go_M_Table16384(0).
    ''' </summary>
    Public Function GET_MSX_MEMORY_MAPPER(ByVal oAddr As Int32, ByVal iPage As Integer) As Integer
        ' Using for MAPPER memory,    ONLY FOR use with RAM not rom
        Dim Go_SEGMENT16384 As Integer


        ' ########################## canh bao kiem soat
        If (iPage = -1) Then
            If oAddr >= &H0 And oAddr <= &H3FFF Then iPage = 0
            If oAddr >= &H4000 And oAddr <= &H7FFF Then iPage = 1
            If oAddr >= &H8000 And oAddr <= &HBFFF Then iPage = 2
            If oAddr >= &HC000 And oAddr <= &HFFFF Then iPage = 3
        End If
        ' ##########################

        ' Convert oAddr to  offset
        If iPage = 0 Then oAddr = (oAddr - &H0)
        If iPage = 1 Then oAddr = (oAddr - &H4000)
        If iPage = 2 Then oAddr = (oAddr - &H8000)
        If iPage = 3 Then oAddr = (oAddr - &HC000)

        ' Get Segment16384 with Gi_RAM_PAGE0
        If iPage = 0 Then Go_SEGMENT16384 = Gi_RAM_PAGE0
        If iPage = 1 Then Go_SEGMENT16384 = Gi_RAM_PAGE1
        If iPage = 2 Then Go_SEGMENT16384 = Gi_RAM_PAGE2
        If iPage = 3 Then Go_SEGMENT16384 = Gi_RAM_PAGE3

        ' Address = offset + segment16384
        Return (MSX_RAM((oAddr) + (Go_M_Table16384(Go_SEGMENT16384))))
    End Function
    ''' <summary>
    ''' Uses the same address-to-segment translation as GET_MSX_MEMORY_MAPPER, with the same -1
    ''' convention, but stores iVal.
    ''' </summary>
    Public Sub PUT_MSX_MEMORY_MAPPER(ByVal oAddr As Int32, ByVal iVal As Integer, ByVal iPage As Integer)
        ' Using for MAPPER memory,   ONLY FOR RAM not rom
        Dim Go_SEGMENT16384 As Integer


        ' ########################## canh bao kiem soat
        If (iPage = -1) Then
            If oAddr >= &H0 And oAddr <= &H3FFF Then iPage = 0
            If oAddr >= &H4000 And oAddr <= &H7FFF Then iPage = 1
            If oAddr >= &H8000 And oAddr <= &HBFFF Then iPage = 2
            If oAddr >= &HC000 And oAddr <= &HFFFF Then iPage = 3
        End If
        ' ##########################


        ' Convert oAddr to  offset
        If iPage = 0 Then oAddr = (oAddr - &H0)
        If iPage = 1 Then oAddr = (oAddr - &H4000)
        If iPage = 2 Then oAddr = (oAddr - &H8000)
        If iPage = 3 Then oAddr = (oAddr - &HC000)

        ' Get Segment16384 with Gi_RAM_PAGE0
        If iPage = 0 Then Go_SEGMENT16384 = Gi_RAM_PAGE0
        If iPage = 1 Then Go_SEGMENT16384 = Gi_RAM_PAGE1
        If iPage = 2 Then Go_SEGMENT16384 = Gi_RAM_PAGE2
        If iPage = 3 Then Go_SEGMENT16384 = Gi_RAM_PAGE3

        ' Address = offset + segment16384
        MSX_RAM(((oAddr) + (Go_M_Table16384(Go_SEGMENT16384)))) = (iVal)

    End Sub

    ' #########################################################################################
    ' Region for Cartridge ROM PAGING Konami4 Only ($4000 - $6000 - $8000 - $A000)
    ' #########################################################################################
    Public Sub Move_Rom_To_Page_Konami4(ByVal iBank As Integer, ByVal iPage As Integer)
        Dim ix As Integer
        Dim jx As Integer
        Dim kx As Integer
        ' iBank is $4000 $6000 $8000 $A000 - iPage from 0 to 3
        jx = foGetBankAddress8(iBank)    ' Get address $4000 $6000 $8000 $A000
        kx = foGetPageAddress8(iPage)    ' Get Page 0- 3 for Games
        For ix = 0 To 8191
            MSX_MEM(1, (jx + ix)) = MSX_ROM(kx + ix)
        Next
    End Sub
    ' #########################################################################################
    ' Region for Cartridge ROM PAGING Konami5 Only (SCC) ($5000 - $7000 - $9000 - $B000)
    ' #########################################################################################
    Public Sub Move_Rom_To_Page_Konami5(ByVal iBank As Integer, ByVal iPage As Integer)
        Dim ix As Integer
        Dim jx As Integer
        Dim kx As Integer
        ' iBank is $4000 $6000 $8000 $A000 - iPage from 0 to 3
        jx = foGetBankAddress8(iBank)    ' Get address $4000 $6000 $8000 $A000
        kx = foGetPageAddress8(iPage)    ' Get Page 0- 3 for Games
        For ix = 0 To 8191
            MSX_MEM(1, (jx + ix)) = MSX_ROM(kx + ix)
        Next
    End Sub
    ' #########################################################################################
    ' Region for Cartridge ROM PAGING ASCII8 Only ($6000 - $6800 - $7000 - $7800)
    ' #########################################################################################
    Public Sub Move_Rom_To_Page_Ascii8(ByVal iBank As Integer, ByVal iPage As Integer)
        Dim ix As Integer
        Dim jx As Integer
        Dim kx As Integer
        ' iBank is $4000 $6000 $8000 $A000 - iPage from 0 to 3
        jx = foGetBankAddress8(iBank)    ' Get address $4000 $6000 $8000 $A000
        kx = foGetPageAddress8(iPage)    ' Get Page 0- 255 for Games
        For ix = 0 To 8191
            MSX_MEM(1, (jx + ix)) = MSX_ROM(kx + ix)
        Next
    End Sub
    ' #########################################################################################
    ' Region for Cartridge ROM PAGING ASCII ($6000-$67FF - $7000-$77FF) Only
    ' #########################################################################################
    Public Sub Move_Rom_To_Page_Ascii16(ByVal iBank As Integer, ByVal iPage As Integer)
        Dim ix As Integer
        Dim jx As Integer
        Dim kx As Integer
        ' iBank is $6000 or $7000 - iPage from 0 to 127
        jx = foGetBankAddress8(iBank)     ' Get Bank Offset ($4000 or $8000)
        kx = foGetPageAddress16(iPage)    ' Page from 0 to 127, each page is 16Kbyte
        For ix = 0 To 16383
            MSX_MEM(1, (jx + ix)) = MSX_ROM(kx + ix)
        Next
    End Sub
    ' #########################################################################################
    Public Sub Move_Rom_To_Page_80_in_1(ByVal iBank As Integer, ByVal iPage As Integer)
        Dim ix As Integer
        Dim jx As Integer
        Dim kx As Integer
        ' iBank is $4000 - $4001 - $4002 - $4003 - iPage from 0 to 79
        jx = foGetBankAddress8(iBank)    ' Get address $4000 $6000 $8000 $A000
        kx = foGetPageAddress8(iPage)    ' Get Page 0- 79 for 80 games
        For ix = 0 To 8191
            MSX_MEM(1, (jx + ix)) = MSX_ROM(kx + ix)
        Next
    End Sub
    ' #########################################################################################
    Public Sub Move_Rom_To_Page_126_in_1(ByVal iBank As Integer, ByVal iPage As Integer)
        Dim ix As Integer
        Dim jx As Integer
        Dim kx As Integer
        ' iBank is $4000 $4001 - iPage from 0 to 125
        jx = foGetBankAddress8(iBank)    ' Get address $4000 or $8000
        kx = foGetPageAddress16(iPage)    ' Get Page 0- 125 for 126 games
        For ix = 0 To 16383
            MSX_MEM(1, (jx + ix)) = MSX_ROM(kx + ix)
        Next
    End Sub
    ' ##########################################################################################
    Public Function foGetBankAddress8(ByVal iBank As Integer) As Integer
        Dim jx As Integer
        jx = 0
        If iBank = 1 Then jx = &H4000
        If iBank = 2 Then jx = &H6000
        If iBank = 3 Then jx = &H8000
        If iBank = 4 Then jx = &HA000
        Return jx
    End Function
    ' foGetPageAddress8 is 8Kbyte
    Public Function foGetPageAddress8(ByVal iPage As Integer) As Integer
        Dim jx As Integer
        ' Get address of Page for 256 pages of 8Kbyte
        jx = (iPage * 8192)
        Return jx
    End Function
    ''' <summary>
    ''' For example, 3 gives 49152; a full 16K copy stays inside MSX_ROM only for iPage up to 255.
    ''' </summary>
    Public Function foGetPageAddress16(ByVal iPage As Integer) As Integer
        Dim jx As Integer
        ' Get address of Page for 256 pages of 16Kbyte
        jx = (iPage * 16384)
        Return jx
    End Function
    ' #########################################################################################
End Module
End Namespace
