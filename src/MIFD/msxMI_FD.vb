' Executes one Z80 instruction from the FD-prefixed group: the forms that work on IY, on its
' halves IYH and IYL, or on memory at IY plus a displacement. EXEC_Z80A_CODE_FD reads the opcode
' at PC and works out the displaced address and the operand positions up front. A Select Case then
' updates registers or memory through the MEM.msxMEM accessors and the gt_ helpers. Each listed
' case stores its cycle count in msxMSX.Gi_Z80A_CLOCK and moves PC with EXEC_Z80A_ADD_PC. PC must
' already point at the byte after the FD prefix, and opcode 203 hands the instruction on to
' msxMI_FD_CB.EXEC_Z80A_CODE_FD_CB.
Imports vnMSX2.MSX
Imports vnMSX2.Z80A
Imports vnMSX2.MIFDCB

Namespace MIFD
''' <summary>
''' The module keeps no fields of its own; every register, memory cell and clock value it changes is
''' reached through the members it calls.
''' </summary>
Module msxMI_FD

    ''' <summary>
    ''' One call handles one instruction, because the Select Case runs a single branch. The caller
    ''' must already have stepped over the FD prefix. Every listed case except 203 and 233 leaves PC
    ''' on the next instruction by adding i_BYTE_ADD - 1.
    ''' </summary>
    Public Sub EXEC_Z80A_CODE_FD()

        Dim i_BYTE_ADD As Integer
        ' Scratch result for the 8-bit INC and DEC helpers. Nothing gives an Integer zero, and
        ' each case that uses it passes it to a helper before reading it back.
        Dim i_TEMP0 As Integer = Nothing
        ' Target address for the (IY+d) forms; it is filled in before the Select Case whether or
        ' not the opcode needs it.
        Dim i_ADDR As Integer
        Dim i_CODE As Integer

        ' i_BYTE_ADD holds the instruction length in bytes with the prefix counted. PC already sits
        ' on the opcode here, so each case advances by i_BYTE_ADD - 1. For example, LD IY,nn has
        ' i_BYTE_ADD = 4, so PC moves 3: past the opcode and both immediate bytes.
        Dim i_PC_INC As Integer = 0
        ' Address of the byte after the displacement. Only opcode 54 uses it, for its immediate
        ' value.
        Dim i_PC_IDX As Integer = 0
        ' Holds the old stack word during opcode 227 only.
        Dim i_TMP As Integer = 0

        ' The opcode byte chooses the case; any value without a case of its own falls to Case
        ' Else.
        i_CODE = MEM.msxMEM.GET_MSX_MEMORY(Z80A_REG_PC)
        ' Default length 2 covers the prefix and the opcode. Cases with one operand byte, either a
        ' displacement or an 8-bit immediate, raise it to 3. Cases with a 16-bit operand, or with
        ' a displacement plus an immediate, raise it to 4.
        i_BYTE_ADD = 2
        ' The byte after the opcode goes through giGetIdx8, is added to IY, and the sum goes
        ' through goGetLngToLng. In the inner expression + binds tighter than And, so the read
        ' address is (PC + 1) And 65535.
        i_ADDR = goGetLngToLng(Z80A_REG_IY + giGetIdx8(MEM.msxMEM.GET_MSX_MEMORY(Z80A_REG_PC + 1 And 65535)))
        ' This is the first operand byte: the displacement for the (IY+d) cases, the immediate for
        ' 38 and 46, or the start of the 16-bit operand for 33, 34 and 42. The mask keeps it in 16
        ' bits, so PC = 65535 gives 0 rather than 65536.
        i_PC_INC = (Z80A_REG_PC + 1) And 65535
        i_PC_IDX = (Z80A_REG_PC + 2) And 65535

        ' Case values are decimal opcodes, so 33 is hex 21 and 203 is hex CB.
        Select Case i_CODE

            ' Opcodes 9, 25, 41 and 57 all add to IY through gt_ADD_16TO16, with IY as the first
            ' and last argument. They differ only in the second operand, which is BC, DE, IY or
            ' SP.
            Case 9

                msxMSX.Gi_Z80A_CLOCK = 15
                gt_ADD_16TO16(Z80A_REG_IY, GET_Z80A_REG_BC, Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 25

                msxMSX.Gi_Z80A_CLOCK = 15
                gt_ADD_16TO16(Z80A_REG_IY, GET_Z80A_REG_DE, Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 33

                i_BYTE_ADD = 4
                msxMSX.Gi_Z80A_CLOCK = 14
                Z80A_REG_IY = MEM.msxMEM.GET_MSX_MEMORY_16(i_PC_INC)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 34

                i_BYTE_ADD = 4
                msxMSX.Gi_Z80A_CLOCK = 20
                ' Two memory calls are involved. The inner read fetches the address nn from the
                ' two operand bytes, and IY is then stored as a word at nn.
                MEM.msxMEM.PUT_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(i_PC_INC), Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 35

                msxMSX.Gi_Z80A_CLOCK = 10
                ' The 16-bit increment and decrement (35 and 43) use their own helpers and keep
                ' the default length of 2, since they carry no operand.
                gt_INC_16TO16(Z80A_REG_IY, Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 36

                msxMSX.Gi_Z80A_CLOCK = 8
                ' The 8-bit helper returns its result in i_TEMP0, and PUT_Z80A_REG_IYH writes it
                ' back into the high half of IY. Opcodes 44 and 45 use the same pattern for IYL,
                ' and 52 and 53 use it for memory.
                gt_INC_8TO8(GET_Z80A_REG_IYH, i_TEMP0)
                PUT_Z80A_REG_IYH(i_TEMP0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 37

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_DEC_8TO8(GET_Z80A_REG_IYH, i_TEMP0)
                PUT_Z80A_REG_IYH(i_TEMP0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 38

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 11
                ' Here i_PC_INC addresses an 8-bit immediate, not a displacement, and the byte is
                ' copied straight into IYH.
                PUT_Z80A_REG_IYH(MEM.msxMEM.GET_MSX_MEMORY(i_PC_INC))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 41

                msxMSX.Gi_Z80A_CLOCK = 15
                gt_ADD_16TO16(Z80A_REG_IY, Z80A_REG_IY, Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 42

                i_BYTE_ADD = 4
                msxMSX.Gi_Z80A_CLOCK = 20
                ' This is a double indirection. The inner read gets the address nn from the
                ' operand, and the outer read gets the word stored at nn.
                Z80A_REG_IY = MEM.msxMEM.GET_MSX_MEMORY_16(MEM.msxMEM.GET_MSX_MEMORY_16(i_PC_INC))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 43

                msxMSX.Gi_Z80A_CLOCK = 10
                gt_DEC_16TO16(Z80A_REG_IY, Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 44

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_INC_8TO8(GET_Z80A_REG_IYL, i_TEMP0)
                PUT_Z80A_REG_IYL(i_TEMP0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 45

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_DEC_8TO8(GET_Z80A_REG_IYL, i_TEMP0)
                PUT_Z80A_REG_IYL(i_TEMP0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 46

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 11
                PUT_Z80A_REG_IYL(MEM.msxMEM.GET_MSX_MEMORY(i_PC_INC))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 52

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 23
                ' This is a read-modify-write at one address. The byte at i_ADDR is read once,
                ' adjusted into i_TEMP0 and written back to the same i_ADDR.
                gt_INC_8TO8(MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), i_TEMP0)
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, i_TEMP0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 53

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 23
                gt_DEC_8TO8(MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), i_TEMP0)
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, i_TEMP0)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 54

                i_BYTE_ADD = 4
                msxMSX.Gi_Z80A_CLOCK = 19
                ' The immediate follows the displacement, so it is read from PC + 2 (i_PC_IDX) and
                ' not from PC + 1. i_BYTE_ADD = 4 covers prefix, opcode, displacement and immediate.
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, MEM.msxMEM.GET_MSX_MEMORY(i_PC_IDX))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 57

                msxMSX.Gi_Z80A_CLOCK = 15
                gt_ADD_16TO16(Z80A_REG_IY, Z80A_REG_SP, Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 68

                msxMSX.Gi_Z80A_CLOCK = 8
                ' The register-to-register cases from 68 to 125 that involve IYH or IYL copy
                ' through the GET_ and PUT_ accessors, so the other half of IY is left as it was.
                Z80A_REG_B = GET_Z80A_REG_IYH
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 69

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_B = GET_Z80A_REG_IYL
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 70

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                ' Every (IY+d) load sets length 3, because the displacement byte must also be
                ' skipped.
                Z80A_REG_B = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 76

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_C = GET_Z80A_REG_IYH
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 77

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_C = GET_Z80A_REG_IYL
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 78

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                Z80A_REG_C = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 84

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_D = GET_Z80A_REG_IYH
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 85

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_D = GET_Z80A_REG_IYL
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 86

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                Z80A_REG_D = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 92

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_E = GET_Z80A_REG_IYH
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 93

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_E = GET_Z80A_REG_IYL
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 94

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                Z80A_REG_E = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 96

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYH(Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 97

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYH(Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 98

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYH(Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 99

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYH(Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 100

                msxMSX.Gi_Z80A_CLOCK = 8
                ' Copying IYH to itself changes nothing, so only the clock and PC are updated;
                ' opcode 109 does the same for IYL.
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 101

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYH(GET_Z80A_REG_IYL)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 102

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                ' With a displacement, this opcode loads the real H register, not IYH. Opcode 110
                ' does the same for L, and 116 and 117 store the real H and L.
                Z80A_REG_H = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 103

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYH(Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 104

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYL(Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 105

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYL(Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 106

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYL(Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 107

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYL(Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 108

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYL(GET_Z80A_REG_IYH)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 109

                msxMSX.Gi_Z80A_CLOCK = 8
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 110

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                Z80A_REG_L = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 111

                msxMSX.Gi_Z80A_CLOCK = 8
                PUT_Z80A_REG_IYL(Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 112

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                ' Opcodes 112 to 119 store a register at i_ADDR. Opcode 118 has no case here, so
                ' it falls to Case Else.
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_B)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 113

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_C)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 114

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_D)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 115

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_E)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 116

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_H)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 117

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_L)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 119

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                MEM.msxMEM.PUT_MSX_MEMORY(i_ADDR, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 124

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_A = GET_Z80A_REG_IYH
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 125

                msxMSX.Gi_Z80A_CLOCK = 8
                Z80A_REG_A = GET_Z80A_REG_IYL
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 126

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                Z80A_REG_A = MEM.msxMEM.GET_MSX_MEMORY(i_ADDR)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 132

                msxMSX.Gi_Z80A_CLOCK = 8
                ' The 8-bit ALU helpers take A as the first operand and A again as the last
                ' argument, with the IYH, IYL or memory operand in between.
                gt_ADD_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 133

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_ADD_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 134

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_ADD_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 140

                msxMSX.Gi_Z80A_CLOCK = 8
                ' This is the same helper as opcode 132 with a fourth argument of 1. That argument
                ' is the only thing that separates 140 to 142 from the plain ADD forms 132 to 134.
                gt_ADD_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 141

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_ADD_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 142

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_ADD_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 148

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_SUB_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 149

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_SUB_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 150

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_SUB_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 156

                msxMSX.Gi_Z80A_CLOCK = 8
                ' The fourth argument of 1 is likewise the only thing that separates 156 to 158
                ' from the plain SUB forms 148 to 150.
                gt_SUB_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 157

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_SUB_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 158

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_SUB_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A, 1)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 164

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_AND_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 165

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_AND_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 166

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_AND_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 172

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_XOR_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 173

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_XOR_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 174

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_XOR_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 180

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_OR_8TO8(Z80A_REG_A, GET_Z80A_REG_IYH, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 181

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_OR_8TO8(Z80A_REG_A, GET_Z80A_REG_IYL, Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 182

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_OR_8TO8(Z80A_REG_A, MEM.msxMEM.GET_MSX_MEMORY(i_ADDR), Z80A_REG_A)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 188

                msxMSX.Gi_Z80A_CLOCK = 8
                ' gt_CP receives only the operand; A is not passed to it, and nothing is assigned
                ' back in this case.
                gt_CP(GET_Z80A_REG_IYH)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 189

                msxMSX.Gi_Z80A_CLOCK = 8
                gt_CP(GET_Z80A_REG_IYL)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 190

                i_BYTE_ADD = 3
                msxMSX.Gi_Z80A_CLOCK = 19
                gt_CP(MEM.msxMEM.GET_MSX_MEMORY(i_ADDR))
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 203

                ' PC moves one byte past the CB opcode, so it points at the displacement when the
                ' FD CB handler is called. No clock value is set in this case.
                EXEC_Z80A_ADD_PC(1)
                msxMI_FD_CB.EXEC_Z80A_CODE_FD_CB()

            Case 225

                msxMSX.Gi_Z80A_CLOCK = 14
                ' Opcodes 225 and 229 take IY off the stack or put it on through the shared
                ' gt_POP_16 and gt_PUSH_16 helpers.
                gt_POP_16(Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 227

                msxMSX.Gi_Z80A_CLOCK = 23
                ' The old stack word must be read into i_TMP before it is overwritten with IY.
                ' Doing the write first would lose the value that IY is meant to receive.
                i_TMP = MEM.msxMEM.GET_MSX_MEMORY_16(Z80A_REG_SP)
                MEM.msxMEM.PUT_MSX_MEMORY_16(Z80A_REG_SP, Z80A_REG_IY)
                Z80A_REG_IY = i_TMP
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 229

                msxMSX.Gi_Z80A_CLOCK = 15
                gt_PUSH_16(Z80A_REG_IY)
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case 233

                msxMSX.Gi_Z80A_CLOCK = 8
                ' PC takes the value of IY and is then advanced by zero, so the next instruction
                ' is fetched at the address in IY. i_BYTE_ADD goes in as a second argument instead
                ' of being added to PC.
                Z80A_REG_PC = Z80A_REG_IY
                EXEC_Z80A_ADD_PC(0, i_BYTE_ADD)

            Case 249

                msxMSX.Gi_Z80A_CLOCK = 10
                ' SP is loaded with a copy of IY; IY itself is unchanged.
                Z80A_REG_SP = Z80A_REG_IY
                EXEC_Z80A_ADD_PC(i_BYTE_ADD - 1)

            Case Else

                ' An opcode without a case charges zero cycles and calls EXEC_Z80A_ADD_PC with no
                ' argument, so the step PC takes here is whatever that method does by default.
                msxMSX.Gi_Z80A_CLOCK = 0
                EXEC_Z80A_ADD_PC()

        End Select

    End Sub

End Module
End Namespace
