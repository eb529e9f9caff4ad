' Executes one Z80 instruction from the group that follows the DD prefix, reading its opcode byte
' at the current program counter and dispatching on it in a single Select Case. It works on the
' CPU registers in Z80A.msxZ80A, on memory through MEM.msxMEM, and stores a per-instruction cycle
' figure in MSX.msxMSX.Gi_Z80A_CLOCK. Each handled opcode then calls EXEC_Z80A_ADD_PC with a step
' that depends on how many operand bytes the instruction has. Opcode CB hands control on to the DD
' CB handler after moving the program counter one byte.
Namespace MIDD
Module msxMI_DD

#Region "Z80A Executing Opcode 1 Byte - DD$"

    ''' <summary>
    ''' Expects Z80A_REG_PC to point at the opcode byte that follows the DD prefix, not at the
    ''' prefix itself. Every address and operand position below is measured from that point. The sub
    ''' returns nothing; its results are the changed registers, memory, clock value and program
    ''' counter.
    ''' </summary>
    Public Sub EXEC_Z80A_CODE_DD()
        ' Receives the result of the 8-bit increment and decrement helpers, which are called with
        ' it as their output argument. The value is then copied into IXH, IXL or memory, so it
        ' only lives for one branch.
        Dim _BN1 As Integer = 0
        ' Effective address for the (IX+d) forms. It is used only by the branches that touch
        ' memory through IX.
        Dim _AdrIx As Integer
        Dim _Opcode As Integer
        Dim _Length As Integer
        Dim _AdrPc1 As Integer
        Dim _AdrPc2 As Integer
        Dim _Tmp16 As Integer = 0

        ' The opcode is the byte at PC itself, so the displacement or first immediate byte sits at
        ' PC+1 and a second immediate byte at PC+2.
        _Opcode = MEM.msxMEM.GET_MSX_MEMORY(Z80A.msxZ80A.Z80A_REG_PC)
        ' Default for the two-byte forms, prefix plus opcode. Branches with operands overwrite it
        ' with 3 or 4 before using it.
        _Length = 2
        ' Built before the opcode is known, so memory at PC+1 is read for every instruction, even
        ' those that never use it. That byte goes through giGetIdx8 and is added to IX, then the
        ' sum goes through goGetLngToLng to give the address.
        _AdrIx = Z80A.msxZ80A.goGetLngToLng(Z80A.msxZ80A.Z80A_REG_IX + Z80A.msxZ80A.giGetIdx8(MEM.msxMEM.GET_MSX_MEMORY((Z80A.msxZ80A.Z80A_REG_PC + 1) And &HFFFF)))
        ' Masking with &HFFFF keeps operand addresses inside the 64K space. For example, with PC =
        ' &HFFFF, _AdrPc1 becomes &H10000 And &HFFFF = 0, and _AdrPc2 becomes 1.
        _AdrPc1 = (Z80A.msxZ80A.Z80A_REG_PC + 1) And &HFFFF
        _AdrPc2 = (Z80A.msxZ80A.Z80A_REG_PC + 2) And &HFFFF

        ' Each branch sets the clock value, applies the operation and then advances PC. The step
        ' passed is _Length - 1, which counts the bytes from the opcode, where PC now sits, to the
        ' end of the instruction. That gives 1, 2 or 3 for lengths 2, 3 or 4.
        Select Case _Opcode

            ' The 16-bit add writes its result back into IX, which is passed both as the first
            ' operand and as the destination. The trailing 0 is the same value the ADD 8-bit forms
            ' pass, as opposed to the 1 used by ADC.
            Case &H9 '=== ADD IX,BC 
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO16(Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.GET_Z80A_REG_BC, Z80A.msxZ80A.Z80A_REG_IX, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H19 '=== ADD IX,DE
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO16(Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.GET_Z80A_REG_DE, Z80A.msxZ80A.Z80A_REG_IX, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Four-byte form (DD 21 low high), so the 16-bit immediate is read starting at
            ' _AdrPc1. The step of 3 then moves PC past both immediate bytes.
            Case &H21 '=== LD IX,nn
                _Length = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                Z80A.msxZ80A.Z80A_REG_IX = MEM.msxMEM.GET_MSX_MEMORY_16(_AdrPc1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Two reads happen here: the operand at _AdrPc1 is first read as a 16-bit address, and
            ' IX is then written as a 16-bit value at that address.
            Case &H22 '=== LD (nn),IX
                _Length = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                MEM.msxMEM.PUT_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(_AdrPc1), Z80A.msxZ80A.Z80A_REG_IX)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The increment helper takes IX as both source and destination, so IX is updated in
            ' place.
            Case &H23 '=== INC IX 
                MSX.msxMSX.Gi_Z80A_CLOCK = 10
                Z80A.msxZ80A.gt_INC_16TO16(Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.Z80A_REG_IX)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' IXH is reached through a getter and a setter rather than a field, since it is half
            ' of the 16-bit IX field. The result travels through _BN1 between the helper call and
            ' PUT_Z80A_REG_IXH.
            Case &H24 '=== INC IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_INC_8TO8(Z80A.msxZ80A.GET_Z80A_REG_IXH, _BN1)
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(_BN1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H25 '=== DEC IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_DEC_8TO8(Z80A.msxZ80A.GET_Z80A_REG_IXH, _BN1)
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(_BN1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Three-byte form (DD 26 n). The immediate byte is at _AdrPc1, the same position that
            ' _AdrIx took as a displacement, but here it is stored unchanged into IXH.
            Case &H26 '=== LD IXH,n 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 11
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(MEM.msxMEM.GET_MSX_MEMORY(_AdrPc1))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' IX appears as both operands and the destination, so the effect is to double IX
            ' through the same 16-bit add helper.
            Case &H29 '=== ADD IX,IX
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO16(Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.Z80A_REG_IX, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Double indirection: the 16-bit word at _AdrPc1 is taken as an address, and the
            ' 16-bit word stored at that address becomes IX.
            Case &H2A '=== LD IX,(nn)
                _Length = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 20
                Z80A.msxZ80A.Z80A_REG_IX = MEM.msxMEM.GET_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(_AdrPc1))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H2B '=== DEC IX 
                MSX.msxMSX.Gi_Z80A_CLOCK = 10
                Z80A.msxZ80A.gt_DEC_16TO16(Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.Z80A_REG_IX)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H2C '=== INC IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_INC_8TO8(Z80A.msxZ80A.GET_Z80A_REG_IXL, _BN1)
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(_BN1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H2D '=== DEC IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_DEC_8TO8(Z80A.msxZ80A.GET_Z80A_REG_IXL, _BN1)
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(_BN1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H2E '=== LD IXL,n 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 11
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(MEM.msxMEM.GET_MSX_MEMORY(_AdrPc1))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Read, modify and write on memory: the byte at _AdrIx goes into the helper, and the
            ' result comes back in _BN1. It is then written to the same address, so the read must
            ' happen before the write.
            Case &H34 '=== INC (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 23
                Z80A.msxZ80A.gt_INC_8TO8(MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), _BN1)
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, _BN1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H35 '=== DEC (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 23
                Z80A.msxZ80A.gt_DEC_8TO8(MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), _BN1)
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, _BN1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Four-byte form (DD 36 d n). The displacement at PC+1 is already folded into _AdrIx,
            ' and the value to store is the next byte at _AdrPc2. This is the only branch that
            ' uses _AdrPc2.
            Case &H36 '=== LD (IX+d),n  
                _Length = 4
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, MEM.msxMEM.GET_MSX_MEMORY(_AdrPc2))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H39 '=== ADD IX,SP
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_ADD_16TO16(Z80A.msxZ80A.Z80A_REG_IX, Z80A.msxZ80A.Z80A_REG_SP, Z80A.msxZ80A.Z80A_REG_IX, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' In the register-to-register forms, the H and L slot of the opcode selects IXH or
            ' IXL, read here through the getter.
            Case &H44 '=== LD B,IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.GET_Z80A_REG_IXH
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H45 '=== LD B,IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_B = Z80A.msxZ80A.GET_Z80A_REG_IXL
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The memory forms are three bytes long (DD op d), because the displacement byte sits
            ' between the opcode and the next instruction.
            Case &H46 '=== LD B,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_B = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H4C '=== LD C,IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_C = Z80A.msxZ80A.GET_Z80A_REG_IXH
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H4D '=== LD C,IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_C = Z80A.msxZ80A.GET_Z80A_REG_IXL
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H4E '=== LD C,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_C = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H54 '=== LD D,IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_D = Z80A.msxZ80A.GET_Z80A_REG_IXH
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H55 '=== LD D,IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_D = Z80A.msxZ80A.GET_Z80A_REG_IXL
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H56 '=== LD D,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_D = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H5C '=== LD E,IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_E = Z80A.msxZ80A.GET_Z80A_REG_IXH
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H5D '=== LD E,IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_E = Z80A.msxZ80A.GET_Z80A_REG_IXL
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H5E '=== LD E,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_E = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H60 '=== LD IXH,B
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H61 '=== LD IXH,C 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H62 '=== LD IXH,D
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H63 '=== LD IXH,E
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Copying IXH onto itself changes nothing, so this branch only sets the clock value
            ' and advances PC.
            Case &H64 '=== LD IXH,IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H65 '=== LD IXH,IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(Z80A.msxZ80A.GET_Z80A_REG_IXL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Unlike 60 to 65 and 67, which target IXH, this memory form loads the real H
            ' register. The (IX+d) operand takes the place of the H and L substitution here.
            Case &H66 '=== LD H,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_H = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H67 '=== LD IXH,A 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXH(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H68 '=== LD IXL,B
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H69 '=== LD IXL,C
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H6A '=== LD IXL,D 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H6B '=== LD IXL,E
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H6C '=== LD IXL,IXH 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(Z80A.msxZ80A.GET_Z80A_REG_IXH)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Like opcode 64, a self-copy that only sets the clock value and advances PC.
            Case &H6D '=== LD IXL,IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' As with 66, the destination is the real L register, not IXL, because the source is
            ' memory at (IX+d).
            Case &H6E '=== LD L,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_L = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H6F '=== LD IXL,A 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.PUT_Z80A_REG_IXL(Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Stores a plain register at the IX-relative address. Opcodes 70 to 77 skip 76, which
            ' has no branch here and so falls into Case Else.
            Case &H70 '=== LD (IX+d),B 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_B)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H71 '=== LD (IX+d),C 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_C)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H72 '=== LD (IX+d),D
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_D)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H73 '=== LD (IX+d),E 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_E)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The source is the real H register, not IXH, for the same reason as the loads at 66
            ' and 6E.
            Case &H74 '=== LD (IX+d),H 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_H)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H75 '=== LD (IX+d),L 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_L)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H77 '=== LD (IX+d),A  
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(_AdrIx, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H7C '=== LD A,IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_A = Z80A.msxZ80A.GET_Z80A_REG_IXH
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H7D '=== LD A,IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_A = Z80A.msxZ80A.GET_Z80A_REG_IXL
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H7E '=== LD A,(IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.Z80A_REG_A = MEM.msxMEM.GET_MSX_MEMORY(_AdrIx)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The 8-bit add uses A as the first operand and as the destination, with IXH as the
            ' second operand. The final 0 marks the form that differs from ADC.
            Case &H84 '=== ADD IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_ADD_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H85 '=== ADD IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_ADD_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H86 '=== ADD (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_ADD_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Same call as ADD IXH except for the final argument 1. That argument is the only
            ' thing separating ADC from ADD in these branches.
            Case &H8C '=== ADC IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_ADD_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H8D '=== ADC IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_ADD_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H8E '=== ADC (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_ADD_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Subtract with A as the first operand and as the destination. The final 0 separates
            ' it from the SBC forms below, which pass 1.
            Case &H94 '=== SUB IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_SUB_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H95 '=== SUB IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_SUB_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H96 '=== SUB (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_SUB_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A, 0)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Same helper as SUB IXH, with the final argument set to 1.
            Case &H9C '=== SBC IXH 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_SUB_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H9D '=== SBC IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_SUB_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &H9E '=== SBC (IX+d)
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_SUB_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A, 1)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The logical helpers take no extra argument. A is both the left operand and the
            ' destination, and the second value is IXH, IXL or the byte at _AdrIx.
            Case &HA4 '=== AND IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_AND_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HA5 '=== AND IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_AND_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HA6 '=== AND (IX+d)
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_AND_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HAC '=== XOR IXH 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_XOR_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HAD '=== XOR IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_XOR_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HAE '=== XOR (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_XOR_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HB4 '=== OR IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_OR_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXH, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HB5 '=== OR IXL
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_OR_8TO8(Z80A.msxZ80A.Z80A_REG_A, Z80A.msxZ80A.GET_Z80A_REG_IXL, Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HB6 '=== OR (IX+d) 
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_OR_8TO8(Z80A.msxZ80A.Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(_AdrIx), Z80A.msxZ80A.Z80A_REG_A)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' gt_CP receives only the operand and no destination, so no register is written from
            ' this branch.
            Case &HBC '=== CP IXH
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_CP(Z80A.msxZ80A.GET_Z80A_REG_IXH)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HBD '=== CP IXL 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.gt_CP(Z80A.msxZ80A.GET_Z80A_REG_IXL)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            Case &HBE '=== CP (IX+d)
                _Length = 3
                MSX.msxMSX.Gi_Z80A_CLOCK = 19
                Z80A.msxZ80A.gt_CP(MEM.msxMEM.GET_MSX_MEMORY(_AdrIx))
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' This branch sets no clock value of its own. It moves PC one byte, past the CB byte,
            ' and then calls the DD CB handler, which runs with the moved PC. The order of those
            ' two calls must stay as it is.
            Case &HCB '=== CB$ Instruction 
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(1, 0)
                MIDDCB.msxMI_DD_CB.EXEC_Z80A_CODE_DD_CB()

            ' The stack helper receives IX, which is where the popped word ends up for this
            ' opcode.
            Case &HE1 '=== POP IX 
                MSX.msxMSX.Gi_Z80A_CLOCK = 14
                Z80A.msxZ80A.gt_POP_16(Z80A.msxZ80A.Z80A_REG_IX)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The old stack word is saved in _Tmp16 before IX is written over it, since otherwise
            ' the value for IX would be lost. IX is then assigned from the saved copy.
            Case &HE3 '=== EX (SP),IX
                MSX.msxMSX.Gi_Z80A_CLOCK = 23
                _Tmp16 = MEM.msxMEM.GET_MSX_MEMORY_16(Z80A.msxZ80A.Z80A_REG_SP)
                MEM.msxMEM.PUT_MSX_MEMORY_16(Z80A.msxZ80A.Z80A_REG_SP, Z80A.msxZ80A.Z80A_REG_IX)
                Z80A.msxZ80A.Z80A_REG_IX = _Tmp16
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' The push goes through the shared stack helper, with IX as the value pushed.
            Case &HE5 '=== PUSH IX 
                MSX.msxMSX.Gi_Z80A_CLOCK = 15
                Z80A.msxZ80A.gt_PUSH_16(Z80A.msxZ80A.Z80A_REG_IX)
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' PC is set to IX first, and the step passed is 0 so the jump target is not moved.
            ' This is the only branch that passes _Length in the second argument position.
            Case &HE9 '=== JP (IX) 
                MSX.msxMSX.Gi_Z80A_CLOCK = 8
                Z80A.msxZ80A.Z80A_REG_PC = Z80A.msxZ80A.Z80A_REG_IX
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, _Length)

            ' SP receives a direct copy of IX with no helper call, and IX itself is left
            ' unchanged.
            Case &HF9 '=== LD SP,IX
                MSX.msxMSX.Gi_Z80A_CLOCK = 10
                Z80A.msxZ80A.Z80A_REG_SP = Z80A.msxZ80A.Z80A_REG_IX
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(_Length - 1, 0)

            ' Any opcode without a branch, such as 76 or the gaps between groups, sets the clock
            ' value to 0 and passes 0 and 0 to EXEC_Z80A_ADD_PC.
            Case Else
                MSX.msxMSX.Gi_Z80A_CLOCK = 0
                Z80A.msxZ80A.EXEC_Z80A_ADD_PC(0, 0)

        End Select

    End Sub

#End Region

End Module
End Namespace
