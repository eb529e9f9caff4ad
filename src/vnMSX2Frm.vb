' Drives an MSX2 emulator from a Windows form. Loading reads stored settings into globals,
' initializes the machine and starts three timers. The Start button then runs the CPU in a loop on
' the UI thread. Each pass of that loop hands tape and disk BIOS entry points to host routines by
' program counter, runs EXEC_Z80A_CODE, pumps UI events and may throttle speed. Timer1 raises a
' flag that the loop turns into a jump to 38h, Timer2 refreshes PSG outputs and disk lamps, and
' Timer3 flags the VDP and redraws. GiMENU is 0 when fresh or cleared, 1 while running and 2 after
' Stop, and it gates Clear, state save and state load.
Imports vnMSX2.MSX
Imports vnMSX2.IO
Imports vnMSX2.FDC
Imports vnMSX2.PSG
Imports vnMSX2.PSGOUT
Imports vnMSX2.INT
Imports vnMSX2.Z80A
Imports vnMSX2.MEM
Imports vnMSX2.MI
Imports vnMSX2.MSL
Imports vnMSX2.FN
Imports vnMSX2.VDT
Imports vnMSX2.VDTOUT
Imports vnMSX2.REG
Public Class vnMSX2Frm
    ''' <summary>
    ''' Interval in ms for Timer1, the interrupt tick: the configured Gi_MSX_Int_Timer, or 16 when
    ''' that setting is 0.
    ''' </summary>
    Private fi_TimerCpuInterval As Integer
    ''' <summary>
    ''' Work units that MSX_AUTO_SPEED has added up since its last wait; reset to 0 on Start and
    ''' after each wait.
    ''' </summary>
    Private fo_Exec_Time As Double
    ''' <summary>
    ''' DateAndTime.Timer value, in seconds since midnight, at which the current throttle window
    ''' began.
    ''' </summary>
    Private fo_ST_Timer As Double
    Private fo_ED_Timer As Double
    ''' <summary>
    ''' Last screen mode shown in ScreenModeLbl. A value of -1 matches no mode, so the next Timer3
    ''' tick during a run rewrites the label.
    ''' </summary>
    Private fi_MSX_SCREEN_MODE_Bak As Integer
    Private Sub vnMSX2Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GiMENU = 0
        ' Settings are read before SETS_MSX_SETTING copies them and before MSX_INIT runs, so the
        ' machine starts with the stored machine, disk ROM and font choices.
        Call READ_MSX_SETTING()
        Call SETS_MSX_SETTING()
        Gi_MSX_PortWrite = 0
        Gs_DSK_A_FILE_Bak = ""
        Gs_DSK_B_FILE_Bak = ""
        Gi_MSX_DISK_A_Run = 0
        Gi_MSX_DISK_B_Run = 0
        Gi_MSX_Execute = 0
        Gi_MSX_GotFocus = 0
        Call DisplayExecuteState()
        ScreenModeLbl.Text = ""
        fi_MSX_SCREEN_MODE_Bak = -1
        Call MSX_INIT()
        Gi_MSX_Timer_60_INT = 0
        ' READ_MSX_SETTING forces values outside 10 to 100 to 0, so 0 here means the 16 ms default
        ' tick.
        fi_TimerCpuInterval = IIf(Gi_MSX_Int_Timer = 0, 16, Gi_MSX_Int_Timer)
        Timer1.Interval = fi_TimerCpuInterval
        Timer1.Enabled = True
        Timer2.Interval = 50
        Timer2.Enabled = True
        Gi_MSX_Timer_16_VDP = 0
        ' READ_MSX_SETTING keeps DisplayFrame in 0 to 3, so exactly one line sets the redraw
        ' period to 16, 33, 45 or 62 ms.
        If Gi_MSX_DisplayFrame = 0 Then Timer3.Interval = 16
        If Gi_MSX_DisplayFrame = 1 Then Timer3.Interval = 33
        If Gi_MSX_DisplayFrame = 2 Then Timer3.Interval = 45
        If Gi_MSX_DisplayFrame = 3 Then Timer3.Interval = 62
        Timer3.Enabled = True
        Gb_MidiOpened = False
        Call gt_MSX_Midi_Open()
        Gi_TEST = 0
        TEST_0_oAddr = 0
        TEST_0_iVal = 0
        TEST_1_oAddr = 0
        TEST_1_iVal = 0
        TEST_2_oAddr = 0
        TEST_2_iVal = 0
        TEST_3_oAddr = 0
        TEST_3_iVal = 0
    End Sub
    Private Sub vnMSX2Frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' MIDI is closed only if opening it at load succeeded.
        If Gb_MidiOpened Then Call gt_MSX_Midi_Close()
        ' As 종료 does: the run loop stops and the process ends, also when the window is closed
        ' while the loop runs.
        Gi_MSX_Execute = 0 : End
    End Sub
    Private Sub StartBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartBtn.Click
        Gi_MSX_GotFocus = 0
        ' A second Start during a run only refreshes the label, so no nested run loop begins.
        If Gi_MSX_Execute = 1 Then
            Call DisplayExecuteState()
            Exit Sub
        End If
        GiMENU = 1
        Gi_MSX_Execute = 1
        Call DisplayExecuteState()
        fo_ST_Timer = DateAndTime.Timer
        fo_Exec_Time = 0
        ' Two loop passes go by before any timer interrupt can be accepted.
        Gi_Z80A_EI_Chk = 2
        ' The emulation runs in this loop on the UI thread. It ends only when Gi_MSX_Execute drops
        ' to 0, which the Stop or Exit handlers or closing the window do while DoEvents runs.
        Do
            ' When execution is back at the address saved on interrupt entry, the interrupt counts
            ' as finished and a new one may be taken.
            If Go_MSX_InterruptBack = Z80A_REG_PC And Go_MSX_InterruptBack <> 0 Then Gi_MSX_Interrupt = 0
            ' Tape BIOS calls are intercepted only while Gi_MEM_PAGE0 is 0, and the host routine
            ' runs before EXEC_Z80A_CODE in the same pass.
            If Gi_MEM_PAGE0 = 0 Then
                If Z80A_REG_PC = &HE1 Then MSX_TAPE_BIOS_TAPION()
                If Z80A_REG_PC = &HE4 Then MSX_TAPE_BIOS_TAPIN()
                If Z80A_REG_PC = &HE7 Then MSX_TAPE_BIOS_TAPIOF()
                If Z80A_REG_PC = &HEA Then MSX_TAPE_BIOS_TAPOON()
                If Z80A_REG_PC = &HED Then MSX_TAPE_BIOS_TAPOUT()
                If Z80A_REG_PC = &HF0 Then MSX_TAPE_BIOS_TAPOOF()
                If Z80A_REG_PC = &HF3 Then MSX_TAPE_BIOS_STMOTR()
            End If
            'Disk Bios
            If Gi_MEM_PAGE1 = 3 Then
                ' Disk BIOS entry points are caught the same way, but only while Gi_MEM_PAGE1 is
                ' 3.
                If Z80A_REG_PC = &H4010 Then MSX_DISK_BIOS_DSKIO()
                If Z80A_REG_PC = &H4013 Then MSX_DISK_BIOS_DSKCHG()
                If Z80A_REG_PC = &H4016 Then MSX_DISK_BIOS_GETDPB()
                If Z80A_REG_PC = &H401C Then MSX_DISK_BIOS_DSKFMT()
            End If
            EXEC_Z80A_CODE()
            Call MSX_REG_DISPLAY()
            Application.DoEvents()
            If Gi_MSX_Auto_Speed = 1 Then Call MSX_AUTO_SPEED()
            If Gi_MSX_Execute = 0 Then Exit Do
            ' While the counter is above 0, each pass spends one count and makes no interrupt
            ' check.
            If Gi_Z80A_EI_Chk > 0 Then
                Gi_Z80A_EI_Chk -= 1
            ElseIf Z80A_REG_IFF1 = 1 And Z80A_INT_MODE <= 1 And Gi_MSX_Timer_60_INT = 1 Then
                ' In mode 0 the MSX bus reads FFh, RST 38h, so it is taken as mode 1 is.
                Z80A_HALT = 1
                ' With InterruptDup off, a new interrupt waits until the previous one returns.
                ' Gi_MSX_Timer_60_INT then stays 1, so the check repeats on every pass until the
                ' interrupt is taken.
                If Gi_MSX_InterruptDup = 1 Or Gi_MSX_Interrupt = 0 Then
                    Gi_MSX_Interrupt = 1
                    Gi_MSX_Timer_60_INT = 0
                    ' The VDP's F flag goes with the interrupt: the BIOS handler reads it from S#0.
                    MSX_VDT_ST_REG_FF = 1
                    ' The saved PC lets the check at the top of the loop see the return. PC is
                    ' then pushed and set to 38h.
                    Go_MSX_InterruptBack = Z80A_REG_PC
                    Call gt_PUSH_16(Z80A_REG_PC)
                    Z80A_REG_PC = &H38
                    Gi_Z80A_CLOCK = 11
                    Call EXEC_Z80A_ADD_PC(0, 1)
                    If Gi_MSX_Execute = 0 Then Exit Do
                    MSX_REG_DISPLAY() : Application.DoEvents()
                    If Gi_MSX_Auto_Speed = 1 Then Call MSX_AUTO_SPEED()
                End If
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Each call adds Gi_Z80A_ClockSize × 279 / 1000 to fo_Exec_Time. Once the total reaches 10000,
    ''' it busy-waits until at least 0.01 s has passed since fo_ST_Timer, then opens a new window.
    ''' For example, a clock size of 4 adds 1.116 per call, so about 8,961 calls pass between waits.
    ''' </summary>
    Private Sub MSX_AUTO_SPEED()
        Dim Gi_Z80A_ClockSize_Times As Double
        Gi_Z80A_ClockSize_Times = (Gi_Z80A_ClockSize * 279) / 1000
        fo_Exec_Time = fo_Exec_Time + Gi_Z80A_ClockSize_Times
        If fo_Exec_Time < 10000 Then Exit Sub
        Do
            fo_ED_Timer = DateAndTime.Timer
            ' DateAndTime.Timer returns to 0 at midnight. Moving the start back keeps the elapsed
            ' time from going negative, so the wait then lasts a further 0.01 s.
            If fo_ED_Timer < fo_ST_Timer Then fo_ST_Timer = fo_ED_Timer
            Gi_Z80A_ClockSize_Times = fo_ED_Timer - fo_ST_Timer : If Gi_Z80A_ClockSize_Times < 0.01 Then Continue Do
            Exit Do
        Loop
        fo_ST_Timer = DateAndTime.Timer
        fo_Exec_Time = 0
    End Sub
    Private Sub StopBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopBtn.Click
        Gi_MSX_GotFocus = 0
        ' GiMENU 2 marks the state after a run, the only state in which DiskABtn saves status.
        If Gi_MSX_Execute = 1 Then Gi_MSX_Execute = 0 : GiMENU = 2
        Call DisplayExecuteState()
    End Sub
    Private Sub ClearBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearBtn.Click
        Gi_MSX_GotFocus = 0
        ' The reset happens only while stopped; during a run the click just refreshes the label.
        ' It copies Gi_MSX2_Sets, Gi_DISK_Sets and Gi_CHAR_Sets again, so their current values
        ' take effect here.
        If Gi_MSX_Execute = 0 Then
            GiMENU = 0
            Call SETS_MSX_SETTING()
            Call MSX_INIT()
        End If
        Call DisplayExecuteState()
        ScreenModeLbl.Text = ""
        fi_MSX_SCREEN_MODE_Bak = -1
    End Sub
    Private Sub SetsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetsBtn.Click
        ' The focus flag is cleared while the modal dialog is open and restored afterwards.
        Dim MSX_GOT_FOCUS_STAT As Integer : MSX_GOT_FOCUS_STAT = Gi_MSX_GotFocus
        Gi_MSX_GotFocus = 0
        Call DisplayExecuteState()
        SetsFrm.ShowDialog()
        Gi_MSX_GotFocus = MSX_GOT_FOCUS_STAT
        Call DisplayExecuteState()
        ' Timer intervals are reapplied after the dialog, so changed tick and frame settings act
        ' at once without a restart.
        fi_TimerCpuInterval = IIf(Gi_MSX_Int_Timer = 0, 16, Gi_MSX_Int_Timer)
        Timer1.Interval = fi_TimerCpuInterval
        If Gi_MSX_DisplayFrame = 0 Then Timer3.Interval = 16
        If Gi_MSX_DisplayFrame = 1 Then Timer3.Interval = 33
        If Gi_MSX_DisplayFrame = 2 Then Timer3.Interval = 45
        If Gi_MSX_DisplayFrame = 3 Then Timer3.Interval = 62
    End Sub
    Private Sub DiskABtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiskABtn.Click
        Gi_MSX_GotFocus = 0
        Call DisplayExecuteState()
        ' Status is saved only when GiMENU is 2, that is, after Stop.
        If GiMENU <> 2 Then Exit Sub
        ScrnMSX.Focus()
        Me.Cursor = Cursors.WaitCursor : Me.DiskABtn.Enabled = False
        Call MsxSaveStatus()
        Me.DiskABtn.Enabled = True : Me.Cursor = Cursors.Default
    End Sub
    Private Sub DiskBBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiskBBtn.Click
        Gi_MSX_GotFocus = 0
        Call DisplayExecuteState()
        ' Status is loaded only when GiMENU is 0, after form load or Clear. A cancelled dialog
        ' gives an empty name, and nothing is loaded.
        If GiMENU <> 0 Then Exit Sub
        Dim fs_MsxFile As String : fs_MsxFile = gsGetMsxFileName(gsTrim(ShowFileOpenDialog()))
        If fs_MsxFile = "" Then Exit Sub
        ScrnMSX.Focus()
        Me.Cursor = Cursors.WaitCursor : Me.DiskBBtn.Enabled = False
        Call MsxLoadStatus(fs_MsxFile)
        Me.DiskBBtn.Enabled = True : Me.Cursor = Cursors.Default
        ' Resetting the saved mode forces the label to be rewritten on the next Timer3 tick during
        ' a run.
        ScreenModeLbl.Text = ""
        fi_MSX_SCREEN_MODE_Bak = -1
    End Sub
    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        Gi_MSX_GotFocus = 0
        Call DisplayExecuteState()
        Gi_MSX_Execute = 0 : End
    End Sub
    Private Sub ScrnMSX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrnMSX.Click
        ' A value of 1 shows the running label in red, and every button click sets it back to 0.
        Gi_MSX_GotFocus = 1
        Call DisplayExecuteState()
        ScrnMSX.Focus()
    End Sub
    Private Sub DisplayExecuteState()
        If Gi_MSX_Execute = 0 Then MsxExecLbl.Text = "" Else MsxExecLbl.Text = "실행중"
        If Gi_MSX_GotFocus = 0 Then MsxExecLbl.ForeColor = Color.Black Else MsxExecLbl.ForeColor = Color.Red
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The tick only raises a flag; the run loop turns it into an interrupt and clears it.
        Gi_MSX_Timer_60_INT = 1
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' During a run, each PSG channel gets its current tone and noise switch values. When
        ' stopped, each output is passed 1.
        If Gi_MSX_Execute = 1 Then
            MSX_PSG_TONE_OUT_A(Gi_MSX_PSG_T_ON_A)
            MSX_PSG_TONE_OUT_B(Gi_MSX_PSG_T_ON_B)
            MSX_PSG_TONE_OUT_C(Gi_MSX_PSG_T_ON_C)
            MSX_PSG_NOISE_OUT_A(Gi_MSX_PSG_N_ON_A)
            MSX_PSG_NOISE_OUT_B(Gi_MSX_PSG_N_ON_B)
            MSX_PSG_NOISE_OUT_C(Gi_MSX_PSG_N_ON_C)
        Else
            MSX_PSG_TONE_OUT_A(1)
            MSX_PSG_TONE_OUT_B(1)
            MSX_PSG_TONE_OUT_C(1)
            MSX_PSG_NOISE_OUT_A(1)
            MSX_PSG_NOISE_OUT_B(1)
            MSX_PSG_NOISE_OUT_C(1)
        End If
        ' Disk lamp counters count down one per 50 ms tick. A count of 4 keeps the button cyan for
        ' four ticks, about 200 ms, and then it turns grey.
        If Gi_MSX_DISK_A_Run > 0 Then
            DiskABtn.BackColor = Color.FromArgb(192, 255, 255)
            Gi_MSX_DISK_A_Run = Gi_MSX_DISK_A_Run - 1
            If Gi_MSX_DISK_A_Run = 0 Then DiskABtn.BackColor = Color.FromArgb(224, 224, 224)
        End If
        If Gi_MSX_DISK_B_Run > 0 Then
            DiskBBtn.BackColor = Color.FromArgb(192, 255, 255)
            Gi_MSX_DISK_B_Run = Gi_MSX_DISK_B_Run - 1
            If Gi_MSX_DISK_B_Run = 0 Then DiskBBtn.BackColor = Color.FromArgb(224, 224, 224)
        End If
    End Sub
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Gi_MSX_Timer_16_VDP = 1
        ' The label changes only when the mode differs from the last one shown. Mode 10 appears as
        ' "SC 0+", and other modes as their number.
        If Gi_MSX_Execute = 1 And Gi_MSX_SCREEN_MODE <> fi_MSX_SCREEN_MODE_Bak Then
            ScreenModeLbl.Text = "SC " + IIf(Gi_MSX_SCREEN_MODE <> 10, gsCStr(Gi_MSX_SCREEN_MODE, 0), "0+")
            fi_MSX_SCREEN_MODE_Bak = Gi_MSX_SCREEN_MODE
        End If
        ' The redraw runs on every tick, whether or not the machine is running.
        MSX_SCREEN_DISP()
    End Sub
    Private Function ShowFileOpenDialog() As String
        Dim dlg As OpenFileDialog : dlg = New OpenFileDialog()
        dlg.Title = "열기"
        ' FileName starts empty, so a cancelled dialog returns "".
        dlg.FileName = ""
        dlg.Filter = "모든 파일 (*.*)|*.*|MSX 파일|*.MSX"
        dlg.ShowDialog()
        ShowFileOpenDialog = dlg.FileName
    End Function
    Private Sub READ_MSX_SETTING()
        Gi_MSX2_Sets = giGetRegistry("MSX_Machine")
        Gi_DISK_Sets = giGetRegistry("MSX_DiskRom")
        Gi_CHAR_Sets = giGetRegistry("MSX_CharFont")
        Gi_MSX_Int_Timer = giGetRegistry("MSX_IntTimer")
        Gi_MSX_DisplayFrame = giGetRegistry("MSX_DisplayFrame")
        Gi_MSX_InterruptDup = giGetRegistry("MSX_InterruptDup")
        Gi_MSX_Auto_Speed = giGetRegistry("MSX_AutoSpeed")
        Gi_MSX_KeyChange = giGetRegistry("MSX_KeyChange")
        Gi_MSX_JoyOn = giGetRegistry("MSX_JoyOn")
        Gi_MSX_SpaceOn = giGetRegistry("MSX_SpaceOn")
        Gi_MSX_VDT_ST_FF = giGetRegistry("MSX_VdtStFf")
        Gs_CAS_FILE = gsGetCasFileName(gsGetRegistry("MSX_CasFile"))
        Gs_ROM_FILE = gsGetRomFileName(gsGetRegistry("MSX_RomFile"))
        Gi_ROM_TYPE = giGetRegistry("MSX_RomType")
        Gs_DSK_A_FILE = gsGetDskFileName(gsGetRegistry("MSX_DiskAFile"))
        Gs_DSK_B_FILE = gsGetDskFileName(gsGetRegistry("MSX_DiskBFile"))
        Gi_DSK_A_ON = 0
        Gi_DSK_B_ON = 0
        ' Each stored value outside its allowed range falls back to 0. The interrupt timer must be
        ' 10 to 100 ms, and the ROM type must be 0 to 5.
        If Gi_MSX2_Sets < 0 Or Gi_MSX2_Sets > 1 Then Gi_MSX2_Sets = 0
        If Gi_DISK_Sets < 0 Or Gi_DISK_Sets > 1 Then Gi_DISK_Sets = 0
        If Gi_CHAR_Sets < 0 Or Gi_CHAR_Sets > 1 Then Gi_CHAR_Sets = 0
        If Gi_MSX_Int_Timer < 10 Or Gi_MSX_Int_Timer > 100 Then Gi_MSX_Int_Timer = 0
        If Gi_MSX_DisplayFrame < 0 Or Gi_MSX_DisplayFrame > 3 Then Gi_MSX_DisplayFrame = 0
        If Gi_MSX_InterruptDup < 0 Or Gi_MSX_InterruptDup > 1 Then Gi_MSX_InterruptDup = 0
        If Gi_MSX_Auto_Speed < 0 Or Gi_MSX_Auto_Speed > 1 Then Gi_MSX_Auto_Speed = 0
        If Gi_MSX_KeyChange < 0 Or Gi_MSX_KeyChange > 1 Then Gi_MSX_KeyChange = 0
        If Gi_MSX_JoyOn < 0 Or Gi_MSX_JoyOn > 1 Then Gi_MSX_JoyOn = 0
        If Gi_MSX_SpaceOn < 0 Or Gi_MSX_SpaceOn > 1 Then Gi_MSX_SpaceOn = 0
        If Gi_MSX_VDT_ST_FF < 0 Or Gi_MSX_VDT_ST_FF > 1 Then Gi_MSX_VDT_ST_FF = 0
        If Gi_ROM_TYPE < 0 Or Gi_ROM_TYPE > 5 Then Gi_ROM_TYPE = 0
        If Gi_DSK_A_ON < 0 Or Gi_DSK_A_ON > 1 Then Gi_DSK_A_ON = 0
        If Gi_DSK_B_ON < 0 Or Gi_DSK_B_ON > 1 Then Gi_DSK_B_ON = 0
    End Sub
    Private Sub SETS_MSX_SETTING()
        ' Copies the stored machine, disk ROM and font choices into the globals in use. Form load
        ' and Clear call it before MSX_INIT.
        GiMSX2 = Gi_MSX2_Sets
        GiDISK = Gi_DISK_Sets
        GiCHAR = Gi_CHAR_Sets
    End Sub
    ''' <summary>
    ''' The body is empty, so the calls on each pass of the run loop do nothing.
    ''' </summary>
    Private Sub MSX_REG_DISPLAY()
    End Sub
End Class
