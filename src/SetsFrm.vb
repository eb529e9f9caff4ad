' A settings dialog for the emulator. On load it copies the global machine, display, input,
' cartridge and disk settings into its controls. On confirm it copies the controls back into those
' globals and saves each one to the registry, while the exit button closes without writing. File
' path boxes are cut to 100 characters and normalized when focus leaves them. Separate buttons act
' on emulated memory straight away, whether or not the dialog is later confirmed: one dumps a
' memory range with a four-word header to a timestamped CAS file, one loads such a file back, and
' one copies a ROM image into MSX_MEM row 1 and MSX_ROM.
Imports System.IO
Imports vnMSX2.FN.basFunction
Imports vnMSX2.MEM.msxMEM
Imports vnMSX2.REG.basRegistry
Imports vnMSX2.MSX.msxMSX
Imports vnMSX2.FDC.msxFDC
Imports vnMSX2.Z80A.msxZ80A

Public Class SetsFrm

#Region "[Form Control Routines]"

    Private Sub SetsFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' gsRight with a length of 1 looks only at the last character, so the fixed suffix is
        ' appended only when the label text ends in a space.
        If (gsRight(Msx1Lbl.Text, 1) = " ") Then Msx1Lbl.Text = Msx1Lbl.Text + "2019.06.06"
        If (Gi_MSX2_Sets = 0) Then MsxSelt0Opt.Checked = True Else MsxSelt1Opt.Checked = True
        If (Gi_DISK_Sets = 0) Then DiskSelt0Opt.Checked = True Else DiskSelt1Opt.Checked = True
        If (Gi_CHAR_Sets = 0) Then FontSelt0Opt.Checked = True Else FontSelt1Opt.Checked = True
        ' A timer value of 0 means unset and shows as an empty box; TimerTxt_Leave and
        ' WRITE_MSX_SETTING turn empty or out-of-range text back into 0.
        TimerTxt.Text = gsCStr(Gi_MSX_Int_Timer, 0)
        If (Gi_MSX_Int_Timer = 0) Then TimerTxt.Text = ""
        ' Out-of-range values are reset in the global itself, so the correction stays even if the
        ' dialog is then closed without saving.
        If (Gi_MSX_DisplayFrame < 0 Or Gi_MSX_DisplayFrame > 3) Then Gi_MSX_DisplayFrame = 0

        If (Gi_MSX_DisplayFrame = 0) Then DspFrame0Opt.Checked = True
        If (Gi_MSX_DisplayFrame = 1) Then DspFrame1Opt.Checked = True
        If (Gi_MSX_DisplayFrame = 2) Then DspFrame2Opt.Checked = True
        If (Gi_MSX_DisplayFrame = 3) Then DspFrame3Opt.Checked = True

        ' Any nonzero flag shows as checked; WRITE_MSX_SETTING writes back only 0 or 1.
        IntDupeChk.Checked = IIf(Gi_MSX_InterruptDup = 0, False, True)
        AutoSpeedChk.Checked = IIf(Gi_MSX_Auto_Speed = 0, False, True)
        KeyChangeChk.Checked = IIf(Gi_MSX_KeyChange = 0, False, True)
        JoyStickChk.Checked = IIf(Gi_MSX_JoyOn = 0, False, True)
        SpaceOnChk.Checked = IIf(Gi_MSX_SpaceOn = 0, False, True)
        VdtStFfChk.Checked = IIf(Gi_MSX_VDT_ST_FF = 0, False, True)

        '[CAS 파일]+[ROM 파일]+[ROM 옵션]
        CasFileTxt.Text = Gs_CAS_FILE
        RomFileTxt.Text = Gs_ROM_FILE

        ' Like the display frame, an invalid ROM type is forced to 0 in the global, not only in
        ' the controls.
        If (Gi_ROM_TYPE < 0 Or Gi_ROM_TYPE > 5) Then Gi_ROM_TYPE = 0
        If (Gi_ROM_TYPE = 0) Then RomSelt0Opt.Checked = True
        If (Gi_ROM_TYPE = 1) Then RomSelt1Opt.Checked = True
        If (Gi_ROM_TYPE = 2) Then RomSelt2Opt.Checked = True
        If (Gi_ROM_TYPE = 3) Then RomSelt3Opt.Checked = True
        If (Gi_ROM_TYPE = 4) Then RomSelt4Opt.Checked = True
        If (Gi_ROM_TYPE = 5) Then RomSelt5Opt.Checked = True

        '[DISK A 파일]+[DISK A 옵션]+[DISK B 파일]+[DISK B 옵션] 
        DskAFileTxt.Text = Gs_DSK_A_FILE
        DskBFileTxt.Text = Gs_DSK_B_FILE

        DskAOnChk.Checked = IIf(Gi_DSK_A_ON = 0, False, True)
        DskBOnChk.Checked = IIf(Gi_DSK_B_ON = 0, False, True)
    End Sub
    Private Sub SetsFrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub
