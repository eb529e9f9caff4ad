' Holds Z80 interrupt state and runs the interrupt-related and restart opcodes against the shared
' Z80A registers and flags. MSX_INIT_INT zeroes the interrupt fields. DI and EI set both enable
' flip-flops together, IM records the mode, and RST pushes a return address before jumping.
Option Explicit On
Option Strict On

Imports vnMSX2.Z80A.msxZ80A

Namespace INT
Module msxINT
    Public Gi_MSX_Interrupt, Go_MSX_InterruptBack As Integer
    Public Gi_Z80A_EI_Chk As Integer
    Public Const Gi_Z80A_EI_Cnt As Integer = 2
    Public Z80A_INT_MODE As Integer
    Public Z80A_HALT As Integer
    ''' <summary>
    ''' Zeroes the pending-interrupt, EI-check, mode and halt fields; IFF1 and IFF2 are not touched
    ''' here.
    ''' </summary>
    Sub MSX_INIT_INT()
        Gi_MSX_Interrupt = 0
        Go_MSX_InterruptBack = 0
        Gi_Z80A_EI_Chk = 0
        Z80A_INT_MODE = 0
        Z80A_HALT = 0
    End Sub
    Sub gt_NOP()
    End Sub
    Sub gt_HALT()
    End Sub
    Sub gt_DI()
        Z80A_REG_IFF1 = 0
        Z80A_REG_IFF2 = 0
    End Sub
    Sub gt_EI()
        Z80A_REG_IFF1 = 1
        Z80A_REG_IFF2 = 1
    End Sub
    Sub gt_LD_I_A()
        Z80A_REG_I = Z80A_REG_A
    End Sub
    Sub gt_LD_R_A()
        Z80A_REG_R = Z80A_REG_A
    End Sub
    Sub gt_LD_A_I()
        Call PUT_Z80A_FLAG_N(0)
        Z80A_REG_A = Z80A_REG_I
        Call PUT_Z80A_FLAG_H(0)
        Call PUT_Z80A_FLAG_PV(Z80A_REG_IFF2)
        Call PUT_Z80A_FLAG_S(giGet8Sign(Z80A_REG_A))
        Call PUT_Z80A_FLAG_Z(giGet8Zero(Z80A_REG_A))
    End Sub
    Sub gt_LD_A_R()
        Call PUT_Z80A_FLAG_N(0)
        Z80A_REG_A = Z80A_REG_R
        Call PUT_Z80A_FLAG_H(0)
        Call PUT_Z80A_FLAG_PV(Z80A_REG_IFF2)
        Call PUT_Z80A_FLAG_S(giGet8Sign(Z80A_REG_A))
        Call PUT_Z80A_FLAG_Z(giGet8Zero(Z80A_REG_A))
    End Sub
    Sub gt_IM_0()
        Z80A_INT_MODE = 0
    End Sub
    Sub gt_IM_1()
        Z80A_INT_MODE = 1
    End Sub
    Sub gt_IM_2()
        Z80A_INT_MODE = 2
    End Sub
    Sub gt_IM_0_1()
    End Sub
    Sub gt_RETI()
    End Sub
    Sub gt_RETN()
        ' IFF1 takes IFF2's value; PC is not changed in this routine.
        Z80A_REG_IFF1 = Z80A_REG_IFF2
    End Sub
    Sub gt_RST_00()
        Call gt_RST(&H0)
    End Sub
    Sub gt_RST_08()
        Call gt_RST(&H8)
    End Sub
    Sub gt_RST_10()
        Call gt_RST(&H10)
    End Sub
    Sub gt_RST_18()
        Call gt_RST(&H18)
    End Sub
    Sub gt_RST_20()
        Call gt_RST(&H20)
    End Sub
    Sub gt_RST_28()
        Call gt_RST(&H28)
    End Sub
    Sub gt_RST_30()
        Call gt_RST(&H30)
    End Sub
    Sub gt_RST_38()
        Call gt_RST(&H38)
    End Sub
    Sub gt_RST(ByVal iVal As Integer)
        ' The return address is PC+1 wrapped to 16 bits, so PC=&HFFFF pushes &H0000; PC then
        ' becomes the fixed restart address, such as &H38.
        Call gt_PUSH_16((Z80A_REG_PC + 1) And &HFFFF)
        Z80A_REG_PC = iVal
    End Sub
End Module
End Namespace
