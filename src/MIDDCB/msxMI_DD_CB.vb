Option Strict On
Option Explicit On

Imports vnMSX2.Z80A.msxZ80A
Imports vnMSX2.MEM.msxMEM
Imports vnMSX2.MSX.msxMSX

Namespace MIDDCB
Module msxMI_DD_CB

    '********************************** MULTI INSTRUCTION DD CB SECTION ***********************************
    Public Sub EXEC_Z80A_CODE_DD_CB()
        ' On entry Z80A_REG_PC points at the displacement byte d, and the DD and CB prefix bytes
        ' are already behind it. Each case works on the byte at IX+d that was read once before
        ' dispatch. Every form except BIT writes its result back to that same address.
        Dim vValue As Integer
        ' This holds the sub-opcode, the fourth byte of the instruction, and it alone selects the
        ' case.
        Dim OpCodeMI_DD_CB As Integer
        ' This holds the effective address IX+d, which the read and every write-back share.
        Dim vAddress As Integer
        ' This holds the instruction length in bytes; the PC advance is derived from it.
        Dim iLength As Integer

        ' The sub-opcode comes after the displacement in this instruction group, so it is read one
        ' byte past PC rather than at PC. Only this read masks with &HFFFF: a displacement at
        ' &HFFFF takes its sub-opcode from &H0000, not &H10000.
        OpCodeMI_DD_CB = GET_MSX_MEMORY((Z80A_REG_PC + &H1) And &HFFFF)
        ' This is the full instruction length: DD, CB, d and the sub-opcode. Every case advances
        ' PC by iLength - 2 = 2, covering only the displacement and sub-opcode, because the
        ' two prefix bytes were passed before this routine runs.
        iLength = 4

        ' The effective address is computed once, before dispatch. Both the read and the
        ' write-back use it, and no case changes IX, so the store lands on the byte that was read.
        ' On the Z80 the displacement is signed: IX=&H4000 with d=&HFE addresses &H3FFE, not
        ' &H40FE.
        vAddress = goGetLngToLng(Z80A_REG_IX + giGetIdx8(GET_MSX_MEMORY(Z80A_REG_PC)))

        ' The operand is fetched only once. Each helper is handed vValue, and whatever that
        ' variable holds after the call is what gets stored and copied into a register. A helper
        ' that left it unchanged would write the original byte straight back.
        vValue = GET_MSX_MEMORY(vAddress)
        ' 23 is the timing for the forms that write back: rotate, shift, RES and SET. The BIT
        ' cases overwrite it with 20. Nothing after the Select touches the clock again, so the
        ' last value set inside the case is the one that counts.
        Gi_Z80A_CLOCK = 23

        ' Sub-opcode layout: bits 7-6 pick the family (00 rotate or shift, 01 BIT, 10 RES, 11
        ' SET), bits 5-3 pick the shift kind or the bit number, and bits 2-0 pick the register
        ' that also receives the result (0 B, 1 C, 2 D, 3 E, 4 H, 5 L, 6 none, 7 A). For example,
        ' &H9E is 10 011 110, which is RES 3 with no register copy. &HF3 is 11 110 011, which is
        ' SET 6 with the result also loaded into E. The cases cover every value from &H00 to &HFF
        ' and there is no Case Else. A value outside that range would match no case, so it would
        ' leave memory, the registers and PC all unchanged.
        Select Case OpCodeMI_DD_CB
            ' Rotate and shift rows cover &H00-&H3F, eight rows of eight. When the low three bits
            ' are not 6, the result goes both to memory and to a register; this is the
            ' undocumented Z80 behaviour of these encodings. Low bits 6 is the documented
            ' memory-only form.
            Case &H0
                gt_RLC(vValue, 0) ' RLC B 
                PUT_MSX_MEMORY(vAddress, vValue)
                ' The register receives the byte after the rotate, which is the same value just
                ' stored at IX+d. It does not receive the byte that was read, whatever the
                ' trailing "LD" comment suggests.
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                ' The PC advance is the same in every case and comes last. For example, with the
                ' displacement at &H8002 and the sub-opcode at &H8003, PC moves to &H8004, the
                ' first byte of the next instruction.
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1
                gt_RLC(vValue, 0) ' RLC C
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2
                gt_RLC(vValue, 0) ' RLC D
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3
                gt_RLC(vValue, 0) ' RLC E
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4
                gt_RLC(vValue, 0) ' RLC H             
                PUT_MSX_MEMORY(vAddress, vValue)
                ' Loading H or L here does not move the operand address, because the address comes
                ' from IX, not HL, and it was fixed before dispatch.
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5
                gt_RLC(vValue, 0) ' RLC L
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' This is the memory-only form: the result is written back and no register receives a
            ' copy.
            Case &H6
                gt_RLC(vValue, 0) ' RLC (IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7
                gt_RLC(vValue, 0) ' RLC A
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' RRC rows cover &H08-&H0F. They use the same address, the same write-back and the
            ' same register choice by the low three bits as the RLC rows above.
            Case &H8
                gt_RRC(vValue, 0) ' RRC B
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9
                gt_RRC(vValue, 0) ' RRC C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA
                gt_RRC(vValue, 0) ' RRC D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB
                gt_RRC(vValue, 0) ' RRC E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC
                gt_RRC(vValue, 0) ' RRC H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD
                gt_RRC(vValue, 0) ' RRC L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE
                gt_RRC(vValue, 0) ' RRC (IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF
                gt_RRC(vValue, 0) ' RRC A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' RL rows cover &H10-&H17, laid out like RLC and RRC.
            Case &H10
                gt_RL(vValue, 0) ' RL B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H11
                gt_RL(vValue, 0) ' RL C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H12
                gt_RL(vValue, 0) ' RL D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H13
                gt_RL(vValue, 0) ' RL E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H14
                gt_RL(vValue, 0) ' RL H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H15
                gt_RL(vValue, 0) ' RL L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H16
                gt_RL(vValue, 0) ' RL (IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H17
                gt_RL(vValue, 0) ' RL A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' RR rows cover &H18-&H1F, the last of the rotate rows.
            Case &H18
                gt_RR(vValue, 0) ' RR B,(IX+y)   
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H19
                gt_RR(vValue, 0) ' RR C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1A
                gt_RR(vValue, 0) ' RR D,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1B
                gt_RR(vValue, 0) ' RR E,(IX+y)   
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1C
                gt_RR(vValue, 0) ' RR H,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1D
                gt_RR(vValue, 0) ' RR L,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1E
                gt_RR(vValue, 0) ' RR (IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H1F
                gt_RR(vValue, 0) ' RR A,(IX+y)   
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' From SLA onwards the shift helpers take only the operand, while the rotate helpers
            ' above also pass 0 as a second argument.
            Case &H20
                gt_SLA(vValue) ' SLA B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H21
                gt_SLA(vValue) ' SLA C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H22
                gt_SLA(vValue) ' SLA D,(IX+y)   
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H23
                gt_SLA(vValue) ' SLA E,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H24
                gt_SLA(vValue) ' SLA H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H25
                gt_SLA(vValue) ' SLA L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H26
                gt_SLA(vValue) ' SLA (IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H27
                gt_SLA(vValue) ' SLA A,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' SRA rows cover &H28-&H2F, with the same write-back and register copy as SLA.
            Case &H28
                gt_SRA(vValue) ' SRA B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H29
                gt_SRA(vValue) ' SRA C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2A
                gt_SRA(vValue) ' SRA D,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2B
                gt_SRA(vValue) ' SRA E,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2C
                gt_SRA(vValue) ' SRA H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2D
                gt_SRA(vValue) ' SRA L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2E
                gt_SRA(vValue) ' SRA (IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H2F
                gt_SRA(vValue) ' SRA A,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' &H30-&H37 are the undocumented SLL encodings. They follow the same write-back and
            ' register-copy pattern as the documented shifts around them.
            Case &H30
                gt_SLL(vValue) ' SLL B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H31
                gt_SLL(vValue) ' SLL C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H32
                gt_SLL(vValue) ' SLL D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H33
                gt_SLL(vValue) ' SLL E,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H34
                gt_SLL(vValue) ' SLL H,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H35
                gt_SLL(vValue) ' SLL L,(IX+y)           
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H36
                gt_SLL(vValue) ' SLL (IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H37
                gt_SLL(vValue) ' SLL A,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' SRL rows cover &H38-&H3F, the last rows that write back before the BIT rows begin.
            Case &H38
                gt_SRL(vValue) ' SRL B,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H39
                gt_SRL(vValue) ' SRL C,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3A
                gt_SRL(vValue) ' SRL D,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3B
                gt_SRL(vValue) ' SRL E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3C
                gt_SRL(vValue) ' SRL H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3D
                gt_SRL(vValue) ' SRL L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3E
                gt_SRL(vValue) ' SRL (IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H3F
                gt_SRL(vValue) ' SRL A,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' BIT rows &H40-&H7F only change flags. There is no write-back and no register copy,
            ' so all eight encodings for one bit number behave identically here. &H40 through &H47
            ' all test bit 0, even though the trailing comments name registers B to A. The bit
            ' number is (opcode >> 3) And 7; for example, &H6A gives 5.
            Case &H40
                ' This replaces the 23 set before dispatch. Without it, a BIT test would be
                ' charged the timing of the forms that write memory.
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,B,(IX+y)
                ' PC still advances by 2 even though nothing is written back, because the
                ' instruction length does not depend on the operation.
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H41
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H42
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H43
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H44
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H45
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H46
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H47
                Gi_Z80A_CLOCK = 20
                gt_BIT(0, vValue) ' BIT 0,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H48
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H49
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4A
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4B
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4C
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4D
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4E
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H4F
                Gi_Z80A_CLOCK = 20
                gt_BIT(1, vValue) ' BIT 1,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H50
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H51
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H52
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H53
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H54
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H55
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H56
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H57
                Gi_Z80A_CLOCK = 20
                gt_BIT(2, vValue) ' BIT 2,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H58
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H59
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5A
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5B
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5C
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5D
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5E
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H5F
                Gi_Z80A_CLOCK = 20
                gt_BIT(3, vValue) ' BIT 3,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H60
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H61
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H62
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H63
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H64
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H65
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H66
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H67
                Gi_Z80A_CLOCK = 20
                gt_BIT(4, vValue) ' BIT 4,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H68
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H69
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H6A
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H6B
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H6C
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H6D
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H6E
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H6F
                Gi_Z80A_CLOCK = 20
                gt_BIT(5, vValue) ' BIT 5,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H70
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H71
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H72
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H73
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H74
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H75
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H76
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H77
                Gi_Z80A_CLOCK = 20
                gt_BIT(6, vValue) ' BIT 6,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H78
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,B,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H79
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,C,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7A
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7B
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,E,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7C
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,H,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7D
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,L,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7E
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H7F
                Gi_Z80A_CLOCK = 20
                gt_BIT(7, vValue) ' BIT 7,A,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' RES rows cover &H80-&HBF. The bit number is (opcode >> 3) And 7, and the low three
            ' bits choose the register copy. For example, &HA5 is 1010 0101: bit (165 >> 3) And 7
            ' = 4 is cleared, and the result goes to memory and to L.
            Case &H80
                gt_RES(0, vValue) ' RES 0,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H81
                gt_RES(0, vValue) ' RES 0,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H82
                gt_RES(0, vValue) ' RES 0,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H83
                gt_RES(0, vValue) ' RES 0,E,(IX+y)  
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H84
                gt_RES(0, vValue) ' RES 0,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H85
                gt_RES(0, vValue) ' RES 0,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H86
                gt_RES(0, vValue) ' RES 0,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H87
                gt_RES(0, vValue) ' RES 0,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H88
                gt_RES(1, vValue) ' RES 1,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H89
                gt_RES(1, vValue) ' RES 1,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H8A
                gt_RES(1, vValue) ' RES 1,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H8B
                gt_RES(1, vValue) ' RES 1,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H8C
                gt_RES(1, vValue) ' RES 1,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H8D
                gt_RES(1, vValue) ' RES 1,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H8E
                gt_RES(1, vValue) ' RES 1,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H8F
                gt_RES(1, vValue) ' RES 1,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H90
                gt_RES(2, vValue) ' RES 2,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H91
                gt_RES(2, vValue) ' RES 2,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H92
                gt_RES(2, vValue) ' RES 2,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H93
                gt_RES(2, vValue) ' RES 2,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H94
                gt_RES(2, vValue) ' RES 2,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H95
                gt_RES(2, vValue) ' RES 2,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H96
                gt_RES(2, vValue) ' RES 2,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H97
                gt_RES(2, vValue) ' RES 2,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H98
                gt_RES(3, vValue) ' RES 3,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H99
                gt_RES(3, vValue) ' RES 3,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9A
                gt_RES(3, vValue) ' RES 3,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9B
                gt_RES(3, vValue) ' RES 3,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9C
                gt_RES(3, vValue) ' RES 3,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9D
                gt_RES(3, vValue) ' RES 3,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9E
                gt_RES(3, vValue) ' RES 3,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &H9F
                gt_RES(3, vValue) ' RES 3,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA0
                gt_RES(4, vValue) ' RES 4,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA1
                gt_RES(4, vValue) ' RES 4,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA2
                gt_RES(4, vValue) ' RES 4,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA3
                gt_RES(4, vValue) ' RES 4,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA4
                gt_RES(4, vValue) ' RES 4,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA5
                gt_RES(4, vValue) ' RES 4,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA6
                gt_RES(4, vValue) ' RES 4,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA7
                gt_RES(4, vValue) ' RES 4,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA8
                gt_RES(5, vValue) ' RES 5,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HA9
                gt_RES(5, vValue) ' RES 5,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HAA
                gt_RES(5, vValue) ' RES 5,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HAB
                gt_RES(5, vValue) ' RES 5,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HAC
                gt_RES(5, vValue) ' RES 5,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HAD
                gt_RES(5, vValue) ' RES 5,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HAE
                gt_RES(5, vValue) ' RES 5,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HAF
                gt_RES(5, vValue) ' RES 5,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB0
                gt_RES(6, vValue) ' RES 6,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB1
                gt_RES(6, vValue) ' RES 6,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB2
                gt_RES(6, vValue) ' RES 6,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB3
                gt_RES(6, vValue) ' RES 6,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB4
                gt_RES(6, vValue) ' RES 6,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB5
                gt_RES(6, vValue) ' RES 6,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB6
                gt_RES(6, vValue) ' RES 6,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB7
                gt_RES(6, vValue) ' RES 6,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB8
                gt_RES(7, vValue) ' RES 7,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HB9
                gt_RES(7, vValue) ' RES 7,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HBA
                gt_RES(7, vValue) ' RES 7,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HBB
                gt_RES(7, vValue) ' RES 7,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HBC
                gt_RES(7, vValue) ' RES 7,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HBD
                gt_RES(7, vValue) ' RES 7,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HBE
                gt_RES(7, vValue) ' RES 7,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HBF
                gt_RES(7, vValue) ' RES 7,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            ' SET rows cover &HC0-&HFF, laid out like RES. For example, &HD8 gives bit (216 >> 3)
            ' And 7 = 3 with low bits 0, so bit 3 is set and the result goes to memory and to B.
            Case &HC0
                gt_SET(0, vValue) ' SET 0,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC1
                gt_SET(0, vValue) ' SET 0,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC2
                gt_SET(0, vValue) ' SET 0,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC3
                gt_SET(0, vValue) ' SET 0,E,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC4
                gt_SET(0, vValue) ' SET 0,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC5
                gt_SET(0, vValue) ' SET 0,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC6
                gt_SET(0, vValue) ' SET 0,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC7
                gt_SET(0, vValue) ' SET 0,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC8
                gt_SET(1, vValue) ' SET 1,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HC9
                gt_SET(1, vValue) ' SET 1,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HCA
                gt_SET(1, vValue) ' SET 1,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HCB
                gt_SET(1, vValue) ' SET 1,E,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HCC
                gt_SET(1, vValue) ' SET 1,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HCD
                gt_SET(1, vValue) ' SET 1,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HCE
                gt_SET(1, vValue) ' SET 1,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HCF
                gt_SET(1, vValue) ' SET 1,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD0
                gt_SET(2, vValue) ' SET 2,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD1
                gt_SET(2, vValue) ' SET 2,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD2
                gt_SET(2, vValue) ' SET 2,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD3
                gt_SET(2, vValue) ' SET 2,E,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD4
                gt_SET(2, vValue) ' SET 2,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD5
                gt_SET(2, vValue) ' SET 2,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD6
                gt_SET(2, vValue) ' SET 2,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD7
                gt_SET(2, vValue) ' SET 2,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD8
                gt_SET(3, vValue) ' SET 3,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HD9
                gt_SET(3, vValue) ' SET 3,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HDA
                gt_SET(3, vValue) ' SET 3,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HDB
                gt_SET(3, vValue) ' SET 3,E,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HDC
                gt_SET(3, vValue) ' SET 3,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HDD
                gt_SET(3, vValue) ' SET 3,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HDE
                gt_SET(3, vValue) ' SET 3,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HDF
                gt_SET(3, vValue) ' SET 3,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE0
                gt_SET(4, vValue) ' SET 4,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE1
                gt_SET(4, vValue) ' SET 4,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE2
                gt_SET(4, vValue) ' SET 4,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE3
                gt_SET(4, vValue) ' SET 4,E,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE4
                gt_SET(4, vValue) ' SET 4,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE5
                gt_SET(4, vValue) ' SET 4,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE6
                gt_SET(4, vValue) ' SET 4,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE7
                gt_SET(4, vValue) ' SET 4,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE8
                gt_SET(5, vValue) ' SET 5,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HE9
                gt_SET(5, vValue) ' SET 5,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HEA
                gt_SET(5, vValue) ' SET 5,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HEB
                gt_SET(5, vValue) ' SET 5,E,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HEC
                gt_SET(5, vValue) ' SET 5,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HED
                gt_SET(5, vValue) ' SET 5,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HEE
                gt_SET(5, vValue) ' SET 5,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HEF
                gt_SET(5, vValue) ' SET 5,A,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue
                ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF0
                gt_SET(6, vValue) ' SET 6,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue
                ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF1
                gt_SET(6, vValue) ' SET 6,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue
                ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF2
                gt_SET(6, vValue) ' SET 6,D,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF3
                gt_SET(6, vValue) ' SET 6,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF4
                gt_SET(6, vValue) ' SET 6,H,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF5
                gt_SET(6, vValue) ' SET 6,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF6
                gt_SET(6, vValue) ' SET 6,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF7
                gt_SET(6, vValue) ' SET 6,A,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF8
                gt_SET(7, vValue) ' SET 7,B,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_B = vValue ' LD B,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HF9
                gt_SET(7, vValue) ' SET 7,C,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_C = vValue ' LD C,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HFA
                gt_SET(7, vValue) ' SET 7,D,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_D = vValue
                ' LD D,(IX+y)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HFB
                gt_SET(7, vValue) ' SET 7,E,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_E = vValue
                ' LD E,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HFC
                gt_SET(7, vValue) ' SET 7,H,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_H = vValue
                ' LD H,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HFD
                gt_SET(7, vValue) ' SET 7,L,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_L = vValue
                ' LD L,(IX+y) 
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HFE
                gt_SET(7, vValue) ' SET 7,(IX+y)
                PUT_MSX_MEMORY(vAddress, vValue)
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
            Case &HFF
                gt_SET(7, vValue) ' SET 7,A,(IX+y) 
                PUT_MSX_MEMORY(vAddress, vValue)
                Z80A_REG_A = vValue ' LD A,(IX+y)           
                EXEC_Z80A_ADD_PC(iLength - 2, 0) ' ADD PC,n            
        End Select

    End Sub

End Module
End Namespace