#End Region

    ''' <summary>
    ''' Globals are updated and saved before closing; SetExitCmd skips this, so control edits are
    ''' lost.
    ''' </summary>
    Private Sub SetEnterCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetEnterCmd.Click
        WRITE_MSX_SETTING()
        Me.Close()
    End Sub

    Private Sub SetExitCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetExitCmd.Click
        Me.Close()
    End Sub

    Private Sub CasFileTxt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasFileTxt.Leave
        ' The text is cut to 100 characters, passed through gsDelete and trimmed, then given to
        ' the CAS name helper; the other three Leave handlers follow the same pattern with their
        ' own helper.
        CasFileTxt.Text = gsTrim(gsDelete(gsLeft(CasFileTxt.Text, 100)))
        CasFileTxt.Text = gsGetCasFileName(CasFileTxt.Text)
    End Sub
    Private Sub RomFileTxt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RomFileTxt.Leave
        RomFileTxt.Text = gsTrim(gsDelete(gsLeft(RomFileTxt.Text, 100)))
        RomFileTxt.Text = gsGetRomFileName(RomFileTxt.Text)
    End Sub
    Private Sub DskAFileTxt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DskAFileTxt.Leave
        DskAFileTxt.Text = gsTrim(gsDelete(gsLeft(DskAFileTxt.Text, 100)))
        DskAFileTxt.Text = gsGetDskFileName(DskAFileTxt.Text)
    End Sub
    Private Sub DskBFileTxt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DskBFileTxt.Leave
        DskBFileTxt.Text = gsTrim(gsDelete(gsLeft(DskBFileTxt.Text, 100)))
        DskBFileTxt.Text = gsGetDskFileName(DskBFileTxt.Text)
    End Sub

    Private Sub CasWriteCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasWriteCmd.Click
        ' Moving focus to the confirm button fires the Leave handler of any text box that still
        ' had focus.
        SetEnterCmd.Focus()
        '-------------------------------------------------------------------------------------------------------------
        Dim files As String = "MSX-" + System.DateTime.Now.ToString("yyyyMMdd") + "-" + System.DateTime.Now.ToString("HHmmss") + ".CAS"
        Dim binWriter As BinaryWriter

        Dim i, casStartMemory As Integer, casBasicMemory As Integer, casArrayMemory As Integer, casEndMemory As Integer
        '-------------------------------------------------------------

        Cursor = Cursors.WaitCursor
        CasWriteCmd.Enabled = False

        ' Four 16-bit words are read from fixed emulated addresses; the first two bound the bytes
        ' saved below.
        casStartMemory = GET_MSX_MEMORY_16(63094)   'A 부터
        casBasicMemory = GET_MSX_MEMORY_16(63170)   'B 부터
        casArrayMemory = GET_MSX_MEMORY_16(63172)   'X 부터
        casEndMemory = GET_MSX_MEMORY_16(63174)     'Y 부터

        Dim Fs As New System.IO.FileStream(files, System.IO.FileMode.Create)
        binWriter = New BinaryWriter(Fs)

        ' The header holds four words, each written low byte first, then high byte; a word of
        ' &H8001 becomes &H01 then &H80.
        binWriter.BaseStream.WriteByte(giGetLngToIntL(casStartMemory)) : binWriter.BaseStream.WriteByte(giGetLngToIntH(casStartMemory))
        binWriter.BaseStream.WriteByte(giGetLngToIntL(casBasicMemory)) : binWriter.BaseStream.WriteByte(giGetLngToIntH(casBasicMemory))
        binWriter.BaseStream.WriteByte(giGetLngToIntL(casArrayMemory)) : binWriter.BaseStream.WriteByte(giGetLngToIntH(casArrayMemory))
        binWriter.BaseStream.WriteByte(giGetLngToIntL(casEndMemory)) : binWriter.BaseStream.WriteByte(giGetLngToIntH(casEndMemory))

        ' The body runs from the first word's address up to one less than the second word's. Words
        ' &H8001 and &H8101 give 256 bytes; if the second word is not larger, only the header is
        ' written.
        For i = casStartMemory To casBasicMemory - 1
            binWriter.BaseStream.WriteByte(GET_MSX_MEMORY(i))
        Next i
        binWriter.Close()

        CasWriteCmd.Enabled = True
        Cursor = Cursors.Default
    End Sub

    Private Sub CasHelpCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasHelpCmd.Click
        CasFileTxt.Text = ShowFileOpenDialog(CasFileTxt.Text)
        CasFileTxt.Focus()
    End Sub
    Private Sub CasEnterCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasEnterCmd.Click
        Dim workFiles As String
        Dim j As Integer = 0
        SetEnterCmd.Focus()

        ' The tape work flag is cleared even when the method then returns early because of an
        ' empty or missing path.
        Gi_MSX_TAPE_Work = 0
        workFiles = gsTrim(CasFileTxt.Text)
        If (workFiles = "") Or Not System.IO.File.Exists(workFiles) Then Exit Sub

        ' Only file names containing "MSX-" are accepted, matching the names CasWriteCmd_Click
        ' produces.
        If (giInStr(1, workFiles, "MSX-") = 0) Then
            Exit Sub
        Else
            Dim InByte As Integer, repStr As String
            '-------------------------------------------------------------
            Dim Xlow As Integer = 0, Xhigh As Integer = 0
            Dim casStartMemory As Integer = 0, casEndMemory As Integer = 0
            '-------------------------------------------------------------

            Cursor = Cursors.WaitCursor
            CasEnterCmd.Enabled = False

            Dim files As New System.IO.FileStream(workFiles, System.IO.FileMode.Open)

            Dim Binread As System.IO.BinaryReader
            Binread = New System.IO.BinaryReader(files)
            Dim i As Integer = 0
            ' The loop ends only through the exception ReadByte raises at end of stream or on any
            ' other read error, and the handler closes the reader. Bytes 0-1 give the load
            ' address, which becomes the write pointer j. Bytes 2-3 give the word written back
            ' below, and bytes 4-7 form two more words.
            Do
                Try
                    InByte = Binread.ReadByte()
                    If i = 0 Then Xlow = Xlow + InByte
                    If i = 1 Then Xlow = Xlow + InByte * &H100 : j = Xlow
                    If i = 2 Then Xhigh = Xhigh + InByte
                    If i = 3 Then Xhigh = Xhigh + InByte * &H100
                    If i = 4 Then casStartMemory = casStartMemory + InByte
                    If i = 5 Then casStartMemory = casStartMemory + InByte * &H100
                    If i = 6 Then casEndMemory = casEndMemory + InByte
                    If i = 7 Then casEndMemory = casEndMemory + InByte * &H100
                    ' Body bytes are stored one after another from the load address, mirroring the
                    ' writer: a header of &H01, &H80 puts the first body byte at &H8001.
                    If i >= 8 Then
                        PUT_MSX_MEMORY(j, InByte)
                        j = j + 1
                    End If
                    i = i + 1
                Catch ex As Exception
                    repStr = ex.ToString
                    Binread.Close()
                    Exit Do                 ' 루프문 빠져나감.
                End Try
            Loop

            ' The second header word is written to all three addresses; in the writer these three
            ' addresses supplied the second, third and fourth header words.
            PUT_MSX_MEMORY_16(63170, Xhigh)
            PUT_MSX_MEMORY_16(63172, Xhigh)
            PUT_MSX_MEMORY_16(63174, Xhigh)

            Binread.Close()

            CasEnterCmd.Enabled = True
            Cursor = Cursors.Default

        End If

    End Sub

    Private Sub RomHelpCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RomHelpCmd.Click
        RomFileTxt.Text = ShowFileOpenDialog(RomFileTxt.Text)
        RomFileTxt.Focus()
    End Sub

    Private Sub RomEnterCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RomEnterCmd.Click
        'B000~BFFF 3=3400~34FF
        '-------------------------------------------------------------
        Dim InByte, c0, c1, c2, c3 As Integer
        c0 = 0 : c1 = 0 : c2 = 0 : c3 = 0
        '-------------------------------------------------------------
        Dim workFiles As String
        SetEnterCmd.Focus()
        workFiles = gsTrim(RomFileTxt.Text)
        If (workFiles = "") Or Not System.IO.File.Exists(workFiles) Then Exit Sub
        Dim readAsByte As System.IO.BinaryReader
        Dim i, m As Integer, n As String

        Cursor = Cursors.WaitCursor
        RomEnterCmd.Enabled = False

        ' Files over 32768 bytes set Gi_Big32K_ROM, which turns off the relocation below.
        Gi_Big32K_ROM = 0
        Dim fi As System.IO.FileInfo

        fi = New System.IO.FileInfo(workFiles)
        Dim fileSize As Long = fi.Length
        If fileSize > 32768 Then Gi_Big32K_ROM = 1

        Dim Fs As New System.IO.FileStream(workFiles, System.IO.FileMode.Open)

        ' m is the emulated address for the next byte and i the file offset; i starts at Integer's
        ' default of 0.
        m = &H4000
        readAsByte = New System.IO.BinaryReader(Fs)
        Do
            Try
                InByte = readAsByte.ReadByte()
                ' Before the first four file bytes overwrite &H4000..&H4003, the bytes already
                ' there are saved in c0..c3.
                If i = 0 Then c0 = MSX_MEM(1, m)
                If i = 1 Then c1 = MSX_MEM(1, m)
                If i = 2 Then c2 = MSX_MEM(1, m)
                If i = 3 Then c3 = MSX_MEM(1, m)

                ' Only addresses up to &HBFFF go into MSX_MEM, so a file longer than 32K fills
                ' &H4000..&HBFFF and the rest goes only to MSX_ROM. Every byte is stored in
                ' MSX_ROM at its file offset.
                If m <= &HBFFF& Then MSX_MEM(1, m) = InByte
                MSX_ROM(i) = InByte

                ' For a file of at most 32768 bytes whose fourth byte is &H80 or more, the image
                ' moves up to &H8000. The four bytes just loaded are copied to &H8000..&H8003, the
                ' saved bytes are put back at &H4000..&H4003, and m jumps by &H4000. At i = 3, m
                ' goes from &H4003 to &H8003, and the increment below puts file offset 4 at
                ' &H8004.
                If (Gi_Big32K_ROM = 0) And (i = 3) And (InByte >= &H80) Then
                    ' BASIC ROM 롬을 제외한 Mega Rom 3=3400~34FF
                    MSX_MEM(1, &H8000) = MSX_MEM(1, &H4000)       ' BASIC ROM 여부를 확인할 수 없음
                    MSX_MEM(1, &H8001) = MSX_MEM(1, &H4001)
                    MSX_MEM(1, &H8002) = MSX_MEM(1, &H4002)
                    MSX_MEM(1, &H8003) = MSX_MEM(1, &H4003)
                    MSX_MEM(1, &H4000) = c0
                    MSX_MEM(1, &H4001) = c1
                    MSX_MEM(1, &H4002) = c2
                    MSX_MEM(1, &H4003) = c3
                    m = m + &H4000
                End If
                m = m + 1
                i = i + 1
            Catch ex As Exception
                n = ex.ToString
                readAsByte.Close()
                Exit Do                 ' 루프문 빠져나감.
            End Try
        Loop

        readAsByte.Close()
        RomEnterCmd.Enabled = True
        Cursor = Cursors.Default

    End Sub

    Private Sub DskAHelpCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DskAHelpCmd.Click
        DskAFileTxt.Text = ShowFileOpenDialog(DskAFileTxt.Text)
        DskAFileTxt.Focus()
    End Sub

    Private Sub DskBHelpCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DskBHelpCmd.Click
        DskBFileTxt.Text = ShowFileOpenDialog(DskBFileTxt.Text)
        DskBFileTxt.Focus()
    End Sub

    Private Sub TimerTxt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTxt.Leave
        Dim TimerDelay As Integer
        ' The last five characters of the trimmed text are parsed. Values outside 10..100 become 0
        ' and show as blank: "50" stays 50, while "5" or "250" are cleared.
        TimerDelay = giVal(gsRight(gsTrim(TimerTxt.Text), 5))
        If (TimerDelay < 10 Or TimerDelay > 100) Then TimerDelay = 0
        TimerTxt.Text = gsCStr(TimerDelay, 0)
        If (TimerDelay = 0) Then TimerTxt.Text = ""
    End Sub

    '------------------------------------------------------------------
    '                 MSX 설정 세팅 관련 SUBRUTINE              
    '------------------------------------------------------------------
    Private Function ShowFileOpenDialog(ByVal strBuf As String) As String
        Dim dialog As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        dialog.Title = "열기"
        dialog.FileName = ""
        ' All files come first in the filter, so that entry is selected when the dialog opens.
        dialog.Filter = "모든 파일 (*.*)|*.*|CAS 파일|*.CAS|ROM 파일|*.ROM|DISK 파일|*.DSK"
        ' On cancel the caller's text comes back unchanged.
        If dialog.ShowDialog() = DialogResult.OK Then strBuf = dialog.FileName
        Return strBuf
    End Function

    Private Sub WRITE_MSX_SETTING()

        If (MsxSelt0Opt.Checked = True) Then Gi_MSX2_Sets = 0 Else Gi_MSX2_Sets = 1
        If (DiskSelt0Opt.Checked = True) Then Gi_DISK_Sets = 0 Else Gi_DISK_Sets = 1
        If (FontSelt0Opt.Checked = True) Then Gi_CHAR_Sets = 0 Else Gi_CHAR_Sets = 1
        ' The timer text is parsed again with the same 10..100 rule as TimerTxt_Leave, so a value
        ' typed without leaving the box is still checked.
        Gi_MSX_Int_Timer = giVal(gsRight(gsTrim(TimerTxt.Text), 5))
        If (Gi_MSX_Int_Timer < 10 Or Gi_MSX_Int_Timer > 100) Then Gi_MSX_Int_Timer = 0

        ' Presetting 0 gives 0 when no option is checked; if several were checked, the last test
        ' would win.
        Gi_MSX_DisplayFrame = 0
        If (DspFrame0Opt.Checked = True) Then Gi_MSX_DisplayFrame = 0
        If (DspFrame1Opt.Checked = True) Then Gi_MSX_DisplayFrame = 1
        If (DspFrame2Opt.Checked = True) Then Gi_MSX_DisplayFrame = 2
        If (DspFrame3Opt.Checked = True) Then Gi_MSX_DisplayFrame = 3

        Gi_MSX_InterruptDup = IIf(IntDupeChk.Checked = False, 0, 1)
        Gi_MSX_Auto_Speed = IIf(AutoSpeedChk.Checked = False, 0, 1)
        Gi_MSX_KeyChange = IIf(KeyChangeChk.Checked = False, 0, 1)
        Gi_MSX_JoyOn = IIf(JoyStickChk.Checked = False, 0, 1)
        Gi_MSX_SpaceOn = IIf(SpaceOnChk.Checked = False, 0, 1)
        Gi_MSX_VDT_ST_FF = IIf(VdtStFfChk.Checked = False, 0, 1)

        ' Paths are stored cut to 100 characters and trimmed, without the name helpers the Leave
        ' handlers apply.
        Gs_CAS_FILE = gsTrim(gsLeft(CasFileTxt.Text, 100))
        Gs_ROM_FILE = gsTrim(gsLeft(RomFileTxt.Text, 100))

        Gi_ROM_TYPE = 0
        If (RomSelt0Opt.Checked = True) Then Gi_ROM_TYPE = 0
        If (RomSelt1Opt.Checked = True) Then Gi_ROM_TYPE = 1
        If (RomSelt2Opt.Checked = True) Then Gi_ROM_TYPE = 2
        If (RomSelt3Opt.Checked = True) Then Gi_ROM_TYPE = 3
        If (RomSelt4Opt.Checked = True) Then Gi_ROM_TYPE = 4
        If (RomSelt5Opt.Checked = True) Then Gi_ROM_TYPE = 5

        Gs_DSK_A_FILE = gsTrim(gsLeft(DskAFileTxt.Text, 100))
        Gs_DSK_B_FILE = gsTrim(gsLeft(DskBFileTxt.Text, 100))
        Gi_DSK_A_ON = IIf(DskAOnChk.Checked = False, 0, 1)
        Gi_DSK_B_ON = IIf(DskBOnChk.Checked = False, 0, 1)

        ' A drive with no file is forced off, whatever its checkbox says.
        If (Gs_DSK_A_FILE = "") Then Gi_DSK_A_ON = 0
        If (Gs_DSK_B_FILE = "") Then Gi_DSK_B_ON = 0

        ' Each setting is saved only after every global has been updated; giUpdateRegistry takes
        ' integer values and gsUpdateRegistry takes string values.
        Call giUpdateRegistry("MSX_Machine", Gi_MSX2_Sets)
        Call giUpdateRegistry("MSX_DiskRom", Gi_DISK_Sets)
        Call giUpdateRegistry("MSX_CharFont", Gi_CHAR_Sets)
        Call giUpdateRegistry("MSX_IntTimer", Gi_MSX_Int_Timer)
        Call giUpdateRegistry("MSX_DisplayFrame", Gi_MSX_DisplayFrame)
        Call giUpdateRegistry("MSX_InterruptDup", Gi_MSX_InterruptDup)
        Call giUpdateRegistry("MSX_AutoSpeed", Gi_MSX_Auto_Speed)
        Call giUpdateRegistry("MSX_KeyChange", Gi_MSX_KeyChange)
        Call giUpdateRegistry("MSX_JoyOn", Gi_MSX_JoyOn)
        Call giUpdateRegistry("MSX_SpaceOn", Gi_MSX_SpaceOn)
        Call giUpdateRegistry("MSX_VdtStFf", Gi_MSX_VDT_ST_FF)
        Call gsUpdateRegistry("MSX_CasFile", Gs_CAS_FILE)
        Call gsUpdateRegistry("MSX_RomFile", Gs_ROM_FILE)
        Call giUpdateRegistry("MSX_RomType", Gi_ROM_TYPE)
        Call gsUpdateRegistry("MSX_DiskAFile", Gs_DSK_A_FILE)
        Call gsUpdateRegistry("MSX_DiskBFile", Gs_DSK_B_FILE)

    End Sub
End Class
