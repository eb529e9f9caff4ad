' Executes one Z80 instruction from the FD CB group, whose operand is the memory byte at IY plus a
' displacement. The routine reads the displacement byte at PC and the sub-opcode at PC+1, forms
' the address, loads the byte once and sets the cycle count to 23 before it dispatches. A 256-way
' Select then hands that byte to one of the gt_* helpers and writes the result back to memory. For
' most opcodes it also copies the result into a register, while the BIT opcodes only test the byte
' and set the cycle count to 20. Every case ends by advancing PC by 2 through EXEC_Z80A_ADD_PC.
' The registers, the clock and the memory accessors it uses all come from the imported modules.
Imports vnMSX2.MEM.msxMEM
Imports vnMSX2.MSX.msxMSX
Imports vnMSX2.Z80A.msxZ80A

Namespace MIFDCB
''' <summary>
''' The module holds only the FD CB dispatcher. The caller must already have consumed the FD and CB
''' prefix bytes and left PC pointing at the displacement byte, because the routine reads the
''' displacement at PC and the sub-opcode at PC+1 without moving PC first.
''' </summary>
Module msxMI_FD_CB
    ''' <summary>
    ''' EXEC_Z80A_CODE_FD_CB
    ''' </summary>
    Public Sub EXEC_Z80A_CODE_FD_CB()
        '-----Z80A_CMD_FD_CB
        'Refer: Z80 Interface
        Dim vAddress As Integer
        ' vValue holds the single operand byte read from memory, and every case works on this one
        ' copy. The value written back to memory and to the register is vValue after the helper
        ' call, so a result only lands anywhere if the helper changes the variable it was given.
        Dim vValue As Integer
        ' The Z80 FD CB encoding places the displacement before the sub-opcode, which is why the
        ' opcode is read from PC+1 rather than PC. The And 65535 keeps the fetch inside the 16-bit
        ' address space: if PC is &HFFFF, then (&HFFFF + 1) And 65535 = 0, so the opcode is read
        ' from address 0.
        Dim OpCodeMI_FD_CB As Integer = GET_MSX_MEMORY((Z80A_REG_PC + 1) And 65535)

        ' Every case passes iLength - 2, which is 2, to EXEC_Z80A_ADD_PC. That matches the
        ' two bytes read here: the displacement and the opcode. Changing this value moves PC
        ' differently for all 256 opcodes at once.
        Dim iLength As Integer = 4

        ' The effective address is IY plus whatever giGetIdx8 returns for the byte at PC, and the
        ' sum is passed through goGetLngToLng. It is computed once, before the Select, so every
        ' case, including the BIT tests, reads and writes the same location. Changing how the
        ' displacement is turned into an offset therefore changes all 256 opcodes at once.
        vAddress = goGetLngToLng(Z80A_REG_IY + giGetIdx8(GET_MSX_MEMORY(Z80A_REG_PC)))
        ' Memory is read exactly once per instruction, even for BIT opcodes that never write back.
        ' Any side effect of GET_MSX_MEMORY on this address therefore happens once per
        ' instruction, whichever opcode follows.
        vValue = GET_MSX_MEMORY(vAddress)
        ' 23 is the cycle count for every read-modify-write form. Only the BIT cases overwrite it
        ' with 20, so any case that lacks its own assignment keeps 23.
        Gi_Z80A_CLOCK = 23

        ' The sub-opcode decodes in three fields. Bits 7-6 choose the family: 00 rotate/shift, 01
        ' BIT, 10 RES, 11 SET. Bits 5-3 choose the shift kind or the bit number. Bits 2-0 choose
        ' the register that also gets the result: 0 B, 1 C, 2 D, 3 E, 4 H, 5 L, 7 A, while 6
        ' writes memory only. For example, &HD3 is binary 11 010 011, which the table maps to SET
        ' 2 with a copy into E. There is no Case Else, so a value outside 0 to 255 would change
        ' nothing but the clock.
        Select Case OpCodeMI_FD_CB
            ' The rotate/shift family starts here, and bits 5-3 = 000 select the RLC row, so &H00
            ' to &H07 differ only in the register copy. The steps run in a fixed order: helper,
            ' memory write, register copy. Memory and the chosen register therefore end up holding
            ' the same byte.
            Case &H0 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RLC (IY+d)|Cpy>B
            Case &H1 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RLC (IY+d)|Cpy>C
            Case &H2 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RLC (IY+d)|Cpy>D
            Case &H3 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RLC (IY+d)|Cpy>E
            Case &H4 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RLC (IY+d)|Cpy>H
            Case &H5 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RLC (IY+d)|Cpy>L
            ' Low bits 110 make this the one code in the row that stores only to memory. The same
            ' holds for &H0E, &H16 and every other code ending in 6 or E in the non-BIT families.
            Case &H6 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RLC (IY+d)
            Case &H7 : Call gt_RLC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RLC (IY+d)|Cpy>A

            ' Bits 5-3 = 001 select the RRC row. &H09 is 00 001 001, which traces to RRC with a
            ' copy into C. Like RLC, it passes the literal 0 as the helper's second argument.
            Case &H8 : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RRC (IY+d)|Cpy>B
            Case &H9 : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RRC (IY+d)|Cpy>C
            Case &HA : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RRC (IY+d)|Cpy>D
            Case &HB : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RRC (IY+d)|Cpy>E
            Case &HC : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RRC (IY+d)|Cpy>H
            Case &HD : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RRC (IY+d)|Cpy>L
            Case &HE : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RRC (IY+d)
            Case &HF : Call gt_RRC(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RRC (IY+d)|Cpy>A

            ' Bits 5-3 = 010 select the RL row. &H12 is 00 010 010, giving RL with a copy into D.
            ' gt_RL receives the same 0 second argument as the other three rotate helpers.
            Case &H10 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RL (IY+d)|Cpy>B
            Case &H11 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RL (IY+d)|Cpy>C
            Case &H12 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RL (IY+d)|Cpy>D
            Case &H13 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RL (IY+d)|Cpy>E
            Case &H14 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RL (IY+d)|Cpy>H
            Case &H15 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RL (IY+d)|Cpy>L
            Case &H16 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RL (IY+d)
            Case &H17 : Call gt_RL(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RL (IY+d)|Cpy>A

            ' Bits 5-3 = 011 select the RR row, the last of the four rotate helpers that take a
            ' second argument. &H1B is 00 011 011, giving RR with a copy into E.
            Case &H18 : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RR (IY+d)|Cpy>B
            Case &H19 : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RR (IY+d)|Cpy>C
            Case &H1A : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RR (IY+d)|Cpy>D
            Case &H1B : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RR (IY+d)|Cpy>E
            Case &H1C : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RR (IY+d)|Cpy>H
            Case &H1D : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RR (IY+d)|Cpy>L
            Case &H1E : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RR (IY+d)
            Case &H1F : Call gt_RR(vValue, 0) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RR (IY+d)|Cpy>A

            ' From &H20 on, the shift helpers take a single argument, unlike the four rotate rows
            ' above. Bits 5-3 = 100 select SLA. &H25 is 00 100 101, which traces to SLA with a
            ' copy into L.
            Case &H20 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 SLA (IY+d)|Cpy>B
            Case &H21 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 SLA (IY+d)|Cpy>C
            Case &H22 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 SLA (IY+d)|Cpy>D
            Case &H23 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 SLA (IY+d)|Cpy>E
            Case &H24 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 SLA (IY+d)|Cpy>H
            Case &H25 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 SLA (IY+d)|Cpy>L
            Case &H26 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 SLA (IY+d)
            Case &H27 : Call gt_SLA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 SLA (IY+d)|Cpy>A

            ' Bits 5-3 = 101 select the SRA row. &H2F is 00 101 111, giving SRA with the result
            ' copied into A as well as memory.
            Case &H28 : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 SRA (IY+d)|Cpy>B
            Case &H29 : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 SRA (IY+d)|Cpy>C
            Case &H2A : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 SRA (IY+d)|Cpy>D
            Case &H2B : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 SRA (IY+d)|Cpy>E
            Case &H2C : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 SRA (IY+d)|Cpy>H
            Case &H2D : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 SRA (IY+d)|Cpy>L
            Case &H2E : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 SRA (IY+d)
            Case &H2F : Call gt_SRA(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 SRA (IY+d)|Cpy>A

            ' Bits 5-3 = 110 select the SLL row. &H36 is 00 110 110, so it shifts the memory byte
            ' and copies it to no register.
            Case &H30 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 SLL (IY+d)|Cpy>B
            Case &H31 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 SLL (IY+d)|Cpy>C
            Case &H32 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 SLL (IY+d)|Cpy>D
            Case &H33 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 SLL (IY+d)|Cpy>E
            Case &H34 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 SLL (IY+d)|Cpy>H
            Case &H35 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 SLL (IY+d)|Cpy>L
            Case &H36 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 SLL (IY+d)
            Case &H37 : Call gt_SLL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 SLL (IY+d)|Cpy>A

            ' Bits 5-3 = 111 select the SRL row, which closes the rotate/shift family. &H3F (00
            ' 111 111) is the last code before the BIT family begins at &H40.
            Case &H38 : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 SRL (IY+d)|Cpy>B
            Case &H39 : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 SRL (IY+d)|Cpy>C
            Case &H3A : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 SRL (IY+d)|Cpy>D
            Case &H3B : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 SRL (IY+d)|Cpy>E
            Case &H3C : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 SRL (IY+d)|Cpy>H
            Case &H3D : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 SRL (IY+d)|Cpy>L
            Case &H3E : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 SRL (IY+d)
            Case &H3F : Call gt_SRL(vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 SRL (IY+d)|Cpy>A

            ' In the BIT family, bits 5-3 give the bit number passed to gt_BIT and bits 2-0 play
            ' no part, so all eight cases in a row behave the same. The clock is set to 20 before
            ' the test and replaces the 23 assigned earlier. Nothing is written to memory or to a
            ' register, and vValue is not used after the call, so any change gt_BIT makes to its
            ' argument is discarded.
            Case &H40 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 0,(IY+d)
            Case &H41 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 0,(IY+d)
            Case &H42 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 0,(IY+d)
            Case &H43 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 0,(IY+d)
            Case &H44 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 0,(IY+d)
            Case &H45 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 0,(IY+d)
            Case &H46 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 0,(IY+d)
            Case &H47 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(0, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 0,(IY+d)

            ' &H48 is 01 001 000, giving bit number 1. Its register field 000 would mean B in the
            ' other families but is ignored here.
            Case &H48 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 1,(IY+d)
            Case &H49 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 1,(IY+d)
            Case &H4A : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 1,(IY+d)
            Case &H4B : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 1,(IY+d)
            Case &H4C : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 1,(IY+d)
            Case &H4D : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 1,(IY+d)
            Case &H4E : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 1,(IY+d)
            Case &H4F : Gi_Z80A_CLOCK = 20 : Call gt_BIT(1, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 1,(IY+d)

            ' The bit number is (opcode >> 3) And 7. For &H55, 85 >> 3 = 10, and 10 And 7 = 2, so
            ' the case tests bit 2.
            Case &H50 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 2,(IY+d)
            Case &H51 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 2,(IY+d)
            Case &H52 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 2,(IY+d)
            Case &H53 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 2,(IY+d)
            Case &H54 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 2,(IY+d)
            Case &H55 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 2,(IY+d)
            Case &H56 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 2,(IY+d)
            Case &H57 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(2, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 2,(IY+d)

            ' &H5C = 92, 92 >> 3 = 11, and 11 And 7 = 3, matching the literal 3 passed to gt_BIT
            ' throughout this row.
            Case &H58 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 3,(IY+d)
            Case &H59 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 3,(IY+d)
            Case &H5A : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 3,(IY+d)
            Case &H5B : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 3,(IY+d)
            Case &H5C : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 3,(IY+d)
            Case &H5D : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 3,(IY+d)
            Case &H5E : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 3,(IY+d)
            Case &H5F : Gi_Z80A_CLOCK = 20 : Call gt_BIT(3, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 3,(IY+d)

            ' &H63 = 99, 99 >> 3 = 12, and 12 And 7 = 4. The same 20-cycle assignment and the same
            ' PC step of 2 apply as in every BIT row.
            Case &H60 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 4,(IY+d)
            Case &H61 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 4,(IY+d)
            Case &H62 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 4,(IY+d)
            Case &H63 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 4,(IY+d)
            Case &H64 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 4,(IY+d)
            Case &H65 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 4,(IY+d)
            Case &H66 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 4,(IY+d)
            Case &H67 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(4, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 4,(IY+d)

            ' &H6A = 106, 106 >> 3 = 13, and 13 And 7 = 5, so this row tests bit 5 of the byte at
            ' the IY-based address.
            Case &H68 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 5,(IY+d)
            Case &H69 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 5,(IY+d)
            Case &H6A : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 5,(IY+d)
            Case &H6B : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 5,(IY+d)
            Case &H6C : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 5,(IY+d)
            Case &H6D : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 5,(IY+d)
            Case &H6E : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 5,(IY+d)
            Case &H6F : Gi_Z80A_CLOCK = 20 : Call gt_BIT(5, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 5,(IY+d)

            ' &H76 = 118, 118 >> 3 = 14, and 14 And 7 = 6. Within this prefix it is only another
            ' BIT 6 variant and gets no special handling.
            Case &H70 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 6,(IY+d)
            Case &H71 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 6,(IY+d)
            Case &H72 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 6,(IY+d)
            Case &H73 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 6,(IY+d)
            Case &H74 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 6,(IY+d)
            Case &H75 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 6,(IY+d)
            Case &H76 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 6,(IY+d)
            Case &H77 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(6, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 6,(IY+d)

            ' &H7F = 127, 127 >> 3 = 15, and 15 And 7 = 7. This is the last BIT row, and after it
            ' every opcode writes back to memory again.
            Case &H78 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '01 BIT 7,(IY+d)
            Case &H79 : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '02 BIT 7,(IY+d)
            Case &H7A : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '03 BIT 7,(IY+d)
            Case &H7B : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '04 BIT 7,(IY+d)
            Case &H7C : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '05 BIT 7,(IY+d)
            Case &H7D : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '06 BIT 7,(IY+d)
            Case &H7E : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '07 BIT 7,(IY+d)
            Case &H7F : Gi_Z80A_CLOCK = 20 : Call gt_BIT(7, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 BIT 7,(IY+d)

            ' The RES family starts at &H80. Bits 5-3 give the bit number and bits 2-0 the
            ' register copy. Unlike BIT, these cases keep the default 23 cycles and store the
            ' changed byte before copying it. &H83 is 10 000 011, giving RES 0 with a copy into E.
            Case &H80 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 0,(IY+d)|Cpy>B
            Case &H81 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 0,(IY+d)|Cpy>C
            Case &H82 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 0,(IY+d)|Cpy>D
            Case &H83 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 0,(IY+d)|Cpy>E
            Case &H84 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 0,(IY+d)|Cpy>H
            Case &H85 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 0,(IY+d)|Cpy>L
            Case &H86 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 0,(IY+d)
            Case &H87 : Call gt_RES(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 0,(IY+d)|Cpy>A

            ' &H8C is 10 001 100, which maps to RES 1 with the stored byte also copied into H.
            Case &H88 : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 1,(IY+d)|Cpy>B
            Case &H89 : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 1,(IY+d)|Cpy>C
            Case &H8A : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 1,(IY+d)|Cpy>D
            Case &H8B : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 1,(IY+d)|Cpy>E
            Case &H8C : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 1,(IY+d)|Cpy>H
            Case &H8D : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 1,(IY+d)|Cpy>L
            Case &H8E : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 1,(IY+d)
            Case &H8F : Call gt_RES(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 1,(IY+d)|Cpy>A

            ' &H91 is 10 010 001, giving RES 2 with a copy into C. Memory is always written before
            ' the register gets the same value.
            Case &H90 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 2,(IY+d)|Cpy>B
            Case &H91 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 2,(IY+d)|Cpy>C
            Case &H92 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 2,(IY+d)|Cpy>D
            Case &H93 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 2,(IY+d)|Cpy>E
            Case &H94 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 2,(IY+d)|Cpy>H
            Case &H95 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 2,(IY+d)|Cpy>L
            Case &H96 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 2,(IY+d)
            Case &H97 : Call gt_RES(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 2,(IY+d)|Cpy>A

            ' &H9E is 10 011 110, giving RES 3 with no register copy, so the change shows up only
            ' in memory.
            Case &H98 : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 3,(IY+d)|Cpy>B
            Case &H99 : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 3,(IY+d)|Cpy>C
            Case &H9A : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 3,(IY+d)|Cpy>D
            Case &H9B : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 3,(IY+d)|Cpy>E
            Case &H9C : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 3,(IY+d)|Cpy>H
            Case &H9D : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 3,(IY+d)|Cpy>L
            Case &H9E : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 3,(IY+d)
            Case &H9F : Call gt_RES(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 3,(IY+d)|Cpy>A

            ' &HA7 is 10 100 111, giving RES 4 with the result copied into A.
            Case &HA0 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 4,(IY+d)|Cpy>B
            Case &HA1 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 4,(IY+d)|Cpy>C
            Case &HA2 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 4,(IY+d)|Cpy>D
            Case &HA3 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 4,(IY+d)|Cpy>E
            Case &HA4 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 4,(IY+d)|Cpy>H
            Case &HA5 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 4,(IY+d)|Cpy>L
            Case &HA6 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 4,(IY+d)
            Case &HA7 : Call gt_RES(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 4,(IY+d)|Cpy>A

            ' &HAD is 10 101 101, giving RES 5 with a copy into L.
            Case &HA8 : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 5,(IY+d)|Cpy>B
            Case &HA9 : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 5,(IY+d)|Cpy>C
            Case &HAA : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 5,(IY+d)|Cpy>D
            Case &HAB : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 5,(IY+d)|Cpy>E
            Case &HAC : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 5,(IY+d)|Cpy>H
            Case &HAD : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 5,(IY+d)|Cpy>L
            Case &HAE : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 5,(IY+d)
            Case &HAF : Call gt_RES(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 5,(IY+d)|Cpy>A

            ' &HB2 is 10 110 010, giving RES 6 with a copy into D.
            Case &HB0 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 6,(IY+d)|Cpy>B
            Case &HB1 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 6,(IY+d)|Cpy>C
            Case &HB2 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 6,(IY+d)|Cpy>D
            Case &HB3 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 6,(IY+d)|Cpy>E
            Case &HB4 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 6,(IY+d)|Cpy>H
            Case &HB5 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 6,(IY+d)|Cpy>L
            Case &HB6 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 6,(IY+d)
            Case &HB7 : Call gt_RES(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 6,(IY+d)|Cpy>A

            ' &HB8 is 10 111 000, giving RES 7 with a copy into B. This is the last RES row before
            ' the SET family.
            Case &HB8 : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '08 RES 7,(IY+d)|Cpy>B
            Case &HB9 : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '09 RES 7,(IY+d)|Cpy>C
            Case &HBA : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '10 RES 7,(IY+d)|Cpy>D
            Case &HBB : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '11 RES 7,(IY+d)|Cpy>E
            Case &HBC : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '12 RES 7,(IY+d)|Cpy>H
            Case &HBD : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '13 RES 7,(IY+d)|Cpy>L
            Case &HBE : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '14 RES 7,(IY+d)
            Case &HBF : Call gt_RES(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '15 RES 7,(IY+d)|Cpy>A

            ' The SET family starts at &HC0 with bits 7-6 = 11. It uses the same field layout,
            ' write-back order and 23-cycle count as RES, but calls gt_SET. &HC4 is 11 000 100,
            ' giving SET 0 with a copy into H.
            Case &HC0 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '16 SET 0,(IY+d)|Cpy>B
            Case &HC1 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '17 SET 0,(IY+d)|Cpy>C
            Case &HC2 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '18 SET 0,(IY+d)|Cpy>D
            Case &HC3 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '19 SET 0,(IY+d)|Cpy>E
            Case &HC4 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '20 SET 0,(IY+d)|Cpy>H
            Case &HC5 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '21 SET 0,(IY+d)|Cpy>L
            Case &HC6 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '22 SET 0,(IY+d)

            ' &HC7 is 11 000 111, giving SET 0 with a copy into A. Although set apart by a blank
            ' line, it still completes the bit-0 row.
            Case &HC7 : Call gt_SET(0, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 0,(IY+d)|Cpy>A

            ' &HCA is 11 001 010, giving SET 1 with a copy into D.
            Case &HC8 : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>B
            Case &HC9 : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>C
            Case &HCA : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>D
            Case &HCB : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>E
            Case &HCC : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>H
            Case &HCD : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>L
            Case &HCE : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)
            Case &HCF : Call gt_SET(1, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 1,(IY+d)|Cpy>A

            ' &HD5 is 11 010 101, giving SET 2 with a copy into L.
            Case &HD0 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>B
            Case &HD1 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>C
            Case &HD2 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>D
            Case &HD3 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>E
            Case &HD4 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>H
            Case &HD5 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>L
            Case &HD6 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)
            Case &HD7 : Call gt_SET(2, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 2,(IY+d)|Cpy>A

            ' &HDE is 11 011 110, giving SET 3 with the result stored only in memory.
            Case &HD8 : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>B
            Case &HD9 : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>C
            Case &HDA : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>D
            Case &HDB : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>E
            Case &HDC : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>H
            Case &HDD : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>L
            Case &HDE : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)
            Case &HDF : Call gt_SET(3, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 3,(IY+d)|Cpy>A

            ' &HE1 is 11 100 001, giving SET 4 with a copy into C.
            Case &HE0 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>B
            Case &HE1 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>C
            Case &HE2 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>D
            Case &HE3 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>E
            Case &HE4 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>H
            Case &HE5 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>L
            Case &HE6 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)
            Case &HE7 : Call gt_SET(4, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 4,(IY+d)|Cpy>A

            ' &HEB is 11 101 011, giving SET 5 with a copy into E.
            Case &HE8 : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>B
            Case &HE9 : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>C
            Case &HEA : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>D
            Case &HEB : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>E
            Case &HEC : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>H
            Case &HED : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>L
            Case &HEE : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)
            Case &HEF : Call gt_SET(5, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 5,(IY+d)|Cpy>A

            ' &HF7 is 11 110 111, giving SET 6 with a copy into A.
            Case &HF0 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>B
            Case &HF1 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>C
            Case &HF2 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>D
            Case &HF3 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>E
            Case &HF4 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>H
            Case &HF5 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>L
            Case &HF6 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)
            Case &HF7 : Call gt_SET(6, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 6,(IY+d)|Cpy>A

            ' &HFC is 11 111 100, giving SET 7 with a copy into H. &HFF ends the table, so all 256
            ' sub-opcodes from &H00 to &HFF have a case. To change the PC step or cycle count for
            ' a single opcode, edit only that case's line.
            Case &HF8 : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_B = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>B
            Case &HF9 : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_C = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>C
            Case &HFA : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_D = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>D
            Case &HFB : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_E = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>E
            Case &HFC : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_H = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>H
            Case &HFD : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_L = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>L
            Case &HFE : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)
            Case &HFF : Call gt_SET(7, vValue) : PUT_MSX_MEMORY(vAddress, vValue) : Z80A_REG_A = vValue : Call EXEC_Z80A_ADD_PC(iLength - 2, 0) '23 SET 7,(IY+d)|Cpy>A

        End Select
    End Sub
End Module
End Namespace
