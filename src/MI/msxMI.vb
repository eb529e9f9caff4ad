' Executes one Z80 instruction from emulated MSX memory at the current program counter. It bumps
' the 7-bit refresh counter, fetches the opcode byte and dispatches on all 256 values. Each branch
' stores the instruction's cycle count in MSX.Gi_Z80A_CLOCK, does its register, memory, stack,
' port or interrupt work through helpers imported from msxZ80A and msxMEM, and then calls
' EXEC_Z80A_ADD_PC. Straight-line instructions leave the program counter alone and pass their byte
' length as the first argument. Jumps, calls, returns and restarts write Z80A_REG_PC themselves
' and pass 0 first and the length second. The CB, DD, ED and FD prefixes step past the prefix byte
' and hand the rest of the instruction to the decoders in MICB, MIDD, MIED and MIFD.
Imports vnMSX2.Z80A.msxZ80A
Imports vnMSX2.MEM.msxMEM

Namespace MI
''' <summary>
''' The module holds only the primary-opcode dispatcher. All CPU state it reads and writes lives in
''' the imported register and memory modules, so every call works on the same shared machine state.
''' </summary>
Module msxMI
    ''' <summary>
    ''' Runs exactly one unprefixed instruction, or one prefix byte plus the hand-off to the
    ''' matching sub-decoder, per call. The result is the change to registers, flags, memory and
    ''' program counter plus the cycle count left in MSX.Gi_Z80A_CLOCK. Nothing is returned.
    ''' </summary>
    Public Sub EXEC_Z80A_CODE()
        ' i_CODE is the fetched opcode and i_BYTE_ADD is the instruction length in bytes. i_ADDR
        ' is the address of the first operand byte. i_TMP is scratch space that only the EX (SP),
        ' HL case uses.
        Dim i_CODE As Integer, i_TMP As Integer, i_BYTE_ADD As Integer, i_ADDR As Integer
        ' reg8 is a shared scratch value: the exchange cases use it as the swap temporary, and INC
        ' (HL) / DEC (HL) use it to receive the helper's result before writing it back to memory.
        Dim reg8 As Integer = 0
        i_TMP = 0
        ' R register counters
        ' Before instruction execute r register will be increment 1
        Z80A_REG_R = Z80A_REG_R + 1
        ' Masking keeps R in 0..127. For example, R = 127 becomes 128 after the increment, and 128
        ' And &H7F gives 0, so the counter wraps without ever touching bit 7.
        Z80A_REG_R = Z80A_REG_R And &H7F
        ' For OPcode 1, 2, 3 bytes
        ' If PC is max value
        i_CODE = GET_MSX_MEMORY(Z80A_REG_PC)
        ' The default length of 1 covers every single-byte opcode. Cases with operands overwrite
        ' it with 2 or 3 before using it.
        i_BYTE_ADD = 1
        ' The operand address wraps within 16 bits. For example, with PC = 65535 the sum is 65536,
        ' and 65536 And 65535 gives 0, so the operand is read from address 0 rather than past the
        ' end of the address space.
        i_ADDR = (Z80A_REG_PC + 1) And 65535
        ' Every value from 0 to 255 has its own Case, so no Case Else is needed; any byte
        ' GET_MSX_MEMORY returns in that range is handled.
        Select Case i_CODE
            Case 0 'HEX 00 NOP ===========================================
                ' Cycle counts set throughout this routine follow the Z80's documented T-state
                ' counts for each opcode. Conditional instructions choose between two counts
                ' depending on whether the branch is taken.
                MSX.Gi_Z80A_CLOCK = 4
                ' The NOP handling is delegated to the interrupt module rather than being an empty
                ' case, so any side effects live there.
                INT.gt_NOP()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 1 'HEX 01 LD BC, nn ======================================
                ' LD BC, nn is three bytes: the opcode and a 16-bit immediate at PC+1 and PC+2.
                ' The Z80 stores that immediate low byte first.
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                ' GET_MSX_MEMORY_16 reads the immediate as one 16-bit value, and PUT_Z80A_REG_BC
                ' splits it into B and C.
                PUT_Z80A_REG_BC(GET_MSX_MEMORY_16(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 2 'HEX 02 LD (BC), A =====================================
                MSX.Gi_Z80A_CLOCK = 7
                ' BC is used as a full 16-bit address built from B and C, and only A is written
                ' there; flags are untouched.
                PUT_MSX_MEMORY(GET_Z80A_REG_BC(), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 3 'HEX 03 INC BC =========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' The helper receives the current 16-bit BC value and the two 8-bit halves as
                ' destinations for the result. For example, BC = 0x00FF becomes B = 0x01 and C =
                ' 0x00.
                gt_INC_16TO8(GET_Z80A_REG_BC(), Z80A_REG_B, Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 4 'HEX 04 INC B ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' The same register is passed as both source and destination, so the helper
                ' computes the incremented value from B and stores it back into B.
                gt_INC_8TO8(Z80A_REG_B, Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 5 'HEX 05 DEC B ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' DEC B follows the same source-and-destination pattern as INC B. The 8-bit
                ' helpers are also used for (HL) below, with reg8 as the destination.
                gt_DEC_8TO8(Z80A_REG_B, Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 6 'HEX 06 LD B, n ========================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' The immediate operand sits at i_ADDR, which is already wrapped, so a two-byte
                ' instruction at 0xFFFF reads its operand from 0x0000.
                Z80A_REG_B = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 7 'HEX 07 RLCA ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' RLCA works on A and the carry flag only, so it takes no arguments.
                gt_RLCA()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 8 'HEX 08 EX AF, AF' =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' EX AF, AF' swaps each 8-bit half through reg8 separately because A and F are
                ' held as separate variables rather than as a 16-bit pair.
                reg8 = Z80A_REG_A
                Z80A_REG_A = Z80A_REG_A2
                Z80A_REG_A2 = reg8
                ' The F swap must come after the A swap has finished with reg8, because both use
                ' the same temporary.
                reg8 = Z80A_REG_F
                Z80A_REG_F = Z80A_REG_F2
                Z80A_REG_F2 = reg8
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 9 'HEX 09 ADD HL, BC =====================================
                MSX.Gi_Z80A_CLOCK = 11
                ' The 16-bit add takes HL and BC as values and writes the sum back into H and L.
                ' The final 0 matches the carry-free ADD form; the 8-bit ADC cases pass 1 in the
                ' same position.
                gt_ADD_16TO8(GET_Z80A_REG_HL(), GET_Z80A_REG_BC(), Z80A_REG_H, Z80A_REG_L, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 10 'HEX 0A LD A, (BC) ====================================
                MSX.Gi_Z80A_CLOCK = 7
                ' This load goes through GET_MSX_MEMORY, so reads from mapped I/O or ROM areas
                ' behave the same as for any other memory read.
                Z80A_REG_A = GET_MSX_MEMORY(GET_Z80A_REG_BC())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 11 'HEX 0B DEC BC ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' DEC BC reuses the pair-split pattern of INC BC. For example, BC = 0x0100 becomes
                ' B = 0x00 and C = 0xFF.
                gt_DEC_16TO8(GET_Z80A_REG_BC(), Z80A_REG_B, Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 12 'HEX 0C INC C =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_INC_8TO8(Z80A_REG_C, Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 13 'HEX 0D DEC C =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_DEC_8TO8(Z80A_REG_C, Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 14 'HEX 0E LD C, n =======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' LD C, n has the same two-byte layout as LD B, n, with the operand at i_ADDR.
                Z80A_REG_C = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 15 'HEX 0F RRCA ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' RRCA, like RLCA, acts on A and carry inside the helper.
                gt_RRCA()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 16 'HEX 10 DJNZ n ========================================
                ' DJNZ is two bytes: the opcode and a signed displacement. The displacement is
                ' measured from the address after the instruction, which is why i_BYTE_ADD is
                ' added into the target.
                i_BYTE_ADD = 2
                ' B is decremented before the zero test, so B = 1 on entry falls through with B
                ' left at 0.
                Z80A_REG_B = giGetIntToInt(Z80A_REG_B - 1)
                If Z80A_REG_B <> 0 Then
                    ' The target is PC + 2 + displacement. For example, with DJNZ at 0x4000 and a
                    ' displacement of -2, the target is 0x4002 - 2 = 0x4000, the DJNZ itself,
                    ' which forms a tight loop until B reaches 0.
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD + giGetIdx8(GET_MSX_MEMORY(i_ADDR)))
                    ' A taken DJNZ costs 13 cycles, and a fall-through (next branch) costs 8.
                    MSX.Gi_Z80A_CLOCK = 13
                Else
                    ' On fall-through the program counter is moved past both bytes here, before
                    ' the shared call below.
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 8
                End If
                ' PC has already been written on both paths, so the call passes 0 first and the
                ' length second, the same shape every jump-style case uses.
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 17 'HEX 11 LD DE, nn =====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                ' LD DE, nn follows the LD BC, nn pattern, with PUT_Z80A_REG_DE splitting the
                ' immediate into D and E.
                PUT_Z80A_REG_DE(GET_MSX_MEMORY_16(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 18 'HEX 12 LD (DE), A ====================================
                MSX.Gi_Z80A_CLOCK = 7
                ' LD (DE), A writes A to the address formed from D and E, mirroring LD (BC), A.
                PUT_MSX_MEMORY(GET_Z80A_REG_DE(), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 19 'HEX 13 INC DE ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' INC DE passes the combined value in and the D and E halves out, just like INC
                ' BC.
                gt_INC_16TO8(GET_Z80A_REG_DE(), Z80A_REG_D, Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 20 'HEX 14 INC D =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_INC_8TO8(Z80A_REG_D, Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 21 'HEX 15 DEC D =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_DEC_8TO8(Z80A_REG_D, Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 22 'HEX 16 LD D, n =======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' LD D, n reads its immediate from the wrapped operand address.
                Z80A_REG_D = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 23 'HEX 17 RLA ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' RLA rotates through carry rather than copying bit 7, but that difference lives
                ' entirely inside gt_RLA.
                gt_RLA()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 24 'HEX 18 JR e ==========================================
                i_BYTE_ADD = 2
                ' An unconditional JR always costs 12 cycles, so the count is set before the jump.
                MSX.Gi_Z80A_CLOCK = 12
                ' The target is computed as for DJNZ. For example, with JR at 0x8000 and a
                ' displacement of +5, the next instruction runs at 0x8002 + 5 = 0x8007.
                Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD + giGetIdx8(GET_MSX_MEMORY(i_ADDR)))
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 25 'HEX 19 ADD HL, DE ====================================
                MSX.Gi_Z80A_CLOCK = 11
                ' ADD HL, DE differs from ADD HL, BC only in the second value passed.
                gt_ADD_16TO8(GET_Z80A_REG_HL(), GET_Z80A_REG_DE(), Z80A_REG_H, Z80A_REG_L, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 26 'HEX 1A LD A, (DE) ====================================
                MSX.Gi_Z80A_CLOCK = 7
                ' LD A, (DE) reads through the memory map at the address in DE.
                Z80A_REG_A = GET_MSX_MEMORY(GET_Z80A_REG_DE())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 27 'HEX 1B DEC DE ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' DEC DE writes its result back into D and E through the pair helper.
                gt_DEC_16TO8(GET_Z80A_REG_DE(), Z80A_REG_D, Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 28 'HEX 1C INC E =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_INC_8TO8(Z80A_REG_E, Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 29 'HEX 1D DEC E =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_DEC_8TO8(Z80A_REG_E, Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 30 'HEX 1E LD E, n =======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' LD E, n follows the same immediate-load pattern as the other 8-bit registers.
                Z80A_REG_E = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 31 'HEX 1F RRA ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' RRA rotates A right through the carry flag inside the helper.
                gt_RRA()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 32 'HEX 20 JR NZ, e ======================================
                i_BYTE_ADD = 2
                ' The zero flag getter returns 0 or 1. NZ takes the branch when it is 0, and the
                ' cycle count differs between the two paths (12 vs 7).
                If GET_Z80A_FLAG_Z() = 0 Then
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD + giGetIdx8(GET_MSX_MEMORY(i_ADDR)))
                    MSX.Gi_Z80A_CLOCK = 12
                Else
                    ' The not-taken path still moves PC past the displacement byte, so the operand
                    ' is never executed as an opcode.
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 7
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 33 'HEX 21 LD HL, nn =====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                ' LD HL, nn stores the 16-bit immediate into H and L through PUT_Z80A_REG_HL.
                PUT_Z80A_REG_HL(GET_MSX_MEMORY_16(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 34 'HEX 22 LD (nn), HL ===================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 16
                ' There are two levels here. The inner read fetches the 16-bit address nn from the
                ' instruction, and the outer write stores HL's 16-bit value at nn and nn+1.
                PUT_MSX_MEMORY_16(GET_MSX_MEMORY_16(i_ADDR), GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 35 'HEX 23 INC HL ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' INC HL increments the pair and splits the result into H and L.
                gt_INC_16TO8(GET_Z80A_REG_HL(), Z80A_REG_H, Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 36 'HEX 24 INC H =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_INC_8TO8(Z80A_REG_H, Z80A_REG_H)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 37 'HEX 25 DEC H =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_DEC_8TO8(Z80A_REG_H, Z80A_REG_H)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 38 'HEX 26 LD H, n =======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' LD H, n loads the immediate at i_ADDR directly into H.
                Z80A_REG_H = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 39 'HEX 27 DAA ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' DAA adjusts A using the flags left by the previous arithmetic, so it depends on
                ' the flags being in the state the last ADD/SUB left them.
                gt_DAA()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 40 'HEX 28 JR Z, e =======================================
                i_BYTE_ADD = 2
                ' JR Z takes the branch when the zero flag reads 1, the opposite test to JR NZ.
                If GET_Z80A_FLAG_Z() = 1 Then
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD + giGetIdx8(GET_MSX_MEMORY(i_ADDR)))
                    MSX.Gi_Z80A_CLOCK = 12
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 7
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 41 'HEX 29 ADD HL, HL ====================================
                MSX.Gi_Z80A_CLOCK = 11
                ' ADD HL, HL passes HL twice, which doubles it. For example, 0x4000 becomes
                ' 0x8000.
                gt_ADD_16TO8(GET_Z80A_REG_HL(), GET_Z80A_REG_HL(), Z80A_REG_H, Z80A_REG_L, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 42 'HEX 2A LD HL, (nn) ===================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 16
                ' This is a double read: the inner call fetches the address nn from the
                ' instruction bytes, and the outer call reads the 16-bit value stored at nn into
                ' HL.
                PUT_Z80A_REG_HL(GET_MSX_MEMORY_16(GET_MSX_MEMORY_16(i_ADDR)))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 43 'HEX 2B DEC HL ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' DEC HL decrements the pair and writes both halves back.
                gt_DEC_16TO8(GET_Z80A_REG_HL(), Z80A_REG_H, Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 44 'HEX 2C INC L =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_INC_8TO8(Z80A_REG_L, Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 45 'HEX 2D DEC L =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_DEC_8TO8(Z80A_REG_L, Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 46 'HEX 2E LD L, n =======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' LD L, n loads the immediate at i_ADDR directly into L.
                Z80A_REG_L = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 47 'HEX 2F CPL ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' CPL inverts every bit of A inside the helper. For example, 0x0F becomes 0xF0.
                gt_CPL()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 48 'HEX 30 JR NC, e ======================================
                i_BYTE_ADD = 2
                ' JR NC tests the carry flag for 0. JR C below tests it for 1 with the same cycle
                ' counts.
                If GET_Z80A_FLAG_C() = 0 Then
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD + giGetIdx8(GET_MSX_MEMORY(i_ADDR)))
                    MSX.Gi_Z80A_CLOCK = 12
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 7
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 49 'HEX 31 LD SP, nn =====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                ' SP is held as a single 16-bit variable, so the immediate is assigned directly
                ' with no split into halves.
                Z80A_REG_SP = GET_MSX_MEMORY_16(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 50 'HEX 32 LD (nn), A ====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 13
                ' LD (nn), A writes one byte, A, at the 16-bit address taken from the
                ' instruction's operand bytes.
                PUT_MSX_MEMORY(GET_MSX_MEMORY_16(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 51 'HEX 33 INC SP ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' SP is not a register pair of two 8-bit variables, so the 16-to-16 helper is used
                ' with SP as both source and destination.
                gt_INC_16TO16(Z80A_REG_SP, Z80A_REG_SP)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 52 'HEX 34 INC (HL) ======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' INC (HL) is a read-modify-write. The memory byte at HL is read, the helper
                ' stores the incremented value into reg8, and the next line writes reg8 back to
                ' the same address. HL is not changed between the two accesses.
                gt_INC_8TO8(GET_MSX_MEMORY(GET_Z80A_REG_HL()), reg8)
                ' The write goes through PUT_MSX_MEMORY, so a write to a ROM area is handled by
                ' the memory module's own rules.
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), reg8)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 53 'HEX 35 DEC (HL) ======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' DEC (HL) uses the same read, compute into reg8, write-back order as INC (HL).
                gt_DEC_8TO8(GET_MSX_MEMORY(GET_Z80A_REG_HL()), reg8)
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), reg8)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 54 'HEX 36 LD (HL), n ====================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 10
                ' The immediate at PC+1 is read first and then written to the address held in HL.
                ' Both addresses come from different sources, so HL pointing at the operand itself
                ' causes no conflict.
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), GET_MSX_MEMORY(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 55 'HEX 37 SCF ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' SCF sets the carry flag inside the helper. A is not involved.
                gt_SCF()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 56 'HEX 38 JR C, e =======================================
                i_BYTE_ADD = 2
                ' JR C branches when the carry getter returns 1.
                If GET_Z80A_FLAG_C() = 1 Then
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD + giGetIdx8(GET_MSX_MEMORY(i_ADDR)))
                    MSX.Gi_Z80A_CLOCK = 12
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 7
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 57 'HEX 39 ADD HL, SP ====================================
                MSX.Gi_Z80A_CLOCK = 11
                ' ADD HL, SP passes SP as a plain 16-bit value since it is held as one variable.
                gt_ADD_16TO8(GET_Z80A_REG_HL(), Z80A_REG_SP, Z80A_REG_H, Z80A_REG_L, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 58 'HEX 3A LD A, (nn) ====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 13
                ' LD A, (nn) reads the address from the instruction and then one byte from that
                ' address into A.
                Z80A_REG_A = GET_MSX_MEMORY(GET_MSX_MEMORY_16(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 59 'HEX 3B DEC SP ========================================
                MSX.Gi_Z80A_CLOCK = 6
                ' DEC SP uses the 16-to-16 helper in the same way as INC SP.
                gt_DEC_16TO16(Z80A_REG_SP, Z80A_REG_SP)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 60 'HEX 3C INC A =========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' INC A uses the 8-bit helper with A as both source and destination.
                gt_INC_8TO8(Z80A_REG_A, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 61 'HEX 3D DEC A =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_DEC_8TO8(Z80A_REG_A, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 62 'HEX 3E LD A, n =======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' LD A, n loads the immediate at i_ADDR into A.
                Z80A_REG_A = GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 63 'HEX 3F CCF ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' CCF flips the carry flag inside the helper.
                gt_CCF()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 64 'HEX 40 LD B, B =======================================
                MSX.Gi_Z80A_CLOCK = 4
                ' A register loaded into itself changes nothing, so only the cycle count and PC
                ' advance are done. The same holds for LD C, C, LD D, D, LD E, E, LD H, H, LD L, L
                ' and LD A, A.
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 65 'HEX 41 LD B, C =======================================
                MSX.Gi_Z80A_CLOCK = 4
                ' The 8-bit register-to-register loads from here to LD A, L are plain assignments
                ' and do not touch flags.
                Z80A_REG_B = Z80A_REG_C
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 66 'HEX 42 LD B, D =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_B = Z80A_REG_D
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 67 'HEX 43 LD B, E =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_B = Z80A_REG_E
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 68 'HEX 44 LD B, H =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_B = Z80A_REG_H
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 69 'HEX 45 LD B, L =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_B = Z80A_REG_L
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 70 'HEX 46 LD B, (HL) ====================================
                MSX.Gi_Z80A_CLOCK = 7
                ' Loads from (HL) cost 7 cycles instead of 4 because of the extra memory read.
                Z80A_REG_B = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 71 'HEX 47 LD B, A =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_B = Z80A_REG_A
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 72 'HEX 48 LD C, B =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_C = Z80A_REG_B
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 73 'HEX 49 LD C, C =======================================
                MSX.Gi_Z80A_CLOCK = 4
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 74 'HEX 4A LD C, D =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_C = Z80A_REG_D
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 75 'HEX 4B LD C, E =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_C = Z80A_REG_E
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 76 'HEX 4C LD C, H =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_C = Z80A_REG_H
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 77 'HEX 4D LD C, L =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_C = Z80A_REG_L
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 78 'HEX 4E LD C, (HL) ====================================
                MSX.Gi_Z80A_CLOCK = 7
                Z80A_REG_C = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 79 'HEX 4F LD C, A =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_C = Z80A_REG_A
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 80 'HEX 50 LD D, B =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_D = Z80A_REG_B
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 81 'HEX 51 LD D, C =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_D = Z80A_REG_C
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 82 'HEX 52 LD D, D =======================================
                MSX.Gi_Z80A_CLOCK = 4
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 83 'HEX 53 LD D, E =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_D = Z80A_REG_E
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 84 'HEX 54 LD D, H =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_D = Z80A_REG_H
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 85 'HEX 55 LD D, L =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_D = Z80A_REG_L
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 86 'HEX 56 LD D, (HL) ====================================
                MSX.Gi_Z80A_CLOCK = 7
                Z80A_REG_D = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 87 'HEX 57 LD D, A =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_D = Z80A_REG_A
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 88 'HEX 58 LD E, B =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_E = Z80A_REG_B
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 89 'HEX 59 LD E, C =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_E = Z80A_REG_C
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 90 'HEX 5A LD E, D =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_E = Z80A_REG_D
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 91 'HEX 5B LD E, E =======================================
                MSX.Gi_Z80A_CLOCK = 4
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 92 'HEX 5C LD E, H =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_E = Z80A_REG_H
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 93 'HEX 5D LD E, L =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_E = Z80A_REG_L
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 94 'HEX 5E LD E, (HL) ====================================
                MSX.Gi_Z80A_CLOCK = 7
                Z80A_REG_E = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 95 'HEX 5F LD E, A =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_E = Z80A_REG_A
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 96 'HEX 60 LD H, B =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_H = Z80A_REG_B
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 97 'HEX 61 LD H, C =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_H = Z80A_REG_C
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 98 'HEX 62 LD H, D =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_H = Z80A_REG_D
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 99 'HEX 63 LD H, E =======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_H = Z80A_REG_E
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 100 'HEX 64 LD H, H ======================================
                MSX.Gi_Z80A_CLOCK = 4
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 101 'HEX 65 LD H, L ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_H = Z80A_REG_L
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 102 'HEX 66 LD H, (HL) ===================================
                MSX.Gi_Z80A_CLOCK = 7
                Z80A_REG_H = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 103 'HEX 67 LD H, A ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_H = Z80A_REG_A
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 104 'HEX 68 LD L, B ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_L = Z80A_REG_B
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 105 'HEX 69 LD L, C ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_L = Z80A_REG_C
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 106 'HEX 6A LD L, D ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_L = Z80A_REG_D
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 107 'HEX 6B LD L, E ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_L = Z80A_REG_E
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 108 'HEX 6C LD L, H ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_L = Z80A_REG_H
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 109 'HEX 6D LD L, L ======================================
                MSX.Gi_Z80A_CLOCK = 4
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 110 'HEX 6E LD L, (HL) ===================================
                MSX.Gi_Z80A_CLOCK = 7
                Z80A_REG_L = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 111 'HEX 6F LD L, A ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_L = Z80A_REG_A
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 112 'HEX 70 LD (HL), B ===================================
                MSX.Gi_Z80A_CLOCK = 7
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 113 'HEX 71 LD (HL), C ===================================
                MSX.Gi_Z80A_CLOCK = 7
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 114 'HEX 72 LD (HL), D ===================================
                MSX.Gi_Z80A_CLOCK = 7
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 115 'HEX 73 LD (HL), E ===================================
                MSX.Gi_Z80A_CLOCK = 7
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 116 'HEX 74 LD (HL), H ===================================
                MSX.Gi_Z80A_CLOCK = 7
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_H)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 117 'HEX 75 LD (HL), L ===================================
                MSX.Gi_Z80A_CLOCK = 7
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 118 'HEX 76 HALT =========================================
                ' The halt handling in the interrupt module runs first. Its effect on
                ' INT.Z80A_HALT decides which branch follows.
                INT.gt_HALT()
                ' When the flag reads 0, no PC change is made and 0 is passed as the first
                ' argument, as on the jump paths where PC is already set. The next call therefore
                ' fetches this HALT opcode again, and the CPU spins on it at 4 cycles per pass.
                If INT.Z80A_HALT = 0 Then
                    MSX.Gi_Z80A_CLOCK = 4
                    EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
                Else
                    ' When the flag is set, it is cleared here before the PC advances past HALT.
                    ' Without this reset, the next HALT reached would see a stale value.
                    INT.Z80A_HALT = 0
                    MSX.Gi_Z80A_CLOCK = 4
                    EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
                End If
            Case 119 'HEX 77 LD (HL), A ===================================
                MSX.Gi_Z80A_CLOCK = 7
                ' LD (HL), A writes A through the memory map at the address in HL.
                PUT_MSX_MEMORY(GET_Z80A_REG_HL(), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 120 'HEX 78 LD A, B ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_A = Z80A_REG_B
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 121 'HEX 79 LD A, C ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_A = Z80A_REG_C
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 122 'HEX 7A LD A, D ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_A = Z80A_REG_D
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 123 'HEX 7B LD A, E ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_A = Z80A_REG_E
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 124 'HEX 7C LD A, H ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_A = Z80A_REG_H
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 125 'HEX 7D LD A, L ======================================
                MSX.Gi_Z80A_CLOCK = 4
                Z80A_REG_A = Z80A_REG_L
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 126 'HEX 7E LD A, (HL) ===================================
                MSX.Gi_Z80A_CLOCK = 7
                ' LD A, (HL) reads the byte at HL into A.
                Z80A_REG_A = GET_MSX_MEMORY(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 127 'HEX 7F LD A, A ======================================
                MSX.Gi_Z80A_CLOCK = 4
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 128 'HEX 80 ADD A, B =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' 8-bit arithmetic helpers take the two operands, a destination and a final
                ' argument. ADD passes 0 there.
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 129 'HEX 81 ADD A, C =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 130 'HEX 82 ADD A, D =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 131 'HEX 83 ADD A, E =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 132 'HEX 84 ADD A, H =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 133 'HEX 85 ADD A, L =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 134 'HEX 86 ADD A, (HL) ==================================
                MSX.Gi_Z80A_CLOCK = 7
                ' The (HL) form reads the memory byte as the second operand and costs 7 cycles
                ' instead of 4.
                gt_ADD_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 135 'HEX 87 ADD A, A =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' ADD A, A passes A as both operands, which doubles it. For example, 0x40 + 0x40 =
                ' 0x80.
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 136 'HEX 88 ADC A, B =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' ADC cases differ from the ADD cases only by passing 1 as the final argument,
                ' which matches the carry-including form.
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 137 'HEX 89 ADC A, C =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 138 'HEX 8A ADC A, D =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 139 'HEX 8B ADC A, E =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 140 'HEX 8C ADC A, H =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 141 'HEX 8D ADC A, L =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 142 'HEX 8E ADC A, (HL) ==================================
                MSX.Gi_Z80A_CLOCK = 7
                ' ADC A, (HL) combines the memory operand read with the carry-including add.
                gt_ADD_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 143 'HEX 8F ADC A, A =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' ADC A, A gives A + A + carry. For example, A = 0x40 with carry set gives 0x81 in
                ' Z80 terms.
                gt_ADD_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 144 'HEX 90 SUB B ========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' SUB uses the same argument layout as ADD. A is the minuend and the destination,
                ' and the final 0 selects the carry-free form.
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 145 'HEX 91 SUB C ========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 146 'HEX 92 SUB D ========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 147 'HEX 93 SUB E ========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 148 'HEX 94 SUB H ========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 149 'HEX 95 SUB L ========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 150 'HEX 96 SUB (HL) =====================================
                MSX.Gi_Z80A_CLOCK = 7
                ' SUB (HL) reads the subtrahend from memory at HL.
                gt_SUB_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 151 'HEX 97 SUB A ========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' SUB A subtracts A from itself, so in Z80 terms the result is 0 whatever A held.
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 152 'HEX 98 SBC A, B =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' SBC cases pass 1 as the final argument, mirroring ADC.
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 153 'HEX 99 SBC A, C =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 154 'HEX 9A SBC A, D =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 155 'HEX 9B SBC A, E =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 156 'HEX 9C SBC A, H =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 157 'HEX 9D SBC A, L =====================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 158 'HEX 9E SBC A, (HL) ==================================
                MSX.Gi_Z80A_CLOCK = 7
                ' SBC A, (HL) reads its operand through the memory map before subtracting with
                ' carry.
                gt_SUB_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 159 'HEX 9F SBC A, A =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' SBC A, A gives A - A - carry. In Z80 terms that is 0 with carry clear and 0xFF
                ' with carry set, so A depends only on the carry.
                gt_SUB_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 160 'HEX A0 AND B =========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' Logical helpers take A, the operand and A as destination. No carry-mode argument
                ' is passed.
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 161 'HEX A1 AND C =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 162 'HEX A2 AND D =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 163 'HEX A3 AND E =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 164 'HEX A4 AND H =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 165 'HEX A5 AND L =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 166 'HEX A6 AND (HL) ======================================
                MSX.Gi_Z80A_CLOCK = 7
                ' AND (HL) uses the byte at HL as the mask.
                gt_AND_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 167 'HEX A7 AND A =========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' AND A leaves A's value unchanged, so the call only affects the flags the helper
                ' computes.
                gt_AND_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 168 'HEX A8 XOR B =========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' XOR with register operands follows the same three-argument pattern as AND.
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 169 'HEX A9 XOR C =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 170 'HEX AA XOR D =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 171 'HEX AB XOR E =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 172 'HEX AC XOR H =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 173 'HEX AD XOR L =========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 174 'HEX AE XOR (HL) ======================================
                MSX.Gi_Z80A_CLOCK = 7
                ' XOR (HL) reads its operand from memory at HL.
                gt_XOR_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 175 'HEX AF XOR A =========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' XOR A clears A to 0, since any value XORed with itself is 0.
                gt_XOR_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 176 'HEX B0 OR B ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' OR with register operands uses the same layout as AND and XOR.
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_B, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 177 'HEX B1 OR C ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_C, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 178 'HEX B2 OR D ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_D, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 179 'HEX B3 OR E ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_E, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 180 'HEX B4 OR H ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_H, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 181 'HEX B5 OR L ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_L, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 182 'HEX B6 OR (HL) =======================================
                MSX.Gi_Z80A_CLOCK = 7
                ' OR (HL) combines A with the byte at HL.
                gt_OR_8TO8(Z80A_REG_A, GET_MSX_MEMORY(GET_Z80A_REG_HL()), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 183 'HEX B7 OR A ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' OR A leaves A unchanged. As with AND A, only the flags the helper sets are
                ' affected.
                gt_OR_8TO8(Z80A_REG_A, Z80A_REG_A, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 184 'HEX B8 CP B ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' The compare helper takes only the operand. A is read inside it and is not
                ' modified; the comparison affects flags only.
                gt_CP(Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 185 'HEX B9 CP C ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_CP(Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 186 'HEX BA CP D ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_CP(Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 187 'HEX BB CP E ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_CP(Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 188 'HEX BC CP H ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_CP(Z80A_REG_H)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 189 'HEX BD CP L ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                gt_CP(Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 190 'HEX BE CP (HL) =======================================
                MSX.Gi_Z80A_CLOCK = 7
                ' CP (HL) compares A with the byte at HL, at 7 cycles for the memory read.
                gt_CP(GET_MSX_MEMORY(GET_Z80A_REG_HL()))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 191 'HEX BF CP A ==========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' CP A compares A with itself, so in Z80 terms the result is always equal.
                gt_CP(Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 192 'HEX C0 RET NZ ========================================
                If GET_Z80A_FLAG_Z() = 0 Then
                    ' When taken, the return address is popped straight into PC. The helper also
                    ' moves SP, so 11 cycles apply.
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    ' When not taken, PC just steps over the single opcode byte and no stack
                    ' access happens, at 5 cycles.
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 193 'HEX C1 POP BC ========================================
                MSX.Gi_Z80A_CLOCK = 10
                ' POP BC pops 16 bits and splits them into B and C.
                gt_POP_16TO2(Z80A_REG_B, Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 194 'HEX C2 JP NZ, nn =====================================
                i_BYTE_ADD = 3
                ' Conditional JP costs 10 cycles whether or not it jumps, so the count is set
                ' before the test.
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_Z() = 0 Then
                    ' The target is the absolute 16-bit operand, not a displacement, so no PC
                    ' arithmetic is involved.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    ' Not taken: PC moves past all three bytes of the instruction.
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 195 'HEX C3 JP nn =========================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                ' JP nn loads PC straight from the operand bytes at PC+1 and PC+2.
                Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 196 'HEX C4 CALL NZ, nn ===================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_Z() = 0 Then
                    ' The return address is PC + 3, the byte after the CALL. It must be pushed
                    ' before PC is overwritten, since the push reads the current PC.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    ' Only after the push is PC replaced with the call target.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    ' A conditional CALL that is not taken costs 10 cycles, against 17 when taken,
                    ' and skips its 3 bytes.
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 197 'HEX C5 PUSH BC =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' PUSH BC pushes the combined BC value through the 16-bit push helper.
                gt_PUSH_16(GET_Z80A_REG_BC())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 198 'HEX C6 ADD A, n ======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' ADD A, n takes the immediate byte at i_ADDR as the second operand.
                gt_ADD_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 199 'HEX C7 RST 00H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' The restart helper does the stack and PC work, and the call below uses the
                ' jump-style argument order.
                INT.gt_RST_00()
                ' RST passes 0 first, as the jump cases do, because the helper has already handled
                ' the control transfer.
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 200 'HEX C8 RET Z =========================================
                If GET_Z80A_FLAG_Z() = 1 Then
                    ' RET Z pops into PC when the zero flag reads 1.
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 201 'HEX C9 RET ===========================================
                MSX.Gi_Z80A_CLOCK = 10
                ' Unconditional RET takes 10 cycles, one fewer than a taken conditional return.
                gt_POP_16(Z80A_REG_PC)
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 202 'HEX CA JP Z, nn ======================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_Z() = 1 Then
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 203 'HEX CB xxx ===========================================
                ' The prefix byte counts as an extra fetch, so R is bumped a second time with the
                ' same 7-bit wrap.
                Z80A_REG_R = Z80A_REG_R + 1
                Z80A_REG_R = Z80A_REG_R And &H7F
                ' The prefix byte is consumed here so that the CB decoder fetches the next opcode
                ' byte from the new PC.
                EXEC_Z80A_ADD_PC(1, 0)
                ' No cycle count is set in this branch. The remainder of the instruction,
                ' including its timing, is left to the CB decoder.
                MICB.EXEC_Z80A_CODE_CB()
            Case 204 'HEX CC CALL Z, nn =====================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_Z() = 1 Then
                    ' CALL Z uses the same push-then-jump order as CALL NZ, taken when the zero
                    ' flag is 1.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 205 'HEX CD CALL nn =======================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 17
                ' For example, a CALL at 0x4000 pushes 0x4003 and then continues at the operand
                ' address. A later RET pops 0x4003 and resumes after the CALL.
                gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 206 'HEX CE ADC A, n ======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' ADC A, n adds the immediate plus carry, with final argument 1.
                gt_ADD_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 207 'HEX CF RST 08H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' RST 08H differs from the other restarts only in the helper called.
                INT.gt_RST_08()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 208 'HEX D0 RET NC ========================================
                If GET_Z80A_FLAG_C() = 0 Then
                    ' RET NC pops into PC when carry reads 0.
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 209 'HEX D1 POP DE ========================================
                MSX.Gi_Z80A_CLOCK = 10
                ' POP DE splits the popped 16-bit value into D and E.
                gt_POP_16TO2(Z80A_REG_D, Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 210 'HEX D2 JP NC, nn =====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_C() = 0 Then
                    ' JP NC jumps to the absolute operand when carry reads 0.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 211 'HEX D3 OUT (n), A ====================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 11
                ' The port number is the immediate byte after the opcode. The port helper reads A
                ' itself, since only the port is passed.
                IO.gt_PORT_OUT_A(GET_MSX_MEMORY(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 212 'HEX D4 CALL NC, nn ===================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_C() = 0 Then
                    ' CALL NC pushes the address after the 3-byte instruction before jumping.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 213 'HEX D5 PUSH DE =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' PUSH DE pushes the combined DE value.
                gt_PUSH_16(GET_Z80A_REG_DE())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 214 'HEX D6 SUB n =========================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' SUB n subtracts the immediate byte from A.
                gt_SUB_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A, 0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 215 'HEX D7 RST 10H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' RST 10H hands the control transfer to its helper, as the other restarts do.
                INT.gt_RST_10()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 216 'HEX D8 RET C =========================================
                If GET_Z80A_FLAG_C() = 1 Then
                    ' RET C pops into PC when carry reads 1.
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 217 'HEX D9 EXX ===========================================
                MSX.Gi_Z80A_CLOCK = 4
                ' EXX swaps B, C, D, E, H and L with their shadow copies one byte at a time
                ' through reg8. A and F are not part of this swap; EX AF, AF' handles those.
                reg8 = Z80A_REG_B
                Z80A_REG_B = Z80A_REG_B2
                Z80A_REG_B2 = reg8
                reg8 = Z80A_REG_C
                Z80A_REG_C = Z80A_REG_C2
                Z80A_REG_C2 = reg8
                reg8 = Z80A_REG_D
                Z80A_REG_D = Z80A_REG_D2
                Z80A_REG_D2 = reg8
                reg8 = Z80A_REG_E
                Z80A_REG_E = Z80A_REG_E2
                Z80A_REG_E2 = reg8
                reg8 = Z80A_REG_H
                Z80A_REG_H = Z80A_REG_H2
                Z80A_REG_H2 = reg8
                reg8 = Z80A_REG_L
                Z80A_REG_L = Z80A_REG_L2
                Z80A_REG_L2 = reg8
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 218 'HEX DA JP C, nn ======================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_C() = 1 Then
                    ' JP C jumps when carry reads 1, with the same fixed 10-cycle cost.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 219 'HEX DB IN A, (n) =====================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 11
                ' IN A, (n) takes the port number from the immediate byte. The helper's name and
                ' argument indicate that it deals with A itself.
                IO.gt_PORT_IN_A(GET_MSX_MEMORY(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 220 'HEX DC CALL C, nn ====================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_C() = 1 Then
                    ' CALL C uses the same push-then-jump order, taken when carry reads 1.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 221 'HEX DD xxx ===========================================
                ' DD-prefixed instructions count the prefix as a separate fetch for R, as with CB.
                Z80A_REG_R = Z80A_REG_R + 1
                Z80A_REG_R = Z80A_REG_R And &H7F
                ' Stepping over the DD byte leaves PC on the byte the DD decoder expects to read
                ' first.
                EXEC_Z80A_ADD_PC(1, 0)
                ' As with CB, no cycle count is set here. Timing comes from the DD decoder.
                MIDD.EXEC_Z80A_CODE_DD()
            Case 222 'HEX DE SBC A, n ======================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' SBC A, n subtracts the immediate with carry, with final argument 1.
                gt_SUB_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 223 'HEX DF RST 18H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                INT.gt_RST_18()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 224 'HEX E0 RET PO ========================================
                ' The PO condition tests the parity/overflow flag for 0, and PE below tests it for
                ' 1.
                If GET_Z80A_FLAG_PV() = 0 Then
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 225 'HEX E1 POP HL ========================================
                MSX.Gi_Z80A_CLOCK = 10
                ' POP HL splits the popped value into H and L.
                gt_POP_16TO2(Z80A_REG_H, Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 226 'HEX E2 JP PO, nn =====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_PV() = 0 Then
                    ' JP PO jumps when the parity/overflow flag reads 0.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 227 'HEX E3 EX (SP), HL ===================================
                MSX.Gi_Z80A_CLOCK = 19
                ' The stacked word is saved into i_TMP first, because the next line overwrites
                ' those two bytes with HL. Swapping the order would load HL with its own old
                ' value.
                i_TMP = GET_MSX_MEMORY_16(Z80A_REG_SP)
                PUT_MSX_MEMORY_16(Z80A_REG_SP, GET_Z80A_REG_HL())
                ' The saved stack word then goes into H and L, and SP itself stays unchanged.
                PUT_Z80A_REG_HL(i_TMP)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 228 'HEX E4 CALL PO, nn ===================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_PV() = 0 Then
                    ' CALL PO pushes the return address and jumps when parity/overflow reads 0.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 229 'HEX E5 PUSH HL =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' PUSH HL pushes the combined HL value.
                gt_PUSH_16(GET_Z80A_REG_HL())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 230 'HEX E6 AND n =========================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' AND n masks A with the immediate byte.
                gt_AND_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 231 'HEX E7 RST 20H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                INT.gt_RST_20()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 232 'HEX E8 RET PE ========================================
                If GET_Z80A_FLAG_PV() = 1 Then
                    ' RET PE pops into PC when parity/overflow reads 1.
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 233 'HEX E9 JP (HL) =======================================
                MSX.Gi_Z80A_CLOCK = 4
                ' Despite the (HL) mnemonic, PC is loaded with the value in HL itself, not a word
                ' read from memory at HL. That is why it costs only 4 cycles.
                Z80A_REG_PC = GET_Z80A_REG_HL()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 234 'HEX EA JP PE, nn =====================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_PV() = 1 Then
                    ' JP PE jumps when parity/overflow reads 1.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 235 'HEX EB EX DE, HL =====================================
                MSX.Gi_Z80A_CLOCK = 4
                ' EX DE, HL swaps the main registers through reg8, two bytes at a time, without
                ' touching the shadow set.
                reg8 = Z80A_REG_D
                Z80A_REG_D = Z80A_REG_H
                Z80A_REG_H = reg8
                reg8 = Z80A_REG_E
                Z80A_REG_E = Z80A_REG_L
                Z80A_REG_L = reg8
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 236 'HEX EC CALL PE, nn ===================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_PV() = 1 Then
                    ' CALL PE pushes the return address and jumps when parity/overflow reads 1.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 237 'HEX ED xxx ===========================================
                ' ED-prefixed instructions also bump R for the prefix fetch.
                Z80A_REG_R = Z80A_REG_R + 1
                Z80A_REG_R = Z80A_REG_R And &H7F
                EXEC_Z80A_ADD_PC(1, 0)
                ' PC now points past ED, and the ED decoder takes over, including the cycle count.
                MIED.EXEC_Z80A_CODE_ED()
            Case 238 'HEX EE XOR n =========================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' XOR n combines A with the immediate byte.
                gt_XOR_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 239 'HEX EF RST 28H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                INT.gt_RST_28()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 240 'HEX F0 RET P =========================================
                ' P (positive) tests the sign flag for 0, and M (minus) below tests it for 1.
                If GET_Z80A_FLAG_S() = 0 Then
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 241 'HEX F1 POP AF ========================================
                MSX.Gi_Z80A_CLOCK = 10
                ' POP AF puts the high byte into A and the low byte into F, so the flags are
                ' replaced with whatever was on the stack.
                gt_POP_16TO2(Z80A_REG_A, Z80A_REG_F)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 242 'HEX F2 JP P, nn ======================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_S() = 0 Then
                    ' JP P jumps when the sign flag reads 0.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 243 'HEX F3 DI ============================================
                MSX.Gi_Z80A_CLOCK = 4
                ' DI clears interrupt enabling inside the interrupt module. It is a one-byte
                ' instruction with a normal PC advance.
                INT.gt_DI()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 244 'HEX F4 CALL P, nn ====================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_S() = 0 Then
                    ' CALL P pushes the return address and jumps when the sign flag reads 0.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 245 'HEX F5 PUSH AF =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' PUSH AF pushes A and F combined, so the flags are saved together with A.
                gt_PUSH_16(GET_Z80A_REG_AF())
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 246 'HEX F6 OR n ==========================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' OR n combines A with the immediate byte.
                gt_OR_8TO8(Z80A_REG_A, GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 247 'HEX F7 RST 30H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                INT.gt_RST_30()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 248 'HEX F8 RET M =========================================
                If GET_Z80A_FLAG_S() = 1 Then
                    gt_POP_16(Z80A_REG_PC)
                    MSX.Gi_Z80A_CLOCK = 11
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 5
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 249 'HEX F9 LD SP, HL =====================================
                MSX.Gi_Z80A_CLOCK = 6
                ' LD SP, HL copies HL's combined value into SP. It costs 6 cycles, not 4.
                Z80A_REG_SP = GET_Z80A_REG_HL()
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 250 ' HEX FA JP M, nn ======================================
                i_BYTE_ADD = 3
                MSX.Gi_Z80A_CLOCK = 10
                If GET_Z80A_FLAG_S() = 1 Then
                    ' JP M jumps when the sign flag reads 1.
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 251 ' HEX FB EI ============================================
                MSX.Gi_Z80A_CLOCK = 4
                INT.gt_EI()
                ' The check value is set after gt_EI returns, so whatever gt_EI leaves in it is
                ' replaced with 2. On the Z80, interrupts are not accepted until the instruction
                ' after EI has run.
                INT.Gi_Z80A_EI_Chk = 2
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 252 ' HEX FC CALL M, nn ====================================
                i_BYTE_ADD = 3
                If GET_Z80A_FLAG_S() = 1 Then
                    ' CALL M pushes the return address and jumps when the sign flag reads 1.
                    gt_PUSH_16(goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD))
                    Z80A_REG_PC = GET_MSX_MEMORY_16(i_ADDR)
                    MSX.Gi_Z80A_CLOCK = 17
                Else
                    Z80A_REG_PC = goGetLngToLng(Z80A_REG_PC + i_BYTE_ADD)
                    MSX.Gi_Z80A_CLOCK = 10
                End If
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
            Case 253 ' HEX FD xxx ===========================================
                ' FD-prefixed instructions also bump R for the prefix fetch.
                Z80A_REG_R = Z80A_REG_R + 1
                Z80A_REG_R = Z80A_REG_R And &H7F
                EXEC_Z80A_ADD_PC(1, 0)
                ' PC now points past FD, and the FD decoder handles the rest, including its
                ' timing.
                MIFD.EXEC_Z80A_CODE_FD()
            Case 254 ' HEX FE CP n ==========================================
                i_BYTE_ADD = 2
                MSX.Gi_Z80A_CLOCK = 7
                ' CP n compares A with the immediate byte. A itself is not changed.
                gt_CP(GET_MSX_MEMORY(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD, 0)
            Case 255 ' HEX FF RST 38H =======================================
                MSX.Gi_Z80A_CLOCK = 11
                ' RST 38H uses the jump-style call below, like every restart case.
                INT.gt_RST_38()
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)
        End Select
    End Sub
End Module
End Namespace
