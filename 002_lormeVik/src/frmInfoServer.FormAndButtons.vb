' Drives the server-information edit form: its load and first-activation setup, Enter-key
' navigation, saving, switching to the out-of-service panel, and connection tests for FTP, file
' shares, Oracle, SQL Server, SMTP and POP3. Load hides the event-log controls, fills the combo
' boxes, resets the edit and activation flags and places the form. The first Activated or Shown
' then either gives a new server an id from the clock or loads an existing one through
' GetServerInfo. The save, panel and FTP, share, Oracle and SQL Server handlers share mbolEvents
' as a re-entry guard: they return at once while it is set, and each path reaches a common exit
' label that clears it. Helper results come back in basComm.pRetVal and are checked against
' eRetCode.failed.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Partial Public Class frmInfoServer
	Inherits System.Windows.Forms.Form

#Region "フォームの定義"
#End Region
#Region "Forms Events"
    Private Sub frmInfoServer_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.Shown

        ' Activated fires every time the form regains focus (Mono raises only Shown); this flag
        ' limits the setup to the first of them after Load, which resets it.
        If mActiveForm = True Then
            Exit Sub
        End If
        mActiveForm = True

        ' An empty pServerid means a new server. Its id is the current time as 14 digits: four for
        ' the year, then two each for month, day, hour, minute and second.
        If pServerid = "" Then
            pServerid = VB.Format(VB.DateAndTime.Now, "yyyyMMddHHmmss")
            Me.lblServerid.Text = pServerid
            ' Only the new-server path calls Checked2EnabledControl. An existing server instead
            ' has its fields filled by GetServerInfo in the other branch.
            Call Checked2EnabledControl()
        Else
            Me.lblServerid.Text = pServerid
            ' GetServerInfo's return code is stored in pRetVal, but nothing in this handler
            ' inspects it.
            basComm.pRetVal = GetServerInfo(pServerid)
        End If

        ' Focus is set last, after either branch has filled the form.
        TxtDisplayName.Focus()

    End Sub

    Private Sub frmInfoServer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Enter moves focus the way Tab does, and Shift+Enter moves it backward. Setting Handled keeps
    ''' the Enter key from also reaching the focused control.
    ''' </summary>
    Private Sub frmInfoServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                ' Focus goes backward only when Shift is the sole modifier. Ctrl+Enter has
                ' Modifiers = Control, and Ctrl+Shift+Enter has Control Or Shift; neither equals
                ' Keys.Shift, so both move forward.
                Dim bolTab As Boolean = (e.Modifiers <> Keys.Shift)
                ' The arguments limit the move to tab stops, include nested controls, and wrap
                ' from the last control to the first.
                Call Me.SelectNextControl(Me.ActiveControl, bolTab, True, True, True)
                e.Handled = True
        End Select
    End Sub

    Private Sub frmInfoServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ChkEventLog.Visible = False
        Me.TxtEventLogPass.Visible = False
        Me.TxtEventLogUser.Visible = False
        Me.CmdConnEventLog.Visible = False
        Me.ChkOutOfEventLog.Visible = False

        ' The combo boxes are filled here, in Load, before Activated can call GetServerInfo to
        ' select values in them.
        Call SetComboBox()

        ' mActiveForm is cleared here so that the next Activated or Shown runs the one-time setup.
        basServerWatcher.pServerInfoEdit = False
        Me.mActiveForm = False
        ' mWIDTH_MIN fits the designer's font; where the font scales the controls up (Mono), the
        ' form widens to hold the scaled base panel.
        Me.Width = Math.Max(mWIDTH_MIN, PanBase.Right + PanBase.Left + Me.Width - Me.ClientSize.Width)

        Me.AllowDrop = True
        ' PanOutOf sits in the base panel's place and stays hidden until CmdOutOf swaps the two
        ' panels.
        PanOutOf.Left = 3
        Me.PanOutOf.Visible = False
        lblMessage.Visible = False
        TxtShare.AllowDrop = True
        ' The form opens 25 pixels right of and below the stored pLeft/pTop position.
        Me.Left = pLeft + 25
        Me.Top = pTop + 25
        Me.Visible = True
        Me.Focus()
    End Sub

