' Event handlers for the server-information form: connection tests for MySQL, PostgreSQL, HTTP,
' SNMP and the event log, check boxes that switch service inputs on and off, status-bar hints on
' focus, key filtering, and the validation in ChkForm. Each service check box calls
' Checked2EnabledControl unless mGetData2Run is True, and that method recomputes Enabled and
' Visible for every service input from all the check boxes at once. The time-window check boxes
' use Checked2EnabledControlCheckOf instead. mbolEvents is a shared guard: handlers that test it
' return at once while another handler is changing controls. In this file mbolOKSNMP becomes True
' only after a successful SNMP test, and ChkForm requires it whenever SNMP is checked.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.DirectoryServices

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Imports Npgsql
Imports MySql.Data
Imports MySql.Data.MySqlClient

Partial Public Class frmInfoServer
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Tests MySQL by building a connection string from the form, then opening and closing one
	''' connection. Success and failure each end in a message box. The busy label is hidden
	''' afterwards on both paths, because the Catch takes every exception.
	''' </summary>
	Private Sub CmdConnMySQL_Click (sender As Object, e As EventArgs) Handles CmdConnMySQL.Click
		' The builder is held as Object, so the property assignments below are late-bound and
		' resolved at run time, which Option Strict Off allows.
		Dim objMySQL As Object = New MySqlConnectionStringBuilder   'MyQSL接続文字列
		Dim strConnSTR As String = Nothing   'データベース接続文字列
		Dim strMessage As String = ""   'メッセージ文字列
		Dim objConnectionMySQL As New MySqlConnection   ' データベース接続オブジェクト
		
		' Shows the busy label; the call with False at the end of the method hides it again.
		Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "MySQL.テスト中です...", 3)
		objStatusLabel.Text = ""
		
		'UPGRADE_WARNING: オブジェクト objMySQL.Server の既定プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		objMySQL.Server = TxtIpAddr.Text
		'UPGRADE_WARNING: オブジェクト objMySQL.UserID の既定プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		objMySQL.UserID = TxtMySQLUser.Text
		'UPGRADE_WARNING: オブジェクト objMySQL.Password の既定プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		objMySQL.Password = TxtMySQLPass.Text
		'UPGRADE_WARNING: オブジェクト objMySQL.Database の既定プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		objMySQL.Database = TxtMySQLConnectDB.Text
		'UPGRADE_WARNING: オブジェクト objMySQL.Port の既定プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		objMySQL.Port = basComm.pIn2Number(TxtMySQLPort.Text)
		
		' No query runs, so any host, login and database that accept a connection count as a pass.
		' Because the Port assignment above sits outside the Try, an error in it is not caught
		' here.
		Try
			'UPGRADE_WARNING: オブジェクト objMySQL の既定プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
			strConnSTR = objMySQL.ToString
			objConnectionMySQL.ConnectionString = strConnSTR
			' A wrong host, login or database makes Open throw and jumps to the Catch, which skips
			' the Close.
			objConnectionMySQL.Open()
			objConnectionMySQL.Close()
			
			strMessage = "MySQL.のテストは正常終了しました."
			MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Catch ex As Exception
			
			strMessage = "MySQL.データベースに接続できませんでした."
			' The message has three lines: the prefix, then the exception text indented by one
			' space, then the suffix.
			strMessage = strMessage & ControlChars.CrLf & " " & ex.Message
			strMessage = strMessage & ControlChars.CrLf & "のエラーがありました."
			MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try
		
		Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "MYSQLテスト中です...", 3)
	End Sub
	
	''' <summary>
	''' Tests PostgreSQL in two stages. basPostgreSQL.pNPGDbConnection opens the connection from
	''' trimmed form values, then a one-row query proves the session can run SQL.
	''' </summary>
	Private Sub CmdConnPostgre_Click (sender As Object, e As EventArgs) Handles CmdConnPostgre.Click
		Dim strMessage As String = ""   'メッセージ文字列
		' The setting object carries host, user, password, database and port to the connection
		' helper.
		Dim objDBSet As New basComm.pinfDbSetting
		' The connection helper receives this list, but this handler never reads it back.
		Dim objConnectionStringList As New List(Of String)
		Dim Connection As New NpgsqlConnection()
		'接続を利用してコマンドを実行
		Dim command As New NpgsqlCommand()
		'SQLをNpgsqlCommandに設定
		Dim reader As NpgsqlDataReader = Nothing
		Dim strSel As String = ""
		
		Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "Postgre.テスト中です...", 3)
		objStatusLabel.Text = ""
		
		' Unlike the MySQL test, every text value is trimmed, including the password, so leading
		' or trailing spaces in a password are dropped.
		objDBSet.strHostName = TxtIpAddr.Text.Trim
		objDBSet.strUserName = TxtPostgreUser.Text.Trim
		objDBSet.strPassword = TxtPostgrePass.Text.Trim
		objDBSet.strDBname = TxtPostgreConnectDB.Text.Trim
		objDBSet.lngPort = basComm.pIn2Number(TxtPostgrePort.Text)
		
		'コネクション接続
		basComm.pRetVal = basPostgreSQL.pNPGDbConnection(objDBSet, Connection, objConnectionStringList, True)
		' When the helper reports failure, the jump skips the query and goes straight to hiding
		' the busy label, so this handler shows no message box of its own for that case.
		If basComm.pRetVal = basComm.eRetCode.failed Then
			GoTo exit_cmdPostgre_Click
		End If
		
		Try
			command.Connection = Connection
			' SELECT CURRENT_DATE needs no table, so it succeeds on any database the login can
			' reach; the returned value is read but never used.
			strSel = "SELECT CURRENT_DATE"
			command.CommandText = strSel 'クエリ文字列
			reader = command.ExecuteReader(CommandBehavior.Default)
			' Read is called only when HasRows is True. The test passes either way, as long as no
			' exception is thrown.
			If reader.HasRows = True Then
				reader.Read()
			End If
			
			' The reader is closed before the connection is closed and disposed; an exception
			' skips all three calls.
			reader.Close()
			Connection.Close()
			Connection.Dispose()
			
			strMessage = "Postgre.のテストは正常終了しました."
			MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
			
		Catch ex As Exception
			strMessage = "Postgre.データベースに接続できませんでした."
			strMessage = strMessage & ControlChars.CrLf & " " & ex.Message
			strMessage = strMessage & ControlChars.CrLf & "のエラーがありました."
			MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try
		
' Both the helper-failure jump and the normal end of the Try arrive here, so the busy label is
' always hidden.
exit_cmdPostgre_Click: 
		Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "MYSQLテスト中です...", 3)
		
	End Sub
	
	''' <summary>
	''' Only changes the colour; chkRemote is not read by Checked2EnabledControl.
	''' </summary>
	Private Sub chkRemote_CheckedChanged (sender As Object, e As EventArgs) Handles chkRemote.CheckedChanged
		If chkRemote.Checked = False Then
			chkRemote.BackColor = Me.BackColor
		Else
			chkRemote.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' Common pattern for the service boxes: refresh every dependent control unless mGetData2Run is
	''' True, focus the first input when checked, then colour the box light green when checked and
	''' with the form colour when not.
	''' </summary>
	Private Sub ChkFileShare_CheckedChanged (sender As Object, e As EventArgs) Handles ChkFileShare.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		' Focus comes after the refresh so TxtShare is already enabled; a disabled control cannot
		' take focus, so while mGetData2Run is True the focus may not move.
		If ChkFileShare.Checked = True Then TxtShare.Focus()
		
		If ChkFileShare.Checked = False Then
			ChkFileShare.BackColor = Me.BackColor
		Else
			ChkFileShare.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' Checking the box enables the FTP user and password boxes and shows the FTP test button
	''' before the user box takes focus.
	''' </summary>
	Private Sub ChkFTP_CheckedChanged (sender As Object, e As EventArgs) Handles ChkFTP.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkFTP.Checked = True Then TxtFTPUser.Focus()
		
		If ChkFTP.Checked = False Then
			ChkFTP.BackColor = Me.BackColor
		Else
			ChkFTP.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' Checking the box enables the URL box and shows CmdHTTP.
	''' </summary>
	Private Sub ChkHTTP_CheckedChanged (sender As Object, e As EventArgs) Handles ChkHTTP.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkHTTP.Checked = True Then TxtHttp.Focus()
		
		If ChkHTTP.Checked = False Then
			ChkHTTP.BackColor = Me.BackColor
		Else
			ChkHTTP.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' ChkPING has no dependent input, so the refresh only reapplies the other boxes' current
	''' states.
	''' </summary>
	Private Sub ChkPING_CheckedChanged (sender As Object, e As EventArgs) Handles ChkPING.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkPING.Checked = False Then
			ChkPING.BackColor = Me.BackColor
		Else
			ChkPING.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' The refresh shows cmdRDPConnect exactly when this box is checked.
	''' </summary>
	Private Sub ChkRDPConnect_CheckedChanged (sender As Object, e As EventArgs) Handles ChkRDPConnect.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkRDPConnect.Checked = False Then
			ChkRDPConnect.BackColor = Me.BackColor
		Else
			ChkRDPConnect.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' Checking the box enables the POP3 user, password and port boxes and shows the POP3 test
	''' button.
	''' </summary>
	Private Sub ChkPOP3_CheckedChanged (sender As Object, e As EventArgs) Handles ChkPOP3.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkPOP3.Checked = True Then TxtPOP3User.Focus()
		
		If ChkPOP3.Checked = False Then
			ChkPOP3.BackColor = Me.BackColor
		Else
			ChkPOP3.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' Besides the user, password and port boxes, the refresh shows ChkSMTPSSL and the SMTP test
	''' button.
	''' </summary>
	Private Sub ChkSMTP_CheckedChanged (sender As Object, e As EventArgs) Handles ChkSMTP.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkSMTP.Checked = True Then TxtSMTPUser.Focus()
		
		If ChkSMTP.Checked = False Then
			ChkSMTP.BackColor = Me.BackColor
		Else
			ChkSMTP.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' The colour is set before the early Exit Sub, so it is applied even when the port is left
	''' unchanged; unchecking never clears the port.
	''' </summary>
	Private Sub ChkOracle_CheckedChanged (sender As Object, e As EventArgs) Handles ChkOracle.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkOracle.Checked = True Then TxtOracleUser.Focus()
		
		If ChkOracle.Checked = False Then
			ChkOracle.BackColor = Me.BackColor
		Else
			ChkOracle.BackColor = System.Drawing.Color.LightGreen
			
			' The default 1521 is filled in only when the port text does not give a positive
			' number, so a port the user typed is kept.
			If basComm.pIn2Number(TxtOraclePort.Text) > 0 Then Exit Sub
			TxtOraclePort.Text = CStr(1521)
		End If
	End Sub
	
	Private Sub ChkSQLServer_CheckedChanged (sender As Object, e As EventArgs) Handles ChkSQLServer.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkSQLServer.Checked = True Then TxtSQLServerUser.Focus()
		
		If ChkSQLServer.Checked = False Then
			ChkSQLServer.BackColor = Me.BackColor
		Else
			ChkSQLServer.BackColor = System.Drawing.Color.LightGreen
			
			' Same rule as for Oracle: with 1500 in the box the value stays, while text that
			' pIn2Number turns into 0 or less is replaced by 1433.
			If basComm.pIn2Number(TxtSQLServerPort.Text) > 0 Then Exit Sub
			TxtSQLServerPort.Text = CStr(1433)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern as SQL Server, with 3306 written only when the port text gives no positive
	''' number.
	''' </summary>
	Private Sub ChkMySQL_CheckedChanged (sender As Object, e As EventArgs) Handles ChkMySQL.CheckedChanged
		
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkMySQL.Checked = True Then TxtMySQLUser.Focus()
		
		If ChkMySQL.Checked = False Then
			ChkMySQL.BackColor = Me.BackColor
		Else
			ChkMySQL.BackColor = System.Drawing.Color.LightGreen
			
			If basComm.pIn2Number(TxtMySQLPort.Text) > 0 Then Exit Sub
			TxtMySQLPort.Text = CStr(3306)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern as SQL Server, with 5432 written only when the port text gives no positive
	''' number.
	''' </summary>
	Private Sub chkPostgre_CheckedChanged (sender As Object, e As EventArgs) Handles chkPostgre.CheckedChanged
		
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If chkPostgre.Checked = True Then TxtPostgreUser.Focus()
		
		If chkPostgre.Checked = False Then
			chkPostgre.BackColor = Me.BackColor
		Else
			chkPostgre.BackColor = System.Drawing.Color.LightGreen
			
			If basComm.pIn2Number(TxtPostgrePort.Text) > 0 Then Exit Sub
			TxtPostgrePort.Text = CStr(5432)
		End If
	End Sub
	
	''' <summary>
	''' The read-only state is refreshed even when mGetData2Run is True, unlike the service boxes;
	''' the whole handler is skipped while mbolEvents is set.
	''' </summary>
	Private Sub ChkOutOf_CheckedChanged (sender As Object, e As EventArgs) Handles ChkOutOf.CheckedChanged
		If mbolEvents = True Then Exit Sub
		
		Checked2EnabledControlCheckOf()
		
		' The flag is raised around the label change so that handlers here which test mbolEvents
		' return early while the label's visibility changes.
		mbolEvents = True
		lblOutOf.Visible = ChkOutOf.Checked
		mbolEvents = False
		
		If ChkOutOf.Checked = False Then
			ChkOutOf.BackColor = Me.BackColor
		Else
			ChkOutOf.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' Runs on Click, not CheckedChanged. Checking it checks all seven day boxes, while unchecking
	''' it leaves the day boxes as they are. mbolEvents makes the guarded handlers ignore the
	''' changes made in between.
	''' </summary>
	Private Sub ChkOutOfWeekAll_Click (sender As Object, e As EventArgs) Handles ChkOutOfWeekAll.Click
		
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
		
		If ChkOutOfWeekAll.Checked = False Then
			ChkOutOfWeekAll.BackColor = Me.BackColor
		Else
			ChkOutOfWeekAll.BackColor = System.Drawing.Color.LightGreen
		End If
		
	End Sub
	
	''' <summary>
	''' The second time window depends on the first; see Checked2EnabledControlCheckOf for the
	''' combined rule.
	''' </summary>
	Private Sub ChkOutOf02_CheckedChanged (sender As Object, e As EventArgs) Handles ChkOutOf02.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControlCheckOf()
		End If
		
		If ChkOutOf02.Checked = True Then TxtFromHH02.Focus()
		
	End Sub
	
	''' <summary>
	''' Focus hint: writes a prompt to the status label unless mbolEvents is set; the handlers below
	''' follow the same pattern.
	''' </summary>
	Private Sub TxtDisplayName_GotFocus (sender As Object, e As EventArgs) Handles TxtDisplayName.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "サーバー名を設定してください."
	End Sub
	
	Private Sub TxtSystemName_GotFocus (sender As Object, e As EventArgs) Handles TxtSystemName.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "システム名を設定してください."
	End Sub

	Private Sub TxtAddr_GotFocus(sender As Object, e As EventArgs) Handles TxtIpAddr.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "IPアドレスを設定してください."
	End Sub

	Private Sub txtPasswordRDP_GotFocus(sender As Object, e As EventArgs) Handles txtPasswordRDP.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "RDPのパスワードを設定してください."
	End Sub

	Private Sub txtRDPW_GotFocus(sender As Object, e As EventArgs) Handles txtRDPW.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "RDPの画面設定(幅)."
	End Sub

	Private Sub txtRDPH_GotFocus(sender As Object, e As EventArgs) Handles txtRDPH.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "RDPの画面設定(高さ)."
	End Sub

	Private Sub txtRemoteConnectID_GotFocus(sender As Object, e As EventArgs) Handles txtRemoteConnectID.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "外部リモートの登録ID(名称等)."
	End Sub

	Private Sub TxtShare_GotFocus(sender As Object, e As EventArgs) Handles TxtShare.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "共有名(\\<コンピュータ名>\共有名)を設定してください."
	End Sub
	
	Private Sub TxtFTPUser_GotFocus (sender As Object, e As EventArgs) Handles TxtFTPUser.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "FTPユーザー名を設定してください."
	End Sub
	
	Private Sub TxtFTPPass_GotFocus (sender As Object, e As EventArgs) Handles TxtFTPPass.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "FTPパスワードを設定してください."
	End Sub
	
	Private Sub TxtHttp_GotFocus (sender As Object, e As EventArgs) Handles TxtHttp.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "HTTP/URLを設定してください."
	End Sub
	
	Private Sub TxtOracleUser_GotFocus (sender As Object, e As EventArgs) Handles TxtOracleUser.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "Oracleユーザー名を設定してください."
	End Sub
	
	Private Sub TxtOraclePass_GotFocus (sender As Object, e As EventArgs) Handles TxtOraclePass.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "Oracleパスワードを設定してください."
	End Sub
	
	Private Sub TxtOracleDataSource_GotFocus (sender As Object, e As EventArgs) Handles TxtOracleDataSource.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "Oracle接続名を設定してください."
	End Sub
	
	Private Sub TxtPOP3User_GotFocus (sender As Object, e As EventArgs) Handles TxtPOP3User.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "POP3ユーザー名を設定してください."
	End Sub
	
	Private Sub TxtPOP3Pass_GotFocus (sender As Object, e As EventArgs) Handles TxtPOP3Pass.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "POP3パスワードを設定してください."
	End Sub
	
	Private Sub TxtPOP3Port_GotFocus (sender As Object, e As EventArgs) Handles TxtPOP3Port.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "POP3/Portを設定してください."
	End Sub
	
	Private Sub TxtSQLServerUser_GotFocus (sender As Object, e As EventArgs) Handles TxtSQLServerUser.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "SQLServerユーザー名を設定してください."
	End Sub
	
	Private Sub TxtSQLServerPass_GotFocus (sender As Object, e As EventArgs) Handles TxtSQLServerPass.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "SQLServerパスワードを設定してください."
	End Sub
	
	Private Sub TxtSQLServerConnectDB_GotFocus (sender As Object, e As EventArgs) Handles TxtSQLServerConnectDB.GotFocus
		If mbolEvents = True Then Exit Sub
		objStatusLabel.Text = "SQLServer/接続先コンピュータ名を設定してください."
	End Sub
	
	''' <summary>
	''' Calls clsEventLog.pGetEventLog for the address in TxtIpAddr. The returned flag and array are
	''' not used afterwards, so nothing is shown to the user here.
	''' </summary>
	Private Sub CmdConnEventLog_Click (sender As Object, e As EventArgs) Handles CmdConnEventLog.Click
		Dim clsEv As New clsEventLog
		Dim strTargetComputer As String = TxtIpAddr.Text
		
		Dim ret As Boolean = False
		Dim strEventD() As String = Nothing
		
		ret = clsEv.pGetEventLog(strTargetComputer, strEventD)
	End Sub
	
	''' <summary>
	''' Runs the SNMP test through GetSNMP and records the outcome in mbolOKSNMP and lblOK_SNMP,
	''' which ChkForm checks later.
	''' </summary>
	Private Sub cmdSNMP_Click (sender As Object, e As EventArgs) Handles cmdSNMP.Click
		Dim clsTypeP As New clsTypePerf
		Dim strTargetComputer As String = TxtIpAddr.Text
		
		Dim ret As Boolean = False
		Dim strEventD() As String = Nothing
		Dim objPass As New clsWatcher.pUserPass
		Dim strMess As String = ""
		
		' An empty community name stops the test with a warning. The length is not trimmed here,
		' so a name made only of spaces still goes on to the test.
		If txtCommunityNm.Text.Length = 0 Then
			strMess = "コミュニティ名が未設定です."
			MessageBox.Show(Me, strMess, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			
		ElseIf txtCommunityNm.Text.Length = 0 Then
			strMess = "コミュニティ名が未設定です."
			MessageBox.Show(Me, strMess, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			
		Else
			Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "SNMP取得中です...", 3)
			objPass.Community = txtCommunityNm.Text
			objPass.strIp = TxtIpAddr.Text.Trim
			' Hidden before the test so that a pass from an earlier run does not count if this run
			' fails; ChkForm and the save read mbolOKSNMP, set with it.
			lblOK_SNMP.Visible = False
			mbolOKSNMP = False
			
			' Only a non-failed result from GetSNMP reaches the lines that show the OK label and
			' set the flag; on failure both stay cleared.
			basComm.pRetVal = GetSNMP()
			If basComm.pRetVal = basComm.eRetCode.failed Then GoTo exit_cmdCPU
			
			Me.lblOK_SNMP.Visible = True
			mbolOKSNMP = True
			
' Both the failure jump and the success path reach here and hide the busy label.
exit_cmdCPU: 
			Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "CPUテスト中です...", 3)
		End If
		' Focus goes to the form first and then to the community box, whichever branch ran.
		Me.Focus()
		txtCommunityNm.Focus()
		
	End Sub
	
	''' <summary>
	''' Tests a URL by fetching it and reading the whole body; the body text is discarded. A pass
	''' means no exception was raised while requesting and reading. For HTTP and HTTPS, GetResponse
	''' throws on error status codes, so those count as failures.
	''' </summary>
	Private Sub CmdHTTP_Click (sender As Object, e As EventArgs) Handles CmdHTTP.Click
		
		'-----------------------------------
		'       テストサンプル
		'     サイトへアクセスする
		'-----------------------------------
		Dim objWReq As System.Net.WebRequest = Nothing
		Dim objWRes As System.Net.WebResponse = Nothing
		Dim objSt As IO.Stream = Nothing
		Dim objSr As IO.StreamReader = Nothing
		Dim strResTX As String = ""
		Dim strUrl As String = ""
		Dim strMess As String = ""
		
		Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "HTTP.テスト中です...", 3)
		
		' An empty or malformed URL makes WebRequest.Create throw inside the Try, so it is
		' reported as a test error.
		strUrl = TxtHttp.Text
		'HTTPSがある場合は、実行前に設定するように変更
		If strUrl.ToLower.IndexOf("https") <> -1 Then
			System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
		End If
		
		Try
			objWReq = System.Net.WebRequest.Create(strUrl)
			objWRes = objWReq.GetResponse()
			objSt = objWRes.GetResponseStream()
			' The body is decoded as Shift-JIS whatever charset the server declares; this matters
			' only for the discarded text.
			objSr = New IO.StreamReader(objSt, System.Text.Encoding.GetEncoding("Shift-JIS"))
			strResTX = objSr.ReadToEnd()
			objSr.Close()
			objSt.Close()
			
			strMess = "HTTPテストが正常に終了しました."
			MessageBox.Show(Me, strMess, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
			
		Catch ex As Exception
			
			strMess = "HTTPテストでエラーがありました."
			strMess = strMess & ControlChars.CrLf & " " & ex.Message
			strMess = strMess & ControlChars.CrLf & "のエラーがありました."
			MessageBox.Show(Me, strMess, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		Finally
			' The response is closed on both paths; the reader and stream are closed only on the
			' success path and otherwise just released.
			If objWRes IsNot Nothing Then objWRes.Close()
			objSr = Nothing
			objSt = Nothing
		End Try
		
		Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "HTTPテスト中です...", 3)
	End Sub
	
	''' <summary>
	''' Selecting all on focus lets a typed value replace the hour or minute at once.
	''' </summary>
	Private Sub TxtFromHH_GotFocus (sender As Object, e As EventArgs) Handles TxtFromHH.GotFocus
		TxtFromHH.SelectAll()
	End Sub
	
	Private Sub TxtFromMM_GotFocus (sender As Object, e As EventArgs) Handles TxtFromMM.GotFocus
		TxtFromMM.SelectAll()
	End Sub
	
	Private Sub TxtToHH_GotFocus (sender As Object, e As EventArgs) Handles TxtToHH.GotFocus
		TxtToHH.SelectAll()
	End Sub
	
	Private Sub TxtToMM_GotFocus (sender As Object, e As EventArgs) Handles TxtToMM.GotFocus
		TxtToMM.SelectAll()
	End Sub
	
	''' <summary>
	''' Shows the copy cursor only for file drops; anything else gets DragDropEffects.None, so it
	''' cannot be dropped.
	''' </summary>
	Private Sub TxtShare_DragEnter (sender As Object, e As DragEventArgs) Handles TxtShare.DragEnter
		'ドラッグされているデータがファイルの時は、
		'ドラッグ中のマウスカーソルを表示する
		If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
			e.Effect = DragDropEffects.Copy
		Else
			e.Effect = DragDropEffects.None
		End If
	End Sub
	
	Private Sub TxtShare_DragDrop (sender As Object, e As DragEventArgs) Handles TxtShare.DragDrop
		Dim strWork As String = ""
		
		If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
			' Only the first dropped path is used and the rest are ignored.
			Dim strFilePath As String() = e.Data.GetData(DataFormats.FileDrop)
			' e.g. dropping three folders writes only the first path into TxtShare.
			If strFilePath.Length > 0 Then TxtShare.Text = strFilePath(0)
		End If
	End Sub
	
	''' <summary>
	''' Unlike the other service boxes, no colour change is made here.
	''' </summary>
	Private Sub ChkEventLog_CheckedChanged (sender As Object, e As EventArgs) Handles ChkEventLog.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkEventLog.Checked = True Then TxtEventLogUser.Focus()
		
	End Sub
	
	Private Sub ChkSNMP_CheckedChanged (sender As Object, e As EventArgs) Handles ChkSNMP.CheckedChanged
		If mGetData2Run = False Then
			Checked2EnabledControl()
		End If
		
		If ChkSNMP.Checked = True Then
			' When blank, the box is filled with "public", the commonly used SNMP read community,
			' before it takes focus.
			If txtCommunityNm.Text.Trim.Length = 0 Then txtCommunityNm.Text = "public"
			txtCommunityNm.Focus()
		End If
	End Sub
	
	''' <summary>
	''' Marking Enter (CR) and Escape (ChrW(27)) as handled stops these text boxes from processing
	''' those characters; all other keys pass through unchanged.
	''' </summary>
	Private Sub TextBoxAll_KeyPress (sender As Object, e As KeyPressEventArgs) Handles txtCommunityNm.KeyPress, _
 TxtDisplayName.KeyPress, _
 TxtFTPUser.KeyPress, _
 TxtFTPPass.KeyPress, _
 TxtHttp.KeyPress, _
 TxtIpAddr.KeyPress, _
 TxtOracleUser.KeyPress, _
 TxtOraclePass.KeyPress, _
 TxtOracleDataSource.KeyPress, _
 TxtPOP3User.KeyPress, _
 TxtPOP3Pass.KeyPress, _
 TxtPOP3Port.KeyPress, _
 TxtSQLServerUser.KeyPress, _
 TxtSQLServerPass.KeyPress, _
 TxtSQLServerConnectDB.KeyPress, _
 TxtShare.KeyPress, _
 TxtSystemName.KeyPress, _
 TxtSMTPUser.KeyPress, _
 TxtSMTPPass.KeyPress, _
 TxtSMTPPort.KeyPress, _
 TxtMySQLUser.KeyPress, _
 TxtMySQLPass.KeyPress, _
 TxtMySQLConnectDB.KeyPress, _
 TxtEventLogUser.KeyPress, _
 TxtEventLogPass.KeyPress, _
 txtRDPW.KeyPress, _
 txtRDPH.KeyPress, _
 txtRemoteConnectID.KeyPress, _
 txtHostName.KeyPress, _
 txtPasswordRDP.KeyPress
		
		If e.KeyChar = ControlChars.Cr OrElse _
 e.KeyChar = ChrW(27) Then
			e.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Same Enter and Escape filter for the eight hour and minute boxes of both time windows.
	''' </summary>
	Private Sub TextBoxOutOf_KeyPress (sender As Object, e As KeyPressEventArgs) Handles TxtFromHH.KeyPress, _
 TxtFromHH02.KeyPress, _
 TxtFromMM.KeyPress, _
 TxtFromMM02.KeyPress, _
 TxtToHH.KeyPress, _
 TxtToHH02.KeyPress, _
 TxtToMM.KeyPress, _
 TxtToMM02.KeyPress
		If e.KeyChar = ControlChars.Cr OrElse _
 e.KeyChar = ChrW(27) Then
			e.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Recomputes the state of every service input from the current check boxes, so one call from
	''' any handler leaves the whole panel consistent. Text boxes use Enabled, while test buttons
	''' and ChkSMTPSSL use Visible. Each assignment stands alone, so their order does not matter.
	''' </summary>
	Private Sub Checked2EnabledControl ()
		cmdRDPConnect.Visible = ChkRDPConnect.Checked
		TxtShare.Enabled = ChkFileShare.Checked
		TxtFTPUser.Enabled = ChkFTP.Checked
		TxtFTPPass.Enabled = ChkFTP.Checked
		CmdConnFTP.Visible = ChkFTP.Checked
		TxtHttp.Enabled = ChkHTTP.Checked
		CmdHTTP.Visible = ChkHTTP.Checked

		TxtPOP3User.Enabled = ChkPOP3.Checked
		TxtPOP3Pass.Enabled = ChkPOP3.Checked
		TxtPOP3Port.Enabled = ChkPOP3.Checked
		CmdConnPOP.Visible = ChkPOP3.Checked
		TxtSMTPUser.Enabled = ChkSMTP.Checked
		TxtSMTPPass.Enabled = ChkSMTP.Checked
		TxtSMTPPort.Enabled = ChkSMTP.Checked
		ChkSMTPSSL.Visible = ChkSMTP.Checked
		TxtOracleUser.Enabled = ChkOracle.Checked
		TxtOraclePass.Enabled = ChkOracle.Checked
		TxtOracleDataSource.Enabled = ChkOracle.Checked
		TxtOraclePort.Enabled = ChkOracle.Checked
		CmdConnOra.Visible = ChkOracle.Checked
		TxtSQLServerUser.Enabled = ChkSQLServer.Checked
		TxtSQLServerPass.Enabled = ChkSQLServer.Checked
		TxtSQLServerConnectDB.Enabled = ChkSQLServer.Checked
		TxtSQLServerPort.Enabled = ChkSQLServer.Checked
		CmdConnSQLServer.Visible = ChkSQLServer.Checked
		TxtMySQLUser.Enabled = ChkMySQL.Checked
		TxtMySQLPass.Enabled = ChkMySQL.Checked
		TxtMySQLConnectDB.Enabled = ChkMySQL.Checked
		TxtMySQLPort.Enabled = ChkMySQL.Checked
		CmdConnMySQL.Visible = ChkMySQL.Checked
		TxtPostgreUser.Enabled = chkPostgre.Checked
		TxtPostgrePass.Enabled = chkPostgre.Checked
		TxtPostgreConnectDB.Enabled = chkPostgre.Checked
		TxtPostgrePort.Enabled = chkPostgre.Checked
		CmdConnPostgre.Visible = chkPostgre.Checked
		TxtEventLogUser.Enabled = ChkEventLog.Checked
		TxtEventLogPass.Enabled = ChkEventLog.Checked
		CmdConnEventLog.Visible = ChkEventLog.Checked
		txtCommunityNm.Enabled = ChkSNMP.Checked
		cmdSNMP.Visible = ChkSNMP.Checked
		
		CmdConnSMTP.Visible = ChkSMTP.Checked
	End Sub
	
	''' <summary>
	''' The second time window may be edited only when the first one is on. If ChkOutOf is off, both
	''' windows become read-only and ChkOutOf02 is disabled. If ChkOutOf is on and ChkOutOf02 off,
	''' only the first window is editable. If both are on, both windows are editable. ChkOutOf02's
	''' Checked value is never cleared here.
	''' </summary>
	Private Sub Checked2EnabledControlCheckOf ()
		Dim bln1 As Boolean = ChkOutOf.Checked
		Dim bln2 As Boolean = ChkOutOf02.Checked
		
		' The empty Then branch makes bln2 equal ChkOutOf.Checked And ChkOutOf02.Checked.
		If bln1 = True Then
		Else
			bln2 = bln1
		End If
		
		TxtFromHH.ReadOnly = Not bln1
		TxtFromMM.ReadOnly = Not bln1
		TxtToHH.ReadOnly = Not bln1
		TxtToMM.ReadOnly = Not bln1
		
		ChkOutOf02.Enabled = bln1
		
		TxtFromHH02.ReadOnly = Not bln2
		TxtFromMM02.ReadOnly = Not bln2
		TxtToHH02.ReadOnly = Not bln2
		TxtToMM02.ReadOnly = Not bln2
	End Sub
	
	''' <summary>
	''' Validates the form in a fixed order and stops at the first problem. It focuses the matching
	''' box if that box is enabled, shows the message and returns eRetCode.failed; otherwise it
	''' returns eRetCode.ok.
	''' </summary>
	Private Function ChkForm () As Integer
		' ctrErr starts on TxtDisplayName so it always refers to a text box; it is only used when
		' strErr has been set.
		Dim ctrErr As System.Windows.Forms.TextBox = TxtDisplayName
		ChkForm = basComm.eRetCode.ok
		Dim strErr As String = ""
		
		If basComm.IsNull(TxtDisplayName.Text, True) Then
			ctrErr = TxtDisplayName
			strErr = "サーバー名が未設定です."
			
		ElseIf ChkFileShare.Checked And basComm.IsNull(TxtShare.Text, True) Then 
			ctrErr = TxtShare
			strErr = "FileShare、共有フォルダ名が未設定です."
			
		ElseIf ChkFTP.Checked And ( _
 basComm.IsNull(TxtFTPUser.Text, True) Or _
 basComm.IsNull(TxtFTPPass.Text, True)) Then 
			' Focus always goes to the user box, even when only the password is missing, e.g. FTP
			' checked with a user name and no password.
			ctrErr = TxtFTPUser
			strErr = "FTP、ユーザーまたはパスワードが未設定です."
			
		ElseIf ChkHTTP.Checked And basComm.IsNull(TxtHttp.Text, True) Then 
			ctrErr = TxtHttp
			strErr = "アドレスが未設定です."
			
		ElseIf ChkPOP3.Checked And ( _
 basComm.IsNull(TxtPOP3User.Text, True) Or _
 basComm.IsNull(TxtPOP3Pass.Text, True) Or _
 basComm.IsNull(TxtPOP3Port.Text, True)) Then 
			ctrErr = TxtPOP3User
			strErr = "POP3、ユーザーまたはパスワード、ポートが未設定です."
			
		ElseIf ChkPOP3.Checked And Not basComm.pIsNumeric(TxtPOP3Port.Text) Then 
			ctrErr = TxtPOP3Port
			strErr = "POP3、ポートに数字以外が設定されています."
			
		ElseIf ChkSMTP.Checked And ( _
 basComm.IsNull(TxtSMTPUser.Text, True) Or _
 basComm.IsNull(TxtSMTPPass.Text, True)) Then 
			ctrErr = TxtSMTPUser
			strErr = "SMTP、ユ、ユーザーまたはパスワード、ポートが未設定です."
			
		ElseIf ChkSMTP.Checked And Not basComm.pIsNumeric(TxtSMTPPort.Text) Then 
			ctrErr = TxtSMTPPort
			strErr = "SMTP、ポートに数字以外が設定されています."
			
		ElseIf ChkOracle.Checked And ( _
 basComm.IsNull(TxtOracleUser.Text, True) Or _
 basComm.IsNull(TxtOraclePass.Text, True) Or _
 basComm.IsNull(TxtOracleDataSource.Text, True)) Then 
			ctrErr = TxtOracleUser
			strErr = "Oracle、ユーザーまたはパスワード、データソース、Portが未設定です."
			
		ElseIf ChkOracle.Checked And Not basComm.pIsNumeric(TxtOraclePort.Text) Then 
			ctrErr = TxtOraclePort
			strErr = "Oracle、ポートに数字以外が設定されています."
			
		ElseIf ChkSQLServer.Checked And ( _
 basComm.IsNull(TxtSQLServerUser.Text, True) Or _
 basComm.IsNull(TxtSQLServerPass.Text, True) Or _
 basComm.IsNull(TxtSQLServerConnectDB.Text, True)) Then 
			ctrErr = TxtSQLServerUser
			strErr = "SQLServer、ユーザーまたはパスワード、データソース、Portが未設定です."
			
		ElseIf ChkSQLServer.Checked And Not basComm.pIsNumeric(TxtSQLServerPort.Text) Then 
			ctrErr = TxtSQLServerPort
			strErr = "SQLServer、ポートに数字以外が設定されています."
			
		ElseIf ChkMySQL.Checked And ( _
 basComm.IsNull(TxtMySQLUser.Text, True) Or _
 basComm.IsNull(TxtMySQLPass.Text, True) Or _
 basComm.IsNull(TxtMySQLConnectDB.Text, True)) Then 
			ctrErr = TxtMySQLUser
			strErr = "MySQL、ユーザーまたはパスワード、データソース、Portが未設定です."
			
		ElseIf ChkMySQL.Checked And Not basComm.pIsNumeric(TxtMySQLPort.Text) Then 
			ctrErr = TxtMySQLPort
			strErr = "MySQL、ポートに数字以外が設定されています."
			
		ElseIf chkPostgre.Checked And ( _
 basComm.IsNull(TxtPostgreUser.Text, True) Or _
 basComm.IsNull(TxtPostgrePass.Text, True) Or _
 basComm.IsNull(TxtPostgreConnectDB.Text, True)) Then 
			ctrErr = TxtPostgreUser
			strErr = "Postgre、ユーザーまたはパスワード、データソース、Portが未設定です."
			
		ElseIf chkPostgre.Checked And Not basComm.pIsNumeric(TxtPostgrePort.Text) Then 
			ctrErr = TxtPostgrePort
			strErr = "Postgre、ポートに数字以外が設定されています."
			
		ElseIf ChkEventLog.Checked And ( _
 basComm.IsNull(TxtEventLogUser.Text, True) Or _
 basComm.IsNull(TxtEventLogPass.Text, True)) Then 
			ctrErr = TxtEventLogUser
			strErr = "EventLog、ユーザーまたはパスワードが未設定です."
			
		ElseIf ChkSNMP.Checked And basComm.IsNull(txtCommunityNm.Text, True) Then 
			ctrErr = txtCommunityNm
			strErr = "SNMP.コミュニティ名が未設定です."
			
		ElseIf ChkSNMP.Checked And mbolOKSNMP = False Then 
			ctrErr = txtCommunityNm
			strErr = "SNMP、接続テストが未実施です."

		ElseIf cmbVM.Text.ToLower.IndexOf("guest") > -1 And txtHostName.Text.Trim().Length = 0 Then
			ctrErr = txtHostName
			strErr = "Guestのときは、ホスト名は必須です."

		End If
		
		' Any message set above means failure; a message with no enabled box still gets shown.
		If strErr <> "" Then
			If ctrErr.Enabled = True Then ctrErr.Focus()
			MessageBox.Show(Me, strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			ChkForm = basComm.eRetCode.failed
		End If
		
	End Function
	
End Class
