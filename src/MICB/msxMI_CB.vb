Namespace MICB
''' <summary>
''' Holds one dispatch routine and no state of its own. Registers and PC live in Z80A.msxZ80A,
''' memory in MEM.msxMEM, and the cycle counter in MSX.msxMSX.
''' </summary>
Friend Module msxMI_CB

#Region "CB SET INSTRUCTIONS"

    ''' <summary>
    ''' Runs one instruction of this group, selected by the byte at PC. Each call sets the cycle
    ''' count, runs exactly one case, and advances PC by one. Register forms go straight to the
    ''' operation routine; memory forms go through _TEMP_VAL.
    ''' </summary>
    Public Sub EXEC_Z80A_CODE_CB()
        ' Assigned once from memory and compared against 0 to 255 below. It is not changed inside
        ' any case.
        Dim _Z80A_OPCODE As Integer
        ' Fixed at 2 for every case here. No path changes it before the PC advance uses it.
        Dim _Z80A_INSTRUCTION_LEN As Integer
        ' Used only by the (HL) forms of rotate, shift, RES and SET. Each of those assigns it from
        ' memory before use, so the initial 0 is never passed to an operation. BIT (HL) does not
        ' touch it.
        Dim _TEMP_VAL As Integer = 0

        ' The byte at PC is taken as the second byte of the instruction. PC must therefore already
        ' stand one past the prefix byte when this routine is entered. Reading here does not move
        ' PC; only the EXEC_Z80A_ADD_PC call in each case does.
        _Z80A_OPCODE = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.Z80A_REG_PC)

        ' The length counts both bytes, but every case adds only _Z80A_INSTRUCTION_LEN - 1 = 1 to
        ' PC, because the prefix byte was passed before this routine ran. Changing this constant
        ' to 1 would leave PC on the byte just executed.
        _Z80A_INSTRUCTION_LEN = 2 'Instruction length is two bytes.

        '2nd byte of the code can be identified by itself, as there are so many possibilities.
        'Use 2nd byte in Select Case and call proper function. All the addresses are defined as
        '2 byte instructions; it should be same. There are commands with offset though e.g. DDCB

        MSX.msxMSX.Gi_Z80A_CLOCK = 8
        ' The (HL) forms (z = 6) take 15, or 12 for BIT, and no case assigns the clock again.
        If (_Z80A_OPCODE And 7) = 6 Then MSX.msxMSX.Gi_Z80A_CLOCK = IIf((_Z80A_OPCODE >> 6) = 1, 12, 15)
        ' Every value 0 to 255 has a case and there is no Case Else. A value outside that range
        ' matches nothing: the clock is still set, but PC is not advanced.
        Select Case _Z80A_OPCODE

            ' Decoding rule for the whole table: opcode = 64 * group + 8 * y + z. Group 0 is
            ' rotate and shift, with y choosing RLC, RRC, RL, RR, SLA, SRA, SLL, SRL. Groups 1, 2
            ' and 3 are BIT, RES and SET, with y as the bit number. z picks the operand in the
            ' fixed order B, C, D, E, H, L, (HL), A. Example: 94 = 64 + 8 * 3 + 6 is BIT 3,(HL).
            ' Any new or moved case must keep this layout.
            Case 0 'RLC B : Rotate B left.
                ' Register forms pass the register member itself, and no assignment follows in
                ' this case. Any new value for B can only come from gt_RLC acting on what it was
                ' given. The same holds for every register case below.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_B, False)
                ' The PC advance always comes after the operation. The operation routines
                ' therefore run while PC still points at the second byte.
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 1 'RLC C : Rotate C left.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_C, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 2 'RLC D : Rotate D left.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_D, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 3 'RLC E : Rotate E left.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_E, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 4 'RLC H : Rotate H left.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_H, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 5 'RLC L : Rotate L left.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_L, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' The (HL) forms read the byte at HL into _TEMP_VAL, run the operation on it, write
            ' _TEMP_VAL back to HL, and only then advance PC. Whatever the operation routine
            ' leaves in _TEMP_VAL is what gets stored. Without the PUT_MSX_MEMORY line the memory
            ' byte would stay as it was.
            Case 6 'RLC (HL) : Rotate (HL) left.
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RLC(_TEMP_VAL, False)
                ' HL is fetched again for the write instead of reusing the address from the read.
                ' The store goes to whatever HL holds after the operation call returns.
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 7 'RLC A : Rotate A left.
                Z80A.msxZ80A.gt_RLC(Z80A.msxZ80A.Z80A_REG_A, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' y = 1: opcodes 8 to 15 are RRC in the same operand order as RLC. 14 = 8 + 6 is the
            ' (HL) form.
            Case 8 'RRC B : Rotate B right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_B, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 9 'RRC C : Rotate C right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_C, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 10 'RRC D : Rotate D right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_D, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 11 'RRC E : Rotate E right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_E, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 12 'RRC H : Rotate H right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_H, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 13 'RRC L : Rotate L right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_L, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' The memory copy of the rotate follows the same order: read at HL, operate on
            ' _TEMP_VAL, write back at HL, then move PC.
            Case 14 'RRC (HL) : Rotate (HL) right.
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RRC(_TEMP_VAL, False)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 15 'RRC A : Rotate A right.
                Z80A.msxZ80A.gt_RRC(Z80A.msxZ80A.Z80A_REG_A, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' y = 2: opcodes 16 to 23 are RL. 22 = 16 + 6 is the (HL) form, handled by the same
            ' read and write-back steps.
            Case 16 'RL B : Rotate B left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_B, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 17 'RL C : Rotate C left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_C, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 18 'RL D : Rotate D left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_D, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 19 'RL E : Rotate E left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_E, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 20 'RL H : Rotate H left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_H, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 21 'RL L : Rotate L left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_L, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' The memory copy of RL writes the result back before PC moves. A change that returns
            ' early here would skip both the store and the PC advance.
            Case 22 'RL (HL) : Rotate (HL) left through carry.
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RL(_TEMP_VAL, False)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 23 'RL A : Rotate A left through carry.
                Z80A.msxZ80A.gt_RL(Z80A.msxZ80A.Z80A_REG_A, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' y = 3: opcodes 24 to 31 are RR. 30 = 24 + 6 is the (HL) form. This is the last group
            ' whose routine takes a second argument, False in every case.
            Case 24 'RR B : Rotate B right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_B, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 25 'RR C : Rotate C right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_C, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 26 'RR D : Rotate D right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_D, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 27 'RR E : Rotate E right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_E, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 28 'RR H : Rotate H right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_H, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 29 'RR L : Rotate L right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_L, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' The memory copy of RR uses _TEMP_VAL, which this case refills first. A value left
            ' from an earlier call is never reused.
            Case 30 'RR (HL) : Rotate (HL) right through carry.
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RR(_TEMP_VAL, False)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 31 'RR A : Rotate A right through carry.
                Z80A.msxZ80A.gt_RR(Z80A.msxZ80A.Z80A_REG_A, False)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' y = 4: opcodes 32 to 39 are SLA. From here to 63 the shift routines take only the
            ' value, with no second argument.
            Case 32 'SLA B : Shift left arithmetically B. (Bit0 Reset)
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 33 'SLA C
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 34 'SLA D : Shift left arithmetically D. (Bit0 Reset)
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 35 'SLA E : Shift left arithmetically E. (Bit0 Reset)
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 36 'SLA H : Shift left arithmetically H. (Bit0 Reset)
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 37 'SLA L : Shift left arithmetically L. (Bit0 Reset)
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' The memory copy of SLA uses the same write-back pattern; only the operation routine
            ' differs.
            Case 38 'SLA (HL) : Shift left arithmetically (HL). (Bit0 Reset)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SLA(_TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 39 'SLA A : Shift left arithmetically A. (Bit0 Reset)
                Z80A.msxZ80A.gt_SLA(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' y = 5: opcodes 40 to 47 are SRA. 46 = 40 + 6 is the (HL) form.
            Case 40 'SRA B : Shift right arithmetically B. (Bit7 unchanged)
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 41 'SRA C
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 42 'SRA D : Shift right arithmetically D. (Bit7 unchanged)
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 43 'SRA E : Shift right arithmetically E. (Bit7 unchanged)
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 44 'SRA H : Shift right arithmetically H. (Bit7 unchanged)
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 45 'SRA L : Shift right arithmetically L. (Bit7 unchanged)
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' 46 = 8 * 5 + 6. The memory copy of SRA is stored back at HL once the operation
            ' returns.
            Case 46 'SRA (HL) : Shift right arithmetically (HL). (Bit7 unchanged)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SRA(_TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 47 'SRA A : Shift right arithmetically A. (Bit7 unchanged)
                Z80A.msxZ80A.gt_SRA(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' y = 6: opcodes 48 to 55 are SLL. They use the same operand order and the same (HL)
            ' handling as the other shifts.
            Case 48 'SLL B : Shift left logically B. (Bit0 Set)
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 49 'SLL C
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 50 'SLL D : Shift left logically D. (Bit0 Set)
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 51 'SLL E : Shift left logically E. (Bit0 Set)
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 52 'SLL H : Shift left logically H. (Bit0 Set)
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 53 'SLL L : Shift left logically L. (Bit0 Set)
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' 54 = 8 * 6 + 6. The memory copy of SLL keeps the read, operate, write order.
            Case 54 'SLL (HL) : Shift left logically (HL). (Bit0 Set)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SLL(_TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 55 'SLL A : Shift left logically A. (Bit0 Set)
                Z80A.msxZ80A.gt_SLL(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' y = 7: opcodes 56 to 63 are SRL, the last of group 0. Opcode 64 starts the BIT
            ' group.
            Case 56 'SRL B : Shift right logically B. (Bit7 Reset)
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 57 'SRL C
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 58 'SRL D : Shift right logically D. (Bit7 Reset)
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 59 'SRL E : Shift right logically E. (Bit7 Reset)
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 60 'SRL H : Shift right logically H. (Bit7 Reset)
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 61 'SRL L : Shift right logically L. (Bit7 Reset)
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' 62 = 8 * 7 + 6. The memory copy of SRL is the last read-modify-write case before the
            ' BIT group, which only reads.
            Case 62 'SRL (HL) : Shift right logically (HL). (Bit7 Reset)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SRL(_TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 63 'SRL A : Shift right logically A. (Bit7 Reset)
                Z80A.msxZ80A.gt_SRL(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' The BIT group runs from 64 to 127. The bit number is (opcode - 64) \ 8 and the
            ' operand is opcode Mod 8. Example: 101 gives (101 - 64) \ 8 = 4 and 101 Mod 8 = 5,
            ' which is BIT 4,L. The bit number is always the first argument to gt_BIT.
            Case 64 'BIT 0,B : Test bit0 in B.
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 65 'BIT 0,C
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 66 'BIT 0,D : Test bit0 in D.
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 67 'BIT 0,E : Test bit0 in E.
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 68 'BIT 0,H : Test bit0 in H.
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 69 'BIT 0,L : Test bit0 in L.
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' BIT with (HL) only reads memory and hands the byte straight to gt_BIT. There is no
            ' _TEMP_VAL and no write-back, unlike the RES and SET (HL) forms. This case never
            ' stores to memory.
            Case 70 'BIT 0,(HL) : Test bit0 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(0, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 71 'BIT 0,A : Test bit0 in A.
                Z80A.msxZ80A.gt_BIT(0, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 72 'BIT 1,B : Test bit1 in B.
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 73 'BIT 1,C
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 74 'BIT 1,D : Test bit1 in D.
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 75 'BIT 1,E : Test bit1 in E.
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 76 'BIT 1,H : Test bit1 in H.
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 77 'BIT 1,L : Test bit1 in L.
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' 78 = 64 + 8 * 1 + 6. This is another read-only memory test, with no store at HL.
            Case 78 'BIT 1,(HL) : Test bit1 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(1, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 79 'BIT 1,A : Test bit1 in A.
                Z80A.msxZ80A.gt_BIT(1, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 2 block: opcodes 80 to 87, that is 64 + 16 plus the operand index.
            Case 80 'BIT 2,B : Test bit2 in B.
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 81 'BIT 2,C
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 82 'BIT 2,D : Test bit2 in D.
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 83 'BIT 2,E : Test bit2 in E.
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 84 'BIT 2,H : Test bit2 in H.
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 85 'BIT 2,L : Test bit2 in L.
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 86 'BIT 2,(HL) : Test bit2 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(2, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 87 'BIT 2,A : Test bit2 in A.
                Z80A.msxZ80A.gt_BIT(2, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 3 block: opcodes 88 to 95, that is 64 + 24 plus the operand index.
            Case 88 'BIT 3,B : Test bit3 in B.
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 89 'BIT 3,C
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 90 'BIT 3,D : Test bit3 in D.
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 91 'BIT 3,E : Test bit3 in E.
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 92 'BIT 3,H : Test bit3 in H.
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 93 'BIT 3,L : Test bit3 in L.
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 94 'BIT 3,(HL) : Test bit3 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(3, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 95 'BIT 3,A : Test bit3 in A.
                Z80A.msxZ80A.gt_BIT(3, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 4 block: opcodes 96 to 103, that is 64 + 32 plus the operand index.
            Case 96 'BIT 4,B : Test bit4 in B.
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 97 'BIT 4,C
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 98 'BIT 4,D : Test bit4 in D.
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 99 'BIT 4,E : Test bit4 in E.
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 100 'BIT 4,H : Test bit4 in H.
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 101 'BIT 4,L : Test bit4 in L.
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 102 'BIT 4,(HL) : Test bit4 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(4, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 103 'BIT 4,A : Test bit4 in A.
                Z80A.msxZ80A.gt_BIT(4, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 5 block: opcodes 104 to 111, that is 64 + 40 plus the operand index.
            Case 104 'BIT 5,B : Test bit5 in B.
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 105 'BIT 5,C
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 106 'BIT 5,D : Test bit5 in D.
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 107 'BIT 5,E : Test bit5 in E.
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 108 'BIT 5,H : Test bit5 in H.
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 109 'BIT 5,L : Test bit5 in L.
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 110 'BIT 5,(HL) : Test bit5 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(5, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 111 'BIT 5,A : Test bit5 in A.
                Z80A.msxZ80A.gt_BIT(5, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 6 block: opcodes 112 to 119, that is 64 + 48 plus the operand index.
            Case 112 'BIT 6,B : Test bit6 in B.
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 113 'BIT 6,C
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 114 'BIT 6,D : Test bit6 in D.
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 115 'BIT 6,E : Test bit6 in E.
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 116 'BIT 6,H : Test bit6 in H.
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 117 'BIT 6,L : Test bit6 in L.
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 118 'BIT 6,(HL) : Test bit6 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(6, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 119 'BIT 6,A : Test bit6 in A.
                Z80A.msxZ80A.gt_BIT(6, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' Bit 7 block: opcodes 120 to 127, the end of the BIT group.
            Case 120 'BIT 7,B : Test bit7 in B.
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 121 'BIT 7,C
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 122 'BIT 7,D : Test bit7 in D.
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 123 'BIT 7,E : Test bit7 in E.
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 124 'BIT 7,H : Test bit7 in H.
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 125 'BIT 7,L : Test bit7 in L.
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 126 'BIT 7,(HL) : Test bit7 in ByteAT(HL).
                Z80A.msxZ80A.gt_BIT(7, MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 127 'BIT 7,A : Test bit7 in A.
                Z80A.msxZ80A.gt_BIT(7, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' The RES group runs from 128 to 191. The bit number is (opcode - 128) \ 8 and the
            ' operand is opcode Mod 8. Example: 174 gives 46 \ 8 = 5 and 174 Mod 8 = 6, which is
            ' RES 5,(HL).
            Case 128 'RES  0,B : Reset bit0 in B
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 129 'RES  0,C
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 130 'RES  0,D : Reset bit0 in D
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 131 'RES  0,E : Reset bit0 in E
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 132 'RES  0,H : Reset bit0 in H
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 133 'RES  0,L : Reset bit0 in L
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' This is the first RES case on memory. It uses the same read, operate, write and
            ' advance order as the rotate (HL) forms. The bit number goes first and the value
            ' second.
            Case 134 'RES  0,(HL) : Reset bit0 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(0, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 135 'RES  0,A : Reset bit0 in A
                Z80A.msxZ80A.gt_RES(0, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 1 block of RES: opcodes 136 to 143, that is 128 + 8 plus the operand index.
            Case 136 'RES 1,B
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 137 'RES  1,C
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 138 'RES  1,D
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 139 'RES  1,E
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 140 'RES  1,H
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 141 'RES  1,L
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 142 'RES  1,(HL) : Reset bit1 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(1, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 143 'RES  1,A : Reset bit1 in A
                Z80A.msxZ80A.gt_RES(1, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 2 block of RES: opcodes 144 to 151.
            Case 144 'RES  2,B
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 145 'RES  2,C
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 146 'RES  2,D
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 147 'RES  2,E
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 148 'RES  2,H
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 149 'RES  2,L
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 150 'RES  2,(HL) : Reset bit2 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(2, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 151 'RES  2,A : Reset bit2 in A
                Z80A.msxZ80A.gt_RES(2, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 3 block of RES: opcodes 152 to 159.
            Case 152 'RES  3,B
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 153 'RES  3,C
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 154 'RES  3,D
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 155 'RES  3,E
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 156 'RES  3,H
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 157 'RES  3,L
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 158 'RES  3,(HL) : Reset bit3 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(3, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 159 'RES  3,A : Reset bit3 in A
                Z80A.msxZ80A.gt_RES(3, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 4 block of RES: opcodes 160 to 167.
            Case 160 'RES  4,B
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 161 'RES  4,C
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 162 'RES  4,D
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 163 'RES  4,E
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 164 'RES  4,H
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 165 'RES  4,L
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 166 'RES  4,(HL) : Reset bit4 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(4, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 167 'RES  4,A : Reset bit4 in A
                Z80A.msxZ80A.gt_RES(4, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 5 block of RES: opcodes 168 to 175.
            Case 168 'RES  5,B
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 169 'RES  5,C
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 170 'RES  5,D
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 171 'RES  5,E
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 172 'RES  5,H
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 173 'RES  5,L
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 174 'RES  5,(HL) : Reset bit5 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(5, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 175 'RES  5,A : Reset bit5 in A
                Z80A.msxZ80A.gt_RES(5, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 6 block of RES: opcodes 176 to 183.
            Case 176 'RES  6,B
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 177 'RES  6,C
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 178 'RES  6,D
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 179 'RES  6,E
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 180 'RES  6,H
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 181 'RES  6,L
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 182 'RES  6,(HL) : Reset bit6 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(6, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 183 'RES  6,A : Reset bit6 in A
                Z80A.msxZ80A.gt_RES(6, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 7 block of RES: opcodes 184 to 191, the end of the RES group.
            Case 184 'RES  7,B
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 185 'RES  7,C
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 186 'RES  7,D
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 187 'RES  7,E
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 188 'RES  7,H
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 189 'RES  7,L
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 190 'RES  7,(HL) : Reset bit7 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_RES(7, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 191 'RES  7,A : Reset bit7 in A
                Z80A.msxZ80A.gt_RES(7, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' The SET group runs from 192 to 255. The bit number is (opcode - 192) \ 8 and the
            ' operand is opcode Mod 8. Example: 213 gives 21 \ 8 = 2 and 213 Mod 8 = 5, which is
            ' SET 2,L.
            Case 192 'SET 0,B
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 193 'SET 0,C
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 194 'SET 0,D : Set bit0 in D
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 195 'SET 0,E
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 196 'SET 0,H
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 197 'SET 0,L
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' This is the first SET case on memory. The byte is written back to HL before PC
            ' moves, as in the RES (HL) cases.
            Case 198 'SET 0,(HL) : Set bit0 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(0, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 199 'SET 0,A
                Z80A.msxZ80A.gt_SET(0, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 1 block of SET: opcodes 200 to 207, that is 192 + 8 plus the operand index.
            Case 200 'SET 1,B
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 201 'SET 1,C
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 202 'SET 1,D
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 203 'SET 1,E
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 204 'SET 1,H
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 205 'SET 1,L
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 206 'SET 1,(HL) Set bit1 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(1, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 207 'SET 1,A
                Z80A.msxZ80A.gt_SET(1, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 2 block of SET: opcodes 208 to 215.
            Case 208 'SET 2,B : Set bit2 in B.
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 209 'SET 2,C
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 210 'SET 2,D : Set bit2 in D.
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 211 'SET 2,E
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 212 'SET 2,H
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 213 'SET 2,L
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 214 'SET 2,(HL) : Set bit2 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(2, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 215 'SET 2,A
                Z80A.msxZ80A.gt_SET(2, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 3 block of SET: opcodes 216 to 223.
            Case 216 'SET 3,B : Set bit3 in B.
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 217 'SET 3,C
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 218 'SET 3,D : Set bit3 in D.
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 219 'SET 3,E
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 220 'SET 3,H
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 221 'SET 3,L
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 222 'SET 3,(HL) : Set bit3 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(3, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 223 'SET 3,A
                Z80A.msxZ80A.gt_SET(3, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 4 block of SET: opcodes 224 to 231.
            Case 224 'SET 4,B : Set bit4 in B.
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 225 'SET 4,C
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 226 'SET 4,D : Set bit4 in D.
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 227 'SET 4,E
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 228 'SET 4,H
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 229 'SET 4,L
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 230 'SET 4,(HL) : Set bit4 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(4, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 231 'SET 4,A
                Z80A.msxZ80A.gt_SET(4, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 5 block of SET: opcodes 232 to 239.
            Case 232 'SET 5,B : Set bit5 in B.
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 233 'SET 5,C
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 234 'SET 5,D : Set bit5 in D.
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 235 'SET 5,E
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 236 'SET 5,H
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 237 'SET 5,L
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 238 'SET 5,(HL) : Set bit5 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(5, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 239 'SET 5,A
                Z80A.msxZ80A.gt_SET(5, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 6 block of SET: opcodes 240 to 247.
            Case 240 'SET 6,B : Set bit6 in B.
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 241 'SET 6,C
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 242 'SET 6,D : Set bit6 in D.
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 243 'SET 6,E
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 244 'SET 6,H
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 245 'SET 6,L
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 246 'SET 6,(HL) : Set bit6 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(6, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 247 'SET 6,A
                Z80A.msxZ80A.gt_SET(6, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)

            ' Bit 7 block of SET: opcodes 248 to 255, the end of the table.
            Case 248 'SET 7,B : Set bit7 in B.
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 249 'SET 7,C
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 250 'SET 7,D : Set bit7 in D.
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 251 'SET 7,E
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 252 'SET 7,H
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 253 'SET 7,L
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            Case 254 'SET 7,(HL) : Set bit7 in (HL)
                _TEMP_VAL = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL)
                Z80A.msxZ80A.gt_SET(7, _TEMP_VAL)
                MEM.msxMEM.PUT_MSX_MEMORY(Z80A.msxZ80A.GET_Z80A_REG_HL, _TEMP_VAL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
            ' 255 is the last case, so the table covers every byte value once. Removing a case
            ' leaves that opcode with the clock set but PC unmoved.
            Case 255 'SET 7,A
                Z80A.msxZ80A.gt_SET(7, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Z80A_INSTRUCTION_LEN - 1, 0)
        End Select
    End Sub

#End Region

End Module
End Namespace