#End Region
#Region "ボタン..."
    '閉じるメソッドを呼びます。
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Call Close()
    End Sub

    ''' <summary>
    ''' Saves only after both the base fields (ChkForm) and the out-of-service fields (ChkFormOutOf)
    ''' pass. A failure in either jumps past SaveServerInfo to the cleanup.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True
        ' The command buttons stay disabled while the checks and the save run, and are re-enabled
        ' at the exit label.
        Call basCommForm.pEnabledCommandButton(Me, False, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "チェック中...", 3)
        basComm.pRetVal = ChkForm()
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo CmdEditExit
        End If
        ' ChkFormOutOf runs even when the out-of-service panel is hidden, so values entered
        ' earlier on that panel must still be valid.
        basComm.pRetVal = ChkFormOutOf()
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo CmdEditExit
        End If

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "保存中...", 3)
        Call SaveServerInfo()
' Both the success path and every failure path reach this label. Buttons, message label and guard
' are therefore always restored.
CmdEditExit:
        Call basCommForm.pEnabledCommandButton(Me, True, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "チェック中...", 3)
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Opens the out-of-service panel. When the panel is already showing, its fields must pass
    ''' ChkFormOutOf first; opening it from the base panel skips that check.
    ''' </summary>
    Private Sub CmdOutOf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOutOf.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True

        If Me.PanOutOf.Visible = True Then
            basComm.pRetVal = ChkFormOutOf()
        Else
            basComm.pRetVal = eRetCode.ok
        End If
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo CmdOutOfExit
        End If

        ' Each out-of-service checkbox is enabled only when its service is monitored on the base
        ' panel. CPU follows the SNMP box, and Disk follows pbolPcMonitor rather than a checkbox.
        Me.ChkOutOfFileShare.Enabled = Me.ChkFileShare.checked
        Me.ChkOutOfFTP.Enabled = Me.ChkFTP.checked
        Me.ChkOutOfHTTP.Enabled = Me.ChkHTTP.checked
        Me.ChkOutOfPING.Enabled = Me.ChkPING.checked
        Me.ChkOutOfRDP.Enabled = Me.ChkRDPConnect.checked
        Me.ChkOutOfPOP3.Enabled = Me.ChkPOP3.checked
        Me.ChkOutOfSMTP.Enabled = Me.ChkSMTP.checked
        Me.ChkOutOfOracle.Enabled = Me.ChkOracle.checked
        Me.ChkOutOfSQLServer.Enabled = Me.ChkSQLServer.checked
        Me.ChkOutOfMySQL.Enabled = Me.ChkMySQL.checked
        Me.ChkOutOfPostgre.Enabled = Me.chkPostgre.Checked
        Me.ChkOutOfEventLog.Enabled = Me.ChkEventLog.checked
        Me.ChkOutOfCPU.Enabled = Me.ChkSNMP.checked
        Me.ChkOutOfDisk.Enabled = basServerWatcher.pbolPcMonitor

        ' A disabled box is also unchecked, so no out-of-service flag stays set for a service that
        ' is no longer monitored.
        If Me.ChkOutOfFileShare.Enabled = False Then Me.ChkOutOfFileShare.Checked = False
        If Me.ChkOutOfFTP.Enabled = False Then Me.ChkOutOfFTP.Checked = False
        If Me.ChkOutOfHTTP.Enabled = False Then Me.ChkOutOfHTTP.Checked = False
        If Me.ChkOutOfPING.Enabled = False Then Me.ChkOutOfPING.Checked = False
        If Me.ChkOutOfRDP.Enabled = False Then Me.ChkOutOfRDP.Checked = False
        If Me.ChkOutOfPOP3.Enabled = False Then Me.ChkOutOfPOP3.Checked = False
        If Me.ChkOutOfSMTP.Enabled = False Then Me.ChkOutOfSMTP.Checked = False
        If Me.ChkOutOfOracle.Enabled = False Then Me.ChkOutOfOracle.Checked = False
        If Me.ChkOutOfSQLServer.Enabled = False Then Me.ChkOutOfSQLServer.Checked = False
        If Me.ChkOutOfMySQL.Enabled = False Then Me.ChkOutOfMySQL.Checked = False
        If Me.ChkOutOfPostgre.Enabled = False Then Me.ChkOutOfPostgre.Checked = False
        If Me.ChkOutOfEventLog.Enabled = False Then Me.ChkOutOfEventLog.Checked = False
        If Me.ChkOutOfCPU.Enabled = False Then Me.ChkOutOfCPU.Checked = False
        If Me.ChkOutOfDisk.Enabled = False Then Me.ChkOutOfDisk.Checked = False

        ' The status text is cleared before the panels swap, so no stale message stays on screen.
        objStatusLabel.Text = ""
        Me.PanOutOf.Visible = True
        Me.PanBase.Visible = False

CmdOutOfExit:
        mbolEvents = False
    End Sub

    Private Sub cmdViewPW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewPW.Click

        ' Clearing the mask character shows the RDP password as typed; the next click masks it
        ' again.
        Me.txtPasswordRDP.PasswordChar = If(Me.txtPasswordRDP.PasswordChar = "*"c, "", "*")

    End Sub

    ''' <summary>
    ''' Returns to the base panel without validating. Values on the out-of-service panel are kept
    ''' and are next checked by CmdEdit or by reopening the panel.
    ''' </summary>
    Private Sub CmdCloseOutOf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCloseOutOf.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True
        Me.PanBase.Visible = True
        Me.PanOutOf.Visible = False
CmdOutOfExit:
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Tests the FTP login with the values on the form, which may not have been saved yet.
    ''' </summary>
    Private Sub CmdConnFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnFTP.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True

        Dim strMessage As String = ""

        objStatusLabel.Text = ""
        If ChkFTP.Checked = False Then
            strMessage = "FTPは監視対象外です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo CmdConnFTPExit
        End If
        ' Focus goes to the user field even when only the password is missing.
        If basComm.IsNull(Me.TxtFTPUser.Text, True) Or basComm.IsNull(Me.TxtFTPPass.Text, True) Then
            strMessage = "FTP接続関連項目に未設定項目があります."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtFTPUser.Focus()
            GoTo CmdConnFTPExit
        End If
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "FTP.テスト中です...", 3)
        ' On failure the success dialog is skipped and control goes straight to the cleanup.
        basComm.pRetVal = LogOnFTPServer()
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo CmdConnFTPExit
        End If
        strMessage = "FTP接続テストが正常終了しました."
        Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
