' Handles the events of the dialog that adds or edits one monitored server, where each service to
' watch is switched on with a checkbox and given its connection settings. Load hides the unused
' event-log controls, fills the combo boxes and places the form; the first Activated then either
' assigns a new id or loads the stored record, and later activations do nothing. The shared flag
' mbolEvents guards most handlers against re-entry and quiets the status hints that focus changes
' would show. The Test buttons try a real connection to each service, and Save runs both input
' checks before writing the record.
Option Explicit On
Imports System.Net
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class frmServerInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Activated fires each time the window regains focus, so mActiveForm (reset to False in Load)
    ''' limits the setup below to the first activation.
    ''' </summary>
    Private Sub frmServerInfo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If mActiveForm = True Then
            Exit Sub
        End If
        mActiveForm = True

        ' An empty pServerid means a new server. It gets an id built from the current time as 14
        ' digits: year, month, day, hour, minute and second.
        If pServerid = "" Then
            'サーバー新規登録の場合
            pServerid = Format(Now, "yyyyMMddHHmmss")
            lblServerid.Text = pServerid
            ' A new record has no stored data, so the enabled state of the fields is set straight
            ' from the checkboxes' current states.
            Call Checked2EnabledControl()
        Else
            lblServerid.Text = pServerid
            'サーバー情報を取得する
            pRetVal = GetServerInfo(pServerid)
        End If

        '最初にフォーカスをセットする
        TxtServerName.Focus()
    End Sub

    Private Sub frmServerInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control and Shift+Enter to the previous one, wrapping at the
    ''' ends and taking only tab stops inside nested containers. Setting Handled stops the key from
    ''' reaching the focused control.
    ''' </summary>
    Private Sub frmServerInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim wForward As Boolean = True
        Select Case e.KeyCode
            Case Keys.Enter
                ' The test is for Shift alone, so Enter with Shift plus another modifier still
                ' moves forward.
                If e.Modifiers = Keys.Shift Then wForward = False Else wForward = True
                SelectNextControl(ActiveControl, wForward, True, True, True)
                e.Handled = True
        End Select
    End Sub

    Private Sub frmServerInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '使ってないコントロールを消す
        Me.ChkEventLog.Visible = False
        Me.TxtEventLogPass.Visible = False
        Me.TxtEventLogUser.Visible = False
        Me.CmdConnEventLog.Visible = False
        Me.ChkOutOfEventLog.Visible = False

        ' The combo boxes are filled before the form is shown, so their lists exist when the first
        ' Activated loads a stored record.
        Call SetComboBox()
        basServerWatcher.pServerInfoEdit = False

        ' Clearing mActiveForm here allows the one-time setup in Activated to run for this
        ' instance.
        mActiveForm = False

        ' The form opens at its minimum width, with the out-of-hours panel hidden and pinned to
        ' the left edge so it can take the main panel's place later.
        Me.Width = mWIDTH_MIN
        Me.AllowDrop = True

        PanOutOf.Left = 3
        PanOutOf.Visible = False

        lblMessage.Visible = False
        TxtShare.AllowDrop = True

        ' The dialog is offset 25 pixels right and down from the position held in pLeft and pTop.
        Me.Left = pLeft + 25
        Me.Top = pTop + 25

        Me.Visible = True
        Me.Focus()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        'キャンセルボタン

        Me.Close()

    End Sub

    ''' <summary>
    ''' The main input check runs first and then the out-of-hours check. Either one returning failed
    ''' stops the save, so a record is written only when both pass.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        'サーバー情報を登録または修正する

        '入力フォームチェック
        pRetVal = ChkForm()
        If pRetVal = eRetCode.failed Then Exit Sub

        pRetVal = ChkFormOutOf()
        If pRetVal = eRetCode.failed Then Exit Sub

        Call SaveServerInfo()
        Return

    End Sub

    ''' <summary>
    ''' Opens the out-of-hours panel. Its checks must pass first, and the guard flag is released on
    ''' that early exit so the button still works afterwards.
    ''' </summary>
    Private Sub CmdOutOf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOutOf.Click
        ' 監視対象外時間の設定 

        If mbolEvents = True Then Exit Sub
        mbolEvents = True

        '入力フォームチェック
        pRetVal = ChkFormOutOf()
        If pRetVal = eRetCode.failed Then
            mbolEvents = False
            Exit Sub
        End If

        ' Each out-of-hours checkbox is enabled only when its service is monitored on the main
        ' panel.
        Me.ChkOutOfFileShare.Enabled = Me.ChkFileShare.Checked
        Me.ChkOutOfFTP.Enabled = Me.ChkFTP.Checked
        Me.ChkOutOfHTTP.Enabled = Me.ChkHTTP.Checked
        Me.ChkOutOfPING.Enabled = Me.ChkPING.Checked
        Me.ChkOutOfPOP3.Enabled = Me.ChkPOP3.Checked
        Me.ChkOutOfSMTP.Enabled = Me.ChkSMTP.Checked
        Me.ChkOutOfOracle.Enabled = Me.ChkOracle.Checked
        Me.ChkOutOfSQLServer.Enabled = Me.ChkSQLServer.Checked
        Me.ChkOutOfMySQL.Enabled = Me.ChkMySQL.Checked
        Me.ChkOutOfEventLog.Enabled = Me.ChkEventLog.Checked
        Me.ChkOutOfCPU.Enabled = Me.ChkCPU.Checked

        ' A disabled box is also unchecked, so a service that is not monitored can never stay
        ' marked for out-of-hours exclusion. For example, if FTP is off, the FTP exclusion box
        ' ends up disabled and cleared.
        If Me.ChkOutOfFileShare.Enabled = False Then
            Me.ChkOutOfFileShare.Checked = False
        End If
        If Me.ChkOutOfFTP.Enabled = False Then
            Me.ChkOutOfFTP.Checked = False
        End If
        If Me.ChkOutOfHTTP.Enabled = False Then
            Me.ChkOutOfHTTP.Checked = False
        End If
        If Me.ChkOutOfPING.Enabled = False Then
            Me.ChkOutOfPING.Checked = False
        End If
        If Me.ChkOutOfPOP3.Enabled = False Then
            Me.ChkOutOfPOP3.Checked = False
        End If
        If Me.ChkOutOfSMTP.Enabled = False Then
            Me.ChkOutOfSMTP.Checked = False
        End If
        If Me.ChkOutOfOracle.Enabled = False Then
            Me.ChkOutOfOracle.Checked = False
        End If
        If Me.ChkOutOfSQLServer.Enabled = False Then
            Me.ChkOutOfSQLServer.Checked = False
        End If
        If Me.ChkOutOfMySQL.Enabled = False Then
            Me.ChkOutOfMySQL.Checked = False
        End If
        If Me.ChkOutOfEventLog.Enabled = False Then
            Me.ChkOutOfEventLog.Checked = False
        End If
        If Me.ChkOutOfCPU.Enabled = False Then
            Me.ChkOutOfCPU.Checked = False
        End If

        objStatusLabel.Text = ""
        ' The two panels swap in place: one is shown and the other hidden, so only one is visible
        ' at a time.
        PanOutOf.Visible = True
        PanBase.Visible = False

        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Swaps back to the main panel and leaves the out-of-hours values as they are.
    ''' </summary>
    Private Sub CmdCloseOutOf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCloseOutOf.Click
        ' 監視対象外時間の閉じる 

        If mbolEvents = True Then Exit Sub
        mbolEvents = True
        PanBase.Visible = True
        PanOutOf.Visible = False

        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Tests the FTP settings. It stops at the first problem: the service is not monitored, or the
    ''' user name or password is empty. Only then does it try to log on.
    ''' </summary>
    Private Sub CmdConnFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnFTP.Click
        'FTPサーバに接続するテスト

        If mbolEvents = True Then Exit Sub
        mbolEvents = True

        Dim wMsg As String = ""
        objStatusLabel.Text = ""
        If ChkFTP.Checked = False Then
            wMsg = "FTPは監視対象外です."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf IsNull(TxtFTPUser.Text, True) Or IsNull(TxtFTPPass.Text, True) Then
            wMsg = "FTP接続関連項目に未設定項目があります."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Focus moves while mbolEvents is still True, so the FTP user field's GotFocus hint is
            ' suppressed.
            TxtFTPUser.Focus()
        Else
            Call pShowMessageLabel(Me, lblMessage, True, "FTPテスト中です...")

            pRetVal = LogOnFTPServer()
            ' Only success is reported here. A failed result shows no message from this handler.
            If pRetVal <> eRetCode.failed Then
                wMsg = "FTP接続テストが正常終了しました."
                MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        End If

        ' The label is always hidden at the end, including after the validation branches, which
        ' never showed it.
        Call pShowMessageLabel(Me, lblMessage, False, "FTPテスト中です...")

        mbolEvents = False
    End Sub

    Private Sub CmdConnOra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnOra.Click
        'Oracleに接続するテスト

        If mbolEvents = True Then Exit Sub
        mbolEvents = True

        Dim wMsg As String = ""
        objStatusLabel.Text = ""
        If ChkOracle.Checked = False Then
            wMsg = "Oracleは監視対象外です."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf IsNull(TxtOracleDataSource.Text, True) Or IsNull(TxtOracleUser.Text, True) Or IsNull(TxtOraclePass.Text, True) Then
            'Oracle接続関連項目に未設定項目があります.
            wMsg = "Oracle接続関連項目に未設定項目があります."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtOracleDataSource.Focus()
        Else
            Call pShowMessageLabel(Me, lblMessage, True, "Oracleテスト中です...")
            ' DoEvents lets the progress label paint before the connection attempt blocks the UI
            ' thread.
            Application.DoEvents()

            pRetVal = LogOnOracleODP()
            If pRetVal <> eRetCode.failed Then
                wMsg = "Oracle接続テストが正常終了しました."
                MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        End If

        Call pShowMessageLabel(Me, lblMessage, False, "Oracleテスト中です...")

        mbolEvents = False
    End Sub

    Private Sub CmdConnSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnSQLServer.Click
        'SQLServerに接続するテスト

        If mbolEvents = True Then Exit Sub
        mbolEvents = True

        Dim wMsg As String = ""
        objStatusLabel.Text = ""
        If ChkSQLServer.Checked = False Then
            wMsg = "SQLServerは監視対象外です."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf IsNull(TxtSQLServerConnectDB.Text, True) Or IsNull(TxtSQLServerUser.Text, True) Or IsNull(TxtSQLServerPass.Text, True) Then
            'SQLServer接続関連項目に未設定項目があります.
            wMsg = "SQLServer接続関連項目に未設定項目があります."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtSQLServerConnectDB.Focus()
        Else
            Call pShowMessageLabel(Me, lblMessage, True, "SQLServerテスト中です...")
            Application.DoEvents()

            pRetVal = LogOnSQLServer()
            If pRetVal <> eRetCode.failed Then
                wMsg = "SQLServer接続テストが正常終了しました."
                MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        End If

        Call pShowMessageLabel(Me, lblMessage, False, "SQLServerテスト中です...")

        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Sends one test mail through the server's own address as the SMTP host. Unlike the other
    ''' tests, it does not check mbolEvents or whether SMTP is monitored.
    ''' </summary>
    Private Sub CmdConnSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnSMTP.Click
        'SMTPに接続するテスト

        Dim wSys As New pinfSys

        ' wMsg is passed to pSendMail. On failure, the dialog shows whatever text wMsg holds after
        ' the call.
        Dim wMsg As String = "TestMail"
        Call pShowMessageLabel(Me, lblMessage, True, "SMTPテスト中です...")
        objStatusLabel.Text = ""


        ' The SMTP host is taken from the server's IP address field, not from a separate SMTP
        ' field.
        wSys.SMTPAddr = TxtIpAddr.Text
        wSys.SMTPUser = TxtSMTPUser.Text
        wSys.SMTPPass = TxtSMTPPass.Text
        ' An empty or non-numeric port gives 0, which pSendMail takes as the default port.
        wSys.SMTPPort = CInt(pIn2Number(TxtSMTPPort.Text))
        wSys.ChkSMTPSSL = ChkSMTPSSL.Checked

        '送信先にオーナー, 送信元にシステムアドレスをセットする
        wSys.SendMailAddr = "test@gmail.com"
        wSys.FromMailAddr = "test@gmail.com"

        ' The last argument, 120000, is passed through unchanged. The outcome depends only on
        ' pRetVal being failed or not.
        pRetVal = basServerWatcher.pSendMail(wSys, "テストメール", "テストメールです.", wMsg, 120000)
        If pRetVal = eRetCode.failed Then
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Else
            wMsg = "SMTPのテストは正常終了しました."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

        Call pShowMessageLabel(Me, lblMessage, False, "SMTPテスト中です...")

        Exit Sub
    End Sub

    ''' <summary>
    ''' Tests MySQL by opening and then closing a connection to the server's IP address with the
    ''' entered user, password and database. Success is reaching Close without an exception.
    ''' </summary>
    Private Sub CmdConnMySQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnMySQL.Click
        'MySQLに接続するテスト

        Dim objConnBuilder As Object = New MySqlConnectionStringBuilder
        Dim objConn As String = Nothing


        Dim wMsg As String = ""

        Dim cn As New MySqlConnection

        Call pShowMessageLabel(Me, lblMessage, True, "MYSQLテスト中です...")
        objStatusLabel.Text = ""

        objConnBuilder.Server = TxtIpAddr.Text
        objConnBuilder.UserID = TxtMySQLUser.Text
        objConnBuilder.Password = TxtMySQLPass.Text
        objConnBuilder.Database = TxtMySQLConnectDB.Text
        ' The port is always 3306. No port field is read for MySQL.
        objConnBuilder.Port = "3306"
        'データベースに接続します
        Try
            objConn = objConnBuilder.ToString
            cn.ConnectionString = objConn
            cn.Open()
            cn.Close()

            wMsg = "MYSQLのテストは正常終了しました."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch e1 As Exception
            wMsg = "MySQLデータベースに接続できませんでした."
            wMsg = wMsg + vbCrLf & " " & e1.Message
            wMsg = wMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try

        Call pShowMessageLabel(Me, lblMessage, False, "MYSQLテスト中です...")

    End Sub

    ''' <summary>
    ''' While mGetData2Run is True, the enabled-state refresh is skipped, so programmatic checkbox
    ''' changes do not trigger it. Turning the service on moves focus to its first input field.
    ''' </summary>
    Private Sub ChkFileShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFileShare.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkFileShare.Checked = True Then TxtShare.Focus()
    End Sub

    Private Sub ChkFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFTP.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkFTP.Checked = True Then TxtFTPUser.Focus()
    End Sub

    Private Sub ChkHTTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkHTTP.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkHTTP.Checked = True Then TxtHttp.Focus()
    End Sub

    ''' <summary>
    ''' PING has no input field of its own, so only the enabled-state refresh runs.
    ''' </summary>
    Private Sub ChkPING_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPING.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
    End Sub

    Private Sub ChkPOP3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPOP3.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkPOP3.Checked = True Then TxtPOP3User.Focus()
    End Sub

    Private Sub ChkSMTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSMTP.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkSMTP.Checked = True Then TxtSMTPUser.Focus()
    End Sub

    Private Sub ChkOracle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkOracle.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkOracle.Checked = True Then TxtOracleUser.Focus()
    End Sub

    Private Sub ChkSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSQLServer.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkSQLServer.Checked = True Then TxtSQLServerUser.Focus()
    End Sub

    Private Sub ChkMySQL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkMySQL.CheckedChanged
        If mGetData2Run = False Then Call Checked2EnabledControl()
        If ChkMySQL.Checked = True Then TxtMySQLUser.Focus()
    End Sub

    ''' <summary>
    ''' Each GotFocus handler below shows a hint for the focused field in the status label. The hint
    ''' is skipped while mbolEvents is True, so focus moves made inside guarded handlers leave the
    ''' label unchanged.
    ''' </summary>
    Private Sub TxtServerName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtServerName.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "サーバー名を設定してください."
    End Sub

    Private Sub TxtSystemName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSystemName.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "システム名を設定してください."
    End Sub

    Private Sub TxtAddr_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIpAddr.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "IPアドレスを設定してください."
    End Sub
    ''' <summary>
    ''' The hint shows the expected UNC form of the share name. TxtShare also accepts a dropped file
    ''' path.
    ''' </summary>
    Private Sub TxtShare_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShare.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "共有名(\\<コンピュータ名>\共有名)を設定してください."
    End Sub
    Private Sub TxtFTPUser_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFTPUser.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "FTPユーザー名を設定してください."
    End Sub
    Private Sub TxtFTPPass_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFTPPass.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "FTPパスワードを設定してください."
    End Sub
    Private Sub TxtHttp_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtHttp.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "HTTP/URLを設定してください."
    End Sub
    Private Sub TxtOracleUser_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOracleUser.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "Oracleユーザー名を設定してください."
    End Sub
    Private Sub TxtOraclePass_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOraclePass.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "Oracleパスワードを設定してください."
    End Sub
    Private Sub TxtOracleDataSource_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOracleDataSource.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "Oracle接続名を設定してください."
    End Sub

    Private Sub TxtPOP3User_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPOP3User.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "POP3ユーザー名を設定してください."
    End Sub

    Private Sub TxtPOP3Pass_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPOP3Pass.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "POP3パスワードを設定してください."
    End Sub

    Private Sub TxtPOP3Port_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPOP3Port.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "POP3/Portを設定してください."
    End Sub

    Private Sub TxtSQLServerUser_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSQLServerUser.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "SQLServerユーザー名を設定してください."
    End Sub

    Private Sub TxtSQLServerPass_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSQLServerPass.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "SQLServerパスワードを設定してください."
    End Sub

    ''' <summary>
    ''' For SQL Server this field holds the target computer name, and the connection test requires
    ''' it.
    ''' </summary>
    Private Sub TxtSQLServerConnectDB_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSQLServerConnectDB.GotFocus
        If mbolEvents = True Then Exit Sub
        objStatusLabel.Text = "SQLServer/接続先コンピュータ名を設定してください."
    End Sub

    Private Sub CmdConnEventLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnEventLog.Click

        Dim cEvt As New clsEventLog

        Dim wComputer As String = TxtIpAddr.Text
        Dim wRtn As Boolean = False
        Dim wEvents() As String = Nothing

        wRtn = cEvt.pGetEventLog(wComputer, wEvents)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Tests CPU monitoring with typeperf. It needs a user, a password and a nonzero threshold,
    ''' checked in that order, and the first one missing produces the message.
    ''' </summary>
    Private Sub CmdCPU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCPU.Click

        Dim cTyp As New clsTypePerf

        Dim wComputer As String = TxtIpAddr.Text
        Dim wRtn As Boolean = False
        Dim wEvents() As String = Nothing
        Dim wUserPass As clsWatcher.pUserPass = Nothing
        Dim wMsg As String = ""

        lblCPUOK.Visible = False

        If TxtCPUUser.Text.Length = 0 Then
            wMsg = "CPU.ユーザー名が未設定です."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf TxtCPUPass.Text.Length = 0 Then
            wMsg = "CPU.パスワードが未設定です."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf pIn2Number(txtCPUNum.Text) = 0 Then
            wMsg = "CPU.使用率が未設定です."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Call pShowMessageLabel(Me, lblMessage, True, "CPUテスト中です...")

            '使用者名パスワードをセット
            wUserPass.User = TxtCPUUser.Text
            wUserPass.Pass = TxtCPUPass.Text
            ' Num carries the threshold entered in txtCPUNum to the typeperf call.
            wUserPass.Num = CInt((pIn2Number(txtCPUNum.Text)))

            ' The call's return value and the rConnect and rMsg fields read back from wUserPass
            ' together decide among three outcomes below.
            wRtn = cTyp.pGetTypePerfProcessorCPU(wComputer, wUserPass)
            ' A connection result of pINT_CONNECT_NG means no data was collected. lblCPUOK stays
            ' hidden in this case only.
            If wUserPass.rConnect = pINT_CONNECT_NG Then
                wMsg = "typeperfで情報取得ができませんでした."
                wMsg = wMsg + vbCrLf & " " & wUserPass.rMsg
                wMsg = wMsg & vbCrLf & "のエラーがありました."
                MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' A False return with a good connection means the reading went past the threshold.
                ' The test still counts as passed, and the user is asked to revise the threshold
                ' before saving.
                If wRtn = False Then
                    lblCPUOK.Visible = True
                    wMsg = "typeperfで規定値を超えました."
                    wMsg = wMsg + vbCrLf & " " & wUserPass.rMsg
                    wMsg = wMsg & vbCrLf & "閾値を見直して保存してください."
                    wMsg = wMsg & vbCrLf & "[テスト]はOKとします."
                    MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    lblCPUOK.Visible = True
                    wMsg = "typeperfでCPU使用率が取得できました."
                    wMsg = wMsg + vbCrLf & " " & wUserPass.rMsg
                    MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            Call pShowMessageLabel(Me, lblMessage, False, "CPUテスト中です...")
        End If

        ' Focus returns to the form and then to the CPU user field, whichever branch ran.
        Me.Focus()
        TxtCPUUser.Focus()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Tests the URL in TxtHttp by requesting it and reading the whole response body. The test
    ''' passes if no exception occurs; the body is read as Shift-JIS and then discarded.
    ''' </summary>
    Private Sub CmdHTTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHTTP.Click
        Dim scRequest As WebRequest = Nothing
        Dim scResponse As WebResponse = Nothing
        Dim scStream As Stream = Nothing
        Dim scStreamReader As StreamReader = Nothing

        Dim wBuffer As String = ""
        Dim wUrl As String = ""
        Dim wMsg As String = ""

        Call pShowMessageLabel(Me, lblMessage, True, "HTTPテスト中です...")


        wUrl = TxtHttp.Text

        If (wUrl.ToLower.IndexOf("https")) = (-1) Then
        Else
            ' ServicePointManager settings apply to the whole process, so this protocol choice
            ' also holds for later requests made elsewhere in the program.
            System.Net.ServicePointManager.SecurityProtocol =
                                (SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12)
        End If
        Try
            scRequest = WebRequest.Create(wUrl)
            ' GetResponse throws for a failed connection, and for HTTP error statuses, so those
            ' cases go to the error message.
            scResponse = scRequest.GetResponse
            scStream = scResponse.GetResponseStream
            scStreamReader = New StreamReader(scStream, System.Text.Encoding.GetEncoding("Shift-JIS"))
            wBuffer = scStreamReader.ReadToEnd()
            scStreamReader.Close()
            scStream.Close()
            wMsg = "HTTPテストが正常に終了しました."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch exp As Exception
            wMsg = "HTTPテストでエラーがありました."
            wMsg = wMsg + vbCrLf & " " & exp.Message
            wMsg = wMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, wMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The response is closed in Finally, so it is released on both success and failure.
            If scResponse IsNot Nothing Then scResponse.Close()
            scStreamReader = Nothing
            scStream = Nothing
        End Try

        Call pShowMessageLabel(Me, lblMessage, False, "HTTPテスト中です...")

    End Sub

    ''' <summary>
    ''' The four time fields select their text on focus, so typing replaces the old hour or minute
    ''' value.
    ''' </summary>
    Private Sub TxtFromHH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFromHH.GotFocus
        TxtFromHH.SelectAll()
    End Sub

    Private Sub TxtFromMM_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFromMM.GotFocus
        TxtFromMM.SelectAll()
    End Sub

    Private Sub TxtToHH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtToHH.GotFocus
        TxtToHH.SelectAll()
    End Sub

    Private Sub TxtToMM_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtToMM.GotFocus
        TxtToMM.SelectAll()
    End Sub

    ''' <summary>
    ''' lblOutOf is visible only while ChkOutOf is checked.
    ''' </summary>
    Private Sub ChkOutOf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkOutOf.CheckedChanged
        If mbolEvents = True Then Exit Sub
        mbolEvents = True
        lblOutOf.Visible = ChkOutOf.Checked
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Checking "all" checks every weekday. Unchecking it leaves the days as they are. The flag is
    ''' held while the days change, so handlers that test mbolEvents stay idle.
    ''' </summary>
    Private Sub ChkOutOfWeekAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekAll.Click
        If mbolEvents = True Then Exit Sub
        mbolEvents = True
        If ChkOutOfWeekAll.Checked = True Then
            ChkOutOfWeekMo.Checked = True
            ChkOutOfWeekTu.Checked = True
            ChkOutOfWeekWe.Checked = True
            ChkOutOfWeekTh.Checked = True
            ChkOutOfWeekFr.Checked = True
            ChkOutOfWeekSa.Checked = True
            ChkOutOfWeekSu.Checked = True
        End If
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Only file drops show the copy cursor. Any other dragged data is refused.
    ''' </summary>
    Private Sub TxtShare_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TxtShare.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TxtShare_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TxtShare.DragDrop
        Dim wMsg As String = ""
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ドロップされたすべてのファイル名を取得する
            Dim fileNames As String() _
                = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' When several files are dropped, only the first path is put into the share field.
            If fileNames.Length > 0 Then
                TxtShare.Text = fileNames(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the other service checkboxes: refresh the enabled states unless
    ''' mGetData2Run is True, then focus the service's user field when it is turned on.
    ''' </summary>
    Private Sub ChkEventLog_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkEventLog.CheckedChanged
        If Me.mGetData2Run = False Then Call Me.Checked2EnabledControl()
        If Me.ChkEventLog.Checked = True Then TxtEventLogUser.Focus()
    End Sub

    Private Sub ChkCPU_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCPU.CheckedChanged
        If Me.mGetData2Run = False Then Call Me.Checked2EnabledControl()
        If Me.ChkCPU.Checked = True Then TxtCPUUser.Focus()
    End Sub

End Class
