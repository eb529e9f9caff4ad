<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetsFrm
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '  수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.groupBox10 = New System.Windows.Forms.GroupBox
        Me.TimerTxt = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.groupBox9 = New System.Windows.Forms.GroupBox
        Me.DspFrame3Opt = New System.Windows.Forms.RadioButton
        Me.DspFrame2Opt = New System.Windows.Forms.RadioButton
        Me.DspFrame1Opt = New System.Windows.Forms.RadioButton
        Me.DspFrame0Opt = New System.Windows.Forms.RadioButton
        Me.Msx2Lbl = New System.Windows.Forms.Label
        Me.Msx1Lbl = New System.Windows.Forms.Label
        Me.SetExitCmd = New System.Windows.Forms.Button
        Me.SetEnterCmd = New System.Windows.Forms.Button
        Me.groupBox8 = New System.Windows.Forms.GroupBox
        Me.DskAOnChk = New System.Windows.Forms.CheckBox
        Me.DskBFileTxt = New System.Windows.Forms.TextBox
        Me.DskBHelpCmd = New System.Windows.Forms.Button
        Me.DskAFileTxt = New System.Windows.Forms.TextBox
        Me.DskAHelpCmd = New System.Windows.Forms.Button
        Me.groupBox7 = New System.Windows.Forms.GroupBox
        Me.RomEnterCmd = New System.Windows.Forms.Button
        Me.RomFileTxt = New System.Windows.Forms.TextBox
        Me.RomHelpCmd = New System.Windows.Forms.Button
        Me.groupBox6 = New System.Windows.Forms.GroupBox
        Me.CasEnterCmd = New System.Windows.Forms.Button
        Me.CasFileTxt = New System.Windows.Forms.TextBox
        Me.CasHelpCmd = New System.Windows.Forms.Button
        Me.CasWriteCmd = New System.Windows.Forms.Button
        Me.groupBox5 = New System.Windows.Forms.GroupBox
        Me.RomSelt5Opt = New System.Windows.Forms.RadioButton
        Me.RomSelt4Opt = New System.Windows.Forms.RadioButton
        Me.RomSelt3Opt = New System.Windows.Forms.RadioButton
        Me.RomSelt2Opt = New System.Windows.Forms.RadioButton
        Me.RomSelt1Opt = New System.Windows.Forms.RadioButton
        Me.RomSelt0Opt = New System.Windows.Forms.RadioButton
        Me.groupBox4 = New System.Windows.Forms.GroupBox
        Me.JoyStickChk = New System.Windows.Forms.CheckBox
        Me.VdtStFfChk = New System.Windows.Forms.CheckBox
        Me.SpaceOnChk = New System.Windows.Forms.CheckBox
        Me.KeyChangeChk = New System.Windows.Forms.CheckBox
        Me.AutoSpeedChk = New System.Windows.Forms.CheckBox
        Me.IntDupeChk = New System.Windows.Forms.CheckBox
        Me.groupBox3 = New System.Windows.Forms.GroupBox
        Me.FontSelt1Opt = New System.Windows.Forms.RadioButton
        Me.FontSelt0Opt = New System.Windows.Forms.RadioButton
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.DiskSelt1Opt = New System.Windows.Forms.RadioButton
        Me.DiskSelt0Opt = New System.Windows.Forms.RadioButton
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.MsxSelt1Opt = New System.Windows.Forms.RadioButton
        Me.MsxSelt0Opt = New System.Windows.Forms.RadioButton
        Me.DskBOnChk = New System.Windows.Forms.CheckBox
        Me.groupBox10.SuspendLayout()
        Me.groupBox9.SuspendLayout()
        Me.groupBox8.SuspendLayout()
        Me.groupBox7.SuspendLayout()
        Me.groupBox6.SuspendLayout()
        Me.groupBox5.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox10
        '
        Me.groupBox10.Controls.Add(Me.TimerTxt)
        Me.groupBox10.Controls.Add(Me.label2)
        Me.groupBox10.Location = New System.Drawing.Point(396, 303)
        Me.groupBox10.Name = "groupBox10"
        Me.groupBox10.Size = New System.Drawing.Size(231, 40)
        Me.groupBox10.TabIndex = 31
        Me.groupBox10.TabStop = False
        Me.groupBox10.Text = "Timer ( INT 38H 용 ) 10(+)~100(-)"
        '
        'TimerTxt
        '
        Me.TimerTxt.Location = New System.Drawing.Point(189, 13)
        Me.TimerTxt.Name = "TimerTxt"
        Me.TimerTxt.Size = New System.Drawing.Size(32, 21)
        Me.TimerTxt.TabIndex = 5
        Me.TimerTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 18)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(141, 12)
        Me.label2.TabIndex = 4
        Me.label2.Text = "기본값 ( 16 =>초당60회 )"
        '
        'groupBox9
        '
        Me.groupBox9.Controls.Add(Me.DspFrame3Opt)
        Me.groupBox9.Controls.Add(Me.DspFrame2Opt)
        Me.groupBox9.Controls.Add(Me.DspFrame1Opt)
        Me.groupBox9.Controls.Add(Me.DspFrame0Opt)
        Me.groupBox9.Location = New System.Drawing.Point(185, 303)
        Me.groupBox9.Name = "groupBox9"
        Me.groupBox9.Size = New System.Drawing.Size(204, 40)
        Me.groupBox9.TabIndex = 30
        Me.groupBox9.TabStop = False
        Me.groupBox9.Text = "화면 Frame"
        '
        'DspFrame3Opt
        '
        Me.DspFrame3Opt.AutoSize = True
        Me.DspFrame3Opt.Location = New System.Drawing.Point(160, 16)
        Me.DspFrame3Opt.Name = "DspFrame3Opt"
        Me.DspFrame3Opt.Size = New System.Drawing.Size(35, 16)
        Me.DspFrame3Opt.TabIndex = 3
        Me.DspFrame3Opt.TabStop = True
        Me.DspFrame3Opt.Text = "16"
        Me.DspFrame3Opt.UseVisualStyleBackColor = True
        '
        'DspFrame2Opt
        '
        Me.DspFrame2Opt.AutoSize = True
        Me.DspFrame2Opt.Location = New System.Drawing.Point(110, 16)
        Me.DspFrame2Opt.Name = "DspFrame2Opt"
        Me.DspFrame2Opt.Size = New System.Drawing.Size(35, 16)
        Me.DspFrame2Opt.TabIndex = 2
        Me.DspFrame2Opt.TabStop = True
        Me.DspFrame2Opt.Text = "22"
        Me.DspFrame2Opt.UseVisualStyleBackColor = True
        '
        'DspFrame1Opt
        '
        Me.DspFrame1Opt.AutoSize = True
        Me.DspFrame1Opt.Location = New System.Drawing.Point(60, 16)
        Me.DspFrame1Opt.Name = "DspFrame1Opt"
        Me.DspFrame1Opt.Size = New System.Drawing.Size(35, 16)
        Me.DspFrame1Opt.TabIndex = 1
        Me.DspFrame1Opt.TabStop = True
        Me.DspFrame1Opt.Text = "30"
        Me.DspFrame1Opt.UseVisualStyleBackColor = True
        '
        'DspFrame0Opt
        '
        Me.DspFrame0Opt.AutoSize = True
        Me.DspFrame0Opt.Location = New System.Drawing.Point(10, 16)
        Me.DspFrame0Opt.Name = "DspFrame0Opt"
        Me.DspFrame0Opt.Size = New System.Drawing.Size(35, 16)
        Me.DspFrame0Opt.TabIndex = 0
        Me.DspFrame0Opt.TabStop = True
        Me.DspFrame0Opt.Text = "60"
        Me.DspFrame0Opt.UseVisualStyleBackColor = True
        '
        'Msx2Lbl
        '
        Me.Msx2Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Msx2Lbl.Location = New System.Drawing.Point(183, 401)
        Me.Msx2Lbl.Name = "Msx2Lbl"
        Me.Msx2Lbl.Size = New System.Drawing.Size(444, 20)
        Me.Msx2Lbl.TabIndex = 29
        Me.Msx2Lbl.Text = " 홍길동(洪吉童), msx.author@mail.example"
        Me.Msx2Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Msx1Lbl
        '
        Me.Msx1Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Msx1Lbl.Location = New System.Drawing.Point(183, 377)
        Me.Msx1Lbl.Name = "Msx1Lbl"
        Me.Msx1Lbl.Size = New System.Drawing.Size(444, 20)
        Me.Msx1Lbl.TabIndex = 28
        Me.Msx1Lbl.Text = " MSX ( Visual Studio 2008 VB.NET ) - "
        Me.Msx1Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SetExitCmd
        '
        Me.SetExitCmd.BackColor = System.Drawing.Color.Silver
        Me.SetExitCmd.Location = New System.Drawing.Point(589, 431)
        Me.SetExitCmd.Name = "SetExitCmd"
        Me.SetExitCmd.Size = New System.Drawing.Size(38, 26)
        Me.SetExitCmd.TabIndex = 18
        Me.SetExitCmd.Text = "취소"
        Me.SetExitCmd.UseVisualStyleBackColor = False
        '
        'SetEnterCmd
        '
        Me.SetEnterCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SetEnterCmd.Location = New System.Drawing.Point(547, 431)
        Me.SetEnterCmd.Name = "SetEnterCmd"
        Me.SetEnterCmd.Size = New System.Drawing.Size(38, 26)
        Me.SetEnterCmd.TabIndex = 20
        Me.SetEnterCmd.Text = "확인"
        Me.SetEnterCmd.UseVisualStyleBackColor = False
        '
        'groupBox8
        '
        Me.groupBox8.Controls.Add(Me.DskBOnChk)
        Me.groupBox8.Controls.Add(Me.DskAOnChk)
        Me.groupBox8.Controls.Add(Me.DskBFileTxt)
        Me.groupBox8.Controls.Add(Me.DskBHelpCmd)
        Me.groupBox8.Controls.Add(Me.DskAFileTxt)
        Me.groupBox8.Controls.Add(Me.DskAHelpCmd)
        Me.groupBox8.Location = New System.Drawing.Point(185, 126)
        Me.groupBox8.Name = "groupBox8"
        Me.groupBox8.Size = New System.Drawing.Size(442, 80)
        Me.groupBox8.TabIndex = 27
        Me.groupBox8.TabStop = False
        Me.groupBox8.Text = "디스크 (DSK)"
        '
        'DskAOnChk
        '
        Me.DskAOnChk.AutoSize = True
        Me.DskAOnChk.Location = New System.Drawing.Point(395, 21)
        Me.DskAOnChk.Name = "DskAOnChk"
        Me.DskAOnChk.Size = New System.Drawing.Size(40, 16)
        Me.DskAOnChk.TabIndex = 11
        Me.DskAOnChk.Text = "On"
        Me.DskAOnChk.UseVisualStyleBackColor = True
        '
        'DskBFileTxt
        '
        Me.DskBFileTxt.Location = New System.Drawing.Point(35, 46)
        Me.DskBFileTxt.Name = "DskBFileTxt"
        Me.DskBFileTxt.Size = New System.Drawing.Size(353, 21)
        Me.DskBFileTxt.TabIndex = 5
        '
        'DskBHelpCmd
        '
        Me.DskBHelpCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DskBHelpCmd.Location = New System.Drawing.Point(10, 45)
        Me.DskBHelpCmd.Name = "DskBHelpCmd"
        Me.DskBHelpCmd.Size = New System.Drawing.Size(21, 23)
        Me.DskBHelpCmd.TabIndex = 4
        Me.DskBHelpCmd.Text = "B"
        Me.DskBHelpCmd.UseVisualStyleBackColor = False
        '
        'DskAFileTxt
        '
        Me.DskAFileTxt.Location = New System.Drawing.Point(35, 18)
        Me.DskAFileTxt.Name = "DskAFileTxt"
        Me.DskAFileTxt.Size = New System.Drawing.Size(353, 21)
        Me.DskAFileTxt.TabIndex = 2
        '
        'DskAHelpCmd
        '
        Me.DskAHelpCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DskAHelpCmd.Location = New System.Drawing.Point(10, 17)
        Me.DskAHelpCmd.Name = "DskAHelpCmd"
        Me.DskAHelpCmd.Size = New System.Drawing.Size(21, 23)
        Me.DskAHelpCmd.TabIndex = 1
        Me.DskAHelpCmd.Text = "A"
        Me.DskAHelpCmd.UseVisualStyleBackColor = False
        '
        'groupBox7
        '
        Me.groupBox7.Controls.Add(Me.RomEnterCmd)
        Me.groupBox7.Controls.Add(Me.RomFileTxt)
        Me.groupBox7.Controls.Add(Me.RomHelpCmd)
        Me.groupBox7.Location = New System.Drawing.Point(185, 69)
        Me.groupBox7.Name = "groupBox7"
        Me.groupBox7.Size = New System.Drawing.Size(442, 51)
        Me.groupBox7.TabIndex = 26
        Me.groupBox7.TabStop = False
        Me.groupBox7.Text = "롬 (ROM)  (초기후->재등록해야함)"
        '
        'RomEnterCmd
        '
        Me.RomEnterCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RomEnterCmd.Location = New System.Drawing.Point(393, 17)
        Me.RomEnterCmd.Name = "RomEnterCmd"
        Me.RomEnterCmd.Size = New System.Drawing.Size(39, 23)
        Me.RomEnterCmd.TabIndex = 3
        Me.RomEnterCmd.Text = "등록"
        Me.RomEnterCmd.UseVisualStyleBackColor = False
        '
        'RomFileTxt
        '
        Me.RomFileTxt.Location = New System.Drawing.Point(35, 18)
        Me.RomFileTxt.Name = "RomFileTxt"
        Me.RomFileTxt.Size = New System.Drawing.Size(353, 21)
        Me.RomFileTxt.TabIndex = 2
        '
        'RomHelpCmd
        '
        Me.RomHelpCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RomHelpCmd.Location = New System.Drawing.Point(10, 17)
        Me.RomHelpCmd.Name = "RomHelpCmd"
        Me.RomHelpCmd.Size = New System.Drawing.Size(21, 23)
        Me.RomHelpCmd.TabIndex = 1
        Me.RomHelpCmd.Text = "?"
        Me.RomHelpCmd.UseVisualStyleBackColor = False
        '
        'groupBox6
        '
        Me.groupBox6.Controls.Add(Me.CasEnterCmd)
        Me.groupBox6.Controls.Add(Me.CasFileTxt)
        Me.groupBox6.Controls.Add(Me.CasHelpCmd)
        Me.groupBox6.Controls.Add(Me.CasWriteCmd)
        Me.groupBox6.Location = New System.Drawing.Point(185, 12)
        Me.groupBox6.Name = "groupBox6"
        Me.groupBox6.Size = New System.Drawing.Size(442, 51)
        Me.groupBox6.TabIndex = 25
        Me.groupBox6.TabStop = False
        Me.groupBox6.Text = "카세트 (CAS)"
        '
        'CasEnterCmd
        '
        Me.CasEnterCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CasEnterCmd.Location = New System.Drawing.Point(393, 17)
        Me.CasEnterCmd.Name = "CasEnterCmd"
        Me.CasEnterCmd.Size = New System.Drawing.Size(39, 23)
        Me.CasEnterCmd.TabIndex = 3
        Me.CasEnterCmd.Text = "등록"
        Me.CasEnterCmd.UseVisualStyleBackColor = False
        '
        'CasFileTxt
        '
        Me.CasFileTxt.Location = New System.Drawing.Point(78, 18)
        Me.CasFileTxt.Name = "CasFileTxt"
        Me.CasFileTxt.Size = New System.Drawing.Size(310, 21)
        Me.CasFileTxt.TabIndex = 2
        '
        'CasHelpCmd
        '
        Me.CasHelpCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CasHelpCmd.Location = New System.Drawing.Point(53, 17)
        Me.CasHelpCmd.Name = "CasHelpCmd"
        Me.CasHelpCmd.Size = New System.Drawing.Size(21, 23)
        Me.CasHelpCmd.TabIndex = 1
        Me.CasHelpCmd.Text = "?"
        Me.CasHelpCmd.UseVisualStyleBackColor = False
        '
        'CasWriteCmd
        '
        Me.CasWriteCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CasWriteCmd.Location = New System.Drawing.Point(10, 17)
        Me.CasWriteCmd.Name = "CasWriteCmd"
        Me.CasWriteCmd.Size = New System.Drawing.Size(39, 23)
        Me.CasWriteCmd.TabIndex = 0
        Me.CasWriteCmd.Text = "저장"
        Me.CasWriteCmd.UseVisualStyleBackColor = False
        '
        'groupBox5
        '
        Me.groupBox5.Controls.Add(Me.RomSelt5Opt)
        Me.groupBox5.Controls.Add(Me.RomSelt4Opt)
        Me.groupBox5.Controls.Add(Me.RomSelt3Opt)
        Me.groupBox5.Controls.Add(Me.RomSelt2Opt)
        Me.groupBox5.Controls.Add(Me.RomSelt1Opt)
        Me.groupBox5.Controls.Add(Me.RomSelt0Opt)
        Me.groupBox5.Location = New System.Drawing.Point(13, 147)
        Me.groupBox5.Name = "groupBox5"
        Me.groupBox5.Size = New System.Drawing.Size(165, 151)
        Me.groupBox5.TabIndex = 24
        Me.groupBox5.TabStop = False
        Me.groupBox5.Text = "Mega ROM"
        '
        'RomSelt5Opt
        '
        Me.RomSelt5Opt.AutoSize = True
        Me.RomSelt5Opt.Location = New System.Drawing.Point(10, 128)
        Me.RomSelt5Opt.Name = "RomSelt5Opt"
        Me.RomSelt5Opt.Size = New System.Drawing.Size(65, 16)
        Me.RomSelt5Opt.TabIndex = 6
        Me.RomSelt5Opt.TabStop = True
        Me.RomSelt5Opt.Text = "126 in 1"
        Me.RomSelt5Opt.UseVisualStyleBackColor = True
        '
        'RomSelt4Opt
        '
        Me.RomSelt4Opt.AutoSize = True
        Me.RomSelt4Opt.Location = New System.Drawing.Point(10, 106)
        Me.RomSelt4Opt.Name = "RomSelt4Opt"
        Me.RomSelt4Opt.Size = New System.Drawing.Size(77, 16)
        Me.RomSelt4Opt.TabIndex = 5
        Me.RomSelt4Opt.TabStop = True
        Me.RomSelt4Opt.Text = "64/80 in 1"
        Me.RomSelt4Opt.UseVisualStyleBackColor = True
        '
        'RomSelt3Opt
        '
        Me.RomSelt3Opt.AutoSize = True
        Me.RomSelt3Opt.Location = New System.Drawing.Point(10, 84)
        Me.RomSelt3Opt.Name = "RomSelt3Opt"
        Me.RomSelt3Opt.Size = New System.Drawing.Size(67, 16)
        Me.RomSelt3Opt.TabIndex = 4
        Me.RomSelt3Opt.TabStop = True
        Me.RomSelt3Opt.Text = "Ascii 16"
        Me.RomSelt3Opt.UseVisualStyleBackColor = True
        '
        'RomSelt2Opt
        '
        Me.RomSelt2Opt.AutoSize = True
        Me.RomSelt2Opt.Location = New System.Drawing.Point(10, 62)
        Me.RomSelt2Opt.Name = "RomSelt2Opt"
        Me.RomSelt2Opt.Size = New System.Drawing.Size(61, 16)
        Me.RomSelt2Opt.TabIndex = 3
        Me.RomSelt2Opt.TabStop = True
        Me.RomSelt2Opt.Text = "Ascii 8"
        Me.RomSelt2Opt.UseVisualStyleBackColor = True
        '
        'RomSelt1Opt
        '
        Me.RomSelt1Opt.AutoSize = True
        Me.RomSelt1Opt.Location = New System.Drawing.Point(10, 40)
        Me.RomSelt1Opt.Name = "RomSelt1Opt"
        Me.RomSelt1Opt.Size = New System.Drawing.Size(76, 16)
        Me.RomSelt1Opt.TabIndex = 2
        Me.RomSelt1Opt.TabStop = True
        Me.RomSelt1Opt.Text = "Konami 5"
        Me.RomSelt1Opt.UseVisualStyleBackColor = True
        '
        'RomSelt0Opt
        '
        Me.RomSelt0Opt.AutoSize = True
        Me.RomSelt0Opt.Location = New System.Drawing.Point(10, 18)
        Me.RomSelt0Opt.Name = "RomSelt0Opt"
        Me.RomSelt0Opt.Size = New System.Drawing.Size(76, 16)
        Me.RomSelt0Opt.TabIndex = 1
        Me.RomSelt0Opt.TabStop = True
        Me.RomSelt0Opt.Text = "Konami 4"
        Me.RomSelt0Opt.UseVisualStyleBackColor = True
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.JoyStickChk)
        Me.groupBox4.Controls.Add(Me.VdtStFfChk)
        Me.groupBox4.Controls.Add(Me.SpaceOnChk)
        Me.groupBox4.Controls.Add(Me.KeyChangeChk)
        Me.groupBox4.Controls.Add(Me.AutoSpeedChk)
        Me.groupBox4.Controls.Add(Me.IntDupeChk)
        Me.groupBox4.Location = New System.Drawing.Point(13, 303)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(165, 153)
        Me.groupBox4.TabIndex = 23
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "옵션"
        '
        'JoyStickChk
        '
        Me.JoyStickChk.AutoSize = True
        Me.JoyStickChk.Location = New System.Drawing.Point(10, 84)
        Me.JoyStickChk.Name = "JoyStickChk"
        Me.JoyStickChk.Size = New System.Drawing.Size(134, 16)
        Me.JoyStickChk.TabIndex = 13
        Me.JoyStickChk.Text = "조이스틱 사용 (Z,X)"
        Me.JoyStickChk.UseVisualStyleBackColor = True
        '
        'VdtStFfChk
        '
        Me.VdtStFfChk.AutoSize = True
        Me.VdtStFfChk.Location = New System.Drawing.Point(10, 128)
        Me.VdtStFfChk.Name = "VdtStFfChk"
        Me.VdtStFfChk.Size = New System.Drawing.Size(90, 16)
        Me.VdtStFfChk.TabIndex = 12
        Me.VdtStFfChk.Text = "VDT_ST_FF"
        Me.VdtStFfChk.UseVisualStyleBackColor = True
        '
        'SpaceOnChk
        '
        Me.SpaceOnChk.AutoSize = True
        Me.SpaceOnChk.Location = New System.Drawing.Point(10, 106)
        Me.SpaceOnChk.Name = "SpaceOnChk"
        Me.SpaceOnChk.Size = New System.Drawing.Size(80, 16)
        Me.SpaceOnChk.TabIndex = 11
        Me.SpaceOnChk.Text = "Space On"
        Me.SpaceOnChk.UseVisualStyleBackColor = True
        '
        'KeyChangeChk
        '
        Me.KeyChangeChk.AutoSize = True
        Me.KeyChangeChk.Location = New System.Drawing.Point(9, 62)
        Me.KeyChangeChk.Name = "KeyChangeChk"
        Me.KeyChangeChk.Size = New System.Drawing.Size(153, 16)
        Me.KeyChangeChk.TabIndex = 10
        Me.KeyChangeChk.Text = "ASDF->[.][/][-][Grp]"
        Me.KeyChangeChk.UseVisualStyleBackColor = True
        '
        'AutoSpeedChk
        '
        Me.AutoSpeedChk.AutoSize = True
        Me.AutoSpeedChk.Location = New System.Drawing.Point(9, 40)
        Me.AutoSpeedChk.Name = "AutoSpeedChk"
        Me.AutoSpeedChk.Size = New System.Drawing.Size(119, 16)
        Me.AutoSpeedChk.TabIndex = 9
        Me.AutoSpeedChk.Text = "MSX 속도 맞추기"
        Me.AutoSpeedChk.UseVisualStyleBackColor = True
        '
        'IntDupeChk
        '
        Me.IntDupeChk.AutoSize = True
        Me.IntDupeChk.Location = New System.Drawing.Point(9, 18)
        Me.IntDupeChk.Name = "IntDupeChk"
        Me.IntDupeChk.Size = New System.Drawing.Size(128, 16)
        Me.IntDupeChk.TabIndex = 8
        Me.IntDupeChk.Text = "인터럽트 중복 허용"
        Me.IntDupeChk.UseVisualStyleBackColor = True
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.FontSelt1Opt)
        Me.groupBox3.Controls.Add(Me.FontSelt0Opt)
        Me.groupBox3.Location = New System.Drawing.Point(13, 102)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(165, 40)
        Me.groupBox3.TabIndex = 22
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Text 폰트 (초기->적용)"
        '
        'FontSelt1Opt
        '
        Me.FontSelt1Opt.AutoSize = True
        Me.FontSelt1Opt.Location = New System.Drawing.Point(65, 16)
        Me.FontSelt1Opt.Name = "FontSelt1Opt"
        Me.FontSelt1Opt.Size = New System.Drawing.Size(41, 16)
        Me.FontSelt1Opt.TabIndex = 1
        Me.FontSelt1Opt.TabStop = True
        Me.FontSelt1Opt.Text = "6*8"
        Me.FontSelt1Opt.UseVisualStyleBackColor = True
        '
        'FontSelt0Opt
        '
        Me.FontSelt0Opt.AutoSize = True
        Me.FontSelt0Opt.Location = New System.Drawing.Point(10, 16)
        Me.FontSelt0Opt.Name = "FontSelt0Opt"
        Me.FontSelt0Opt.Size = New System.Drawing.Size(41, 16)
        Me.FontSelt0Opt.TabIndex = 0
        Me.FontSelt0Opt.TabStop = True
        Me.FontSelt0Opt.Text = "8*8"
        Me.FontSelt0Opt.UseVisualStyleBackColor = True
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.DiskSelt1Opt)
        Me.groupBox2.Controls.Add(Me.DiskSelt0Opt)
        Me.groupBox2.Location = New System.Drawing.Point(13, 57)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(165, 40)
        Me.groupBox2.TabIndex = 21
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Disk 롬 (초기->적용)"
        '
        'DiskSelt1Opt
        '
        Me.DiskSelt1Opt.AutoSize = True
        Me.DiskSelt1Opt.Location = New System.Drawing.Point(65, 16)
        Me.DiskSelt1Opt.Name = "DiskSelt1Opt"
        Me.DiskSelt1Opt.Size = New System.Drawing.Size(51, 16)
        Me.DiskSelt1Opt.TabIndex = 1
        Me.DiskSelt1Opt.TabStop = True
        Me.DiskSelt1Opt.Text = "Load"
        Me.DiskSelt1Opt.UseVisualStyleBackColor = True
        '
        'DiskSelt0Opt
        '
        Me.DiskSelt0Opt.AutoSize = True
        Me.DiskSelt0Opt.Location = New System.Drawing.Point(10, 16)
        Me.DiskSelt0Opt.Name = "DiskSelt0Opt"
        Me.DiskSelt0Opt.Size = New System.Drawing.Size(42, 16)
        Me.DiskSelt0Opt.TabIndex = 0
        Me.DiskSelt0Opt.TabStop = True
        Me.DiskSelt0Opt.Text = "Not"
        Me.DiskSelt0Opt.UseVisualStyleBackColor = True
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.MsxSelt1Opt)
        Me.groupBox1.Controls.Add(Me.MsxSelt0Opt)
        Me.groupBox1.Location = New System.Drawing.Point(13, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(165, 40)
        Me.groupBox1.TabIndex = 19
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "머신선택 (초기->적용)"
        '
        'MsxSelt1Opt
        '
        Me.MsxSelt1Opt.AutoSize = True
        Me.MsxSelt1Opt.Location = New System.Drawing.Point(65, 16)
        Me.MsxSelt1Opt.Name = "MsxSelt1Opt"
        Me.MsxSelt1Opt.Size = New System.Drawing.Size(56, 16)
        Me.MsxSelt1Opt.TabIndex = 1
        Me.MsxSelt1Opt.TabStop = True
        Me.MsxSelt1Opt.Text = "MSX2"
        Me.MsxSelt1Opt.UseVisualStyleBackColor = True
        '
        'MsxSelt0Opt
        '
        Me.MsxSelt0Opt.AutoSize = True
        Me.MsxSelt0Opt.Location = New System.Drawing.Point(10, 16)
        Me.MsxSelt0Opt.Name = "MsxSelt0Opt"
        Me.MsxSelt0Opt.Size = New System.Drawing.Size(50, 16)
        Me.MsxSelt0Opt.TabIndex = 0
        Me.MsxSelt0Opt.TabStop = True
        Me.MsxSelt0Opt.Text = "MSX"
        Me.MsxSelt0Opt.UseVisualStyleBackColor = True
        '
        'DskBOnChk
        '
        Me.DskBOnChk.AutoSize = True
        Me.DskBOnChk.Location = New System.Drawing.Point(395, 48)
        Me.DskBOnChk.Name = "DskBOnChk"
        Me.DskBOnChk.Size = New System.Drawing.Size(40, 16)
        Me.DskBOnChk.TabIndex = 12
        Me.DskBOnChk.Text = "On"
        Me.DskBOnChk.UseVisualStyleBackColor = True
        '
        'SetsFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(641, 468)
        Me.Controls.Add(Me.groupBox10)
        Me.Controls.Add(Me.groupBox9)
        Me.Controls.Add(Me.Msx2Lbl)
        Me.Controls.Add(Me.Msx1Lbl)
        Me.Controls.Add(Me.SetExitCmd)
        Me.Controls.Add(Me.SetEnterCmd)
        Me.Controls.Add(Me.groupBox8)
        Me.Controls.Add(Me.groupBox7)
        Me.Controls.Add(Me.groupBox6)
        Me.Controls.Add(Me.groupBox5)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.groupBox3)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.Name = "SetsFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "설정"
        Me.groupBox10.ResumeLayout(False)
        Me.groupBox10.PerformLayout()
        Me.groupBox9.ResumeLayout(False)
        Me.groupBox9.PerformLayout()
        Me.groupBox8.ResumeLayout(False)
        Me.groupBox8.PerformLayout()
        Me.groupBox7.ResumeLayout(False)
        Me.groupBox7.PerformLayout()
        Me.groupBox6.ResumeLayout(False)
        Me.groupBox6.PerformLayout()
        Me.groupBox5.ResumeLayout(False)
        Me.groupBox5.PerformLayout()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents groupBox10 As System.Windows.Forms.GroupBox
    Private WithEvents TimerTxt As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents groupBox9 As System.Windows.Forms.GroupBox
    Private WithEvents DspFrame3Opt As System.Windows.Forms.RadioButton
    Private WithEvents DspFrame2Opt As System.Windows.Forms.RadioButton
    Private WithEvents DspFrame1Opt As System.Windows.Forms.RadioButton
    Private WithEvents DspFrame0Opt As System.Windows.Forms.RadioButton
    Private WithEvents Msx2Lbl As System.Windows.Forms.Label
    Private WithEvents Msx1Lbl As System.Windows.Forms.Label
    Private WithEvents SetExitCmd As System.Windows.Forms.Button
    Private WithEvents SetEnterCmd As System.Windows.Forms.Button
    Private WithEvents groupBox8 As System.Windows.Forms.GroupBox
    Private WithEvents DskAOnChk As System.Windows.Forms.CheckBox
    Private WithEvents DskBFileTxt As System.Windows.Forms.TextBox
    Private WithEvents DskBHelpCmd As System.Windows.Forms.Button
    Private WithEvents DskAFileTxt As System.Windows.Forms.TextBox
    Private WithEvents DskAHelpCmd As System.Windows.Forms.Button
    Private WithEvents groupBox7 As System.Windows.Forms.GroupBox
    Private WithEvents RomEnterCmd As System.Windows.Forms.Button
    Private WithEvents RomFileTxt As System.Windows.Forms.TextBox
    Private WithEvents RomHelpCmd As System.Windows.Forms.Button
    Private WithEvents groupBox6 As System.Windows.Forms.GroupBox
    Private WithEvents CasEnterCmd As System.Windows.Forms.Button
    Private WithEvents CasFileTxt As System.Windows.Forms.TextBox
    Private WithEvents CasHelpCmd As System.Windows.Forms.Button
    Private WithEvents CasWriteCmd As System.Windows.Forms.Button
    Private WithEvents groupBox5 As System.Windows.Forms.GroupBox
    Private WithEvents RomSelt5Opt As System.Windows.Forms.RadioButton
    Private WithEvents RomSelt4Opt As System.Windows.Forms.RadioButton
    Private WithEvents RomSelt3Opt As System.Windows.Forms.RadioButton
    Private WithEvents RomSelt2Opt As System.Windows.Forms.RadioButton
    Private WithEvents RomSelt1Opt As System.Windows.Forms.RadioButton
    Private WithEvents RomSelt0Opt As System.Windows.Forms.RadioButton
    Private WithEvents groupBox4 As System.Windows.Forms.GroupBox
    Private WithEvents JoyStickChk As System.Windows.Forms.CheckBox
    Private WithEvents VdtStFfChk As System.Windows.Forms.CheckBox
    Private WithEvents SpaceOnChk As System.Windows.Forms.CheckBox
    Private WithEvents KeyChangeChk As System.Windows.Forms.CheckBox
    Private WithEvents AutoSpeedChk As System.Windows.Forms.CheckBox
    Private WithEvents IntDupeChk As System.Windows.Forms.CheckBox
    Private WithEvents groupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents FontSelt1Opt As System.Windows.Forms.RadioButton
    Private WithEvents FontSelt0Opt As System.Windows.Forms.RadioButton
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents DiskSelt1Opt As System.Windows.Forms.RadioButton
    Private WithEvents DiskSelt0Opt As System.Windows.Forms.RadioButton
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents MsxSelt1Opt As System.Windows.Forms.RadioButton
    Private WithEvents MsxSelt0Opt As System.Windows.Forms.RadioButton
    Private WithEvents DskBOnChk As System.Windows.Forms.CheckBox
End Class