CmdConnFTPExit:
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "FTPテスト中です...", 3)
        mbolEvents = False
    End Sub

#Region "接続テストボタン"
    ''' <summary>
    ''' Tests the share path in TxtShare directly from this machine, using the current session's
    ''' access rights.
    ''' </summary>
    Private Sub CmdConnNetShare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnNetShare.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True

        Dim strMessage As String = ""

        objStatusLabel.Text = ""
        If ChkFileShare.Checked = False Then
            strMessage = "ファイル共有は監視対象外です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo CmdConnNetShareExit
        End If
        If basComm.IsNull(Me.TxtShare.Text, True) Then
            strMessage = "ファイル共有、共有フォルダ名が未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtShare.Focus()
            GoTo CmdConnNetShareExit
        End If
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "ファイル共有.テスト中です...", 3)
        ' GetFiles throws when the path is missing, malformed or not accessible. The catch turns
        ' the exception text into the failure message.
        Try
            ' Same test as clsWatcher.ChkFileShare: listing the folder's files is enough.
            Dim files As String() = System.IO.Directory.GetFiles(Me.TxtShare.Text)
            strMessage = "ファイル共有テストが正常終了しました."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            strMessage = "ファイル共有に接続できませんでした."
            strMessage = strMessage & vbCrLf & " " & ex.Message
            strMessage = strMessage & vbCrLf & "のエラーがありました."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
