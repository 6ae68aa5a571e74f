<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInfoSystem
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoSystem))
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtErrNum = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtSMTPAddr = New System.Windows.Forms.TextBox()
        Me.TxtSMTPUser = New System.Windows.Forms.TextBox()
        Me.TxtSMTPPass = New System.Windows.Forms.TextBox()
        Me.TxtSendMailAddr = New System.Windows.Forms.TextBox()
        Me.TxtThreadNum = New System.Windows.Forms.TextBox()
        Me.ChkSendMailErr = New System.Windows.Forms.CheckBox()
        Me.ChkSendMailOK = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ChkSerchHistory = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ChkErrHistory = New System.Windows.Forms.CheckBox()
        Me.CmdSendTest = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtFromMailAddr = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ChkSMTPSSL = New System.Windows.Forms.CheckBox()
        Me.TxtInterval = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ChkAutoRun = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TxtRecoverInterval = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.lbl = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ChkStartStop = New System.Windows.Forms.CheckBox()
        Me.TxtLogFileDays = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtErrRetryNum = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TxtSMTPPort = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.ChkSendMailStat = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TxtSendHH = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TxtResponseTime = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CmdEdit
        '
        Me.CmdEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdEdit.Location = New System.Drawing.Point(334, 6)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(75, 23)
        Me.CmdEdit.TabIndex = 3
        Me.CmdEdit.TabStop = False
        Me.CmdEdit.Text = "更新"
        Me.CmdEdit.UseVisualStyleBackColor = False
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.Color.Silver
        Me.CmdCancel.Location = New System.Drawing.Point(419, 6)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.TabStop = False
        Me.CmdCancel.Text = "キャンセル"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 12)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "■メール設定"
        '
        'TxtErrNum
        '
        Me.TxtErrNum.Location = New System.Drawing.Point(156, 59)
        Me.TxtErrNum.Name = "TxtErrNum"
        Me.TxtErrNum.Size = New System.Drawing.Size(40, 19)
        Me.TxtErrNum.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 12)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "メール送信"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 12)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "NG送信連続回数"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 283)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 12)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "■その他設定"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(24, 327)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 12)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "スレッド数(1～9)"
        '
        'TxtSMTPAddr
        '
        Me.TxtSMTPAddr.Location = New System.Drawing.Point(156, 80)
        Me.TxtSMTPAddr.Name = "TxtSMTPAddr"
        Me.TxtSMTPAddr.Size = New System.Drawing.Size(194, 19)
        Me.TxtSMTPAddr.TabIndex = 2
        '
        'TxtSMTPUser
        '
        Me.TxtSMTPUser.Location = New System.Drawing.Point(157, 101)
        Me.TxtSMTPUser.Name = "TxtSMTPUser"
        Me.TxtSMTPUser.Size = New System.Drawing.Size(142, 19)
        Me.TxtSMTPUser.TabIndex = 3
        '
        'TxtSMTPPass
        '
        Me.TxtSMTPPass.Location = New System.Drawing.Point(157, 121)
        Me.TxtSMTPPass.Name = "TxtSMTPPass"
        Me.TxtSMTPPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSMTPPass.Size = New System.Drawing.Size(142, 19)
        Me.TxtSMTPPass.TabIndex = 4
        '
        'TxtSendMailAddr
        '
        Me.TxtSendMailAddr.Location = New System.Drawing.Point(157, 170)
        Me.TxtSendMailAddr.Multiline = True
        Me.TxtSendMailAddr.Name = "TxtSendMailAddr"
        Me.TxtSendMailAddr.Size = New System.Drawing.Size(336, 60)
        Me.TxtSendMailAddr.TabIndex = 6
        '
        'TxtThreadNum
        '
        Me.TxtThreadNum.Location = New System.Drawing.Point(156, 325)
        Me.TxtThreadNum.Name = "TxtThreadNum"
        Me.TxtThreadNum.Size = New System.Drawing.Size(40, 19)
        Me.TxtThreadNum.TabIndex = 21
        '
        'ChkSendMailErr
        '
        Me.ChkSendMailErr.AutoSize = True
        Me.ChkSendMailErr.Location = New System.Drawing.Point(156, 39)
        Me.ChkSendMailErr.Name = "ChkSendMailErr"
        Me.ChkSendMailErr.Size = New System.Drawing.Size(103, 16)
        Me.ChkSendMailErr.TabIndex = 64
        Me.ChkSendMailErr.TabStop = False
        Me.ChkSendMailErr.Text = "障害時送信する"
        Me.ChkSendMailErr.UseVisualStyleBackColor = True
        '
        'ChkSendMailOK
        '
        Me.ChkSendMailOK.AutoSize = True
        Me.ChkSendMailOK.Location = New System.Drawing.Point(276, 39)
        Me.ChkSendMailOK.Name = "ChkSendMailOK"
        Me.ChkSendMailOK.Size = New System.Drawing.Size(103, 16)
        Me.ChkSendMailOK.TabIndex = 65
        Me.ChkSendMailOK.TabStop = False
        Me.ChkSendMailOK.Text = "回復時送信する"
        Me.ChkSendMailOK.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(25, 393)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 12)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "履歴を残す"
        '
        'ChkSerchHistory
        '
        Me.ChkSerchHistory.AutoSize = True
        Me.ChkSerchHistory.Location = New System.Drawing.Point(156, 392)
        Me.ChkSerchHistory.Name = "ChkSerchHistory"
        Me.ChkSerchHistory.Size = New System.Drawing.Size(103, 16)
        Me.ChkSerchHistory.TabIndex = 67
        Me.ChkSerchHistory.TabStop = False
        Me.ChkSerchHistory.Text = "調査履歴を残す"
        Me.ChkSerchHistory.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 412)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(97, 12)
        Me.Label13.TabIndex = 68
        Me.Label13.Text = "履歴保持期間(日)"
        '
        'ChkErrHistory
        '
        Me.ChkErrHistory.AutoSize = True
        Me.ChkErrHistory.Location = New System.Drawing.Point(265, 392)
        Me.ChkErrHistory.Name = "ChkErrHistory"
        Me.ChkErrHistory.Size = New System.Drawing.Size(106, 16)
        Me.ChkErrHistory.TabIndex = 69
        Me.ChkErrHistory.TabStop = False
        Me.ChkErrHistory.Text = "エラー履歴を残す"
        Me.ChkErrHistory.UseVisualStyleBackColor = True
        '
        'CmdSendTest
        '
        Me.CmdSendTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSendTest.Location = New System.Drawing.Point(418, 80)
        Me.CmdSendTest.Name = "CmdSendTest"
        Me.CmdSendTest.Size = New System.Drawing.Size(75, 42)
        Me.CmdSendTest.TabIndex = 70
        Me.CmdSendTest.TabStop = False
        Me.CmdSendTest.Text = "送信テスト"
        Me.CmdSendTest.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 252)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 12)
        Me.Label14.TabIndex = 71
        Me.Label14.Text = "送信元メールアドレス"
        '
        'TxtFromMailAddr
        '
        Me.TxtFromMailAddr.Location = New System.Drawing.Point(157, 250)
        Me.TxtFromMailAddr.Name = "TxtFromMailAddr"
        Me.TxtFromMailAddr.Size = New System.Drawing.Size(222, 19)
        Me.TxtFromMailAddr.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(155, 233)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(171, 12)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "※　複数指定は、,(カンマ)で区切る"
        '
        'ChkSMTPSSL
        '
        Me.ChkSMTPSSL.AutoSize = True
        Me.ChkSMTPSSL.Location = New System.Drawing.Point(159, 144)
        Me.ChkSMTPSSL.Name = "ChkSMTPSSL"
        Me.ChkSMTPSSL.Size = New System.Drawing.Size(96, 16)
        Me.ChkSMTPSSL.TabIndex = 74
        Me.ChkSMTPSSL.TabStop = False
        Me.ChkSMTPSSL.Text = "SSLを使用する"
        Me.ChkSMTPSSL.UseVisualStyleBackColor = True
        '
        'TxtInterval
        '
        Me.TxtInterval.Location = New System.Drawing.Point(156, 303)
        Me.TxtInterval.Name = "TxtInterval"
        Me.TxtInterval.Size = New System.Drawing.Size(40, 19)
        Me.TxtInterval.TabIndex = 20
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(25, 307)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(73, 12)
        Me.Label16.TabIndex = 76
        Me.Label16.Text = "調査間隔(分)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(24, 433)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(113, 12)
        Me.Label17.TabIndex = 77
        Me.Label17.Text = "起動時自動実行設定"
        '
        'ChkAutoRun
        '
        Me.ChkAutoRun.AutoSize = True
        Me.ChkAutoRun.Location = New System.Drawing.Point(156, 432)
        Me.ChkAutoRun.Name = "ChkAutoRun"
        Me.ChkAutoRun.Size = New System.Drawing.Size(91, 16)
        Me.ChkAutoRun.TabIndex = 78
        Me.ChkAutoRun.TabStop = False
        Me.ChkAutoRun.Text = "自動実行する"
        Me.ChkAutoRun.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 12)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "SMTPサーバーアドレス"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(25, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 12)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "STMPユーザー"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(25, 124)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 12)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "STMPパスワード"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 170)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 12)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "通知先メールアドレス"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 145)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 12)
        Me.Label15.TabIndex = 73
        Me.Label15.Text = "SMTP SSLの使用"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label31.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label31.Location = New System.Drawing.Point(-3, 429)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(21, 22)
        Me.Label31.TabIndex = 97
        Me.Label31.Text = "Label31"
        Me.Label31.Visible = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label32.Location = New System.Drawing.Point(-3, 408)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(21, 22)
        Me.Label32.TabIndex = 96
        Me.Label32.Text = "Label32"
        Me.Label32.Visible = False
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label33.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label33.Location = New System.Drawing.Point(-3, 387)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(21, 22)
        Me.Label33.TabIndex = 95
        Me.Label33.Text = "Label33"
        Me.Label33.Visible = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label34.Location = New System.Drawing.Point(-3, 366)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(21, 22)
        Me.Label34.TabIndex = 94
        Me.Label34.Text = "Label18"
        Me.Label34.Visible = False
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label35.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label35.Location = New System.Drawing.Point(-3, 345)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(21, 22)
        Me.Label35.TabIndex = 93
        Me.Label35.Text = "Label35"
        Me.Label35.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(255, 433)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(73, 12)
        Me.Label36.TabIndex = 98
        Me.Label36.Text = "回復間隔(分)"
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label37.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label37.Location = New System.Drawing.Point(-3, 450)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(21, 22)
        Me.Label37.TabIndex = 99
        Me.Label37.Text = "Label37"
        Me.Label37.Visible = False
        '
        'TxtRecoverInterval
        '
        Me.TxtRecoverInterval.Location = New System.Drawing.Point(334, 430)
        Me.TxtRecoverInterval.Name = "TxtRecoverInterval"
        Me.TxtRecoverInterval.Size = New System.Drawing.Size(40, 19)
        Me.TxtRecoverInterval.TabIndex = 25
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(48, 450)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(416, 12)
        Me.Label38.TabIndex = 101
        Me.Label38.Text = "※　起動時自動実行設定で、""監視停止""としたときに監視を開始するまでの回復時間"
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbl.Location = New System.Drawing.Point(-3, 40)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(21, 22)
        Me.lbl.TabIndex = 79
        Me.lbl.Text = "Label18"
        Me.lbl.Visible = False
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label18.Location = New System.Drawing.Point(-3, 61)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(21, 22)
        Me.Label18.TabIndex = 80
        Me.Label18.Text = "Label18"
        Me.Label18.Visible = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label20.Location = New System.Drawing.Point(-3, 82)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 22)
        Me.Label20.TabIndex = 81
        Me.Label20.Text = "Label18"
        Me.Label20.Visible = False
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label19.Location = New System.Drawing.Point(-3, 103)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(21, 22)
        Me.Label19.TabIndex = 82
        Me.Label19.Text = "Label19"
        Me.Label19.Visible = False
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Location = New System.Drawing.Point(-3, 124)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 22)
        Me.Label24.TabIndex = 83
        Me.Label24.Text = "Label18"
        Me.Label24.Visible = False
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Location = New System.Drawing.Point(-3, 145)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 22)
        Me.Label23.TabIndex = 84
        Me.Label23.Text = "Label23"
        Me.Label23.Visible = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Location = New System.Drawing.Point(-3, 166)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(21, 22)
        Me.Label22.TabIndex = 85
        Me.Label22.Text = "Label18"
        Me.Label22.Visible = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label21.Location = New System.Drawing.Point(-3, 187)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(21, 22)
        Me.Label21.TabIndex = 86
        Me.Label21.Text = "Label21"
        Me.Label21.Visible = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label28.Location = New System.Drawing.Point(-3, 208)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(21, 22)
        Me.Label28.TabIndex = 87
        Me.Label28.Text = "Label18"
        Me.Label28.Visible = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label27.Location = New System.Drawing.Point(-3, 229)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 22)
        Me.Label27.TabIndex = 88
        Me.Label27.Text = "Label27"
        Me.Label27.Visible = False
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label26.Location = New System.Drawing.Point(-3, 250)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(21, 22)
        Me.Label26.TabIndex = 89
        Me.Label26.Text = "Label18"
        Me.Label26.Visible = False
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(-3, 282)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(21, 22)
        Me.Label25.TabIndex = 90
        Me.Label25.Text = "Label25"
        Me.Label25.Visible = False
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label29.Location = New System.Drawing.Point(-3, 303)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(21, 22)
        Me.Label29.TabIndex = 91
        Me.Label29.Text = "Label29"
        Me.Label29.Visible = False
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label30.Location = New System.Drawing.Point(-3, 324)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(21, 22)
        Me.Label30.TabIndex = 92
        Me.Label30.Text = "Label30"
        Me.Label30.Visible = False
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label39.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label39.Location = New System.Drawing.Point(-3, 471)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(21, 22)
        Me.Label39.TabIndex = 102
        Me.Label39.Text = "Label39"
        Me.Label39.Visible = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(24, 475)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(61, 12)
        Me.Label40.TabIndex = 103
        Me.Label40.Text = "起動と終了"
        '
        'ChkStartStop
        '
        Me.ChkStartStop.AutoSize = True
        Me.ChkStartStop.Location = New System.Drawing.Point(157, 475)
        Me.ChkStartStop.Name = "ChkStartStop"
        Me.ChkStartStop.Size = New System.Drawing.Size(226, 16)
        Me.ChkStartStop.TabIndex = 104
        Me.ChkStartStop.TabStop = False
        Me.ChkStartStop.Text = "アプリ起動と終了時には、通知メールを送る"
        Me.ChkStartStop.UseVisualStyleBackColor = True
        '
        'TxtLogFileDays
        '
        Me.TxtLogFileDays.Location = New System.Drawing.Point(156, 409)
        Me.TxtLogFileDays.Name = "TxtLogFileDays"
        Me.TxtLogFileDays.Size = New System.Drawing.Size(40, 19)
        Me.TxtLogFileDays.TabIndex = 24
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label41.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label41.Location = New System.Drawing.Point(-3, 492)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(21, 22)
        Me.Label41.TabIndex = 105
        Me.Label41.Text = "Label41"
        Me.Label41.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 349)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 12)
        Me.Label3.TabIndex = 106
        Me.Label3.Text = "リトライ回数(1～9)"
        '
        'TxtErrRetryNum
        '
        Me.TxtErrRetryNum.Location = New System.Drawing.Point(156, 346)
        Me.TxtErrRetryNum.Name = "TxtErrRetryNum"
        Me.TxtErrRetryNum.Size = New System.Drawing.Size(40, 19)
        Me.TxtErrRetryNum.TabIndex = 22
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label42.Location = New System.Drawing.Point(202, 349)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(186, 12)
        Me.Label42.TabIndex = 108
        Me.Label42.Text = "※　一回の調査でのエラーリトライ回数"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(79, 182)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(247, 44)
        Me.lblMessage.TabIndex = 109
        Me.lblMessage.Text = "テストメール送信中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessage.Visible = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(268, 145)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(60, 12)
        Me.Label43.TabIndex = 110
        Me.Label43.Text = "SMTP Port"
        '
        'TxtSMTPPort
        '
        Me.TxtSMTPPort.Location = New System.Drawing.Point(334, 141)
        Me.TxtSMTPPort.Name = "TxtSMTPPort"
        Me.TxtSMTPPort.Size = New System.Drawing.Size(40, 19)
        Me.TxtSMTPPort.TabIndex = 5
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(380, 144)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(113, 12)
        Me.Label44.TabIndex = 112
        Me.Label44.Text = "※ Gmailのときは、587"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(24, 497)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(57, 12)
        Me.Label45.TabIndex = 113
        Me.Label45.Text = "稼働メール"
        '
        'ChkSendMailStat
        '
        Me.ChkSendMailStat.AutoSize = True
        Me.ChkSendMailStat.Location = New System.Drawing.Point(157, 496)
        Me.ChkSendMailStat.Name = "ChkSendMailStat"
        Me.ChkSendMailStat.Size = New System.Drawing.Size(67, 16)
        Me.ChkSendMailStat.TabIndex = 114
        Me.ChkSendMailStat.TabStop = False
        Me.ChkSendMailStat.Text = "送信する"
        Me.ChkSendMailStat.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(255, 497)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(53, 12)
        Me.Label46.TabIndex = 115
        Me.Label46.Text = "送信時間"
        '
        'TxtSendHH
        '
        Me.TxtSendHH.Location = New System.Drawing.Point(334, 494)
        Me.TxtSendHH.Name = "TxtSendHH"
        Me.TxtSendHH.Size = New System.Drawing.Size(40, 19)
        Me.TxtSendHH.TabIndex = 26
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label47.Location = New System.Drawing.Point(48, 523)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(340, 12)
        Me.Label47.TabIndex = 117
        Me.Label47.Text = "※　一日一回、定期的に本ツールが稼働・監視していることをメールする"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(376, 497)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(73, 12)
        Me.Label48.TabIndex = 118
        Me.Label48.Text = "時にメールする"
        '
        'TxtResponseTime
        '
        Me.TxtResponseTime.Location = New System.Drawing.Point(156, 367)
        Me.TxtResponseTime.Name = "TxtResponseTime"
        Me.TxtResponseTime.Size = New System.Drawing.Size(40, 19)
        Me.TxtResponseTime.TabIndex = 23
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(24, 370)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(73, 12)
        Me.Label49.TabIndex = 120
        Me.Label49.Text = "応答時間(秒)"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label50.Location = New System.Drawing.Point(202, 370)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(156, 12)
        Me.Label50.TabIndex = 121
        Me.Label50.Text = "※　180～600秒(あまり短いと...)"
        '
        'frmInfoSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 561)
        Me.Controls.Add(Me.Label50)
        Me.Controls.Add(Me.TxtResponseTime)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.TxtSendHH)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.ChkSendMailStat)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.TxtSMTPPort)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.TxtErrRetryNum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.TxtLogFileDays)
        Me.Controls.Add(Me.ChkStartStop)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.TxtRecoverInterval)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.ChkAutoRun)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TxtInterval)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.ChkSMTPSSL)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtFromMailAddr)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.CmdSendTest)
        Me.Controls.Add(Me.ChkErrHistory)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ChkSerchHistory)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ChkSendMailOK)
        Me.Controls.Add(Me.ChkSendMailErr)
        Me.Controls.Add(Me.TxtThreadNum)
        Me.Controls.Add(Me.TxtSendMailAddr)
        Me.Controls.Add(Me.TxtSMTPPass)
        Me.Controls.Add(Me.TxtSMTPUser)
        Me.Controls.Add(Me.TxtSMTPAddr)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtErrNum)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.CmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfoSystem"
        Me.ShowInTaskbar = False
        Me.Text = "設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdEdit As Button
    Friend WithEvents CmdCancel As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtErrNum As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TxtSMTPAddr As TextBox
    Friend WithEvents TxtSMTPUser As TextBox
    Friend WithEvents TxtSMTPPass As TextBox
    Friend WithEvents TxtSendMailAddr As TextBox
    Friend WithEvents TxtThreadNum As TextBox
    Friend WithEvents ChkSendMailErr As CheckBox
    Friend WithEvents ChkSendMailOK As CheckBox
    Friend WithEvents Label12 As Label
    Friend WithEvents ChkSerchHistory As CheckBox
    Friend WithEvents Label13 As Label
    Friend WithEvents ChkErrHistory As CheckBox
    Friend WithEvents CmdSendTest As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents TxtFromMailAddr As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ChkSMTPSSL As CheckBox
    Friend WithEvents TxtInterval As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents ChkAutoRun As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents TxtRecoverInterval As TextBox
    Friend WithEvents Label38 As Label
    Friend WithEvents lbl As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents ChkStartStop As CheckBox
    Friend WithEvents TxtLogFileDays As TextBox
    Friend WithEvents Label41 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TxtErrRetryNum As TextBox
    Friend WithEvents Label42 As Label
    Friend WithEvents lblMessage As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents TxtSMTPPort As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents ChkSendMailStat As CheckBox
    Friend WithEvents Label46 As Label
    Friend WithEvents TxtSendHH As TextBox
    Friend WithEvents Label47 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents TxtResponseTime As TextBox
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
End Class
