<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class vnMSX2Frm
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
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(vnMSX2Frm))
        Me.MsxPnl = New System.Windows.Forms.Panel
        Me.DiskBBtn = New System.Windows.Forms.Button
        Me.DiskABtn = New System.Windows.Forms.Button
        Me.ScreenModeLbl = New System.Windows.Forms.Label
        Me.MsxExecLbl = New System.Windows.Forms.Label
        Me.ExitBtn = New System.Windows.Forms.Button
        Me.SetsBtn = New System.Windows.Forms.Button
        Me.ClearBtn = New System.Windows.Forms.Button
        Me.StopBtn = New System.Windows.Forms.Button
        Me.StartBtn = New System.Windows.Forms.Button
        Me.ScrnMSX = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CLbl = New System.Windows.Forms.Label
        Me.NLbl = New System.Windows.Forms.Label
        Me.PLbl = New System.Windows.Forms.Label
        Me.XLbl = New System.Windows.Forms.Label
        Me.HLbl = New System.Windows.Forms.Label
        Me.YLbl = New System.Windows.Forms.Label
        Me.ZLbl = New System.Windows.Forms.Label
        Me.SLbl = New System.Windows.Forms.Label
        Me.IF2Lbl = New System.Windows.Forms.Label
        Me.IF1Lbl = New System.Windows.Forms.Label
        Me.IMLbl = New System.Windows.Forms.Label
        Me.HL2Lbl = New System.Windows.Forms.Label
        Me.DE2Lbl = New System.Windows.Forms.Label
        Me.BC2Lbl = New System.Windows.Forms.Label
        Me.AF2Lbl = New System.Windows.Forms.Label
        Me.IYLbl = New System.Windows.Forms.Label
        Me.IXLbl = New System.Windows.Forms.Label
        Me.RLbl = New System.Windows.Forms.Label
        Me.ILbl = New System.Windows.Forms.Label
        Me.HLLbl = New System.Windows.Forms.Label
        Me.DELbl = New System.Windows.Forms.Label
        Me.BCLbl = New System.Windows.Forms.Label
        Me.AFLbl = New System.Windows.Forms.Label
        Me.SPLbl = New System.Windows.Forms.Label
        Me.PCLbl = New System.Windows.Forms.Label
        Me.MsxPnl.SuspendLayout()
        CType(Me.ScrnMSX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MsxPnl
        '
        Me.MsxPnl.BackColor = System.Drawing.Color.Silver
        Me.MsxPnl.Controls.Add(Me.DiskBBtn)
        Me.MsxPnl.Controls.Add(Me.DiskABtn)
        Me.MsxPnl.Controls.Add(Me.ScreenModeLbl)
        Me.MsxPnl.Controls.Add(Me.MsxExecLbl)
        Me.MsxPnl.Controls.Add(Me.ExitBtn)
        Me.MsxPnl.Controls.Add(Me.SetsBtn)
        Me.MsxPnl.Controls.Add(Me.ClearBtn)
        Me.MsxPnl.Controls.Add(Me.StopBtn)
        Me.MsxPnl.Controls.Add(Me.StartBtn)
        Me.MsxPnl.Location = New System.Drawing.Point(969, 1)
        Me.MsxPnl.Name = "MsxPnl"
        Me.MsxPnl.Size = New System.Drawing.Size(46, 714)
        Me.MsxPnl.TabIndex = 3
        '
        'DiskBBtn
        '
        Me.DiskBBtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DiskBBtn.Location = New System.Drawing.Point(23, 168)
        Me.DiskBBtn.Name = "DiskBBtn"
        Me.DiskBBtn.Size = New System.Drawing.Size(19, 18)
        Me.DiskBBtn.TabIndex = 53
        Me.DiskBBtn.Text = "B"
        Me.ToolTip1.SetToolTip(Me.DiskBBtn, "Disk#B동작상태, 현재상태불러오기(시작시,[초기]버튼후)")
        Me.DiskBBtn.UseVisualStyleBackColor = False
        '
        'DiskABtn
        '
        Me.DiskABtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DiskABtn.Location = New System.Drawing.Point(4, 168)
        Me.DiskABtn.Name = "DiskABtn"
        Me.DiskABtn.Size = New System.Drawing.Size(19, 18)
        Me.DiskABtn.TabIndex = 52
        Me.DiskABtn.Text = "A"
        Me.ToolTip1.SetToolTip(Me.DiskABtn, "Disk#A동작상태, 현재상태저장하기([중지]버튼후)")
        Me.DiskABtn.UseVisualStyleBackColor = False
        '
        'ScreenModeLbl
        '
        Me.ScreenModeLbl.BackColor = System.Drawing.Color.Silver
        Me.ScreenModeLbl.Font = New System.Drawing.Font("굴림", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.ScreenModeLbl.Location = New System.Drawing.Point(4, 129)
        Me.ScreenModeLbl.Name = "ScreenModeLbl"
        Me.ScreenModeLbl.Size = New System.Drawing.Size(38, 12)
        Me.ScreenModeLbl.TabIndex = 51
        Me.ScreenModeLbl.Text = "SC 0+"
        Me.ScreenModeLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MsxExecLbl
        '
        Me.MsxExecLbl.Font = New System.Drawing.Font("굴림", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.MsxExecLbl.Location = New System.Drawing.Point(5, 149)
        Me.MsxExecLbl.Name = "MsxExecLbl"
        Me.MsxExecLbl.Size = New System.Drawing.Size(38, 11)
        Me.MsxExecLbl.TabIndex = 5
        Me.MsxExecLbl.Text = "실행중"
        Me.MsxExecLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ExitBtn
        '
        Me.ExitBtn.BackColor = System.Drawing.Color.Gray
        Me.ExitBtn.Location = New System.Drawing.Point(4, 682)
        Me.ExitBtn.Name = "ExitBtn"
        Me.ExitBtn.Size = New System.Drawing.Size(38, 26)
        Me.ExitBtn.TabIndex = 4
        Me.ExitBtn.Text = "종료"
        Me.ExitBtn.UseVisualStyleBackColor = False
        '
        'SetsBtn
        '
        Me.SetsBtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SetsBtn.Location = New System.Drawing.Point(4, 96)
        Me.SetsBtn.Name = "SetsBtn"
        Me.SetsBtn.Size = New System.Drawing.Size(38, 26)
        Me.SetsBtn.TabIndex = 3
        Me.SetsBtn.Text = "설정"
        Me.SetsBtn.UseVisualStyleBackColor = False
        '
        'ClearBtn
        '
        Me.ClearBtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClearBtn.Location = New System.Drawing.Point(4, 66)
        Me.ClearBtn.Name = "ClearBtn"
        Me.ClearBtn.Size = New System.Drawing.Size(38, 26)
        Me.ClearBtn.TabIndex = 2
        Me.ClearBtn.Text = "초기"
        Me.ClearBtn.UseVisualStyleBackColor = False
        '
        'StopBtn
        '
        Me.StopBtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.StopBtn.Location = New System.Drawing.Point(4, 36)
        Me.StopBtn.Name = "StopBtn"
        Me.StopBtn.Size = New System.Drawing.Size(38, 26)
        Me.StopBtn.TabIndex = 1
        Me.StopBtn.Text = "중지"
        Me.StopBtn.UseVisualStyleBackColor = False
        '
        'StartBtn
        '
        Me.StartBtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.StartBtn.Location = New System.Drawing.Point(4, 6)
        Me.StartBtn.Name = "StartBtn"
        Me.StartBtn.Size = New System.Drawing.Size(38, 26)
        Me.StartBtn.TabIndex = 0
        Me.StartBtn.Text = "시작"
        Me.StartBtn.UseVisualStyleBackColor = False
        '
        'ScrnMSX
        '
        Me.ScrnMSX.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ScrnMSX.Location = New System.Drawing.Point(1, 1)
        Me.ScrnMSX.Name = "ScrnMSX"
        Me.ScrnMSX.Size = New System.Drawing.Size(965, 714)
        Me.ScrnMSX.TabIndex = 2
        Me.ScrnMSX.TabStop = False
        '
        'Timer1
        '
        '
        'Timer2
        '
        '
        'Timer3
        '
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Controls.Add(Me.CLbl)
        Me.Panel1.Controls.Add(Me.NLbl)
        Me.Panel1.Controls.Add(Me.PLbl)
        Me.Panel1.Controls.Add(Me.XLbl)
        Me.Panel1.Controls.Add(Me.HLbl)
        Me.Panel1.Controls.Add(Me.YLbl)
        Me.Panel1.Controls.Add(Me.ZLbl)
        Me.Panel1.Controls.Add(Me.SLbl)
        Me.Panel1.Controls.Add(Me.IF2Lbl)
        Me.Panel1.Controls.Add(Me.IF1Lbl)
        Me.Panel1.Controls.Add(Me.IMLbl)
        Me.Panel1.Controls.Add(Me.HL2Lbl)
        Me.Panel1.Controls.Add(Me.DE2Lbl)
        Me.Panel1.Controls.Add(Me.BC2Lbl)
        Me.Panel1.Controls.Add(Me.AF2Lbl)
        Me.Panel1.Controls.Add(Me.IYLbl)
        Me.Panel1.Controls.Add(Me.IXLbl)
        Me.Panel1.Controls.Add(Me.RLbl)
        Me.Panel1.Controls.Add(Me.ILbl)
        Me.Panel1.Controls.Add(Me.HLLbl)
        Me.Panel1.Controls.Add(Me.DELbl)
        Me.Panel1.Controls.Add(Me.BCLbl)
        Me.Panel1.Controls.Add(Me.AFLbl)
        Me.Panel1.Controls.Add(Me.SPLbl)
        Me.Panel1.Controls.Add(Me.PCLbl)
        Me.Panel1.Location = New System.Drawing.Point(807, 349)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(143, 355)
        Me.Panel1.TabIndex = 4
        Me.Panel1.Visible = False
        '
        'CLbl
        '
        Me.CLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CLbl.Location = New System.Drawing.Point(13, 322)
        Me.CLbl.Name = "CLbl"
        Me.CLbl.Size = New System.Drawing.Size(50, 13)
        Me.CLbl.TabIndex = 27
        Me.CLbl.Text = "CLbl"
        '
        'NLbl
        '
        Me.NLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NLbl.Location = New System.Drawing.Point(13, 298)
        Me.NLbl.Name = "NLbl"
        Me.NLbl.Size = New System.Drawing.Size(50, 13)
        Me.NLbl.TabIndex = 26
        Me.NLbl.Text = "NLbl"
        '
        'PLbl
        '
        Me.PLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PLbl.Location = New System.Drawing.Point(13, 274)
        Me.PLbl.Name = "PLbl"
        Me.PLbl.Size = New System.Drawing.Size(50, 13)
        Me.PLbl.TabIndex = 25
        Me.PLbl.Text = "PLbl"
        '
        'XLbl
        '
        Me.XLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.XLbl.Location = New System.Drawing.Point(13, 250)
        Me.XLbl.Name = "XLbl"
        Me.XLbl.Size = New System.Drawing.Size(50, 13)
        Me.XLbl.TabIndex = 24
        Me.XLbl.Text = "XLbl"
        '
        'HLbl
        '
        Me.HLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HLbl.Location = New System.Drawing.Point(13, 227)
        Me.HLbl.Name = "HLbl"
        Me.HLbl.Size = New System.Drawing.Size(50, 13)
        Me.HLbl.TabIndex = 23
        Me.HLbl.Text = "HLbl"
        '
        'YLbl
        '
        Me.YLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.YLbl.Location = New System.Drawing.Point(13, 203)
        Me.YLbl.Name = "YLbl"
        Me.YLbl.Size = New System.Drawing.Size(50, 13)
        Me.YLbl.TabIndex = 22
        Me.YLbl.Text = "YLbl"
        '
        'ZLbl
        '
        Me.ZLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ZLbl.Location = New System.Drawing.Point(14, 179)
        Me.ZLbl.Name = "ZLbl"
        Me.ZLbl.Size = New System.Drawing.Size(50, 13)
        Me.ZLbl.TabIndex = 21
        Me.ZLbl.Text = "ZLbl"
        '
        'SLbl
        '
        Me.SLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SLbl.Location = New System.Drawing.Point(13, 155)
        Me.SLbl.Name = "SLbl"
        Me.SLbl.Size = New System.Drawing.Size(50, 13)
        Me.SLbl.TabIndex = 20
        Me.SLbl.Text = "SLbl"
        '
        'IF2Lbl
        '
        Me.IF2Lbl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.IF2Lbl.Location = New System.Drawing.Point(79, 250)
        Me.IF2Lbl.Name = "IF2Lbl"
        Me.IF2Lbl.Size = New System.Drawing.Size(50, 13)
        Me.IF2Lbl.TabIndex = 19
        Me.IF2Lbl.Text = "IF2Lbl"
        '
        'IF1Lbl
        '
        Me.IF1Lbl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.IF1Lbl.Location = New System.Drawing.Point(79, 227)
        Me.IF1Lbl.Name = "IF1Lbl"
        Me.IF1Lbl.Size = New System.Drawing.Size(50, 13)
        Me.IF1Lbl.TabIndex = 18
        Me.IF1Lbl.Text = "IF1Lbl"
        '
        'IMLbl
        '
        Me.IMLbl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.IMLbl.Location = New System.Drawing.Point(79, 202)
        Me.IMLbl.Name = "IMLbl"
        Me.IMLbl.Size = New System.Drawing.Size(50, 13)
        Me.IMLbl.TabIndex = 17
        Me.IMLbl.Text = "IMLbl"
        '
        'HL2Lbl
        '
        Me.HL2Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HL2Lbl.Location = New System.Drawing.Point(79, 107)
        Me.HL2Lbl.Name = "HL2Lbl"
        Me.HL2Lbl.Size = New System.Drawing.Size(50, 13)
        Me.HL2Lbl.TabIndex = 15
        Me.HL2Lbl.Text = "HL2Lbl"
        '
        'DE2Lbl
        '
        Me.DE2Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DE2Lbl.Location = New System.Drawing.Point(79, 84)
        Me.DE2Lbl.Name = "DE2Lbl"
        Me.DE2Lbl.Size = New System.Drawing.Size(50, 13)
        Me.DE2Lbl.TabIndex = 14
        Me.DE2Lbl.Text = "DE2Lbl"
        '
        'BC2Lbl
        '
        Me.BC2Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BC2Lbl.Location = New System.Drawing.Point(77, 60)
        Me.BC2Lbl.Name = "BC2Lbl"
        Me.BC2Lbl.Size = New System.Drawing.Size(50, 13)
        Me.BC2Lbl.TabIndex = 13
        Me.BC2Lbl.Text = "BC2Lbl"
        '
        'AF2Lbl
        '
        Me.AF2Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AF2Lbl.Location = New System.Drawing.Point(77, 36)
        Me.AF2Lbl.Name = "AF2Lbl"
        Me.AF2Lbl.Size = New System.Drawing.Size(50, 13)
        Me.AF2Lbl.TabIndex = 12
        Me.AF2Lbl.Text = "AF2Lbl"
        '
        'IYLbl
        '
        Me.IYLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.IYLbl.Location = New System.Drawing.Point(79, 131)
        Me.IYLbl.Name = "IYLbl"
        Me.IYLbl.Size = New System.Drawing.Size(50, 13)
        Me.IYLbl.TabIndex = 11
        Me.IYLbl.Text = "IYLbl"
        '
        'IXLbl
        '
        Me.IXLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.IXLbl.Location = New System.Drawing.Point(13, 131)
        Me.IXLbl.Name = "IXLbl"
        Me.IXLbl.Size = New System.Drawing.Size(50, 13)
        Me.IXLbl.TabIndex = 10
        Me.IXLbl.Text = "IXLbl"
        '
        'RLbl
        '
        Me.RLbl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.RLbl.Location = New System.Drawing.Point(79, 178)
        Me.RLbl.Name = "RLbl"
        Me.RLbl.Size = New System.Drawing.Size(50, 13)
        Me.RLbl.TabIndex = 8
        Me.RLbl.Text = "RLbl"
        '
        'ILbl
        '
        Me.ILbl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ILbl.Location = New System.Drawing.Point(79, 154)
        Me.ILbl.Name = "ILbl"
        Me.ILbl.Size = New System.Drawing.Size(50, 13)
        Me.ILbl.TabIndex = 7
        Me.ILbl.Text = "ILbl"
        '
        'HLLbl
        '
        Me.HLLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HLLbl.Location = New System.Drawing.Point(13, 107)
        Me.HLLbl.Name = "HLLbl"
        Me.HLLbl.Size = New System.Drawing.Size(50, 13)
        Me.HLLbl.TabIndex = 5
        Me.HLLbl.Text = "HLLbl"
        '
        'DELbl
        '
        Me.DELbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DELbl.Location = New System.Drawing.Point(13, 84)
        Me.DELbl.Name = "DELbl"
        Me.DELbl.Size = New System.Drawing.Size(50, 13)
        Me.DELbl.TabIndex = 4
        Me.DELbl.Text = "DELbl"
        '
        'BCLbl
        '
        Me.BCLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BCLbl.Location = New System.Drawing.Point(13, 60)
        Me.BCLbl.Name = "BCLbl"
        Me.BCLbl.Size = New System.Drawing.Size(50, 13)
        Me.BCLbl.TabIndex = 3
        Me.BCLbl.Text = "BCLbl"
        '
        'AFLbl
        '
        Me.AFLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AFLbl.Location = New System.Drawing.Point(13, 36)
        Me.AFLbl.Name = "AFLbl"
        Me.AFLbl.Size = New System.Drawing.Size(50, 13)
        Me.AFLbl.TabIndex = 2
        Me.AFLbl.Text = "AFLbl"
        '
        'SPLbl
        '
        Me.SPLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SPLbl.Location = New System.Drawing.Point(77, 12)
        Me.SPLbl.Name = "SPLbl"
        Me.SPLbl.Size = New System.Drawing.Size(50, 13)
        Me.SPLbl.TabIndex = 1
        Me.SPLbl.Text = "SPLbl"
        '
        'PCLbl
        '
        Me.PCLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PCLbl.Location = New System.Drawing.Point(13, 12)
        Me.PCLbl.Name = "PCLbl"
        Me.PCLbl.Size = New System.Drawing.Size(50, 13)
        Me.PCLbl.TabIndex = 0
        Me.PCLbl.Text = "PCLbl"
        '
        'vnMSX2Frm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 716)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MsxPnl)
        Me.Controls.Add(Me.ScrnMSX)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "vnMSX2Frm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "vnMSX2"
        Me.MsxPnl.ResumeLayout(False)
        CType(Me.ScrnMSX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents MsxPnl As System.Windows.Forms.Panel
    Private WithEvents DiskBBtn As System.Windows.Forms.Button
    Private WithEvents DiskABtn As System.Windows.Forms.Button
    Private WithEvents ScreenModeLbl As System.Windows.Forms.Label
    Private WithEvents MsxExecLbl As System.Windows.Forms.Label
    Private WithEvents ExitBtn As System.Windows.Forms.Button
    Private WithEvents SetsBtn As System.Windows.Forms.Button
    Private WithEvents ClearBtn As System.Windows.Forms.Button
    Private WithEvents StopBtn As System.Windows.Forms.Button
    Private WithEvents StartBtn As System.Windows.Forms.Button
    Private WithEvents ScrnMSX As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CLbl As System.Windows.Forms.Label
    Friend WithEvents NLbl As System.Windows.Forms.Label
    Friend WithEvents PLbl As System.Windows.Forms.Label
    Friend WithEvents XLbl As System.Windows.Forms.Label
    Friend WithEvents HLbl As System.Windows.Forms.Label
    Friend WithEvents YLbl As System.Windows.Forms.Label
    Friend WithEvents ZLbl As System.Windows.Forms.Label
    Friend WithEvents SLbl As System.Windows.Forms.Label
    Friend WithEvents IF2Lbl As System.Windows.Forms.Label
    Friend WithEvents IF1Lbl As System.Windows.Forms.Label
    Friend WithEvents IMLbl As System.Windows.Forms.Label
    Friend WithEvents HL2Lbl As System.Windows.Forms.Label
    Friend WithEvents DE2Lbl As System.Windows.Forms.Label
    Friend WithEvents BC2Lbl As System.Windows.Forms.Label
    Friend WithEvents AF2Lbl As System.Windows.Forms.Label
    Friend WithEvents IYLbl As System.Windows.Forms.Label
    Friend WithEvents IXLbl As System.Windows.Forms.Label
    Friend WithEvents RLbl As System.Windows.Forms.Label
    Friend WithEvents ILbl As System.Windows.Forms.Label
    Friend WithEvents HLLbl As System.Windows.Forms.Label
    Friend WithEvents DELbl As System.Windows.Forms.Label
    Friend WithEvents BCLbl As System.Windows.Forms.Label
    Friend WithEvents AFLbl As System.Windows.Forms.Label
    Friend WithEvents SPLbl As System.Windows.Forms.Label
    Friend WithEvents PCLbl As System.Windows.Forms.Label

End Class