CmdConnNetShareExit:
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "ファイル共有テスト中です...", 3)
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Requires the data source, user and password before LogOnOracleODP tries a real login.
    ''' </summary>
    Private Sub CmdConnOra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnOra.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True

        Dim strMessage As String = ""

        objStatusLabel.Text = ""
        If ChkOracle.Checked = False Then
            strMessage = "Oracleは監視対象外です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo CmdConnOraExit
        End If
        If basComm.IsNull(Me.TxtOracleDataSource.Text, True) Or basComm.IsNull(Me.TxtOracleUser.Text, True) Or basComm.IsNull(Me.TxtOraclePass.Text, True) Then
            strMessage = "Oracle接続関連項目に未設定項目があります."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtOracleDataSource.Focus()
            GoTo CmdConnOraExit
        End If
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "Oracle.テスト中です...", 3)
        ' DoEvents lets the "testing" label paint before the blocking login call holds the UI
        ' thread.
        Call System.Windows.Forms.Application.DoEvents()
        basComm.pRetVal = LogOnOracleODP()
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo CmdConnOraExit
        End If
        strMessage = "Oracle接続テストが正常終了しました."
        Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
CmdConnOraExit:
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "Oracleテスト中です...", 3)
        mbolEvents = False
    End Sub

    Private Sub CmdConnSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnSQLServer.Click
        If mbolEvents = True Then
            Exit Sub
        End If
        mbolEvents = True

        Dim strMessage As String = ""

        objStatusLabel.Text = ""
        If ChkSQLServer.Checked = False Then
            strMessage = "SQLServerは監視対象外です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo CmdConnSqlServerExit
        End If

        If basComm.IsNull(Me.TxtSQLServerConnectDB.Text, True) Or basComm.IsNull(Me.TxtSQLServerUser.Text, True) Or basComm.IsNull(Me.TxtSQLServerPass.Text, True) Then
            strMessage = "SQLServer接続関連項目に未設定項目があります."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtSQLServerConnectDB.Focus()
            GoTo CmdConnSqlServerExit
        End If

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "SQLServerテスト中です...", 3)
        Call System.Windows.Forms.Application.DoEvents()
        ' TestSQLServer works like the Oracle test: its failure result skips the success dialog
        ' and goes to the cleanup.
        basComm.pRetVal = TestSQLServer()
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo CmdConnSqlServerExit
        End If
        strMessage = "SQLServer接続テストが正常終了しました."
        Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

CmdConnSqlServerExit:
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "SQLServerテスト中です...", 3)
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Sends a real test message through basServerWatcher.pSendMail, using the form's own IP
    ''' address, credentials, port and SSL setting.
    ''' </summary>
    Private Sub CmdConnSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnSMTP.Click

        ' A fresh pinfSys carries only the SMTP fields set below. The saved system settings are
        ' not read.
        Dim infSysSetting As New pinfSys()

        Dim strMessage As String = "TestMail"

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "SMTP.テスト中です...", 3)
        objStatusLabel.Text = ""

        If TxtSMTPUser.Text.Trim.Length = 0 Then
            strMessage = "ユーザーが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtSMTPUser.Focus()
            GoTo CmdConnSmtpExit
        End If

        If TxtSMTPPass.Text.Trim.Length = 0 Then
            strMessage = "パスワードが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtSMTPPass.Focus()
            GoTo CmdConnSmtpExit
        End If
        ' A port that pIn2Number reads as 0 is rejected before CInt converts the same text below.
        If basComm.pIn2Number(TxtSMTPPort.Text) = 0 Then
            strMessage = "Portが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtSMTPPort.Focus()
            GoTo CmdConnSmtpExit
        End If
        If TxtIpAddr.Text.Trim.Length = 0 Then
            strMessage = "IPアドレスが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtIpAddr.Focus()
            GoTo CmdConnSmtpExit
        End If

        ' The server address is the monitored server's IP from TxtIpAddr, so the test checks that
        ' host's SMTP service.
        With infSysSetting
            .SMTPAddr = TxtIpAddr.Text
            .SMTPUser = TxtSMTPUser.Text
            .SMTPPass = TxtSMTPPass.Text
            .SMTPPort = CInt(TxtSMTPPort.Text)
            .chkSMTPSSL = (Me.ChkSMTPSSL.Checked = True)
            .SendMailAddr = "test@mail.example"
            .FromMailAddr = "test@mail.example"
        End With

        ' SMTP.テスト
        basComm.pRetVal = basServerWatcher.pSendMail(infSysSetting, "テストメール", "テストメールです.", strMessage, 120000)
        ' strMessage starts as "TestMail" and is passed into pSendMail. The failure dialog shows
        ' whatever it holds after the call.
        If basComm.pRetVal = basComm.eRetCode.failed Then
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo CmdConnSmtpExit
        End If
        strMessage = "SMTPのテストは正常終了しました."
        Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
CmdConnSmtpExit:
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "SMTPテスト中です...", 3)
    End Sub

    ''' <summary>
    ''' Runs a short POP3 session against TxtIpAddr on the port in TxtPOP3Port: greeting, USER,
    ''' PASS, STAT, then QUIT.
    ''' </summary>
    Private Sub CmdConnPOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnPOP.Click

        Dim strRet As String = ""

        Dim port As Integer = 110
        Dim hostname As String = TxtIpAddr.Text.Trim
        ' This port is the one used to connect; it is converted to Integer at Connect.
        Dim lPort As Long = basComm.pIn2Number(TxtPOP3Port.Text.Trim)
        ' Mcount stays -1 unless the STAT reply is parsed.
        Dim Mcount As Integer = -1
        Dim strMessage As String = ""


        'POP3サーバへ接続
        Dim tc As New System.Net.Sockets.TcpClient()
        ' The client is created before validation, so the validation exits also close it at the
        ' exit label.
        Dim ns As System.Net.Sockets.NetworkStream


        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "POP3.テスト中です...", 3)
        objStatusLabel.Text = ""

        If TxtPOP3User.Text.Trim.Length = 0 Then
            strMessage = "ユーザーが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtPOP3User.Focus()
            GoTo CmdConnPopExit
        End If

        If TxtPOP3Pass.Text.Trim.Length = 0 Then
            strMessage = "パスワードが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtPOP3Pass.Focus()
            GoTo CmdConnPopExit
        End If
        If basComm.pIn2Number(TxtPOP3Port.Text) = 0 Then
            strMessage = "Portが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtPOP3Port.Focus()
            GoTo CmdConnPopExit
        End If
        If TxtIpAddr.Text.Trim.Length = 0 Then
            strMessage = "IPアドレスが未設定です."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtIpAddr.Focus()
            GoTo CmdConnPopExit
        End If

        '20秒でタイムアウトするようにする
        tc.ReceiveTimeout = (20 * 1000)
        ' Both timeouts are set before Connect, so every later send and receive on the stream uses
        ' them.
        tc.SendTimeout = (20 * 1000)
        Try
            ' Host name resolution and the TCP connect happen here. A refused or unreachable host
            ' throws into the Catch.
            tc.Connect(hostname, CInt(lPort))
            ns = tc.GetStream()
            strRet = ReceiveData(ns)
            ' ReceiveData's reply is compared with this fixed marker; a "-ERR" greeting has
            ' already thrown into the Catch below.
            If strRet <> "ERR@ERR@ERR@ERR" Then
                ' User name and password are trimmed before sending, the same way the empty checks
                ' above trim them.
                SendData(ns, "USER " & TxtPOP3User.Text.Trim & vbCrLf)
                strRet = ReceiveData(ns)

                SendData(ns, "PASS " & TxtPOP3Pass.Text.Trim & vbCrLf)      'パスワードを送信
                strRet = ReceiveData(ns)
                SendData(ns, "STAT" & vbCrLf)
                strRet = ReceiveData(ns)
                ' ReceiveData throws on any "-ERR" reply, so a rejected login ends in the Catch
                ' below. A "+OK 2 320" reply to STAT yields 2.
                Mcount = Integer.Parse(strRet.Split(" "c)(1))
                ' QUIT ends the session after the count is read, and the server's reply is read
                ' before the client closes.
                SendData(ns, "QUIT" & vbCrLf)
                strRet = ReceiveData(ns)

                strMessage = "POP3.のテストは正常終了しました."
                Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Reached only when ReceiveData returns its fixed error marker for the greeting.
                strMessage = "POP3.受信エラーがありました."
                strMessage = strMessage & vbCrLf & "のエラーがありました."
                Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            strMessage = "POP3.受信エラーがありました."
            strMessage = strMessage & vbCrLf & " " & ex.Message
            strMessage = strMessage & vbCrLf & "のエラーがありました."
            Call MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Finally closes the client after success, the marker branch or an exception.
            tc.Close()
        End Try
' Validation failures jump here without entering the Try. This Close covers them, and the
' connection paths reach it after Finally as well.
CmdConnPopExit:
        tc.Close()
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "POP3.テスト中です...", 3)
    End Sub

#End Region
#End Region
End Class
