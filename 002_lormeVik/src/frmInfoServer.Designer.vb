Partial Class frmInfoServer
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoServer))
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.lblServerid = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChkFTP = New System.Windows.Forms.CheckBox()
        Me.ChkHTTP = New System.Windows.Forms.CheckBox()
        Me.ChkOracle = New System.Windows.Forms.CheckBox()
        Me.ChkPING = New System.Windows.Forms.CheckBox()
        Me.ChkPOP3 = New System.Windows.Forms.CheckBox()
        Me.ChkSQLServer = New System.Windows.Forms.CheckBox()
        Me.TxtFTPUser = New System.Windows.Forms.TextBox()
        Me.TxtFTPPass = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtDisplayName = New System.Windows.Forms.TextBox()
        Me.TxtIpAddr = New System.Windows.Forms.TextBox()
        Me.CmbYaku = New System.Windows.Forms.ComboBox()
        Me.TxtOraclePass = New System.Windows.Forms.TextBox()
        Me.TxtOracleUser = New System.Windows.Forms.TextBox()
        Me.TxtPOP3Pass = New System.Windows.Forms.TextBox()
        Me.TxtPOP3User = New System.Windows.Forms.TextBox()
        Me.TxtSQLServerPass = New System.Windows.Forms.TextBox()
        Me.TxtSQLServerUser = New System.Windows.Forms.TextBox()
        Me.TxtSQLServerConnectDB = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblMakeDate = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblUpDate = New System.Windows.Forms.Label()
        Me.ChkStopWatch = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ChkFileShare = New System.Windows.Forms.CheckBox()
        Me.TxtShare = New System.Windows.Forms.TextBox()
        Me.TxtPOP3Port = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtOracleDataSource = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lbl = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtSystemName = New System.Windows.Forms.TextBox()
        Me.TxtHttp = New System.Windows.Forms.TextBox()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanOutOf = New System.Windows.Forms.Panel()
        Me.ChkOutOfDisk = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfPostgre = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfRDP = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TxtToMM02 = New System.Windows.Forms.TextBox()
        Me.TxtToHH02 = New System.Windows.Forms.TextBox()
        Me.TxtFromMM02 = New System.Windows.Forms.TextBox()
        Me.TxtFromHH02 = New System.Windows.Forms.TextBox()
        Me.ChkOutOf02 = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfCPU = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekSuAllTime = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekSaAllTime = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekFrAllTime = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekThAllTime = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekWeAllTime = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekTuAllTime = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekMoAllTime = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ChkOutOfEventLog = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfMySQL = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfSMTP = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ChkOutOfFTP = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfHTTP = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfOracle = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfPING = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfPOP3 = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfSQLServer = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfFileShare = New System.Windows.Forms.CheckBox()
        Me.ChkOutOf = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekSu = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekSa = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekFr = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekTh = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekWe = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekTu = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekMo = New System.Windows.Forms.CheckBox()
        Me.ChkOutOfWeekAll = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TxtToMM = New System.Windows.Forms.TextBox()
        Me.TxtToHH = New System.Windows.Forms.TextBox()
        Me.TxtFromMM = New System.Windows.Forms.TextBox()
        Me.TxtFromHH = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CmdCloseOutOf = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CmdOutOf = New System.Windows.Forms.Button()
        Me.PanBase = New System.Windows.Forms.Panel()
        Me.CmdConnNetShare = New System.Windows.Forms.Button()
        Me.TxtPostgrePort = New System.Windows.Forms.TextBox()
        Me.CmdConnPostgre = New System.Windows.Forms.Button()
        Me.TxtPostgreUser = New System.Windows.Forms.TextBox()
        Me.TxtPostgrePass = New System.Windows.Forms.TextBox()
        Me.TxtPostgreConnectDB = New System.Windows.Forms.TextBox()
        Me.chkPostgre = New System.Windows.Forms.CheckBox()
        Me.TxtMySQLPort = New System.Windows.Forms.TextBox()
        Me.TxtSQLServerPort = New System.Windows.Forms.TextBox()
        Me.TxtOraclePort = New System.Windows.Forms.TextBox()
        Me.CmdConnPOP = New System.Windows.Forms.Button()
        Me.txtHostName = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cmbVM = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkPassDisplay = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtRemoteConnectID = New System.Windows.Forms.TextBox()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtRDPH = New System.Windows.Forms.TextBox()
        Me.txtRDPW = New System.Windows.Forms.TextBox()
        Me.cmdViewPW = New System.Windows.Forms.Button()
        Me.txtPasswordRDP = New System.Windows.Forms.TextBox()
        Me.cmdRDPConnect = New System.Windows.Forms.Button()
        Me.ChkRDPConnect = New System.Windows.Forms.CheckBox()
        Me.chkRemote = New System.Windows.Forms.CheckBox()
        Me.txtCommunityNm = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cmdSNMP = New System.Windows.Forms.Button()
        Me.ChkSNMP = New System.Windows.Forms.CheckBox()
        Me.CmdConnEventLog = New System.Windows.Forms.Button()
        Me.TxtEventLogUser = New System.Windows.Forms.TextBox()
        Me.TxtEventLogPass = New System.Windows.Forms.TextBox()
        Me.ChkEventLog = New System.Windows.Forms.CheckBox()
        Me.CmdHTTP = New System.Windows.Forms.Button()
        Me.CmdConnMySQL = New System.Windows.Forms.Button()
        Me.TxtMySQLUser = New System.Windows.Forms.TextBox()
        Me.TxtMySQLPass = New System.Windows.Forms.TextBox()
        Me.TxtMySQLConnectDB = New System.Windows.Forms.TextBox()
        Me.ChkMySQL = New System.Windows.Forms.CheckBox()
        Me.CmdConnSMTP = New System.Windows.Forms.Button()
        Me.TxtSMTPPort = New System.Windows.Forms.TextBox()
        Me.ChkSMTPSSL = New System.Windows.Forms.CheckBox()
        Me.ChkSMTP = New System.Windows.Forms.CheckBox()
        Me.TxtSMTPUser = New System.Windows.Forms.TextBox()
        Me.TxtSMTPPass = New System.Windows.Forms.TextBox()
        Me.CmdConnFTP = New System.Windows.Forms.Button()
        Me.CmdConnSQLServer = New System.Windows.Forms.Button()
        Me.CmdConnOra = New System.Windows.Forms.Button()
        Me.lblOutOf = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lblOK_SNMP = New System.Windows.Forms.Label()
        Me.objStatus.SuspendLayout()
        Me.PanOutOf.SuspendLayout()
        Me.PanBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.Color.Silver
        Me.CmdCancel.Location = New System.Drawing.Point(492, 3)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(66, 29)
        Me.CmdCancel.TabIndex = 0
        Me.CmdCancel.TabStop = False
        Me.CmdCancel.Text = "閉じる"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdEdit
        '
        Me.CmdEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdEdit.Location = New System.Drawing.Point(413, 3)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(66, 29)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.TabStop = False
        Me.CmdEdit.Text = "更新"
        Me.CmdEdit.UseVisualStyleBackColor = False
        '
        'lblServerid
        '
        Me.lblServerid.BackColor = System.Drawing.Color.Navy
        Me.lblServerid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblServerid.ForeColor = System.Drawing.Color.White
        Me.lblServerid.Location = New System.Drawing.Point(104, 3)
        Me.lblServerid.Name = "lblServerid"
        Me.lblServerid.Size = New System.Drawing.Size(127, 24)
        Me.lblServerid.TabIndex = 10
        Me.lblServerid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(32, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "表示名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(44, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "役割"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(209, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "IPアドレス"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "稼働確認項目"
        '
        'ChkFTP
        '
        Me.ChkFTP.AutoSize = True
        Me.ChkFTP.Location = New System.Drawing.Point(8, 205)
        Me.ChkFTP.Name = "ChkFTP"
        Me.ChkFTP.Size = New System.Drawing.Size(45, 16)
        Me.ChkFTP.TabIndex = 210
        Me.ChkFTP.TabStop = False
        Me.ChkFTP.Text = "FTP"
        Me.ChkFTP.UseVisualStyleBackColor = True
        '
        'ChkHTTP
        '
        Me.ChkHTTP.AutoSize = True
        Me.ChkHTTP.Location = New System.Drawing.Point(8, 226)
        Me.ChkHTTP.Name = "ChkHTTP"
        Me.ChkHTTP.Size = New System.Drawing.Size(53, 16)
        Me.ChkHTTP.TabIndex = 220
        Me.ChkHTTP.TabStop = False
        Me.ChkHTTP.Text = "HTTP"
        Me.ChkHTTP.UseVisualStyleBackColor = True
        '
        'ChkOracle
        '
        Me.ChkOracle.AutoSize = True
        Me.ChkOracle.Location = New System.Drawing.Point(8, 312)
        Me.ChkOracle.Name = "ChkOracle"
        Me.ChkOracle.Size = New System.Drawing.Size(57, 16)
        Me.ChkOracle.TabIndex = 260
        Me.ChkOracle.TabStop = False
        Me.ChkOracle.Text = "Oracle"
        Me.ChkOracle.UseVisualStyleBackColor = True
        '
        'ChkPING
        '
        Me.ChkPING.AutoSize = True
        Me.ChkPING.Location = New System.Drawing.Point(8, 247)
        Me.ChkPING.Name = "ChkPING"
        Me.ChkPING.Size = New System.Drawing.Size(50, 16)
        Me.ChkPING.TabIndex = 230
        Me.ChkPING.TabStop = False
        Me.ChkPING.Text = "PING"
        Me.ChkPING.UseVisualStyleBackColor = True
        '
        'ChkPOP3
        '
        Me.ChkPOP3.AutoSize = True
        Me.ChkPOP3.Location = New System.Drawing.Point(8, 269)
        Me.ChkPOP3.Name = "ChkPOP3"
        Me.ChkPOP3.Size = New System.Drawing.Size(52, 16)
        Me.ChkPOP3.TabIndex = 240
        Me.ChkPOP3.TabStop = False
        Me.ChkPOP3.Text = "POP3"
        Me.ChkPOP3.UseVisualStyleBackColor = True
        '
        'ChkSQLServer
        '
        Me.ChkSQLServer.AutoSize = True
        Me.ChkSQLServer.Location = New System.Drawing.Point(8, 334)
        Me.ChkSQLServer.Name = "ChkSQLServer"
        Me.ChkSQLServer.Size = New System.Drawing.Size(82, 16)
        Me.ChkSQLServer.TabIndex = 270
        Me.ChkSQLServer.TabStop = False
        Me.ChkSQLServer.Text = "SQL Server"
        Me.ChkSQLServer.UseVisualStyleBackColor = True
        '
        'TxtFTPUser
        '
        Me.TxtFTPUser.Location = New System.Drawing.Point(92, 203)
        Me.TxtFTPUser.Name = "TxtFTPUser"
        Me.TxtFTPUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtFTPUser.TabIndex = 211
        Me.objToolTip.SetToolTip(Me.TxtFTPUser, "FTP.ユーザー名")
        '
        'TxtFTPPass
        '
        Me.TxtFTPPass.Location = New System.Drawing.Point(212, 203)
        Me.TxtFTPPass.Name = "TxtFTPPass"
        Me.TxtFTPPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtFTPPass.Size = New System.Drawing.Size(112, 19)
        Me.TxtFTPPass.TabIndex = 212
        Me.objToolTip.SetToolTip(Me.TxtFTPPass, "FTP3.パスワード")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(90, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "ユーザー名"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(210, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 12)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "パスワード"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDisplayName
        '
        Me.TxtDisplayName.Location = New System.Drawing.Point(76, 26)
        Me.TxtDisplayName.MaxLength = 50
        Me.TxtDisplayName.Name = "TxtDisplayName"
        Me.TxtDisplayName.Size = New System.Drawing.Size(239, 19)
        Me.TxtDisplayName.TabIndex = 100
        '
        'TxtIpAddr
        '
        Me.TxtIpAddr.Location = New System.Drawing.Point(262, 68)
        Me.TxtIpAddr.MaxLength = 30
        Me.TxtIpAddr.Name = "TxtIpAddr"
        Me.TxtIpAddr.Size = New System.Drawing.Size(127, 19)
        Me.TxtIpAddr.TabIndex = 104
        '
        'CmbYaku
        '
        Me.CmbYaku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbYaku.FormattingEnabled = True
        Me.CmbYaku.Location = New System.Drawing.Point(76, 47)
        Me.CmbYaku.Name = "CmbYaku"
        Me.CmbYaku.Size = New System.Drawing.Size(127, 20)
        Me.CmbYaku.Sorted = True
        Me.CmbYaku.TabIndex = 102
        Me.CmbYaku.TabStop = False
        '
        'TxtOraclePass
        '
        Me.TxtOraclePass.Location = New System.Drawing.Point(212, 310)
        Me.TxtOraclePass.Name = "TxtOraclePass"
        Me.TxtOraclePass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtOraclePass.Size = New System.Drawing.Size(112, 19)
        Me.TxtOraclePass.TabIndex = 262
        Me.objToolTip.SetToolTip(Me.TxtOraclePass, "Oracle.パスワード")
        '
        'TxtOracleUser
        '
        Me.TxtOracleUser.Location = New System.Drawing.Point(92, 310)
        Me.TxtOracleUser.Name = "TxtOracleUser"
        Me.TxtOracleUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtOracleUser.TabIndex = 261
        Me.objToolTip.SetToolTip(Me.TxtOracleUser, "Oracle.ユーザー名")
        '
        'TxtPOP3Pass
        '
        Me.TxtPOP3Pass.Location = New System.Drawing.Point(212, 267)
        Me.TxtPOP3Pass.Name = "TxtPOP3Pass"
        Me.TxtPOP3Pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPOP3Pass.Size = New System.Drawing.Size(112, 19)
        Me.TxtPOP3Pass.TabIndex = 242
        Me.objToolTip.SetToolTip(Me.TxtPOP3Pass, "POP3.パスワード")
        '
        'TxtPOP3User
        '
        Me.TxtPOP3User.Location = New System.Drawing.Point(92, 267)
        Me.TxtPOP3User.Name = "TxtPOP3User"
        Me.TxtPOP3User.Size = New System.Drawing.Size(112, 19)
        Me.TxtPOP3User.TabIndex = 241
        Me.objToolTip.SetToolTip(Me.TxtPOP3User, "POP3.ユーザー名")
        '
        'TxtSQLServerPass
        '
        Me.TxtSQLServerPass.Location = New System.Drawing.Point(212, 332)
        Me.TxtSQLServerPass.Name = "TxtSQLServerPass"
        Me.TxtSQLServerPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSQLServerPass.Size = New System.Drawing.Size(112, 19)
        Me.TxtSQLServerPass.TabIndex = 401
        Me.objToolTip.SetToolTip(Me.TxtSQLServerPass, "SQL Server.パスワード")
        '
        'TxtSQLServerUser
        '
        Me.TxtSQLServerUser.Location = New System.Drawing.Point(92, 332)
        Me.TxtSQLServerUser.Name = "TxtSQLServerUser"
        Me.TxtSQLServerUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtSQLServerUser.TabIndex = 400
        Me.objToolTip.SetToolTip(Me.TxtSQLServerUser, "SQL Server.ユーザー名")
        '
        'TxtSQLServerConnectDB
        '
        Me.TxtSQLServerConnectDB.Location = New System.Drawing.Point(330, 332)
        Me.TxtSQLServerConnectDB.Name = "TxtSQLServerConnectDB"
        Me.TxtSQLServerConnectDB.Size = New System.Drawing.Size(112, 19)
        Me.TxtSQLServerConnectDB.TabIndex = 403
        Me.objToolTip.SetToolTip(Me.TxtSQLServerConnectDB, "SQLServer.接続先データベース")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(324, 166)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(98, 12)
        Me.Label13.TabIndex = 39
        Me.Label13.Text = "接続先データベース"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMakeDate
        '
        Me.lblMakeDate.BackColor = System.Drawing.Color.Navy
        Me.lblMakeDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMakeDate.ForeColor = System.Drawing.Color.White
        Me.lblMakeDate.Location = New System.Drawing.Point(229, 506)
        Me.lblMakeDate.Name = "lblMakeDate"
        Me.lblMakeDate.Size = New System.Drawing.Size(136, 22)
        Me.lblMakeDate.TabIndex = 41
        Me.lblMakeDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(138, 511)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 12)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "作成/変更日"
        '
        'lblUpDate
        '
        Me.lblUpDate.BackColor = System.Drawing.Color.Navy
        Me.lblUpDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUpDate.ForeColor = System.Drawing.Color.White
        Me.lblUpDate.Location = New System.Drawing.Point(371, 506)
        Me.lblUpDate.Name = "lblUpDate"
        Me.lblUpDate.Size = New System.Drawing.Size(136, 22)
        Me.lblUpDate.TabIndex = 43
        Me.lblUpDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkStopWatch
        '
        Me.ChkStopWatch.AutoSize = True
        Me.ChkStopWatch.Location = New System.Drawing.Point(76, 6)
        Me.ChkStopWatch.Name = "ChkStopWatch"
        Me.ChkStopWatch.Size = New System.Drawing.Size(207, 16)
        Me.ChkStopWatch.TabIndex = 105
        Me.ChkStopWatch.TabStop = False
        Me.ChkStopWatch.Text = "監視中止(チェックにより、監視しません)"
        Me.ChkStopWatch.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 12)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "サーバーID"
        '
        'ChkFileShare
        '
        Me.ChkFileShare.AutoSize = True
        Me.ChkFileShare.Location = New System.Drawing.Point(8, 183)
        Me.ChkFileShare.Name = "ChkFileShare"
        Me.ChkFileShare.Size = New System.Drawing.Size(72, 16)
        Me.ChkFileShare.TabIndex = 200
        Me.ChkFileShare.TabStop = False
        Me.ChkFileShare.Text = "FileShare"
        Me.ChkFileShare.UseVisualStyleBackColor = True
        '
        'TxtShare
        '
        Me.TxtShare.Location = New System.Drawing.Point(92, 182)
        Me.TxtShare.MaxLength = 255
        Me.TxtShare.Name = "TxtShare"
        Me.TxtShare.Size = New System.Drawing.Size(397, 19)
        Me.TxtShare.TabIndex = 201
        Me.objToolTip.SetToolTip(Me.TxtShare, "共有フォルダにアクセス権限が必要")
        '
        'TxtPOP3Port
        '
        Me.TxtPOP3Port.Location = New System.Drawing.Point(448, 266)
        Me.TxtPOP3Port.MaxLength = 6
        Me.TxtPOP3Port.Name = "TxtPOP3Port"
        Me.TxtPOP3Port.Size = New System.Drawing.Size(40, 19)
        Me.TxtPOP3Port.TabIndex = 243
        Me.objToolTip.SetToolTip(Me.TxtPOP3Port, "POP3.Port")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(450, 165)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 12)
        Me.Label11.TabIndex = 48
        Me.Label11.Text = "Port"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtOracleDataSource
        '
        Me.TxtOracleDataSource.Location = New System.Drawing.Point(330, 310)
        Me.TxtOracleDataSource.Name = "TxtOracleDataSource"
        Me.TxtOracleDataSource.Size = New System.Drawing.Size(112, 19)
        Me.TxtOracleDataSource.TabIndex = 263
        Me.objToolTip.SetToolTip(Me.TxtOracleDataSource, "Oracle.サービス名")
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label30.Location = New System.Drawing.Point(-5, 349)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(21, 22)
        Me.Label30.TabIndex = 106
        Me.Label30.Text = "Label30"
        Me.Label30.Visible = False
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label29.Location = New System.Drawing.Point(-5, 328)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(21, 22)
        Me.Label29.TabIndex = 105
        Me.Label29.Text = "Label29"
        Me.Label29.Visible = False
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(-5, 307)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(21, 22)
        Me.Label25.TabIndex = 104
        Me.Label25.Text = "Label25"
        Me.Label25.Visible = False
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label26.Location = New System.Drawing.Point(-5, 286)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(21, 22)
        Me.Label26.TabIndex = 103
        Me.Label26.Text = "Label18"
        Me.Label26.Visible = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label27.Location = New System.Drawing.Point(-5, 265)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 22)
        Me.Label27.TabIndex = 102
        Me.Label27.Text = "Label27"
        Me.Label27.Visible = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label28.Location = New System.Drawing.Point(-5, 244)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(21, 22)
        Me.Label28.TabIndex = 101
        Me.Label28.Text = "Label18"
        Me.Label28.Visible = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label21.Location = New System.Drawing.Point(-5, 223)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(21, 22)
        Me.Label21.TabIndex = 100
        Me.Label21.Text = "Label21"
        Me.Label21.Visible = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Location = New System.Drawing.Point(-5, 149)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(21, 22)
        Me.Label22.TabIndex = 99
        Me.Label22.Text = "Label18"
        Me.Label22.Visible = False
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Location = New System.Drawing.Point(-5, 128)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 22)
        Me.Label23.TabIndex = 98
        Me.Label23.Text = "Label23"
        Me.Label23.Visible = False
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Location = New System.Drawing.Point(-5, 107)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 22)
        Me.Label24.TabIndex = 97
        Me.Label24.Text = "Label18"
        Me.Label24.Visible = False
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label19.Location = New System.Drawing.Point(-5, 86)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(21, 22)
        Me.Label19.TabIndex = 96
        Me.Label19.Text = "Label19"
        Me.Label19.Visible = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label20.Location = New System.Drawing.Point(-5, 65)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 22)
        Me.Label20.TabIndex = 95
        Me.Label20.Text = "Label18"
        Me.Label20.Visible = False
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label18.Location = New System.Drawing.Point(-5, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(21, 22)
        Me.Label18.TabIndex = 94
        Me.Label18.Text = "Label18"
        Me.Label18.Visible = False
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbl.Location = New System.Drawing.Point(-5, 23)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(21, 22)
        Me.lbl.TabIndex = 93
        Me.lbl.Text = "Label18"
        Me.lbl.Visible = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(-5, 370)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 22)
        Me.Label12.TabIndex = 107
        Me.Label12.Text = "Label12"
        Me.Label12.Visible = False
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label14.Location = New System.Drawing.Point(-5, 391)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 22)
        Me.Label14.TabIndex = 108
        Me.Label14.Text = "Label14"
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Green
        Me.Label15.Location = New System.Drawing.Point(6, 70)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 12)
        Me.Label15.TabIndex = 109
        Me.Label15.Text = "コンピュータ名"
        '
        'TxtSystemName
        '
        Me.TxtSystemName.Location = New System.Drawing.Point(76, 68)
        Me.TxtSystemName.MaxLength = 50
        Me.TxtSystemName.Name = "TxtSystemName"
        Me.TxtSystemName.Size = New System.Drawing.Size(127, 19)
        Me.TxtSystemName.TabIndex = 103
        '
        'TxtHttp
        '
        Me.TxtHttp.Location = New System.Drawing.Point(92, 224)
        Me.TxtHttp.Name = "TxtHttp"
        Me.TxtHttp.Size = New System.Drawing.Size(350, 19)
        Me.TxtHttp.TabIndex = 221
        Me.objToolTip.SetToolTip(Me.TxtHttp, "HTTP.URL")
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objStatusLabel})
        Me.objStatus.Location = New System.Drawing.Point(0, 532)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(1146, 22)
        Me.objStatus.TabIndex = 110
        Me.objStatus.Text = "StatusStrip1"
        '
        'objStatusLabel
        '
        Me.objStatusLabel.Name = "objStatusLabel"
        Me.objStatusLabel.Size = New System.Drawing.Size(10, 17)
        Me.objStatusLabel.Text = " "
        '
        'PanOutOf
        '
        Me.PanOutOf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanOutOf.Controls.Add(Me.ChkOutOfDisk)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfPostgre)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfRDP)
        Me.PanOutOf.Controls.Add(Me.Label41)
        Me.PanOutOf.Controls.Add(Me.TxtToMM02)
        Me.PanOutOf.Controls.Add(Me.TxtToHH02)
        Me.PanOutOf.Controls.Add(Me.TxtFromMM02)
        Me.PanOutOf.Controls.Add(Me.TxtFromHH02)
        Me.PanOutOf.Controls.Add(Me.ChkOutOf02)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfCPU)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekSuAllTime)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekSaAllTime)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekFrAllTime)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekThAllTime)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekWeAllTime)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekTuAllTime)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekMoAllTime)
        Me.PanOutOf.Controls.Add(Me.Label7)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfEventLog)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfMySQL)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfSMTP)
        Me.PanOutOf.Controls.Add(Me.Label33)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfFTP)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfHTTP)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfOracle)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfPING)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfPOP3)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfSQLServer)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfFileShare)
        Me.PanOutOf.Controls.Add(Me.ChkOutOf)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekSu)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekSa)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekFr)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekTh)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekWe)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekTu)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekMo)
        Me.PanOutOf.Controls.Add(Me.ChkOutOfWeekAll)
        Me.PanOutOf.Controls.Add(Me.Label32)
        Me.PanOutOf.Controls.Add(Me.Label31)
        Me.PanOutOf.Controls.Add(Me.TxtToMM)
        Me.PanOutOf.Controls.Add(Me.TxtToHH)
        Me.PanOutOf.Controls.Add(Me.TxtFromMM)
        Me.PanOutOf.Controls.Add(Me.TxtFromHH)
        Me.PanOutOf.Controls.Add(Me.Label17)
        Me.PanOutOf.Controls.Add(Me.CmdCloseOutOf)
        Me.PanOutOf.Controls.Add(Me.Label16)
        Me.PanOutOf.Location = New System.Drawing.Point(574, 37)
        Me.PanOutOf.Name = "PanOutOf"
        Me.PanOutOf.Size = New System.Drawing.Size(546, 491)
        Me.PanOutOf.TabIndex = 111
        '
        'ChkOutOfDisk
        '
        Me.ChkOutOfDisk.AutoSize = True
        Me.ChkOutOfDisk.Location = New System.Drawing.Point(230, 454)
        Me.ChkOutOfDisk.Name = "ChkOutOfDisk"
        Me.ChkOutOfDisk.Size = New System.Drawing.Size(220, 16)
        Me.ChkOutOfDisk.TabIndex = 620
        Me.ChkOutOfDisk.TabStop = False
        Me.ChkOutOfDisk.Text = "DISK を対象外にする(pcMonitor連動時)"
        Me.ChkOutOfDisk.UseVisualStyleBackColor = True
        '
        'ChkOutOfPostgre
        '
        Me.ChkOutOfPostgre.AutoSize = True
        Me.ChkOutOfPostgre.Location = New System.Drawing.Point(31, 408)
        Me.ChkOutOfPostgre.Name = "ChkOutOfPostgre"
        Me.ChkOutOfPostgre.Size = New System.Drawing.Size(140, 16)
        Me.ChkOutOfPostgre.TabIndex = 619
        Me.ChkOutOfPostgre.TabStop = False
        Me.ChkOutOfPostgre.Text = "Postgre を対象外にする"
        Me.ChkOutOfPostgre.UseVisualStyleBackColor = True
        '
        'ChkOutOfRDP
        '
        Me.ChkOutOfRDP.AutoSize = True
        Me.ChkOutOfRDP.Location = New System.Drawing.Point(230, 276)
        Me.ChkOutOfRDP.Name = "ChkOutOfRDP"
        Me.ChkOutOfRDP.Size = New System.Drawing.Size(170, 16)
        Me.ChkOutOfRDP.TabIndex = 618
        Me.ChkOutOfRDP.TabStop = False
        Me.ChkOutOfRDP.Text = "RDP Connect を対象外にする"
        Me.ChkOutOfRDP.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(312, 65)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 12)
        Me.Label41.TabIndex = 520
        Me.Label41.Text = "～"
        '
        'TxtToMM02
        '
        Me.TxtToMM02.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtToMM02.Location = New System.Drawing.Point(372, 62)
        Me.TxtToMM02.MaxLength = 2
        Me.TxtToMM02.Name = "TxtToMM02"
        Me.TxtToMM02.Size = New System.Drawing.Size(28, 19)
        Me.TxtToMM02.TabIndex = 417
        '
        'TxtToHH02
        '
        Me.TxtToHH02.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtToHH02.Location = New System.Drawing.Point(338, 62)
        Me.TxtToHH02.MaxLength = 2
        Me.TxtToHH02.Name = "TxtToHH02"
        Me.TxtToHH02.Size = New System.Drawing.Size(28, 19)
        Me.TxtToHH02.TabIndex = 416
        '
        'TxtFromMM02
        '
        Me.TxtFromMM02.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtFromMM02.Location = New System.Drawing.Point(278, 62)
        Me.TxtFromMM02.MaxLength = 2
        Me.TxtFromMM02.Name = "TxtFromMM02"
        Me.TxtFromMM02.Size = New System.Drawing.Size(28, 19)
        Me.TxtFromMM02.TabIndex = 415
        '
        'TxtFromHH02
        '
        Me.TxtFromHH02.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtFromHH02.Location = New System.Drawing.Point(244, 62)
        Me.TxtFromHH02.MaxLength = 2
        Me.TxtFromHH02.Name = "TxtFromHH02"
        Me.TxtFromHH02.Size = New System.Drawing.Size(28, 19)
        Me.TxtFromHH02.TabIndex = 414
        '
        'ChkOutOf02
        '
        Me.ChkOutOf02.AutoSize = True
        Me.ChkOutOf02.Location = New System.Drawing.Point(244, 44)
        Me.ChkOutOf02.Name = "ChkOutOf02"
        Me.ChkOutOf02.Size = New System.Drawing.Size(156, 16)
        Me.ChkOutOf02.TabIndex = 420
        Me.ChkOutOf02.TabStop = False
        Me.ChkOutOf02.Text = "(02)監視対象外設定を行う"
        Me.ChkOutOf02.UseVisualStyleBackColor = True
        '
        'ChkOutOfCPU
        '
        Me.ChkOutOfCPU.AutoSize = True
        Me.ChkOutOfCPU.Location = New System.Drawing.Point(31, 454)
        Me.ChkOutOfCPU.Name = "ChkOutOfCPU"
        Me.ChkOutOfCPU.Size = New System.Drawing.Size(132, 16)
        Me.ChkOutOfCPU.TabIndex = 518
        Me.ChkOutOfCPU.TabStop = False
        Me.ChkOutOfCPU.Text = "SNMP を対象外にする"
        Me.ChkOutOfCPU.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekSuAllTime
        '
        Me.ChkOutOfWeekSuAllTime.AutoSize = True
        Me.ChkOutOfWeekSuAllTime.Location = New System.Drawing.Point(286, 168)
        Me.ChkOutOfWeekSuAllTime.Name = "ChkOutOfWeekSuAllTime"
        Me.ChkOutOfWeekSuAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekSuAllTime.TabIndex = 617
        Me.ChkOutOfWeekSuAllTime.TabStop = False
        Me.ChkOutOfWeekSuAllTime.Text = "日"
        Me.ChkOutOfWeekSuAllTime.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekSaAllTime
        '
        Me.ChkOutOfWeekSaAllTime.AutoSize = True
        Me.ChkOutOfWeekSaAllTime.Location = New System.Drawing.Point(244, 168)
        Me.ChkOutOfWeekSaAllTime.Name = "ChkOutOfWeekSaAllTime"
        Me.ChkOutOfWeekSaAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekSaAllTime.TabIndex = 616
        Me.ChkOutOfWeekSaAllTime.TabStop = False
        Me.ChkOutOfWeekSaAllTime.Text = "土"
        Me.ChkOutOfWeekSaAllTime.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekFrAllTime
        '
        Me.ChkOutOfWeekFrAllTime.AutoSize = True
        Me.ChkOutOfWeekFrAllTime.Location = New System.Drawing.Point(202, 168)
        Me.ChkOutOfWeekFrAllTime.Name = "ChkOutOfWeekFrAllTime"
        Me.ChkOutOfWeekFrAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekFrAllTime.TabIndex = 615
        Me.ChkOutOfWeekFrAllTime.TabStop = False
        Me.ChkOutOfWeekFrAllTime.Text = "金"
        Me.ChkOutOfWeekFrAllTime.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekThAllTime
        '
        Me.ChkOutOfWeekThAllTime.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ChkOutOfWeekThAllTime.AutoSize = True
        Me.ChkOutOfWeekThAllTime.Location = New System.Drawing.Point(160, 168)
        Me.ChkOutOfWeekThAllTime.Name = "ChkOutOfWeekThAllTime"
        Me.ChkOutOfWeekThAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekThAllTime.TabIndex = 614
        Me.ChkOutOfWeekThAllTime.TabStop = False
        Me.ChkOutOfWeekThAllTime.Text = "木"
        Me.ChkOutOfWeekThAllTime.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekWeAllTime
        '
        Me.ChkOutOfWeekWeAllTime.AutoSize = True
        Me.ChkOutOfWeekWeAllTime.Location = New System.Drawing.Point(116, 168)
        Me.ChkOutOfWeekWeAllTime.Name = "ChkOutOfWeekWeAllTime"
        Me.ChkOutOfWeekWeAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekWeAllTime.TabIndex = 613
        Me.ChkOutOfWeekWeAllTime.TabStop = False
        Me.ChkOutOfWeekWeAllTime.Text = "水"
        Me.ChkOutOfWeekWeAllTime.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekTuAllTime
        '
        Me.ChkOutOfWeekTuAllTime.AutoSize = True
        Me.ChkOutOfWeekTuAllTime.Location = New System.Drawing.Point(74, 168)
        Me.ChkOutOfWeekTuAllTime.Name = "ChkOutOfWeekTuAllTime"
        Me.ChkOutOfWeekTuAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekTuAllTime.TabIndex = 612
        Me.ChkOutOfWeekTuAllTime.TabStop = False
        Me.ChkOutOfWeekTuAllTime.Text = "火"
        Me.ChkOutOfWeekTuAllTime.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekMoAllTime
        '
        Me.ChkOutOfWeekMoAllTime.AutoSize = True
        Me.ChkOutOfWeekMoAllTime.Location = New System.Drawing.Point(32, 168)
        Me.ChkOutOfWeekMoAllTime.Name = "ChkOutOfWeekMoAllTime"
        Me.ChkOutOfWeekMoAllTime.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekMoAllTime.TabIndex = 611
        Me.ChkOutOfWeekMoAllTime.TabStop = False
        Me.ChkOutOfWeekMoAllTime.Text = "月"
        Me.ChkOutOfWeekMoAllTime.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 149)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(226, 12)
        Me.Label7.TabIndex = 510
        Me.Label7.Text = "・監視対象外・曜日(終日・時間は考慮しない)"
        '
        'ChkOutOfEventLog
        '
        Me.ChkOutOfEventLog.AutoSize = True
        Me.ChkOutOfEventLog.Location = New System.Drawing.Point(31, 432)
        Me.ChkOutOfEventLog.Name = "ChkOutOfEventLog"
        Me.ChkOutOfEventLog.Size = New System.Drawing.Size(148, 16)
        Me.ChkOutOfEventLog.TabIndex = 509
        Me.ChkOutOfEventLog.TabStop = False
        Me.ChkOutOfEventLog.Text = "EventLog を対象外にする"
        Me.ChkOutOfEventLog.UseVisualStyleBackColor = True
        '
        'ChkOutOfMySQL
        '
        Me.ChkOutOfMySQL.AutoSize = True
        Me.ChkOutOfMySQL.Location = New System.Drawing.Point(31, 386)
        Me.ChkOutOfMySQL.Name = "ChkOutOfMySQL"
        Me.ChkOutOfMySQL.Size = New System.Drawing.Size(137, 16)
        Me.ChkOutOfMySQL.TabIndex = 508
        Me.ChkOutOfMySQL.TabStop = False
        Me.ChkOutOfMySQL.Text = "MySQL を対象外にする"
        Me.ChkOutOfMySQL.UseVisualStyleBackColor = True
        '
        'ChkOutOfSMTP
        '
        Me.ChkOutOfSMTP.AutoSize = True
        Me.ChkOutOfSMTP.Location = New System.Drawing.Point(31, 320)
        Me.ChkOutOfSMTP.Name = "ChkOutOfSMTP"
        Me.ChkOutOfSMTP.Size = New System.Drawing.Size(191, 16)
        Me.ChkOutOfSMTP.TabIndex = 505
        Me.ChkOutOfSMTP.TabStop = False
        Me.ChkOutOfSMTP.Text = "SMTP(メール送信) を対象外にする"
        Me.ChkOutOfSMTP.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(2, 194)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(149, 12)
        Me.Label33.TabIndex = 137
        Me.Label33.Text = "・監視対象外・稼動確認項目"
        '
        'ChkOutOfFTP
        '
        Me.ChkOutOfFTP.AutoSize = True
        Me.ChkOutOfFTP.Location = New System.Drawing.Point(31, 233)
        Me.ChkOutOfFTP.Name = "ChkOutOfFTP"
        Me.ChkOutOfFTP.Size = New System.Drawing.Size(122, 16)
        Me.ChkOutOfFTP.TabIndex = 501
        Me.ChkOutOfFTP.TabStop = False
        Me.ChkOutOfFTP.Text = "FTP を対象外にする"
        Me.ChkOutOfFTP.UseVisualStyleBackColor = True
        '
        'ChkOutOfHTTP
        '
        Me.ChkOutOfHTTP.AutoSize = True
        Me.ChkOutOfHTTP.Location = New System.Drawing.Point(31, 254)
        Me.ChkOutOfHTTP.Name = "ChkOutOfHTTP"
        Me.ChkOutOfHTTP.Size = New System.Drawing.Size(130, 16)
        Me.ChkOutOfHTTP.TabIndex = 502
        Me.ChkOutOfHTTP.TabStop = False
        Me.ChkOutOfHTTP.Text = "HTTP を対象外にする"
        Me.ChkOutOfHTTP.UseVisualStyleBackColor = True
        '
        'ChkOutOfOracle
        '
        Me.ChkOutOfOracle.AutoSize = True
        Me.ChkOutOfOracle.Location = New System.Drawing.Point(31, 342)
        Me.ChkOutOfOracle.Name = "ChkOutOfOracle"
        Me.ChkOutOfOracle.Size = New System.Drawing.Size(134, 16)
        Me.ChkOutOfOracle.TabIndex = 506
        Me.ChkOutOfOracle.TabStop = False
        Me.ChkOutOfOracle.Text = "Oracle を対象外にする"
        Me.ChkOutOfOracle.UseVisualStyleBackColor = True
        '
        'ChkOutOfPING
        '
        Me.ChkOutOfPING.AutoSize = True
        Me.ChkOutOfPING.Location = New System.Drawing.Point(31, 276)
        Me.ChkOutOfPING.Name = "ChkOutOfPING"
        Me.ChkOutOfPING.Size = New System.Drawing.Size(127, 16)
        Me.ChkOutOfPING.TabIndex = 503
        Me.ChkOutOfPING.TabStop = False
        Me.ChkOutOfPING.Text = "PING を対象外にする"
        Me.ChkOutOfPING.UseVisualStyleBackColor = True
        '
        'ChkOutOfPOP3
        '
        Me.ChkOutOfPOP3.AutoSize = True
        Me.ChkOutOfPOP3.Location = New System.Drawing.Point(31, 298)
        Me.ChkOutOfPOP3.Name = "ChkOutOfPOP3"
        Me.ChkOutOfPOP3.Size = New System.Drawing.Size(129, 16)
        Me.ChkOutOfPOP3.TabIndex = 504
        Me.ChkOutOfPOP3.TabStop = False
        Me.ChkOutOfPOP3.Text = "POP3 を対象外にする"
        Me.ChkOutOfPOP3.UseVisualStyleBackColor = True
        '
        'ChkOutOfSQLServer
        '
        Me.ChkOutOfSQLServer.AutoSize = True
        Me.ChkOutOfSQLServer.Location = New System.Drawing.Point(31, 364)
        Me.ChkOutOfSQLServer.Name = "ChkOutOfSQLServer"
        Me.ChkOutOfSQLServer.Size = New System.Drawing.Size(159, 16)
        Me.ChkOutOfSQLServer.TabIndex = 507
        Me.ChkOutOfSQLServer.TabStop = False
        Me.ChkOutOfSQLServer.Text = "SQL Server を対象外にする"
        Me.ChkOutOfSQLServer.UseVisualStyleBackColor = True
        '
        'ChkOutOfFileShare
        '
        Me.ChkOutOfFileShare.AutoSize = True
        Me.ChkOutOfFileShare.Location = New System.Drawing.Point(31, 211)
        Me.ChkOutOfFileShare.Name = "ChkOutOfFileShare"
        Me.ChkOutOfFileShare.Size = New System.Drawing.Size(149, 16)
        Me.ChkOutOfFileShare.TabIndex = 500
        Me.ChkOutOfFileShare.TabStop = False
        Me.ChkOutOfFileShare.Text = "FileShare を対象外にする"
        Me.ChkOutOfFileShare.UseVisualStyleBackColor = True
        '
        'ChkOutOf
        '
        Me.ChkOutOf.AutoSize = True
        Me.ChkOutOf.Location = New System.Drawing.Point(15, 25)
        Me.ChkOutOf.Name = "ChkOutOf"
        Me.ChkOutOf.Size = New System.Drawing.Size(136, 16)
        Me.ChkOutOf.TabIndex = 400
        Me.ChkOutOf.TabStop = False
        Me.ChkOutOf.Text = "監視対象外設定を行う"
        Me.ChkOutOf.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekSu
        '
        Me.ChkOutOfWeekSu.AutoSize = True
        Me.ChkOutOfWeekSu.Location = New System.Drawing.Point(286, 127)
        Me.ChkOutOfWeekSu.Name = "ChkOutOfWeekSu"
        Me.ChkOutOfWeekSu.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekSu.TabIndex = 527
        Me.ChkOutOfWeekSu.TabStop = False
        Me.ChkOutOfWeekSu.Text = "日"
        Me.ChkOutOfWeekSu.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekSa
        '
        Me.ChkOutOfWeekSa.AutoSize = True
        Me.ChkOutOfWeekSa.Location = New System.Drawing.Point(244, 127)
        Me.ChkOutOfWeekSa.Name = "ChkOutOfWeekSa"
        Me.ChkOutOfWeekSa.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekSa.TabIndex = 526
        Me.ChkOutOfWeekSa.TabStop = False
        Me.ChkOutOfWeekSa.Text = "土"
        Me.ChkOutOfWeekSa.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekFr
        '
        Me.ChkOutOfWeekFr.AutoSize = True
        Me.ChkOutOfWeekFr.Location = New System.Drawing.Point(202, 127)
        Me.ChkOutOfWeekFr.Name = "ChkOutOfWeekFr"
        Me.ChkOutOfWeekFr.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekFr.TabIndex = 525
        Me.ChkOutOfWeekFr.TabStop = False
        Me.ChkOutOfWeekFr.Text = "金"
        Me.ChkOutOfWeekFr.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekTh
        '
        Me.ChkOutOfWeekTh.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ChkOutOfWeekTh.AutoSize = True
        Me.ChkOutOfWeekTh.Location = New System.Drawing.Point(160, 127)
        Me.ChkOutOfWeekTh.Name = "ChkOutOfWeekTh"
        Me.ChkOutOfWeekTh.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekTh.TabIndex = 524
        Me.ChkOutOfWeekTh.TabStop = False
        Me.ChkOutOfWeekTh.Text = "木"
        Me.ChkOutOfWeekTh.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekWe
        '
        Me.ChkOutOfWeekWe.AutoSize = True
        Me.ChkOutOfWeekWe.Location = New System.Drawing.Point(116, 127)
        Me.ChkOutOfWeekWe.Name = "ChkOutOfWeekWe"
        Me.ChkOutOfWeekWe.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekWe.TabIndex = 523
        Me.ChkOutOfWeekWe.TabStop = False
        Me.ChkOutOfWeekWe.Text = "水"
        Me.ChkOutOfWeekWe.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekTu
        '
        Me.ChkOutOfWeekTu.AutoSize = True
        Me.ChkOutOfWeekTu.Location = New System.Drawing.Point(74, 127)
        Me.ChkOutOfWeekTu.Name = "ChkOutOfWeekTu"
        Me.ChkOutOfWeekTu.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekTu.TabIndex = 522
        Me.ChkOutOfWeekTu.TabStop = False
        Me.ChkOutOfWeekTu.Text = "火"
        Me.ChkOutOfWeekTu.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekMo
        '
        Me.ChkOutOfWeekMo.AutoSize = True
        Me.ChkOutOfWeekMo.Location = New System.Drawing.Point(32, 127)
        Me.ChkOutOfWeekMo.Name = "ChkOutOfWeekMo"
        Me.ChkOutOfWeekMo.Size = New System.Drawing.Size(36, 16)
        Me.ChkOutOfWeekMo.TabIndex = 521
        Me.ChkOutOfWeekMo.TabStop = False
        Me.ChkOutOfWeekMo.Text = "月"
        Me.ChkOutOfWeekMo.UseVisualStyleBackColor = True
        '
        'ChkOutOfWeekAll
        '
        Me.ChkOutOfWeekAll.AutoSize = True
        Me.ChkOutOfWeekAll.Location = New System.Drawing.Point(31, 105)
        Me.ChkOutOfWeekAll.Name = "ChkOutOfWeekAll"
        Me.ChkOutOfWeekAll.Size = New System.Drawing.Size(151, 16)
        Me.ChkOutOfWeekAll.TabIndex = 520
        Me.ChkOutOfWeekAll.TabStop = False
        Me.ChkOutOfWeekAll.Text = "全ての曜日を対象外とする"
        Me.ChkOutOfWeekAll.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 87)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(101, 12)
        Me.Label32.TabIndex = 120
        Me.Label32.Text = "・監視対象外・曜日"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(100, 65)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(17, 12)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "～"
        '
        'TxtToMM
        '
        Me.TxtToMM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtToMM.Location = New System.Drawing.Point(160, 62)
        Me.TxtToMM.MaxLength = 2
        Me.TxtToMM.Name = "TxtToMM"
        Me.TxtToMM.Size = New System.Drawing.Size(28, 19)
        Me.TxtToMM.TabIndex = 413
        '
        'TxtToHH
        '
        Me.TxtToHH.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtToHH.Location = New System.Drawing.Point(126, 62)
        Me.TxtToHH.MaxLength = 2
        Me.TxtToHH.Name = "TxtToHH"
        Me.TxtToHH.Size = New System.Drawing.Size(28, 19)
        Me.TxtToHH.TabIndex = 412
        '
        'TxtFromMM
        '
        Me.TxtFromMM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtFromMM.Location = New System.Drawing.Point(66, 62)
        Me.TxtFromMM.MaxLength = 2
        Me.TxtFromMM.Name = "TxtFromMM"
        Me.TxtFromMM.Size = New System.Drawing.Size(28, 19)
        Me.TxtFromMM.TabIndex = 411
        '
        'TxtFromHH
        '
        Me.TxtFromHH.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtFromHH.Location = New System.Drawing.Point(32, 62)
        Me.TxtFromHH.MaxLength = 2
        Me.TxtFromHH.Name = "TxtFromHH"
        Me.TxtFromHH.Size = New System.Drawing.Size(28, 19)
        Me.TxtFromHH.TabIndex = 410
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(153, 12)
        Me.Label17.TabIndex = 114
        Me.Label17.Text = "・(01)監視対象外・時間(基本)"
        '
        'CmdCloseOutOf
        '
        Me.CmdCloseOutOf.BackColor = System.Drawing.Color.Silver
        Me.CmdCloseOutOf.ForeColor = System.Drawing.Color.Blue
        Me.CmdCloseOutOf.Location = New System.Drawing.Point(394, 0)
        Me.CmdCloseOutOf.Name = "CmdCloseOutOf"
        Me.CmdCloseOutOf.Size = New System.Drawing.Size(145, 33)
        Me.CmdCloseOutOf.TabIndex = 401
        Me.CmdCloseOutOf.TabStop = False
        Me.CmdCloseOutOf.Text = "⇐ 対象外設定を閉じる"
        Me.CmdCloseOutOf.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 7)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(161, 12)
        Me.Label16.TabIndex = 112
        Me.Label16.Text = "■監視対象外・時間/曜日設定"
        '
        'CmdOutOf
        '
        Me.CmdOutOf.BackColor = System.Drawing.Color.Silver
        Me.CmdOutOf.Location = New System.Drawing.Point(337, 0)
        Me.CmdOutOf.Name = "CmdOutOf"
        Me.CmdOutOf.Size = New System.Drawing.Size(145, 27)
        Me.CmdOutOf.TabIndex = 101
        Me.CmdOutOf.TabStop = False
        Me.CmdOutOf.Text = "対象外設定 ⇒"
        Me.CmdOutOf.UseVisualStyleBackColor = False
        '
        'PanBase
        '
        Me.PanBase.Controls.Add(Me.lblOK_SNMP)
        Me.PanBase.Controls.Add(Me.Label35)
        Me.PanBase.Controls.Add(Me.CmdConnNetShare)
        Me.PanBase.Controls.Add(Me.TxtPostgrePort)
        Me.PanBase.Controls.Add(Me.CmdConnPostgre)
        Me.PanBase.Controls.Add(Me.TxtPostgreUser)
        Me.PanBase.Controls.Add(Me.TxtPostgrePass)
        Me.PanBase.Controls.Add(Me.TxtPostgreConnectDB)
        Me.PanBase.Controls.Add(Me.chkPostgre)
        Me.PanBase.Controls.Add(Me.TxtMySQLPort)
        Me.PanBase.Controls.Add(Me.TxtSQLServerPort)
        Me.PanBase.Controls.Add(Me.TxtOraclePort)
        Me.PanBase.Controls.Add(Me.CmdConnPOP)
        Me.PanBase.Controls.Add(Me.txtHostName)
        Me.PanBase.Controls.Add(Me.Label45)
        Me.PanBase.Controls.Add(Me.cmbVM)
        Me.PanBase.Controls.Add(Me.Label8)
        Me.PanBase.Controls.Add(Me.chkPassDisplay)
        Me.PanBase.Controls.Add(Me.Label44)
        Me.PanBase.Controls.Add(Me.txtRemoteConnectID)
        Me.PanBase.Controls.Add(Me.lblColor)
        Me.PanBase.Controls.Add(Me.Label43)
        Me.PanBase.Controls.Add(Me.Label42)
        Me.PanBase.Controls.Add(Me.txtRDPH)
        Me.PanBase.Controls.Add(Me.txtRDPW)
        Me.PanBase.Controls.Add(Me.cmdViewPW)
        Me.PanBase.Controls.Add(Me.txtPasswordRDP)
        Me.PanBase.Controls.Add(Me.cmdRDPConnect)
        Me.PanBase.Controls.Add(Me.ChkRDPConnect)
        Me.PanBase.Controls.Add(Me.chkRemote)
        Me.PanBase.Controls.Add(Me.txtCommunityNm)
        Me.PanBase.Controls.Add(Me.Label39)
        Me.PanBase.Controls.Add(Me.cmdSNMP)
        Me.PanBase.Controls.Add(Me.ChkSNMP)
        Me.PanBase.Controls.Add(Me.CmdConnEventLog)
        Me.PanBase.Controls.Add(Me.TxtEventLogUser)
        Me.PanBase.Controls.Add(Me.TxtEventLogPass)
        Me.PanBase.Controls.Add(Me.ChkEventLog)
        Me.PanBase.Controls.Add(Me.CmdHTTP)
        Me.PanBase.Controls.Add(Me.CmdConnMySQL)
        Me.PanBase.Controls.Add(Me.TxtMySQLUser)
        Me.PanBase.Controls.Add(Me.TxtMySQLPass)
        Me.PanBase.Controls.Add(Me.TxtMySQLConnectDB)
        Me.PanBase.Controls.Add(Me.ChkMySQL)
        Me.PanBase.Controls.Add(Me.ChkStopWatch)
        Me.PanBase.Controls.Add(Me.CmdConnSMTP)
        Me.PanBase.Controls.Add(Me.TxtSMTPPort)
        Me.PanBase.Controls.Add(Me.ChkSMTPSSL)
        Me.PanBase.Controls.Add(Me.ChkSMTP)
        Me.PanBase.Controls.Add(Me.TxtSMTPUser)
        Me.PanBase.Controls.Add(Me.TxtSMTPPass)
        Me.PanBase.Controls.Add(Me.CmdConnFTP)
        Me.PanBase.Controls.Add(Me.CmdConnSQLServer)
        Me.PanBase.Controls.Add(Me.CmdConnOra)
        Me.PanBase.Controls.Add(Me.lblOutOf)
        Me.PanBase.Controls.Add(Me.Label4)
        Me.PanBase.Controls.Add(Me.Label1)
        Me.PanBase.Controls.Add(Me.Label2)
        Me.PanBase.Controls.Add(Me.CmdOutOf)
        Me.PanBase.Controls.Add(Me.Label3)
        Me.PanBase.Controls.Add(Me.TxtHttp)
        Me.PanBase.Controls.Add(Me.ChkFTP)
        Me.PanBase.Controls.Add(Me.TxtSystemName)
        Me.PanBase.Controls.Add(Me.ChkHTTP)
        Me.PanBase.Controls.Add(Me.Label15)
        Me.PanBase.Controls.Add(Me.ChkOracle)
        Me.PanBase.Controls.Add(Me.ChkPING)
        Me.PanBase.Controls.Add(Me.ChkPOP3)
        Me.PanBase.Controls.Add(Me.ChkSQLServer)
        Me.PanBase.Controls.Add(Me.TxtFTPUser)
        Me.PanBase.Controls.Add(Me.TxtFTPPass)
        Me.PanBase.Controls.Add(Me.Label5)
        Me.PanBase.Controls.Add(Me.Label6)
        Me.PanBase.Controls.Add(Me.TxtDisplayName)
        Me.PanBase.Controls.Add(Me.TxtIpAddr)
        Me.PanBase.Controls.Add(Me.CmbYaku)
        Me.PanBase.Controls.Add(Me.TxtOracleUser)
        Me.PanBase.Controls.Add(Me.TxtOraclePass)
        Me.PanBase.Controls.Add(Me.TxtPOP3User)
        Me.PanBase.Controls.Add(Me.TxtPOP3Pass)
        Me.PanBase.Controls.Add(Me.TxtSQLServerUser)
        Me.PanBase.Controls.Add(Me.TxtSQLServerPass)
        Me.PanBase.Controls.Add(Me.TxtOracleDataSource)
        Me.PanBase.Controls.Add(Me.TxtSQLServerConnectDB)
        Me.PanBase.Controls.Add(Me.Label11)
        Me.PanBase.Controls.Add(Me.Label13)
        Me.PanBase.Controls.Add(Me.TxtPOP3Port)
        Me.PanBase.Controls.Add(Me.TxtShare)
        Me.PanBase.Controls.Add(Me.ChkFileShare)
        Me.PanBase.Location = New System.Drawing.Point(12, 37)
        Me.PanBase.Name = "PanBase"
        Me.PanBase.Size = New System.Drawing.Size(546, 466)
        Me.PanBase.TabIndex = 113
        '
        'CmdConnNetShare
        '
        Me.CmdConnNetShare.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnNetShare.Location = New System.Drawing.Point(498, 181)
        Me.CmdConnNetShare.Name = "CmdConnNetShare"
        Me.CmdConnNetShare.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnNetShare.TabIndex = 418
        Me.CmdConnNetShare.TabStop = False
        Me.CmdConnNetShare.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnNetShare, "FTPの接続テスト")
        Me.CmdConnNetShare.UseVisualStyleBackColor = False
        '
        'TxtPostgrePort
        '
        Me.TxtPostgrePort.Location = New System.Drawing.Point(448, 376)
        Me.TxtPostgrePort.MaxLength = 6
        Me.TxtPostgrePort.Name = "TxtPostgrePort"
        Me.TxtPostgrePort.Size = New System.Drawing.Size(40, 19)
        Me.TxtPostgrePort.TabIndex = 412
        Me.objToolTip.SetToolTip(Me.TxtPostgrePort, "PostgrePort")
        '
        'CmdConnPostgre
        '
        Me.CmdConnPostgre.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnPostgre.Location = New System.Drawing.Point(498, 375)
        Me.CmdConnPostgre.Name = "CmdConnPostgre"
        Me.CmdConnPostgre.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnPostgre.TabIndex = 415
        Me.CmdConnPostgre.TabStop = False
        Me.CmdConnPostgre.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnPostgre, "MySQLの接続テスト(port=3306)")
        Me.CmdConnPostgre.UseVisualStyleBackColor = False
        '
        'TxtPostgreUser
        '
        Me.TxtPostgreUser.Location = New System.Drawing.Point(92, 376)
        Me.TxtPostgreUser.Name = "TxtPostgreUser"
        Me.TxtPostgreUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtPostgreUser.TabIndex = 409
        Me.objToolTip.SetToolTip(Me.TxtPostgreUser, "Postgre.ユーザー名")
        '
        'TxtPostgrePass
        '
        Me.TxtPostgrePass.Location = New System.Drawing.Point(212, 376)
        Me.TxtPostgrePass.Name = "TxtPostgrePass"
        Me.TxtPostgrePass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPostgrePass.Size = New System.Drawing.Size(112, 19)
        Me.TxtPostgrePass.TabIndex = 410
        Me.objToolTip.SetToolTip(Me.TxtPostgrePass, "Postgre.パスワード")
        '
        'TxtPostgreConnectDB
        '
        Me.TxtPostgreConnectDB.Location = New System.Drawing.Point(330, 376)
        Me.TxtPostgreConnectDB.Name = "TxtPostgreConnectDB"
        Me.TxtPostgreConnectDB.Size = New System.Drawing.Size(112, 19)
        Me.TxtPostgreConnectDB.TabIndex = 411
        Me.objToolTip.SetToolTip(Me.TxtPostgreConnectDB, "Postgre.接続先データベース")
        '
        'chkPostgre
        '
        Me.chkPostgre.AutoSize = True
        Me.chkPostgre.Location = New System.Drawing.Point(8, 378)
        Me.chkPostgre.Name = "chkPostgre"
        Me.chkPostgre.Size = New System.Drawing.Size(63, 16)
        Me.chkPostgre.TabIndex = 414
        Me.chkPostgre.TabStop = False
        Me.chkPostgre.Text = "Postgre"
        Me.objToolTip.SetToolTip(Me.chkPostgre, "port=3306")
        Me.chkPostgre.UseVisualStyleBackColor = True
        '
        'TxtMySQLPort
        '
        Me.TxtMySQLPort.Location = New System.Drawing.Point(448, 354)
        Me.TxtMySQLPort.MaxLength = 6
        Me.TxtMySQLPort.Name = "TxtMySQLPort"
        Me.TxtMySQLPort.Size = New System.Drawing.Size(40, 19)
        Me.TxtMySQLPort.TabIndex = 408
        Me.objToolTip.SetToolTip(Me.TxtMySQLPort, "MySQL.Port")
        '
        'TxtSQLServerPort
        '
        Me.TxtSQLServerPort.Location = New System.Drawing.Point(448, 332)
        Me.TxtSQLServerPort.MaxLength = 6
        Me.TxtSQLServerPort.Name = "TxtSQLServerPort"
        Me.TxtSQLServerPort.Size = New System.Drawing.Size(40, 19)
        Me.TxtSQLServerPort.TabIndex = 404
        Me.objToolTip.SetToolTip(Me.TxtSQLServerPort, "SQLServer.Port")
        '
        'TxtOraclePort
        '
        Me.TxtOraclePort.Location = New System.Drawing.Point(448, 310)
        Me.TxtOraclePort.MaxLength = 6
        Me.TxtOraclePort.Name = "TxtOraclePort"
        Me.TxtOraclePort.Size = New System.Drawing.Size(40, 19)
        Me.TxtOraclePort.TabIndex = 264
        Me.objToolTip.SetToolTip(Me.TxtOraclePort, "OraclePort")
        '
        'CmdConnPOP
        '
        Me.CmdConnPOP.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnPOP.Location = New System.Drawing.Point(498, 266)
        Me.CmdConnPOP.Name = "CmdConnPOP"
        Me.CmdConnPOP.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnPOP.TabIndex = 317
        Me.CmdConnPOP.TabStop = False
        Me.CmdConnPOP.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnPOP, "SMTPの接続テスト")
        Me.CmdConnPOP.UseVisualStyleBackColor = False
        '
        'txtHostName
        '
        Me.txtHostName.Location = New System.Drawing.Point(262, 89)
        Me.txtHostName.MaxLength = 50
        Me.txtHostName.Name = "txtHostName"
        Me.txtHostName.Size = New System.Drawing.Size(127, 19)
        Me.txtHostName.TabIndex = 106
        Me.objToolTip.SetToolTip(Me.txtHostName, "VM.ゲストのときサーバー名を設定")
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(215, 92)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(44, 12)
        Me.Label45.TabIndex = 316
        Me.Label45.Text = "ホスト名"
        '
        'cmbVM
        '
        Me.cmbVM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVM.FormattingEnabled = True
        Me.cmbVM.Location = New System.Drawing.Point(76, 88)
        Me.cmbVM.Name = "cmbVM"
        Me.cmbVM.Size = New System.Drawing.Size(127, 20)
        Me.cmbVM.Sorted = True
        Me.cmbVM.TabIndex = 105
        Me.cmbVM.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(26, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 12)
        Me.Label8.TabIndex = 313
        Me.Label8.Text = "VM区分"
        '
        'chkPassDisplay
        '
        Me.chkPassDisplay.AutoSize = True
        Me.chkPassDisplay.Location = New System.Drawing.Point(337, 134)
        Me.chkPassDisplay.Name = "chkPassDisplay"
        Me.chkPassDisplay.Size = New System.Drawing.Size(139, 16)
        Me.chkPassDisplay.TabIndex = 312
        Me.chkPassDisplay.TabStop = False
        Me.chkPassDisplay.Text = "一覧へのパスワード表示"
        Me.objToolTip.SetToolTip(Me.chkPassDisplay, "一覧のにパスワード表示をする")
        Me.chkPassDisplay.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(33, 134)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(106, 12)
        Me.Label44.TabIndex = 311
        Me.Label44.Text = "外部リモートID(名称)"
        '
        'txtRemoteConnectID
        '
        Me.txtRemoteConnectID.Location = New System.Drawing.Point(142, 131)
        Me.txtRemoteConnectID.MaxLength = 50
        Me.txtRemoteConnectID.Name = "txtRemoteConnectID"
        Me.txtRemoteConnectID.Size = New System.Drawing.Size(157, 19)
        Me.txtRemoteConnectID.TabIndex = 128
        Me.objToolTip.SetToolTip(Me.txtRemoteConnectID, "RDPパスワード")
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.White
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblColor.Location = New System.Drawing.Point(395, 62)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(87, 27)
        Me.lblColor.TabIndex = 309
        Me.lblColor.Text = "Sample"
        Me.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblColor, "表示色の設定")
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(385, 114)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(13, 12)
        Me.Label43.TabIndex = 308
        Me.Label43.Text = "H"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(309, 114)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(14, 12)
        Me.Label42.TabIndex = 307
        Me.Label42.Text = "W"
        '
        'txtRDPH
        '
        Me.txtRDPH.Location = New System.Drawing.Point(402, 110)
        Me.txtRDPH.MaxLength = 4
        Me.txtRDPH.Name = "txtRDPH"
        Me.txtRDPH.Size = New System.Drawing.Size(54, 19)
        Me.txtRDPH.TabIndex = 127
        Me.txtRDPH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtRDPH, "RDPの画面.高さ(500以上有効)")
        '
        'txtRDPW
        '
        Me.txtRDPW.Location = New System.Drawing.Point(328, 110)
        Me.txtRDPW.MaxLength = 4
        Me.txtRDPW.Name = "txtRDPW"
        Me.txtRDPW.Size = New System.Drawing.Size(54, 19)
        Me.txtRDPW.TabIndex = 126
        Me.txtRDPW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtRDPW, "RDPの画面.幅(500以上有効,9999は全画面)")
        '
        'cmdViewPW
        '
        Me.cmdViewPW.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdViewPW.Location = New System.Drawing.Point(305, 130)
        Me.cmdViewPW.Name = "cmdViewPW"
        Me.cmdViewPW.Size = New System.Drawing.Size(26, 23)
        Me.cmdViewPW.TabIndex = 304
        Me.cmdViewPW.TabStop = False
        Me.cmdViewPW.Text = "!"
        Me.objToolTip.SetToolTip(Me.cmdViewPW, "パスワードの表示")
        Me.cmdViewPW.UseVisualStyleBackColor = False
        '
        'txtPasswordRDP
        '
        Me.txtPasswordRDP.Location = New System.Drawing.Point(142, 110)
        Me.txtPasswordRDP.MaxLength = 50
        Me.txtPasswordRDP.Name = "txtPasswordRDP"
        Me.txtPasswordRDP.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordRDP.Size = New System.Drawing.Size(157, 19)
        Me.txtPasswordRDP.TabIndex = 125
        Me.objToolTip.SetToolTip(Me.txtPasswordRDP, "RDPパスワード")
        '
        'cmdRDPConnect
        '
        Me.cmdRDPConnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdRDPConnect.Location = New System.Drawing.Point(498, 247)
        Me.cmdRDPConnect.Name = "cmdRDPConnect"
        Me.cmdRDPConnect.Size = New System.Drawing.Size(42, 21)
        Me.cmdRDPConnect.TabIndex = 302
        Me.cmdRDPConnect.TabStop = False
        Me.cmdRDPConnect.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.cmdRDPConnect, "HTTPの接続テスト")
        Me.cmdRDPConnect.UseVisualStyleBackColor = False
        '
        'ChkRDPConnect
        '
        Me.ChkRDPConnect.AutoSize = True
        Me.ChkRDPConnect.Location = New System.Drawing.Point(212, 249)
        Me.ChkRDPConnect.Name = "ChkRDPConnect"
        Me.ChkRDPConnect.Size = New System.Drawing.Size(93, 16)
        Me.ChkRDPConnect.TabIndex = 301
        Me.ChkRDPConnect.TabStop = False
        Me.ChkRDPConnect.Text = "RDP Connect"
        Me.ChkRDPConnect.UseVisualStyleBackColor = True
        '
        'chkRemote
        '
        Me.chkRemote.AutoSize = True
        Me.chkRemote.Location = New System.Drawing.Point(3, 112)
        Me.chkRemote.Name = "chkRemote"
        Me.chkRemote.Size = New System.Drawing.Size(133, 16)
        Me.chkRemote.TabIndex = 300
        Me.chkRemote.TabStop = False
        Me.chkRemote.Text = "リモートデスクトップ接続"
        Me.chkRemote.UseVisualStyleBackColor = True
        '
        'txtCommunityNm
        '
        Me.txtCommunityNm.Location = New System.Drawing.Point(92, 419)
        Me.txtCommunityNm.Name = "txtCommunityNm"
        Me.txtCommunityNm.Size = New System.Drawing.Size(112, 19)
        Me.txtCommunityNm.TabIndex = 415
        Me.objToolTip.SetToolTip(Me.txtCommunityNm, "Windows LogOn.ユーザー名")
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(96, 442)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(169, 12)
        Me.Label39.TabIndex = 293
        Me.Label39.Text = "↑コミュニティ名を登録してください。"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdSNMP
        '
        Me.cmdSNMP.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdSNMP.Location = New System.Drawing.Point(498, 419)
        Me.cmdSNMP.Name = "cmdSNMP"
        Me.cmdSNMP.Size = New System.Drawing.Size(42, 21)
        Me.cmdSNMP.TabIndex = 293
        Me.cmdSNMP.TabStop = False
        Me.cmdSNMP.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.cmdSNMP, "CPUの接続テスト")
        Me.cmdSNMP.UseVisualStyleBackColor = False
        '
        'ChkSNMP
        '
        Me.ChkSNMP.AutoSize = True
        Me.ChkSNMP.Location = New System.Drawing.Point(8, 419)
        Me.ChkSNMP.Name = "ChkSNMP"
        Me.ChkSNMP.Size = New System.Drawing.Size(55, 16)
        Me.ChkSNMP.TabIndex = 290
        Me.ChkSNMP.TabStop = False
        Me.ChkSNMP.Text = "SNMP"
        Me.ChkSNMP.UseVisualStyleBackColor = True
        '
        'CmdConnEventLog
        '
        Me.CmdConnEventLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnEventLog.Location = New System.Drawing.Point(498, 395)
        Me.CmdConnEventLog.Name = "CmdConnEventLog"
        Me.CmdConnEventLog.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnEventLog.TabIndex = 289
        Me.CmdConnEventLog.TabStop = False
        Me.CmdConnEventLog.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnEventLog, "EventsLogの接続テスト")
        Me.CmdConnEventLog.UseVisualStyleBackColor = False
        '
        'TxtEventLogUser
        '
        Me.TxtEventLogUser.Location = New System.Drawing.Point(92, 397)
        Me.TxtEventLogUser.Name = "TxtEventLogUser"
        Me.TxtEventLogUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtEventLogUser.TabIndex = 413
        Me.objToolTip.SetToolTip(Me.TxtEventLogUser, "Windows LogOn.ユーザー名")
        '
        'TxtEventLogPass
        '
        Me.TxtEventLogPass.Location = New System.Drawing.Point(212, 397)
        Me.TxtEventLogPass.Name = "TxtEventLogPass"
        Me.TxtEventLogPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtEventLogPass.Size = New System.Drawing.Size(112, 19)
        Me.TxtEventLogPass.TabIndex = 414
        Me.objToolTip.SetToolTip(Me.TxtEventLogPass, "Windows LogOn.パスワード")
        '
        'ChkEventLog
        '
        Me.ChkEventLog.AutoSize = True
        Me.ChkEventLog.Location = New System.Drawing.Point(8, 399)
        Me.ChkEventLog.Name = "ChkEventLog"
        Me.ChkEventLog.Size = New System.Drawing.Size(71, 16)
        Me.ChkEventLog.TabIndex = 286
        Me.ChkEventLog.TabStop = False
        Me.ChkEventLog.Text = "EventLog"
        Me.ChkEventLog.UseVisualStyleBackColor = True
        '
        'CmdHTTP
        '
        Me.CmdHTTP.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdHTTP.Location = New System.Drawing.Point(498, 223)
        Me.CmdHTTP.Name = "CmdHTTP"
        Me.CmdHTTP.Size = New System.Drawing.Size(42, 21)
        Me.CmdHTTP.TabIndex = 285
        Me.CmdHTTP.TabStop = False
        Me.CmdHTTP.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdHTTP, "HTTPの接続テスト")
        Me.CmdHTTP.UseVisualStyleBackColor = False
        '
        'CmdConnMySQL
        '
        Me.CmdConnMySQL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnMySQL.Location = New System.Drawing.Point(498, 353)
        Me.CmdConnMySQL.Name = "CmdConnMySQL"
        Me.CmdConnMySQL.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnMySQL.TabIndex = 284
        Me.CmdConnMySQL.TabStop = False
        Me.CmdConnMySQL.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnMySQL, "MySQLの接続テスト(port=3306)")
        Me.CmdConnMySQL.UseVisualStyleBackColor = False
        '
        'TxtMySQLUser
        '
        Me.TxtMySQLUser.Location = New System.Drawing.Point(92, 354)
        Me.TxtMySQLUser.Name = "TxtMySQLUser"
        Me.TxtMySQLUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtMySQLUser.TabIndex = 405
        Me.objToolTip.SetToolTip(Me.TxtMySQLUser, "MySQL.ユーザー名")
        '
        'TxtMySQLPass
        '
        Me.TxtMySQLPass.Location = New System.Drawing.Point(212, 354)
        Me.TxtMySQLPass.Name = "TxtMySQLPass"
        Me.TxtMySQLPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtMySQLPass.Size = New System.Drawing.Size(112, 19)
        Me.TxtMySQLPass.TabIndex = 406
        Me.objToolTip.SetToolTip(Me.TxtMySQLPass, "MySQL.パスワード")
        '
        'TxtMySQLConnectDB
        '
        Me.TxtMySQLConnectDB.Location = New System.Drawing.Point(330, 354)
        Me.TxtMySQLConnectDB.Name = "TxtMySQLConnectDB"
        Me.TxtMySQLConnectDB.Size = New System.Drawing.Size(112, 19)
        Me.TxtMySQLConnectDB.TabIndex = 407
        Me.objToolTip.SetToolTip(Me.TxtMySQLConnectDB, "MySQL.接続先データベース")
        '
        'ChkMySQL
        '
        Me.ChkMySQL.AutoSize = True
        Me.ChkMySQL.Location = New System.Drawing.Point(8, 356)
        Me.ChkMySQL.Name = "ChkMySQL"
        Me.ChkMySQL.Size = New System.Drawing.Size(60, 16)
        Me.ChkMySQL.TabIndex = 280
        Me.ChkMySQL.TabStop = False
        Me.ChkMySQL.Text = "MySQL"
        Me.objToolTip.SetToolTip(Me.ChkMySQL, "port=3306")
        Me.ChkMySQL.UseVisualStyleBackColor = True
        '
        'CmdConnSMTP
        '
        Me.CmdConnSMTP.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnSMTP.Location = New System.Drawing.Point(498, 288)
        Me.CmdConnSMTP.Name = "CmdConnSMTP"
        Me.CmdConnSMTP.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnSMTP.TabIndex = 254
        Me.CmdConnSMTP.TabStop = False
        Me.CmdConnSMTP.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnSMTP, "SMTPの接続テスト")
        Me.CmdConnSMTP.UseVisualStyleBackColor = False
        '
        'TxtSMTPPort
        '
        Me.TxtSMTPPort.Location = New System.Drawing.Point(448, 287)
        Me.TxtSMTPPort.MaxLength = 6
        Me.TxtSMTPPort.Name = "TxtSMTPPort"
        Me.TxtSMTPPort.Size = New System.Drawing.Size(40, 19)
        Me.TxtSMTPPort.TabIndex = 253
        Me.objToolTip.SetToolTip(Me.TxtSMTPPort, "SMTP.Port")
        '
        'ChkSMTPSSL
        '
        Me.ChkSMTPSSL.AutoSize = True
        Me.ChkSMTPSSL.Location = New System.Drawing.Point(336, 290)
        Me.ChkSMTPSSL.Name = "ChkSMTPSSL"
        Me.ChkSMTPSSL.Size = New System.Drawing.Size(77, 16)
        Me.ChkSMTPSSL.TabIndex = 255
        Me.ChkSMTPSSL.TabStop = False
        Me.ChkSMTPSSL.Text = "SSLを使用"
        Me.ChkSMTPSSL.UseVisualStyleBackColor = True
        '
        'ChkSMTP
        '
        Me.ChkSMTP.AutoSize = True
        Me.ChkSMTP.Location = New System.Drawing.Point(8, 290)
        Me.ChkSMTP.Name = "ChkSMTP"
        Me.ChkSMTP.Size = New System.Drawing.Size(54, 16)
        Me.ChkSMTP.TabIndex = 250
        Me.ChkSMTP.TabStop = False
        Me.ChkSMTP.Text = "SMTP"
        Me.ChkSMTP.UseVisualStyleBackColor = True
        '
        'TxtSMTPUser
        '
        Me.TxtSMTPUser.Location = New System.Drawing.Point(92, 288)
        Me.TxtSMTPUser.Name = "TxtSMTPUser"
        Me.TxtSMTPUser.Size = New System.Drawing.Size(112, 19)
        Me.TxtSMTPUser.TabIndex = 251
        Me.objToolTip.SetToolTip(Me.TxtSMTPUser, "SMTP.ユーザー名")
        '
        'TxtSMTPPass
        '
        Me.TxtSMTPPass.Location = New System.Drawing.Point(212, 288)
        Me.TxtSMTPPass.Name = "TxtSMTPPass"
        Me.TxtSMTPPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSMTPPass.Size = New System.Drawing.Size(112, 19)
        Me.TxtSMTPPass.TabIndex = 252
        Me.objToolTip.SetToolTip(Me.TxtSMTPPass, "SMTP.パスワード")
        '
        'CmdConnFTP
        '
        Me.CmdConnFTP.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnFTP.Location = New System.Drawing.Point(498, 202)
        Me.CmdConnFTP.Name = "CmdConnFTP"
        Me.CmdConnFTP.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnFTP.TabIndex = 213
        Me.CmdConnFTP.TabStop = False
        Me.CmdConnFTP.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnFTP, "FTPの接続テスト")
        Me.CmdConnFTP.UseVisualStyleBackColor = False
        '
        'CmdConnSQLServer
        '
        Me.CmdConnSQLServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnSQLServer.Location = New System.Drawing.Point(498, 331)
        Me.CmdConnSQLServer.Name = "CmdConnSQLServer"
        Me.CmdConnSQLServer.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnSQLServer.TabIndex = 274
        Me.CmdConnSQLServer.TabStop = False
        Me.CmdConnSQLServer.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnSQLServer, "SQLServerの接続テスト")
        Me.CmdConnSQLServer.UseVisualStyleBackColor = False
        '
        'CmdConnOra
        '
        Me.CmdConnOra.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdConnOra.Location = New System.Drawing.Point(498, 309)
        Me.CmdConnOra.Name = "CmdConnOra"
        Me.CmdConnOra.Size = New System.Drawing.Size(42, 21)
        Me.CmdConnOra.TabIndex = 264
        Me.CmdConnOra.TabStop = False
        Me.CmdConnOra.Text = "テスト"
        Me.objToolTip.SetToolTip(Me.CmdConnOra, "Oracleの接続テスト")
        Me.CmdConnOra.UseVisualStyleBackColor = False
        '
        'lblOutOf
        '
        Me.lblOutOf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblOutOf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutOf.ForeColor = System.Drawing.Color.Blue
        Me.lblOutOf.Location = New System.Drawing.Point(337, 31)
        Me.lblOutOf.Name = "lblOutOf"
        Me.lblOutOf.Size = New System.Drawing.Size(145, 29)
        Me.lblOutOf.TabIndex = 113
        Me.lblOutOf.Text = "監視対象外設定あり"
        Me.lblOutOf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOutOf.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(601, 2)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(341, 25)
        Me.lblMessage.TabIndex = 116
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessage.Visible = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label34.Location = New System.Drawing.Point(0, 412)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(21, 22)
        Me.Label34.TabIndex = 114
        Me.Label34.Text = "Label34"
        Me.Label34.Visible = False
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label36.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label36.Location = New System.Drawing.Point(0, 432)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(21, 22)
        Me.Label36.TabIndex = 115
        Me.Label36.Text = "Label36"
        Me.Label36.Visible = False
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label37.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label37.Location = New System.Drawing.Point(0, 453)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(21, 22)
        Me.Label37.TabIndex = 116
        Me.Label37.Text = "Label37"
        Me.Label37.Visible = False
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label38.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label38.Location = New System.Drawing.Point(0, 474)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(21, 22)
        Me.Label38.TabIndex = 117
        Me.Label38.Text = "Label38"
        Me.Label38.Visible = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(215, 422)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(189, 12)
        Me.Label35.TabIndex = 419
        Me.Label35.Text = "※ UDP 161を許可する必要があります"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOK_SNMP
        '
        Me.lblOK_SNMP.BackColor = System.Drawing.Color.Blue
        Me.lblOK_SNMP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOK_SNMP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOK_SNMP.ForeColor = System.Drawing.Color.White
        Me.lblOK_SNMP.Location = New System.Drawing.Point(448, 422)
        Me.lblOK_SNMP.Name = "lblOK_SNMP"
        Me.lblOK_SNMP.Size = New System.Drawing.Size(40, 16)
        Me.lblOK_SNMP.TabIndex = 420
        Me.lblOK_SNMP.Text = "OK"
        Me.lblOK_SNMP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOK_SNMP.Visible = False
        '
        'frmInfoServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1146, 554)
        Me.Controls.Add(Me.PanBase)
        Me.Controls.Add(Me.PanOutOf)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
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
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblUpDate)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblMakeDate)
        Me.Controls.Add(Me.lblServerid)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label38)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfoServer"
        Me.ShowInTaskbar = False
        Me.Text = "サーバー情報登録"
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        Me.PanOutOf.ResumeLayout(False)
        Me.PanOutOf.PerformLayout()
        Me.PanBase.ResumeLayout(False)
        Me.PanBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
