Imports System.IO
Imports vnMSX2.Z80A
Imports vnMSX2.INT
Imports vnMSX2.MEM
Imports vnMSX2.IO
Imports vnMSX2.PPI
Imports vnMSX2.VDT
Imports vnMSX2.PSG

Namespace MSL
''' <summary>
''' Saves and loads one fixed-layout snapshot. The file has no header, length or version field, so
''' every byte is known only by its position. MsxSaveStatus and MsxLoadStatus must therefore list
''' the same fields in the same order and with the same width. If a field is added, removed or
''' resized in one routine, the other must change with it, and files saved before that change will
''' then load misaligned.
''' </summary>
Module msxSaveLoad
    '=== Save Status Code
    Public Sub MsxSaveStatus()
        '== Declare Value
        Dim Intrim_Save_Byte As Byte
        ' These two values are set by gtMoveLngToIntHL for each two-byte field and reused for
        ' every one of them, so they only mean something right after the call that filled them.
        Dim GLNG_To_Int_High As Integer = 0
        Dim GLNG_To_Int_Low As Integer = 0
        ' === File Wirter :)
        Dim SaveMsxStatus As FileStream
        Dim bw As BinaryWriter

        Dim Li_I As Integer
        Dim Li_J As Integer

        ' === Create File name
        Dim MSX_FileSTName As String
        ' The name is built from the local date and time to the second, in the current directory,
        ' following the pattern MSX-yyyyMMdd-HHmmss.MSX. Two saves within the same second get
        ' the same name.
        MSX_FileSTName = "MSX-" & DateTime.Now.ToString("yyyyMMdd") & "-" & DateTime.Now.ToString("HHmmss") & ".MSX"

        ' FileMode.Create truncates an existing file of that name, so a second save in the same
        ' second replaces the first. If the path cannot be created, the exception from FileStream
        ' reaches the caller before any byte is written.
        SaveMsxStatus = New FileStream(MSX_FileSTName, FileMode.Create)

        ' Write data to the file.
        bw = New BinaryWriter(SaveMsxStatus)

        ' == Z80A
        ' ==  long PC; Program carter 16 bit
        gtMoveLngToIntHL(Z80A_REG_PC, GLNG_To_Int_High, GLNG_To_Int_Low)
        ' Every two-byte field follows this rule: the Low part is written first, then the High
        ' part. The loader reads them back in that order and passes them to goGetIntHLToLng as
        ' (High, Low). Changing the order on only one side swaps the two bytes of the restored
        ' value. PC sits at offsets 0-1, SP at 2-3, IX at 4-5 and IY at 6-7.
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        ' ==  long SP; Program carter 16 bit
        gtMoveLngToIntHL(Z80A_REG_SP, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        ' ==  long IX; Register 16 bit
        gtMoveLngToIntHL(Z80A_REG_IX, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        ' ==  long IY; Register 16 bit
        gtMoveLngToIntHL(Z80A_REG_IY, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '
        ' == Z80A Main register
        ' ==  Byte Z80A_REG_A; Alpha *  register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_A)
        ' CByte throws OverflowException for any value outside 0 to 255, and this holds for every
        ' field in this routine. A throw stops the save partway, with the file shorter than a full
        ' snapshot. The main registers take offsets 8 to 15, in the order A, F, B, C, D, E, H, L.
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_F; Alpha *  flag register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_F)
        bw.Write(Intrim_Save_Byte)
        '
        ' ==  Byte Z80A_REG_B; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_B)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_C; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_C)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_D; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_D)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_E; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_E)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_H; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_H)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_L; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_L)
        bw.Write(Intrim_Save_Byte)
        '
        ' == Z80A Second register
        ' ==   Byte  msxZ80A.Z80A_REG_A2 *  register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_A2)
        ' The second register set takes offsets 16 to 23, in the same order as the main set.
        bw.Write(Intrim_Save_Byte)
        ' ==   Byte  msxZ80A.Z80A_REG_F2 *  flag register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_F2)
        bw.Write(Intrim_Save_Byte)
        '
        ' ==  Byte Z80A_REG_B2; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_B2)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_C2; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_C2)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_D2; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_D2)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_E2; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_E2)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_H2; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_H2)
        bw.Write(Intrim_Save_Byte)
        ' ==  Byte Z80A_REG_L2; 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_L2)
        bw.Write(Intrim_Save_Byte)
        '
        ' == Z80A control register
        ' ==   Byte msxZ80A.Z80A_REG_I; *  register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_I)
        ' I, R, IFF1 and IFF2 take offsets 24 to 27.
        bw.Write(Intrim_Save_Byte)
        ' ==   Byte msxZ80A.Z80A_REG_R; *  flag register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_R)
        bw.Write(Intrim_Save_Byte)
        ' ==   Byte msxZ80A.Z80A_REG_IFF1; *  flag register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_IFF1)
        bw.Write(Intrim_Save_Byte)
        ' ==   Byte msxZ80A.Z80A_REG_IFF2; *  flag register 8 bit
        Intrim_Save_Byte = CByte(Z80A_REG_IFF2)
        bw.Write(Intrim_Save_Byte)

        ' ==Z80A Interrupt
        '  == Byte Gi_MSX_Interrupt; In Inte on 1.80khz
        Intrim_Save_Byte = CByte(Gi_MSX_Interrupt)
        ' The interrupt byte sits at offset 28, Go_MSX_InterruptBack at 29-30, the interrupt mode
        ' at 31 and the halt flag at 32. Processor state therefore totals 33 bytes.
        bw.Write(Intrim_Save_Byte)
        '   == long Go_MSX_InterruptBack; Interrupt Back
        gtMoveLngToIntHL(Go_MSX_InterruptBack, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '   == Byte Z80A_INT_MODE; Interrupt mode
        Intrim_Save_Byte = CByte(Z80A_INT_MODE)
        bw.Write(Intrim_Save_Byte)
        '   == Byte Z80A_HALT; Halt flag
        Intrim_Save_Byte = CByte(Z80A_HALT)
        bw.Write(Intrim_Save_Byte)

        ' ==Memory
        ' == byte byte Gi_MSX_MEM_Buff; // Buffer area
        '   == Byte MSX_MEM Main RAM 64K
        For Li_I = 0 To 3
            ' MSX_MEM is written as four blocks of 65536 bytes, with the first index outermost.
            ' Element (i, j) lands at offset 33 + i * 65536 + j; for example, (1, 0) is at 65569.
            ' The whole block is 262144 bytes and ends at offset 262176.
            For Li_J = 0 To 65535
                Intrim_Save_Byte = CByte(MSX_MEM(Li_I, Li_J))
                bw.Write(Intrim_Save_Byte)
            Next
        Next
        '   == Byte Gi_MEM_PAGE0, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_PAGE0)
        ' The eight page selectors take offsets 262177 to 262184: the four Gi_MEM_PAGE values
        ' first, then the four EXT values.
        bw.Write(Intrim_Save_Byte)
        '   == Byte Gi_MEM_PAGE1, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_PAGE1)
        bw.Write(Intrim_Save_Byte)
        '   == Byte Gi_MEM_PAGE2, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_PAGE2)
        bw.Write(Intrim_Save_Byte)
        '   == Byte Gi_MEM_PAGE3, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_PAGE3)
        bw.Write(Intrim_Save_Byte)
        '   ==Byte Gi_MEM_EXT_PAGE0, Page/Slot Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_EXT_PAGE0)
        bw.Write(Intrim_Save_Byte)
        '   ==Byte Gi_MEM_EXT_PAGE1, Page/Slot Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_EXT_PAGE1)
        bw.Write(Intrim_Save_Byte)
        '  ==Byte Gi_MEM_EXT_PAGE2, Page/Slot Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_EXT_PAGE2)
        bw.Write(Intrim_Save_Byte)
        '   ==Byte Gi_MEM_EXT_PAGE3, Page/Slot Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_MEM_EXT_PAGE3)
        bw.Write(Intrim_Save_Byte)
        '
        ' ==ROM Slot
        '  ==Byte MSX_ROM ROM 32 * 128 K
        For Li_I = 0 To 4194303
            ' The whole MSX_ROM array is stored, 4194304 bytes starting at offset 262185. This
            ' block and MSX_RAM together make up almost all of the file.
            Intrim_Save_Byte = CByte(MSX_ROM(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        'Byte Gi_Big32K_ROM, Big ROM 32K
        Intrim_Save_Byte = CByte(Gi_Big32K_ROM)
        ' Gi_Big32K_ROM sits between the ROM and RAM blocks, at offset 4456489.
        bw.Write(Intrim_Save_Byte)
        'Byte MSX_RAM Main RAM 32 * 128 K
        For Li_I = 0 To 4194303
            ' MSX_RAM occupies 4194304 bytes, from offset 4456490 to 8650793.
            Intrim_Save_Byte = CByte(MSX_RAM(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        'Byte Gi_RAM_PAGE0, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_RAM_PAGE0)
        ' The four RAM page bytes take offsets 8650794 to 8650797.
        bw.Write(Intrim_Save_Byte)
        'Byte Gi_RAM_PAGE1, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_RAM_PAGE1)
        bw.Write(Intrim_Save_Byte)
        'Byte Gi_RAM_PAGE2, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_RAM_PAGE2)
        bw.Write(Intrim_Save_Byte)
        'Byte Gi_RAM_PAGE3, Page Ram/Rom/Slot
        Intrim_Save_Byte = CByte(Gi_RAM_PAGE3)
        bw.Write(Intrim_Save_Byte)

        ' ==IoPort
        '  == Byte MSX_PORT, 256 IoPort
        For Li_I = 0 To 255
            ' The 256 port bytes are stored in port-number order, at offsets 8650798 to 8651053.
            Intrim_Save_Byte = CByte(MSX_PORT(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        ' VDP Clock 60Hz
        '  == Byte MSX_CLOCK_REG 16 GI CLOCK
        For Li_I = 0 To 3
            ' MSX_CLOCK_REG is stored as 4 × 16 = 64 bytes, with the second index changing
            ' fastest.
            For Li_J = 0 To 15
                Intrim_Save_Byte = CByte(MSX_CLOCK_REG(Li_I, Li_J))
                bw.Write(Intrim_Save_Byte)
            Next
        Next
        ' == Byte Gi_MSX_PortWrite; In Port Write Mode
        Intrim_Save_Byte = CByte(Gi_MSX_PortWrite)
        ' Gi_MSX_PortWrite and the six PPI bytes that follow take offsets 8651118 to 8651124.
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_PPI_REG_B, 8255 Parallel I/O connects primarily to the keyboard */
        Intrim_Save_Byte = CByte(MSX_PPI_REG_B)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_PPI_REG_C_KSO, Keyboard Scan Output
        Intrim_Save_Byte = CByte(MSX_PPI_REG_C_KSO)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_PPI_REG_C_KCL, Keybord Click
        Intrim_Save_Byte = CByte(MSX_PPI_REG_C_KCL)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_PPI_REG_C_CWT, Cassette Waveform Trigger
        Intrim_Save_Byte = CByte(MSX_PPI_REG_C_CWT)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_PPI_REG_C_CMT = T;	/* Cassette Motor Trigger 0 = on　1 = off */
        Intrim_Save_Byte = CByte(MSX_PPI_REG_C_CMT)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_PPI_REG_C_KMT = T;	/* Keybord Multiplexer Trigger 0 = click Key */
        Intrim_Save_Byte = CByte(MSX_PPI_REG_C_KMT)
        bw.Write(Intrim_Save_Byte)


        ' ==VDP Memory
        '  == MSX VRAM 128 K
        For Li_I = 0 To 131071
            ' MSX_VRAM occupies 131072 bytes starting at offset 8651125.
            Intrim_Save_Byte = CByte(MSX_VRAM(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        ' == VDP Memory REG
        '  == byte byte VDP_REG_BUFF[256];
        For Li_I = 0 To 46
            ' Only entries 0 to 46 of MSX_VDT_REG are stored, 47 bytes in all. On load, any entry
            ' above 46 keeps whatever value it already had.
            Intrim_Save_Byte = CByte(MSX_VDT_REG(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        '  == Byte MSX_VDT_REG_IE1 VDP INT 1 Flg 0=OFF 1=ON
        Intrim_Save_Byte = CByte(MSX_VDT_REG_IE1)
        ' Twelve single-byte VDP flags follow in this fixed order, at offsets 8782244 to 8782255.
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_EV Equal Line Flg 0=OFF 1=ON
        Intrim_Save_Byte = CByte(MSX_VDT_REG_EV)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_16K VDP 64K/16K Mode 0=16K 1=64K
        Intrim_Save_Byte = CByte(MSX_VDT_REG_16K)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_ON VDP Bank 0=0FF 1=ON
        Intrim_Save_Byte = CByte(MSX_VDT_REG_ON)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_IE0 VDP INT 0=OFF 1=ON
        Intrim_Save_Byte = CByte(MSX_VDT_REG_IE0)
        bw.Write(Intrim_Save_Byte)


        '  == Byte MSX_VDT_REG_SZ Sprite Size 0=8x8 1=16x16
        Intrim_Save_Byte = CByte(MSX_VDT_REG_SZ)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_SM Sprite Magnify 0=1x 1=2x
        Intrim_Save_Byte = CByte(MSX_VDT_REG_SM)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_TP Pallet 0=ON 1=OFF
        Intrim_Save_Byte = CByte(MSX_VDT_REG_TP)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_SPD Speed of Command Engine
        Intrim_Save_Byte = CByte(MSX_VDT_REG_SPD)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_LN 192/212 line mode 0=192 1=212
        Intrim_Save_Byte = CByte(MSX_VDT_REG_LN)
        bw.Write(Intrim_Save_Byte)

        '  == Byte MSX_VDT_REG_IL  Interlace mode 0=ODD 1=Even
        Intrim_Save_Byte = CByte(MSX_VDT_REG_IL)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VDT_REG_EO External VDP Mode 0=1 1=0
        Intrim_Save_Byte = CByte(MSX_VDT_REG_EO)
        bw.Write(Intrim_Save_Byte)

        'Buffer Byte 256K
        '  == byte byte MSX_VRAM_Buff[256 * 1024];
        For Li_I = 0 To 131071
            ' Exactly 131072 bytes of MSX_VRAM_Buff are written, whatever Go_MSX_VRAM_Buff_Size
            ' and Go_MSX_VRAM_Buff_Count hold. Those two counters are stored after the buffer, not
            ' before it.
            Intrim_Save_Byte = CByte(MSX_VRAM_Buff(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        '  == long Go_MSX_VRAM_Buff_Size
        gtMoveLngToIntHL(Go_MSX_VRAM_Buff_Size, GLNG_To_Int_High, GLNG_To_Int_Low)
        ' Ten two-byte values follow: the buffer size and count, then SX, SY, DX, DY, NX, Mjg, NY
        ' and Min. Only two bytes are kept for each of them.
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VRAM_Buff_Count
        gtMoveLngToIntHL(Go_MSX_VRAM_Buff_Count, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_SX, Command 1
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_SX, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_SY
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_SY, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_DX
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_DX, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_DY
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_DY, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_NX, Command 2
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_NX, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_Mjg
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_Mjg, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_NY
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_NY, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_CMD_REG_Min
        gtMoveLngToIntHL(Go_MSX_VDT_CMD_REG_Min, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == byte Gi_MSX_VDT_CMD_REG_Color, Command 3
        Intrim_Save_Byte = CByte(Gi_MSX_VDT_CMD_REG_Color)
        ' Ten single-byte command fields take offsets 8913348 to 8913357.
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_MXC, Bit 3 = High, Bit 2 = Low, Bit 0 ROP
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_MXC)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_MXD, Bit 5 = High, Bit 2 = Low, Bit 0 ROP
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_MXD)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_MXS, Bit 5 = High, Bit 2 = Low, Bit 0 ROP
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_MXS)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_DIY, Command 4
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_DIY)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_DIX, Command 4
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_DIX)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_EQ, Command 4
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_EQ)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_MAJ, Command 4
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_MAJ)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_CMD, Command 4
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_CMD)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_CMD_REG_LO, Command 4
        Intrim_Save_Byte = CByte(MSX_VDT_CMD_REG_LO)
        bw.Write(Intrim_Save_Byte)

        ' ==Satus register
        '  == byte MSX_VDT_ST_REG_FF;	/* Satus Flg 0 = Ready 1 = Stand by */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_FF)
        ' Fifteen status bytes take offsets 8913358 to 8913372. MSX_VDT_ST_REG_FF and
        ' Gi_MSX_VDT_ST_REG_FF are separate fields; both are stored, in that order.
        bw.Write(Intrim_Save_Byte)
        '  == Byte  Gi_MSX_VDT_ST_REG_FF; // Time Interval Sprint Flag 5S
        Intrim_Save_Byte = CByte(Gi_MSX_VDT_ST_REG_FF)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_5S;	/* Sprict overlap Flg */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_5S)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_C;	/* Sprict Collision Flg */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_C)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_5SN;	/* Biger Sprict Num */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_5SN)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_REG_ST_FL;	/* VDP Command */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_FL)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_LPS;	/* Ip Screen Flg */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_LPS)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_ID ;	/* Light pen */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_ID)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_FH ;	/* Light pen */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_FH)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_TR ;	/* Light pen */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_TR)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_VR ;	/* Light pen & VDP */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_VR)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_HR ;	/* Light pen & VDP */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_HR)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_BD;	/* VDP Command Border Screen Detecting Flg */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_BD)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_EO;		/* VDP Command */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_EO)
        bw.Write(Intrim_Save_Byte)
        '  == byte MSX_VDT_ST_REG_CE;		/* VDP Command */
        Intrim_Save_Byte = CByte(MSX_VDT_ST_REG_CE)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_ST_REG_Column X Pixel*/
        gtMoveLngToIntHL(Go_MSX_VDT_ST_REG_Column, GLNG_To_Int_High, GLNG_To_Int_Low)
        ' Column and Row take two bytes each, and the colour byte between Row and BX takes one.
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_ST_REG_Row Y Pixel*/
        gtMoveLngToIntHL(Go_MSX_VDT_ST_REG_Row, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == Byte  Gi_MSX_VDT_ST_REG_Color 
        Intrim_Save_Byte = CByte(Gi_MSX_VDT_ST_REG_Color)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_VDT_ST_REG_BX Charctor Pattem mode */
        gtMoveLngToIntHL(Go_MSX_VDT_ST_REG_BX, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == byte Gi_MSX_SCREEN_MODE Screen Mode */
        Intrim_Save_Byte = CByte(Gi_MSX_SCREEN_MODE)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_VRAM_IO  In Out Flg for Write 800000h to 80000Fh */
        Intrim_Save_Byte = CByte(Gi_MSX_VRAM_IO)
        bw.Write(Intrim_Save_Byte)
        '  == Long Go_MSX_VRAM_ADDRESS Address 000000h to 00FFFFh */
        gtMoveLngToIntHL(Go_MSX_VRAM_ADDRESS, GLNG_To_Int_High, GLNG_To_Int_Low)
        ' Only the low two bytes of Go_MSX_VRAM_ADDRESS are stored, at offsets 8913382-8913383;
        ' its bit 16 is R14's bit 2, which the load takes from the registers.
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High And &HFF)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_VRAM_Flg ;  */
        Intrim_Save_Byte = CByte(Gi_MSX_VRAM_Flg)
        bw.Write(Intrim_Save_Byte)
        '  == Byte MSX_VRAM_ImgOK Bitmat OK Flag */
        Intrim_Save_Byte = CByte(Gi_MSX2_VRAM_Flg)
        bw.Write(Intrim_Save_Byte)
        ' == PALETTE
        '  == byte MSX_VDT_REG_PAL_Red MSX RED value */
        '  == byte MSX_VDT_REG_PAL_Green MSX Green value */
        '  == byte MSX_VDT_REG_PAL_Blue MSX Blue value */
        For Li_I = 0 To 15
            ' The palette is stored interleaved as red, green, blue for each entry: 16 × 3 = 48
            ' bytes from offset 8913386. The red of entry n is at 8913386 + 3n; for example, the
            ' green of entry 2 is at 8913393.
            Intrim_Save_Byte = CByte(MSX_VDT_REG_PAL_Red(Li_I))
            bw.Write(Intrim_Save_Byte)
            Intrim_Save_Byte = CByte(MSX_VDT_REG_PAL_Green(Li_I))
            bw.Write(Intrim_Save_Byte)
            Intrim_Save_Byte = CByte(MSX_VDT_REG_PAL_Blue(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next


        ' == PSG Regester
        For Li_I = 0 To 15
            ' The 16 raw PSG register bytes start at offset 8913434, ahead of the per-channel
            ' values that follow.
            Intrim_Save_Byte = CByte(MSX_PSG_REG(Li_I))
            bw.Write(Intrim_Save_Byte)
        Next
        '  == long Go_MSX_PSG_TONE_A Tone A Fleq For 12bit */
        gtMoveLngToIntHL(Go_MSX_PSG_TONE_A, GLNG_To_Int_High, GLNG_To_Int_Low)
        ' Each channel takes 4 bytes: a two-byte tone, the VEV byte and the volume byte. Channels
        ' A, B and C follow back to back.
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_VEV_A Veve A 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_VEV_A)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_VOL_A Volume 16 step */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_VOL_A)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_PSG_TONE_B Tone A Fleq For 12bit */
        gtMoveLngToIntHL(Go_MSX_PSG_TONE_B, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_VEV_B Veve B 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_VEV_B)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_VOL_B Volume 16 step */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_VOL_B)
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_PSG_TONE_C Tone A Fleq For 12bit */
        gtMoveLngToIntHL(Go_MSX_PSG_TONE_C, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_VEV_C Veve C 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_VEV_C)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_VOL_C Volume 16 step */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_VOL_C)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Go_MSX_PSG_NOISE  NOISE For 12bit */
        Intrim_Save_Byte = CByte(Go_MSX_PSG_NOISE)
        ' Go_MSX_PSG_NOISE is stored in one byte, while the other Go_ fields take two, so any
        ' value above 255 makes CByte throw.
        bw.Write(Intrim_Save_Byte)
        '  == long Go_MSX_PSG_TONE_EV Envelope Fleq */
        gtMoveLngToIntHL(Go_MSX_PSG_TONE_EV, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_PATN_EV Vevelope Pattam A0=S 1=A0011 2=A1111 3=0000 4=1001 5=1111 6=1111 7=1111 */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_PATN_EV)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_T_ON_A *  Tone A 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_T_ON_A)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_T_ON_B *  Tone B 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_T_ON_B)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_T_ON_C *  Tone C 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_T_ON_C)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_N_ON_A *  Noize A 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_N_ON_A)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_N_ON_B *  Noize B 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_N_ON_B)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_N_ON_C *  Noize C 0=ON 1=OFF */
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_N_ON_C)
        bw.Write(Intrim_Save_Byte)
        '  == long Gi_MIDI_TON_A	/* for MIDI Frequncy */
        gtMoveLngToIntHL(Gi_MIDI_TON_A, GLNG_To_Int_High, GLNG_To_Int_Low)
        ' The MIDI tones are stored at two bytes each, in the order A, B, C, NS, followed by the
        ' three one-byte volumes. A tone of -1 (no note) is stored as FFFFh.
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High And &HFF)
        bw.Write(Intrim_Save_Byte)
        '  == long Gi_MIDI_TON_B; /* for MIDI Frequncy */
        gtMoveLngToIntHL(Gi_MIDI_TON_B, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High And &HFF)
        bw.Write(Intrim_Save_Byte)
        '  == long Gi_MIDI_TON_C; /* for MIDI Frequncy */
        gtMoveLngToIntHL(Gi_MIDI_TON_C, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High And &HFF)
        bw.Write(Intrim_Save_Byte)
        '  == long Gi_MIDI_TON_NS; /* for MIDI Frequncy */
        gtMoveLngToIntHL(Gi_MIDI_TON_NS, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High And &HFF)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VOL_A; /* for MIDI Frequncy */
        Intrim_Save_Byte = CByte(Gi_MIDI_VOL_A)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VOL_B; /* for MIDI Frequncy */
        Intrim_Save_Byte = CByte(Gi_MIDI_VOL_B)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VOL_C; /* for MIDI Frequncy */
        Intrim_Save_Byte = CByte(Gi_MIDI_VOL_C)
        bw.Write(Intrim_Save_Byte)


        '  == Byte Gi_MSX_PSG_T_ON_A_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_T_ON_A_Bak)
        ' The backup fields follow in this order: the three tone-enable bytes, the two-byte MIDI
        ' tones for A, B and C only, then VEV, then volume. No backup of Gi_MIDI_TON_NS is stored.
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_T_ON_B_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_T_ON_B_Bak)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MSX_PSG_T_ON_C_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MSX_PSG_T_ON_C_Bak)
        bw.Write(Intrim_Save_Byte)

        '  == long Gi_MIDI_TON_A_Bak	/* for MIDI Frequncy Bak*/
        gtMoveLngToIntHL(Gi_MIDI_TON_A_Bak, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Gi_MIDI_TON_B; /* for MIDI Frequncy Bak*/
        gtMoveLngToIntHL(Gi_MIDI_TON_B_Bak, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)
        '  == long Gi_MIDI_TON_C; /* for MIDI Frequncy Bak*/
        gtMoveLngToIntHL(Gi_MIDI_TON_C_Bak, GLNG_To_Int_High, GLNG_To_Int_Low)
        Intrim_Save_Byte = CByte(GLNG_To_Int_Low)
        bw.Write(Intrim_Save_Byte)
        Intrim_Save_Byte = CByte(GLNG_To_Int_High)
        bw.Write(Intrim_Save_Byte)

        '  == Byte Gi_MIDI_VEV_A_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MIDI_VEV_A_Bak)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VEV_B_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MIDI_VEV_B_Bak)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VEV_C_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MIDI_VEV_C_Bak)
        bw.Write(Intrim_Save_Byte)

        '  == Byte Gi_MIDI_VOL_A_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MIDI_VOL_A_Bak)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VOL_B_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MIDI_VOL_B_Bak)
        bw.Write(Intrim_Save_Byte)
        '  == Byte Gi_MIDI_VOL_C_Bak; /* for MIDI Frequncy Bak*/
        Intrim_Save_Byte = CByte(Gi_MIDI_VOL_C_Bak)
        bw.Write(Intrim_Save_Byte)

        ' Closing the writer flushes its buffer and closes SaveMsxStatus; until then, some written
        ' bytes may exist only in memory. A complete snapshot is 8,913,498 bytes.
        bw.Close()


    End Sub

    '=== Load Status Code
    Public Sub MsxLoadStatus(FileName As String)
        '== Declare Value
        Dim Intrim_Load_GetBackLow As Integer = 0
        Dim Intrim_Load_GetBackHigh As Integer = 0
        ' === File Reader :)
        Dim LoadMsxStatus As FileStream
        Dim br As BinaryReader
        Dim Li_I As Integer
        Dim Li_J As Integer

        ' FileMode.Open throws if FileName does not exist. Nothing checks the length or contents
        ' of the file, so any file is read as a snapshot from byte 0.
        LoadMsxStatus = New FileStream(FileName, FileMode.Open)
        ' Each field is assigned as soon as it is read. If the file ends early, ReadByte throws
        ' EndOfStreamException, leaving the fields already read with file values and the later
        ' ones unchanged. Bytes beyond offset 8913497 are never read.
        br = New BinaryReader(LoadMsxStatus)
        ' == Z80A
        ' ==  long PC; Program carter 16 bit
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        ' The arguments go in (High, Low) order, even though the file stores Low first. The two
        ' reads above must stay in Low-then-High order.
        Z80A_REG_PC = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        ' ==  long SP; Program carter 16 bit
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Z80A_REG_SP = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        ' ==  long IX; Register 16 bit
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Z80A_REG_IX = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        ' ==  long IY; Register 16 bit
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Z80A_REG_IY = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))

        ' == Z80A Main register
        ' ==  Byte Z80A_REG_A; Alpha *  register 8 bit
        Z80A_REG_A = br.ReadByte
        ' ==  Byte Z80A_REG_F; Alpha *  flag register 8 bit
        Z80A_REG_F = br.ReadByte
        '
        ' ==  Byte Z80A_REG_B; 8 bit
        Z80A_REG_B = br.ReadByte
        ' ==  Byte Z80A_REG_C; 8 bit
        Z80A_REG_C = br.ReadByte
        ' ==  Byte Z80A_REG_D; 8 bit
        Z80A_REG_D = br.ReadByte
        ' ==  Byte Z80A_REG_E; 8 bit
        Z80A_REG_E = br.ReadByte
        ' ==  Byte Z80A_REG_H; 8 bit
        Z80A_REG_H = br.ReadByte
        ' ==  Byte Z80A_REG_L; 8 bit
        Z80A_REG_L = br.ReadByte
        '
        ' == Z80A Second register
        ' ==   Byte  msxZ80A.Z80A_REG_A2 *  register 8 bit
        Z80A_REG_A2 = br.ReadByte
        ' ==   Byte  msxZ80A.Z80A_REG_F2 *  flag register 8 bit
        Z80A_REG_F2 = br.ReadByte
        ' ==  Byte Z80A_REG_B2; 8 bit
        Z80A_REG_B2 = br.ReadByte
        ' ==  Byte Z80A_REG_C2; 8 bit
        Z80A_REG_C2 = br.ReadByte
        ' ==  Byte Z80A_REG_D2; 8 bit
        Z80A_REG_D2 = br.ReadByte
        ' ==  Byte Z80A_REG_E2; 8 bit
        Z80A_REG_E2 = br.ReadByte
        ' ==  Byte Z80A_REG_H2; 8 bit
        Z80A_REG_H2 = br.ReadByte
        ' ==  Byte Z80A_REG_L2; 8 bit
        Z80A_REG_L2 = br.ReadByte
        '
        ' == Z80A control register
        ' ==   Byte msxZ80A.Z80A_REG_I; *  register 8 bit
        Z80A_REG_I = br.ReadByte
        ' ==   Byte msxZ80A.Z80A_REG_R; *  flag register 8 bit
        Z80A_REG_R = br.ReadByte
        ' ==   Byte msxZ80A.Z80A_REG_IFF1; *  flag register 8 bit
        Z80A_REG_IFF1 = br.ReadByte
        ' ==   Byte msxZ80A.Z80A_REG_IFF2; *  flag register 8 bit
        Z80A_REG_IFF2 = br.ReadByte
        '
        ' ==Z80A Interrupt
        '  == Byte Gi_MSX_Interrupt; In Inte on 1.80khz
        Gi_MSX_Interrupt = br.ReadByte
        '   == long Go_MSX_InterruptBack; Interrupt Back
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        ' The same Low-then-High read pattern holds for every two-byte field below.
        Go_MSX_InterruptBack = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '   == Byte Z80A_INT_MODE; Interrupt mode
        Z80A_INT_MODE = br.ReadByte
        '   == Byte Z80A_HALT; Halt flag
        Z80A_HALT = br.ReadByte
        ' ==Memory
        ' == byte byte Gi_MSX_MEM_Buff; // Buffer area
        '   == Byte MSX_MEM Main RAM 64K
        For Li_I = 0 To 3
            For Li_J = 0 To 65535
                ' Bytes are read back with the first index outermost, matching the order the save
                ' used.
                MSX_MEM(Li_I, Li_J) = br.ReadByte
            Next
        Next
        '   == Byte Gi_MEM_PAGE0, Page Ram/Rom/Slot
        Gi_MEM_PAGE0 = br.ReadByte
        '   == Byte Gi_MEM_PAGE1, Page Ram/Rom/Slot
        Gi_MEM_PAGE1 = br.ReadByte
        '   == Byte Gi_MEM_PAGE2, Page Ram/Rom/Slot
        Gi_MEM_PAGE2 = br.ReadByte
        '   == Byte Gi_MEM_PAGE3, Page Ram/Rom/Slot
        Gi_MEM_PAGE3 = br.ReadByte
        '   ==Byte Gi_MEM_EXT_PAGE0, Page/Slot Ram/Rom/Slot
        Gi_MEM_EXT_PAGE0 = br.ReadByte
        '   ==Byte Gi_MEM_EXT_PAGE1, Page/Slot Ram/Rom/Slot
        Gi_MEM_EXT_PAGE1 = br.ReadByte
        '  ==Byte Gi_MEM_EXT_PAGE2, Page/Slot Ram/Rom/Slot
        Gi_MEM_EXT_PAGE2 = br.ReadByte
        '   ==Byte Gi_MEM_EXT_PAGE3, Page/Slot Ram/Rom/Slot
        Gi_MEM_EXT_PAGE3 = br.ReadByte
        ' ==ROM Slot
        '  ==Byte MSX_ROM ROM 32 * 128 K
        For Li_I = 0 To 4194303
            ' The whole ROM image is replaced with the bytes from the file.
            MSX_ROM(Li_I) = br.ReadByte
        Next
        'Byte Gi_Big32K_ROM, Big ROM 32K
        Gi_Big32K_ROM = br.ReadByte
        'Byte MSX_RAM Main RAM 32 * 128 K
        For Li_I = 0 To 4194303
            ' The whole RAM image is replaced in the same way.
            MSX_RAM(Li_I) = br.ReadByte
        Next
        'Byte Gi_RAM_PAGE0, Page Ram/Rom/Slot
        Gi_RAM_PAGE0 = br.ReadByte
        'Byte Gi_RAM_PAGE1, Page Ram/Rom/Slot
        Gi_RAM_PAGE1 = br.ReadByte
        'Byte Gi_RAM_PAGE2, Page Ram/Rom/Slot
        Gi_RAM_PAGE2 = br.ReadByte
        'Byte Gi_RAM_PAGE3, Page Ram/Rom/Slot
        Gi_RAM_PAGE3 = br.ReadByte
        ' ==IoPort
        '  == Byte MSX_PORT, 256 IoPort
        For Li_I = 0 To 255
            MSX_PORT(Li_I) = br.ReadByte
        Next
        ' VDP Clock 60Hz
        '  == Byte MSX_CLOCK_REG 16 GI CLOCK
        For Li_I = 0 To 3
            For Li_J = 0 To 15
                MSX_CLOCK_REG(Li_I, Li_J) = br.ReadByte
            Next
        Next
        ' == Byte Gi_MSX_PortWrite; In Port Write Mode
        Gi_MSX_PortWrite = br.ReadByte
        '  == Byte MSX_PPI_REG_B, 8255 Parallel I/O connects primarily to the keyboard */
        MSX_PPI_REG_B = br.ReadByte
        '  == Byte MSX_PPI_REG_C_KSO, Keyboard Scan Output
        MSX_PPI_REG_C_KSO = br.ReadByte
        '  == Byte MSX_PPI_REG_C_KCL, Keybord Click
        MSX_PPI_REG_C_KCL = br.ReadByte
        '  == Byte MSX_PPI_REG_C_CWT, Cassette Waveform Trigger
        MSX_PPI_REG_C_CWT = br.ReadByte
        '  == Byte MSX_PPI_REG_C_CMT = T;	/* Cassette Motor Trigger 0 = on　1 = off */
        MSX_PPI_REG_C_CMT = br.ReadByte
        '  == Byte MSX_PPI_REG_C_KMT = T;	/* Keybord Multiplexer Trigger 0 = click Key */
        MSX_PPI_REG_C_KMT = br.ReadByte
        ' ==VDP Memory
        '  == MSX VRAM 128 K
        For Li_I = 0 To 131071
            ' MSX_VRAM is restored from the 131072 bytes at offset 8651125.
            MSX_VRAM(Li_I) = br.ReadByte
        Next
        ' == VDP Memory REG
        '  == byte byte VDP_REG_BUFF[256];
        For Li_I = 0 To 46
            ' Only entries 0 to 46 come from the file; any later entry is left as it was.
            MSX_VDT_REG(Li_I) = br.ReadByte
        Next
        '  == Byte MSX_VDT_REG_IE1 VDP INT 1 Flg 0=OFF 1=ON
        MSX_VDT_REG_IE1 = br.ReadByte
        '  == Byte MSX_VDT_REG_EV Equal Line Flg 0=OFF 1=ON
        MSX_VDT_REG_EV = br.ReadByte
        '  == Byte MSX_VDT_REG_16K VDP 64K/16K Mode 0=16K 1=64K
        MSX_VDT_REG_16K = br.ReadByte
        '  == Byte MSX_VDT_REG_ON VDP Bank 0=0FF 1=ON
        MSX_VDT_REG_ON = br.ReadByte
        '  == Byte MSX_VDT_REG_IE0 VDP INT 0=OFF 1=ON
        MSX_VDT_REG_IE0 = br.ReadByte
        '  == Byte MSX_VDT_REG_SZ Sprite Size 0=8x8 1=16x16
        MSX_VDT_REG_SZ = br.ReadByte
        '  == Byte MSX_VDT_REG_SM Sprite Magnify 0=1x 1=2x
        MSX_VDT_REG_SM = br.ReadByte
        '  == Byte MSX_VDT_REG_TP Pallet 0=ON 1=OFF
        MSX_VDT_REG_TP = br.ReadByte
        '  == Byte MSX_VDT_REG_SPD Speed of Command Engine
        MSX_VDT_REG_SPD = br.ReadByte
        '  == Byte MSX_VDT_REG_LN 192/212 line mode 0=192 1=212
        MSX_VDT_REG_LN = br.ReadByte
        '  == Byte MSX_VDT_REG_IL  Interlace mode 0=ODD 1=Even
        MSX_VDT_REG_IL = br.ReadByte
        '  == Byte MSX_VDT_REG_EO External VDP Mode 0=1 1=0
        MSX_VDT_REG_EO = br.ReadByte
        'Buffer Byte 256K
        '  == byte byte MSX_VRAM_Buff[256 * 1024];
        For Li_I = 0 To 131071
            ' The buffer is restored before its size and count, because that is the order the save
            ' wrote them.
            MSX_VRAM_Buff(Li_I) = br.ReadByte
        Next
        '  == long Go_MSX_VRAM_Buff_Size
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VRAM_Buff_Size = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VRAM_Buff_Count
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VRAM_Buff_Count = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_SX, Command 1
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_SX = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_SY
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_SY = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_DX
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_DX = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_DY
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_DY = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_NX, Command 2
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_NX = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_Mjg
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_Mjg = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_NY
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_NY = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_CMD_REG_Min
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_CMD_REG_Min = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == byte Gi_MSX_VDT_CMD_REG_Color, Command 3
        Gi_MSX_VDT_CMD_REG_Color = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_MXC, Bit 3 = High, Bit 2 = Low, Bit 0 ROP
        MSX_VDT_CMD_REG_MXC = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_MXD, Bit 5 = High, Bit 2 = Low, Bit 0 ROP
        MSX_VDT_CMD_REG_MXD = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_MXS, Bit 5 = High, Bit 2 = Low, Bit 0 ROP
        MSX_VDT_CMD_REG_MXS = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_DIY, Command 4
        MSX_VDT_CMD_REG_DIY = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_DIX, Command 4
        MSX_VDT_CMD_REG_DIX = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_EQ, Command 4
        MSX_VDT_CMD_REG_EQ = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_MAJ, Command 4
        MSX_VDT_CMD_REG_MAJ = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_CMD, Command 4
        MSX_VDT_CMD_REG_CMD = br.ReadByte
        '  == byte MSX_VDT_CMD_REG_LO, Command 4
        MSX_VDT_CMD_REG_LO = br.ReadByte
        ' ==Satus register
        '  == byte MSX_VDT_ST_REG_FF;	/* Satus Flg 0 = Ready 1 = Stand by */
        MSX_VDT_ST_REG_FF = br.ReadByte
        '  == Byte  Gi_MSX_VDT_ST_REG_FF; // Time Interval Sprint Flag 5S
        Gi_MSX_VDT_ST_REG_FF = br.ReadByte
        '  == byte MSX_VDT_ST_REG_5S;	/* Sprict overlap Flg */
        MSX_VDT_ST_REG_5S = br.ReadByte
        '  == byte MSX_VDT_ST_REG_C;	/* Sprict Collision Flg */
        MSX_VDT_ST_REG_C = br.ReadByte
        '  == byte MSX_VDT_ST_REG_5SN;	/* Biger Sprict Num */
        MSX_VDT_ST_REG_5SN = br.ReadByte
        '  == byte MSX_VDT_REG_ST_FL;	/* VDP Command */
        MSX_VDT_ST_REG_FL = br.ReadByte
        '  == byte MSX_VDT_ST_REG_LPS;	/* Ip Screen Flg */
        MSX_VDT_ST_REG_LPS = br.ReadByte
        '  == byte MSX_VDT_ST_REG_ID ;	/* Light pen */
        MSX_VDT_ST_REG_ID = br.ReadByte
        '  == byte MSX_VDT_ST_REG_FH ;	/* Light pen */
        MSX_VDT_ST_REG_FH = br.ReadByte
        '  == byte MSX_VDT_ST_REG_TR ;	/* Light pen */
        MSX_VDT_ST_REG_TR = br.ReadByte
        '  == byte MSX_VDT_ST_REG_VR ;	/* Light pen & VDP */
        MSX_VDT_ST_REG_VR = br.ReadByte
        '  == byte MSX_VDT_ST_REG_HR ;	/* Light pen & VDP */
        MSX_VDT_ST_REG_HR = br.ReadByte
        '  == byte MSX_VDT_ST_REG_BD;	/* VDP Command Border Screen Detecting Flg */
        MSX_VDT_ST_REG_BD = br.ReadByte
        '  == byte MSX_VDT_ST_REG_EO;		/* VDP Command */
        MSX_VDT_ST_REG_EO = br.ReadByte
        '  == byte MSX_VDT_ST_REG_CE;		/* VDP Command */
        MSX_VDT_ST_REG_CE = br.ReadByte
        '  == long Go_MSX_VDT_ST_REG_Column X Pixel*/
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_ST_REG_Column = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Go_MSX_VDT_ST_REG_Row Y Pixel*/
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_ST_REG_Row = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == Byte  Gi_MSX_VDT_ST_REG_Color
        Gi_MSX_VDT_ST_REG_Color = br.ReadByte
        '  == long Go_MSX_VDT_ST_REG_BX Charctor Pattem mode */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VDT_ST_REG_BX = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == byte Gi_MSX_SCREEN_MODE Screen Mode */
        Gi_MSX_SCREEN_MODE = br.ReadByte
        MSX_SCREEN_MODE_SET2()
        '  == Byte Gi_MSX_VRAM_IO  In Out Flg for Write 800000h to 80000Fh */
        Gi_MSX_VRAM_IO = br.ReadByte
        '  == Long Go_MSX_VRAM_ADDRESS Address 000000h to 00FFFFh */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_VRAM_ADDRESS = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow)) + (MSX_VDT_REG(14) And 4) * 16384
        '  == Byte Gi_MSX_VRAM_Flg ;  */
        Gi_MSX_VRAM_Flg = br.ReadByte
        '  == Byte MSX_VRAM_ImgOK Bitmat OK Flag */
        Gi_MSX2_VRAM_Flg = br.ReadByte
        ' == PALETTE 
        '  == byte MSX_VDT_REG_PAL_Red MSX RED value */
        '  == byte MSX_VDT_REG_PAL_Green MSX Green value */
        '  == byte MSX_VDT_REG_PAL_Blue MSX Blue value */
        For Li_I = 0 To 15
            ' All three components of entry Li_I are read before MSX_COLOR_PALETTE is called for
            ' it, so the redraw uses the restored colours. It is the only call in this routine
            ' apart from the reads and goGetIntHLToLng.
            MSX_VDT_REG_PAL_Red(Li_I) = br.ReadByte
            MSX_VDT_REG_PAL_Green(Li_I) = br.ReadByte
            MSX_VDT_REG_PAL_Blue(Li_I) = br.ReadByte
            ' == Re Draw COLOR
            MSX_COLOR_PALETTE(Li_I, MSX_VDT_REG_PAL_Red(Li_I), MSX_VDT_REG_PAL_Green(Li_I), MSX_VDT_REG_PAL_Blue(Li_I))
        Next


        ' == PSG Regester
        For Li_I = 0 To 15
            ' The raw PSG register bytes come first, followed by the per-channel values, mirroring
            ' the save.
            MSX_PSG_REG(Li_I) = br.ReadByte
        Next
        '  == long Go_MSX_PSG_TONE_A Tone A Fleq For 12bit */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_PSG_TONE_A = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == Byte Gi_MSX_PSG_VEV_A Veve A 0=ON 1=OFF */
        Gi_MSX_PSG_VEV_A = br.ReadByte
        '  == Byte Gi_MSX_PSG_VOL_A Volume 16 step */
        Gi_MSX_PSG_VOL_A = br.ReadByte
        '  == long Go_MSX_PSG_TONE_B Tone A Fleq For 12bit */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_PSG_TONE_B = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == Byte Gi_MSX_PSG_VEV_B Veve B 0=ON 1=OFF */
        Gi_MSX_PSG_VEV_B = br.ReadByte
        '  == Byte Gi_MSX_PSG_VOL_B Volume 16 step */
        Gi_MSX_PSG_VOL_B = br.ReadByte
        '  == long Go_MSX_PSG_TONE_C Tone A Fleq For 12bit */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_PSG_TONE_C = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == Byte Gi_MSX_PSG_VEV_C Veve C 0=ON 1=OFF */
        Gi_MSX_PSG_VEV_C = br.ReadByte
        '  == Byte Gi_MSX_PSG_VOL_C Volume 16 step */
        Gi_MSX_PSG_VOL_C = br.ReadByte
        '  == Byte Go_MSX_PSG_NOISE  NOISE For 12bit */
        Go_MSX_PSG_NOISE = br.ReadByte
        '  == long Go_MSX_PSG_TONE_EV Envelope Fleq */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Go_MSX_PSG_TONE_EV = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == Byte Gi_MSX_PSG_PATN_EV Vevelope Pattam A0=S 1=A0011 2=A1111 3=0000 4=1001 5=1111 6=1111 7=1111 */
        Gi_MSX_PSG_PATN_EV = br.ReadByte
        '  == Byte Gi_MSX_PSG_T_ON_A *  Tone A 0=ON 1=OFF */
        Gi_MSX_PSG_T_ON_A = br.ReadByte
        '  == Byte Gi_MSX_PSG_T_ON_B *  Tone B 0=ON 1=OFF */
        Gi_MSX_PSG_T_ON_B = br.ReadByte
        '  == Byte Gi_MSX_PSG_T_ON_C *  Tone C 0=ON 1=OFF */
        Gi_MSX_PSG_T_ON_C = br.ReadByte
        '  == Byte Gi_MSX_PSG_N_ON_A *  Noize A 0=ON 1=OFF */
        Gi_MSX_PSG_N_ON_A = br.ReadByte
        '  == Byte Gi_MSX_PSG_N_ON_B *  Noize B 0=ON 1=OFF */
        Gi_MSX_PSG_N_ON_B = br.ReadByte
        '  == Byte Gi_MSX_PSG_N_ON_C *  Noize C 0=ON 1=OFF */
        Gi_MSX_PSG_N_ON_C = br.ReadByte
        '  == long Gi_MIDI_TON_A	/* for MIDI Frequncy */
        ' Each tone is a signed 16-bit value, so FFFFh loads back as -1.
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Gi_MIDI_TON_A = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow)) << 16 >> 16
        '  == long Gi_MIDI_TON_B; /* for MIDI Frequncy */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Gi_MIDI_TON_B = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow)) << 16 >> 16
        '  == long Gi_MIDI_TON_C; /* for MIDI Frequncy */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Gi_MIDI_TON_C = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow)) << 16 >> 16
        '  == long Gi_MIDI_TON_NS; /* for MIDI Frequncy */
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Gi_MIDI_TON_NS = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow)) << 16 >> 16
        '  == Byte Gi_MIDI_VOL_A; /* for MIDI Frequncy */
        Gi_MIDI_VOL_A = br.ReadByte
        '  == Byte Gi_MIDI_VOL_B; /* for MIDI Frequncy */
        Gi_MIDI_VOL_B = br.ReadByte
        '  == Byte Gi_MIDI_VOL_C; /* for MIDI Frequncy */
        Gi_MIDI_VOL_C = br.ReadByte
        '  == Byte Gi_MSX_PSG_T_ON_A_Bak; /* for MIDI Frequncy Bak*/
        Gi_MSX_PSG_T_ON_A_Bak = br.ReadByte
        '  == Byte Gi_MSX_PSG_T_ON_B_Bak; /* for MIDI Frequncy Bak*/
        Gi_MSX_PSG_T_ON_B_Bak = br.ReadByte
        '  == Byte Gi_MSX_PSG_T_ON_C_Bak; /* for MIDI Frequncy Bak*/
        Gi_MSX_PSG_T_ON_C_Bak = br.ReadByte
        '  == long Gi_MIDI_TON_A_Bak	/* for MIDI Frequncy Bak*/
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        ' The backup tones are read for A, B and C only, matching the save, which stores no backup
        ' for NS.
        Gi_MIDI_TON_A_Bak = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Gi_MIDI_TON_B; /* for MIDI Frequncy Bak*/
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Gi_MIDI_TON_B_Bak = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == long Gi_MIDI_TON_C; /* for MIDI Frequncy Bak*/
        Intrim_Load_GetBackLow = br.ReadByte
        Intrim_Load_GetBackHigh = br.ReadByte
        Gi_MIDI_TON_C_Bak = goGetIntHLToLng((Intrim_Load_GetBackHigh), (Intrim_Load_GetBackLow))
        '  == Byte Gi_MIDI_VEV_A_Bak; /* for MIDI Frequncy Bak*/
        Gi_MIDI_VEV_A_Bak = br.ReadByte
        '  == Byte Gi_MIDI_VEV_B_Bak; /* for MIDI Frequncy Bak*/
        Gi_MIDI_VEV_B_Bak = br.ReadByte
        '  == Byte Gi_MIDI_VEV_C_Bak; /* for MIDI Frequncy Bak*/
        Gi_MIDI_VEV_C_Bak = br.ReadByte
        '  == Byte Gi_MIDI_VOL_A_Bak; /* for MIDI Frequncy Bak*/
        Gi_MIDI_VOL_A_Bak = br.ReadByte
        '  == Byte Gi_MIDI_VOL_B_Bak; /* for MIDI Frequncy Bak*/
        Gi_MIDI_VOL_B_Bak = br.ReadByte
        '  == Byte Gi_MIDI_VOL_C_Bak; /* for MIDI Frequncy Bak*/
        Gi_MIDI_VOL_C_Bak = br.ReadByte
        ' Closing the reader also closes LoadMsxStatus. Only once this line is reached has the
        ' full state been taken from the file.
        br.Close()
    End Sub
End Module
End Namespace
