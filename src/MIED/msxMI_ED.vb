' Decodes and runs one Z80 instruction from the ED-prefixed group for the MSX emulator. The byte
' at PC selects a case. Each case sets the shared cycle counter MSX.msxMSX.Gi_Z80A_CLOCK, does its
' work through the CPU, memory, I/O or interrupt modules, and then moves PC with EXEC_Z80A_ADD_PC.
' PC addresses the opcode byte that follows the ED prefix, since that is where the selector is
' read from. Most cases are two bytes long, the direct-address loads and stores are four, and the
' return cases take PC from the stack before the PC call. Opcodes without a case cost zero cycles
' and are stepped over like two-byte instructions.
Namespace MIED
Module msxMI_ED
Public Sub EXEC_Z80A_CODE_ED()
        ' OPCODE_ED holds the selector byte, OPLEN_ED the instruction length in bytes counting the
        ' prefix, and OPADDRESS the address of the first operand byte.
        Dim OPCODE_ED As Integer
        Dim OPLEN_ED As Integer
        Dim OPREG As Integer
        Dim OPADDRESS As Integer

        ' OPREG starts at zero. Only the &H70 and &H71 cases use it, as scratch in place of a CPU
        ' register field.
        OPREG = 0

        ' PC points at the byte after the ED prefix, so this reads the second opcode byte that
        ' picks the case below.
        OPCODE_ED = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.Z80A_REG_PC)
        ' The default length covers ED plus the opcode. The four-byte cases overwrite it before
        ' they move PC, so each PC call sees the length of its own form.
        OPLEN_ED = 2
        ' The address is wrapped to 16 bits: with PC = &HFFFF, &H10000 And &HFFFF gives 0, so the
        ' operand is read from the bottom of memory rather than from beyond the address space.
        OPADDRESS = (Z80A.msxZ80A.Z80A_REG_PC + 1) And &HFFFF

        Select Case OPCODE_ED
            ' Each case follows the same order: store the cycle count, do the operation, then move
            ' PC. The register named in the case is passed as the target field.
            Case &H40
                '40 - IN B,(C)
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_B)
                ' OPLEN_ED - 1 is 1 for the two-byte forms. Every non-return case passes its
                ' length this way as the first argument, with 0 as the second.
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H41
                '41 - OUT (C),B
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H42
                'SBC HL,BC
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                ' Both 16-bit operands are read through getters before the call, and the H and L
                ' fields are passed as the destination halves of the 16-bit result.
                Z80A.msxZ80A.gt_SUB_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.GET_Z80A_REG_BC, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H43
                'LD (nnnn),BC
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                ' The inner read fetches the 16-bit address nnnn from the two operand bytes, and
                ' BC is stored at that address. With OPLEN_ED = 4 the first PC argument is 3,
                ' covering the opcode and both address bytes.
                MEM.msxMEM.PUT_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS), Z80A.msxZ80A.GET_Z80A_REG_BC)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H44
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                ' NEG appears at &H44 and again at every eighth opcode up to &H7C (&H4C, &H54 and
                ' so on). All of them cost 8 cycles, so the mirrored encodings behave identically.
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H45
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                ' The interrupt module's return routine is called before the pop, while SP and PC
                ' still hold their values from the start of the instruction.
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                ' Only the return cases pass 0 first and the length second. Keep this pairing
                ' together with the pop above when editing any return case.
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H46
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                ' Interrupt modes are spread over mirrored opcodes: &H46 and &H66 call gt_IM_0,
                ' &H4E and &H6E call gt_IM_0_1, &H56 and &H76 call gt_IM_1, and &H5E and &H7E call
                ' gt_IM_2.
                INT.msxINT.gt_IM_0()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H47
                MSX.msxMSX.Gi_Z80A_CLOCK = 9
                INT.msxINT.gt_LD_I_A()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H48
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H49
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H4A
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                ' In the Z80 set, ED 4A is ADC HL,BC. It matches the SBC call shape but uses the
                ' add routine, and &H5A, &H6A and &H7A repeat it with DE, HL and SP.
                Z80A.msxZ80A.gt_ADD_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.GET_Z80A_REG_BC, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H4B
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                ' The nested reads make this the load form: the inner call yields the address
                ' nnnn, the outer call reads the 16-bit word stored there, and that word becomes
                ' BC.
                Z80A.msxZ80A.PUT_Z80A_REG_BC(MEM.msxMEM.GET_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS)))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H4C
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H4D
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                ' &H4D is the only return case that calls gt_RETI. The seven others, &H45 and &H55
                ' through &H7D in steps of 8, call gt_RETN.
                INT.msxINT.gt_RETI()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                ' Gi_Z80A_EI_Chk is set to 2 after the pop here and in every other return case.
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H4E
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_0_1()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H4F
                MSX.msxMSX.Gi_Z80A_CLOCK = 9
                INT.msxINT.gt_LD_R_A()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H50
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H51
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H52
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_SUB_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.GET_Z80A_REG_DE, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H53
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                MEM.msxMEM.PUT_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS), Z80A.msxZ80A.GET_Z80A_REG_DE)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H54
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H55
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H56
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_1()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H57
                MSX.msxMSX.Gi_Z80A_CLOCK = 9
                INT.msxINT.gt_LD_A_I()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H58
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H59
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H5A
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.GET_Z80A_REG_DE, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H5B
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                Z80A.msxZ80A.PUT_Z80A_REG_DE(MEM.msxMEM.GET_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS)))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H5C
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H5D
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H5E
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_2()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H5F
                MSX.msxMSX.Gi_Z80A_CLOCK = 9
                INT.msxINT.gt_LD_A_R()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H60
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H61
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H62
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                ' HL is passed as both operands. Both getters run before the call, so the two
                ' operands are always equal.
                Z80A.msxZ80A.gt_SUB_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H63
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                MEM.msxMEM.PUT_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS), Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H64
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H65
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H66
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_0()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H67
                MSX.msxMSX.Gi_Z80A_CLOCK = 18
                ' RRD here and RLD at &H6F are handled entirely by CPU routines and cost 18 cycles
                ' each.
                Z80A.msxZ80A.gt_RRD()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H68
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H69
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H6A
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H6B
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                Z80A.msxZ80A.PUT_Z80A_REG_HL(MEM.msxMEM.GET_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS)))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H6C
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H6D
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H6E
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_0_1()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H6F
                MSX.msxMSX.Gi_Z80A_CLOCK = 18
                Z80A.msxZ80A.gt_RLD()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H70
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                ' The port read is directed at the local OPREG rather than at a register field,
                ' and OPREG is not read again, so no CPU register keeps the value read.
                IO.msxIO.gt_PORT_IN(OPREG)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H71
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                ' OPREG is reset just before the output, so the port is written with 0 whatever
                ' OPREG held.
                OPREG = &H0
                IO.msxIO.gt_PORT_OUT(OPREG)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H72
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                ' SP is passed as the field itself rather than through a getter, as it is in &H73,
                ' &H7A and &H7B.
                Z80A.msxZ80A.gt_SUB_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.Z80A_REG_SP, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H73
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                MEM.msxMEM.PUT_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS), Z80A.msxZ80A.Z80A_REG_SP)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H74
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H75
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H76
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_1()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            ' &H77 and &H7F have no case and fall to Case Else. So do all opcodes below &H40, &H80
            ' to &H9F, the gaps in &HA0 to &HBF, and everything from &HC0 up.
            Case &H78
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_IN(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H79
                MSX.msxMSX.Gi_Z80A_CLOCK = 12
                IO.msxIO.gt_PORT_OUT(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H7A
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO8(Z80A.msxZ80A.GET_Z80A_REG_HL, Z80A.msxZ80A.Z80A_REG_SP, Z80A.msxZ80A.Z80A_REG_H, Z80A.msxZ80A.Z80A_REG_L, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H7B
                OPLEN_ED = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                ' SP has no PUT routine, so the loaded word is assigned to the field directly.
                Z80A.msxZ80A.Z80A_REG_SP = MEM.msxMEM.GET_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(OPADDRESS))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H7C
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_NEG()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &H7D
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                INT.msxINT.gt_RETN()
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_PC)
                INT.msxINT.Gi_Z80A_EI_Chk = 2
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, OPLEN_ED - 1)
            Case &H7E
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                INT.msxINT.gt_IM_2()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            ' The single-step transfer, compare and I/O forms cost a fixed 16 cycles and pass the
            ' normal two-byte PC step. The repeating versions are separate cases from &HB0 to
            ' &HBB.
            Case &HA0
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                Z80A.msxZ80A.gt_LDI()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HA1
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                Z80A.msxZ80A.gt_CPI()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HA2
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                ' INI, OUTI, IND and OUTD are handled by the I/O module, while the memory transfer
                ' and compare forms call CPU routines.
                IO.msxIO.gt_INI()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HA3
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                IO.msxIO.gt_OUTI()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HA8
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                Z80A.msxZ80A.gt_LDD()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HA9
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                Z80A.msxZ80A.gt_CPD()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HAA
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                IO.msxIO.gt_IND()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HAB
                MSX.msxMSX.Gi_Z80A_CLOCK = 16
                IO.msxIO.gt_OUTD()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HB0
                ' The repeating forms set the clock to 0 before calling their routine, so no cycle
                ' cost is set in this method. All eight pass the normal two-byte PC step after the
                ' routine returns.
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                Z80A.msxZ80A.gt_LDIR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HB1
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                Z80A.msxZ80A.gt_CPIR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HB2
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                IO.msxIO.gt_INIR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HB3
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                IO.msxIO.gt_OTIR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HB8
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                Z80A.msxZ80A.gt_LDDR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HB9
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                Z80A.msxZ80A.gt_CPDR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HBA
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                IO.msxIO.gt_INDR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case &HBB
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                IO.msxIO.gt_OTDR()
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(OPLEN_ED - 1, 0)
            Case Else
                'Illegal instruction - Do Nothing...
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                ' This passes 1 directly, the same value OPLEN_ED - 1 gives for a two-byte
                ' instruction, so an unlisted ED opcode is stepped over like a two-byte no-op.
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(1, 0)
        End Select

    End Sub
End Module
End Namespace
