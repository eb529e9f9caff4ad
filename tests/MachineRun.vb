Imports vnMSX2.MSX.msxMSX
Imports vnMSX2.Z80A.msxZ80A
Imports vnMSX2.INT.msxINT
Imports vnMSX2.VDT.msxVDT

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the machine through the program's own code: MSX_INIT, the ports of msxIO, and the Z80
''' stepped the way the run loop of vnMSX2Frm steps it.
''' </summary>
Public Module MachineRun
    Public Sub StartMachine(ByVal iMSX2 As Integer)
        GiMSX2 = iMSX2 : GiDISK = 0 : GiCHAR = 0
        Gi_MSX_VDT_ST_FF = 0 : Gi_MSX_InterruptDup = 0
        MSX_INIT()
    End Sub

    ''' <summary>An MSX2 started and switched to screen 5 with the display on.</summary>
    Public Sub Screen5()
        StartMachine(1)
        VdpRegister(1, &H40)
        VdpRegister(0, &H6)
    End Sub

    Public Sub PortOut(ByVal iPort As Integer, ParamArray iValues() As Integer)
        For Each iVal As Integer In iValues
            IO.msxIO.PUT_MSX_PORT(iPort, iVal)
        Next
    End Sub

    Public Function PortIn(ByVal iPort As Integer) As Integer
        Return IO.msxIO.GET_MSX_PORT(iPort)
    End Function

    ''' <summary>Writes VDP register iReg through port 99h.</summary>
    Public Sub VdpRegister(ByVal iReg As Integer, ByVal iVal As Integer)
        PortOut(&H99, iVal, &H80 Or iReg)
    End Sub

    ''' <summary>
    ''' Steps iSteps instructions as the run loop does; Timer1 is taken to tick every iFrame
    ''' instructions.
    ''' </summary>
    Public Sub RunSteps(ByVal iSteps As Integer, Optional ByVal iFrame As Integer = 15000)
        For i As Integer = 1 To iSteps
            If Go_MSX_InterruptBack = Z80A_REG_PC And Go_MSX_InterruptBack <> 0 Then Gi_MSX_Interrupt = 0
            MI.msxMI.EXEC_Z80A_CODE()
            If i Mod iFrame = 0 Then Gi_MSX_Timer_60_INT = 1
            If Z80A_REG_IFF1 = 1 And Z80A_INT_MODE <= 1 And Gi_MSX_Timer_60_INT = 1 Then
                Z80A_HALT = 1
                If Gi_MSX_InterruptDup = 1 Or Gi_MSX_Interrupt = 0 Then RaiseInterrupt()
            End If
        Next
    End Sub

    ''' <summary>What the run loop does when it takes the timer interrupt.</summary>
    Public Sub RaiseInterrupt()
        Gi_MSX_Interrupt = 1
        Gi_MSX_Timer_60_INT = 0
        MSX_VDT_ST_REG_FF = 1
        Go_MSX_InterruptBack = Z80A_REG_PC
        gt_PUSH_16(Z80A_REG_PC)
        Z80A_REG_PC = &H38
    End Sub

    ''' <summary>
    ''' Puts the code into RAM at C000h (page 3 on slot 2) and runs it one instruction at a time.
    ''' </summary>
    Public Sub RunCode(ByVal iSteps As Integer, ParamArray iCode() As Integer)
        PortOut(&HA8, &H80)
        For i As Integer = 0 To iCode.Length - 1
            MEM.msxMEM.PUT_MSX_MEMORY(&HC000 + i, iCode(i))
        Next
        Z80A_REG_PC = &HC000
        For i As Integer = 1 To iSteps
            MI.msxMI.EXEC_Z80A_CODE()
        Next
    End Sub

    ''' <summary>Runs aBody in a new empty current directory, which is deleted afterwards.</summary>
    Public Sub InTempDirectory(ByVal aBody As Action(Of String))
        Dim sDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "vnmsx2-" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(sDir)
        Dim sOld As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = sDir
        Try
            aBody(sDir)
        Finally
            Environment.CurrentDirectory = sOld
            System.IO.Directory.Delete(sDir, True)
        End Try
    End Sub

    ''' <summary>The text of the name table of screens 0 and 1, one line per row.</summary>
    Public Function ScreenText() As String
        Dim sb As New System.Text.StringBuilder()
        Dim iBase As Integer = (MSX_VDT_REG(2) And &HF) * 1024
        Dim iCols As Integer = IIf(Gi_MSX_SCREEN_MODE = 0, 40, 32)
        For r As Integer = 0 To 23
            For c As Integer = 0 To iCols - 1
                Dim ch As Integer = MSX_VRAM(iBase + r * iCols + c)
                sb.Append(If(ch >= 32 And ch < 127, ChrW(ch), " "c))
            Next
            sb.AppendLine()
        Next
        Return sb.ToString()
    End Function
End Module
