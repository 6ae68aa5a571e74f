Imports System.Drawing
Imports lormeVik

''' <summary>
''' The server settings editor's jobs, through frmInfoServer as the main window opens it (add, edit,
''' popup-edit) and through pGetSaveServerInfo. The test buttons talk to the local servers.
''' </summary>
Public Class EditorTests
	Implements IDisposable

	''' <summary>
	''' Each form the helpers open is recorded here so Dispose can close whatever a test left open
	''' before the next test runs.
	''' </summary>
	Private ReadOnly mForms As New List(Of Form)
	''' <summary>
	''' The saved server files and the app log are read and rewritten as Shift-JIS, so the Japanese
	''' text the tests look for compares as written.
	''' </summary>
	Private ReadOnly mSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

	' Every field of the edit job, set on one editor and read back on the next.
	Private ReadOnly mChecks As String() = {"chkRemote", "chkPassDisplay", "ChkFileShare", "ChkFTP", "ChkHTTP", "ChkPING",
		"ChkRDPConnect", "ChkPOP3", "ChkSMTP", "ChkSMTPSSL", "ChkOracle", "ChkSQLServer", "ChkMySQL", "chkPostgre", "ChkOutOf",
		"ChkOutOf02", "ChkOutOfWeekTu", "ChkOutOfWeekSuAllTime", "ChkOutOfPING", "ChkOutOfPostgre"}
	''' <summary>
	''' Each text box gets a distinct value, so a field loaded into the wrong box fails the
	''' read-back. Each port differs from the default the loader fills in (3306, 1521 and 1433, as
	''' the old-format test shows), so a port that falls back to its default also fails.
	''' </summary>
	Private ReadOnly mTexts As New Dictionary(Of String, String) From {
		{"TxtDisplayName", "srv01"}, {"TxtSystemName", "SYS01"}, {"TxtIpAddr", "127.0.0.1"}, {"txtHostName", "HV01"},
		{"txtPasswordRDP", "rdp"}, {"txtRDPW", "1024"}, {"txtRDPH", "768"}, {"txtRemoteConnectID", "rid"}, {"TxtShare", "/tmp"},
		{"TxtFTPUser", "fu"}, {"TxtFTPPass", "fp"}, {"TxtHttp", "http://127.0.0.1:8080/"}, {"TxtPOP3User", "pu"},
		{"TxtPOP3Pass", "pp"}, {"TxtPOP3Port", "110"}, {"TxtSMTPUser", "su"}, {"TxtSMTPPass", "sp"}, {"TxtSMTPPort", "25"},
		{"TxtOracleUser", "ou"}, {"TxtOraclePass", "op"}, {"TxtOracleDataSource", "od"}, {"TxtOraclePort", "1522"},
		{"TxtSQLServerUser", "qu"}, {"TxtSQLServerPass", "qp"}, {"TxtSQLServerConnectDB", "qd"}, {"TxtSQLServerPort", "1434"},
		{"TxtMySQLUser", "mu"}, {"TxtMySQLPass", "mp"}, {"TxtMySQLConnectDB", "md"}, {"TxtMySQLPort", "3307"},
		{"TxtPostgreUser", "gu"}, {"TxtPostgrePass", "gp"}, {"TxtPostgreConnectDB", "gd"}, {"TxtPostgrePort", "5433"},
		{"TxtFromHH", "22"}, {"TxtFromMM", "30"}, {"TxtToHH", "06"}, {"TxtToMM", "15"},
		{"TxtFromHH02", "12"}, {"TxtFromMM02", "00"}, {"TxtToHH02", "13"}, {"TxtToMM02", "45"}}

	''' <summary>
	''' xUnit builds a new instance for each test, so CleanData runs before every test.
	''' </summary>
	Public Sub New()
		CleanData()
	End Sub

	''' <summary>
	''' Editors that saved have already closed and disposed themselves, so only forms that are still
	''' alive are closed.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		For Each f In mForms
			If Not f.IsDisposed Then f.Close()
		Next
	End Sub

	''' <summary>
	''' An empty strId opens the editor for a new server. A stored id loads that server's file, as
	''' the old-format and colour tests use it. DoEvents lets Load run before the test touches the
	''' controls.
	''' </summary>
	Private Function Editor(Optional strId As String = "") As frmInfoServer
		Dim f As New frmInfoServer With {.pServerid = strId}
		mForms.Add(f)
		f.Show()
		Application.DoEvents()
		Return f
	End Function

	''' <summary>
	''' The tests open the main window after saving, so its grid holds the servers saved so far.
	''' </summary>
	Private Function MainWindow() As frmWatcherMain
		Dim f As New frmWatcherMain
		mForms.Add(f)
		f.Show()
		Application.DoEvents()
		Return f
	End Function

	''' <summary>Runs act on the dialog of type T that open shows (once it is up), while open runs.</summary>
	Private Shared Sub WithDialog(Of T As Form)(open As Action, act As Action(Of T))
		' open() blocks while the modal dialog runs, but a WinForms Timer still ticks inside the
		' modal loop. Each tick looks for a visible T. The timer stops before act, so a later tick
		' cannot run act again while act's own message boxes are up. Finally stops it if the
		' dialog never appeared, and then act never runs.
		Dim tmr As New Timer With {.Interval = 300}
		AddHandler tmr.Tick, Sub()
								 Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault()
								 If f Is Nothing OrElse Not f.Visible Then Return
								 tmr.Stop()
								 ' Lets the pending messages of the newly shown dialog run before
								 ' act reads its controls.
								 Application.DoEvents()
								 act(f)
							 End Sub
		tmr.Start()
		Try
			open()
		Finally
			tmr.Stop()
		End Try
	End Sub

	Private Shared Function Ctl(Of T As Control)(f As Form, strName As String) As T
		' Searching children finds controls inside panels such as PanOutOf. A missing name throws
		' on index 0, and a control of another type throws in CType.
		Return CType(f.Controls.Find(strName, True)(0), T)
	End Function

	''' <summary>A user's click on a label or check box (raises Click; a check box also toggles).</summary>
	Private Shared Sub Click(c As Control)
		' Labels have no PerformClick. For a CheckBox, OnClick toggles Checked and raises Click,
		' so Click handlers run. Setting Checked alone would not raise Click.
		GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
	End Sub

	''' <summary>Clicks a test button and returns the text of the one message box it raises.</summary>
	Private Shared Function Box(btn As Button) As String
		' Fails when the click raises no box or more than one.
		Dim seen = AnswerBoxes(Sub() btn.PerformClick(), "OK")
		Assert.Single(seen)
		Return seen(0)
	End Function

	<Fact>
	Public Sub Add_FromMainMenu_NewIdRefusesEmptyNameSavesFileAndShowsRow()
		' The menu item opens the editor modally, so all the work happens inside WithDialog. The
		' first CmdEdit has no display name, so it must raise exactly one box and leave the dialog
		' open. The second CmdEdit saves.
		Dim main = MainWindow()
		Dim strId As String = ""
		Dim strDefault As String = ""
		Dim seen = AnswerBoxes(Sub() WithDialog(Of frmInfoServer)(Sub() main.objMenuServerAdd.PerformClick(),
			Sub(f)
				strId = f.lblServerid.Text
				f.ChkMySQL.Checked = True
				' Captured just after MySQL is checked: default port 3306, user box enabled, test
				' button shown, which reads "3306TrueTrue".
				strDefault = f.TxtMySQLPort.Text & f.TxtMySQLUser.Enabled & f.CmdConnMySQL.Visible
				f.CmdEdit.PerformClick()
				f.TxtDisplayName.Text = "new01"
				f.TxtMySQLUser.Text = "u" : f.TxtMySQLPass.Text = "p" : f.TxtMySQLConnectDB.Text = "d"
				f.CmdEdit.PerformClick()
			End Sub), "OK")
		' The new id has fourteen digits, the same form as the ids in the old-format files.
		Assert.Matches("^\d{14}$", strId)
		Assert.Equal("3306TrueTrue", strDefault)
		Assert.Contains("サーバー名が未設定です.", Assert.Single(seen))
		Assert.True(File.Exists(Path.Combine(DataRoot, "ServerInfo", "serverinfo_" & strId & ".txt")))
		Assert.Equal("new01", main.Spread(0, 0).Value)
	End Sub

	<Fact>
	Public Sub Edit_FromPopupMenu_FieldsComeBackStopWatchIsLoggedGridChanges()
		' Fills every field of the edit job and saves. IsDisposed proves that no validation box
		' held the editor open.
		Dim f = Editor()
		f.CmbYaku.Text = "DB Server" : f.cmbVM.Text = "Guest(VMware)"
		f.lblColor.ForeColor = Color.Red : f.lblColor.BackColor = Color.Yellow
		For Each s In mChecks : Ctl(Of CheckBox)(f, s).Checked = True : Next
		For Each kv In mTexts : Ctl(Of TextBox)(f, kv.Key).Text = kv.Value : Next
		f.CmdEdit.PerformClick()
		Assert.True(f.IsDisposed)

		Dim main = MainWindow()
		' The popup edit acts on the current cell's server, so that cell is set first.
		main.Spread.CurrentCell = main.Spread(0, 0)
		Dim lstBack As New List(Of String)
		WithDialog(Of frmInfoServer)(Sub() main.objPopUpEdit.PerformClick(),
			Sub(g)
				' Read in mTexts key order, then mChecks order, then the combo and colour string,
				' matching the order of the expected list.
				lstBack.AddRange(mTexts.Keys.Select(Function(k) Ctl(Of TextBox)(g, k).Text))
				lstBack.AddRange(mChecks.Select(Function(k) Ctl(Of CheckBox)(g, k).Checked.ToString))
				lstBack.Add(g.CmbYaku.Text & g.cmbVM.Text & g.lblColor.ForeColor.ToArgb & g.lblColor.BackColor.ToArgb)
				' ChkStopWatch was off in the first save. Turning it on is a change the editor
				' writes to the app log under the new display name.
				g.ChkStopWatch.Checked = True
				g.TxtDisplayName.Text = "srv01b"
				g.CmdEdit.PerformClick()
			End Sub)
		Assert.Equal(mTexts.Values.Concat(mChecks.Select(Function(k) "True")).Concat({"DB ServerGuest(VMware)" & Color.Red.ToArgb & Color.Yellow.ToArgb}), lstBack)
		Dim strLog As String = Path.Combine(DataRoot, "LogApp", "log_app_" & Format(Now, "yyyyMMdd") & ".log")
		Assert.Contains("srv01bを、調査　⇒　停止 に変更しました.", File.ReadAllText(strLog, mSJIS))
		Assert.Equal("srv01b", main.Spread(0, 0).Value)
	End Sub

	<Fact>
	Public Sub OldFormatFile_LoadsWholeAndSavesWithNewKeys()
		' The file lacks the VM, RDP, port, second exclusion window, CPU and Postgre keys.
		Dim strFile = WriteFile("ServerInfo\serverinfo_20200101000000.txt", String.Join(vbCrLf, {"SERVER_ID:20200101000000",
			"SERVER_NAME:old01", "SYSTEMNAME:OLD", "SERVER_PART:DB Server", "SERVER_ADDRESS:127.0.0.1", "MYSQL_CHECKED:True",
			"MYSQL_USER:watch", "MYSQL_PASS:watchpw", "MYSQL_CONNECTDB:watchdb", "ORACLE_CHECKED:True", "ORACLE_USER:o",
			"ORACLE_PASS:p", "ORACLE_DATASOURCE:d", "MAKE_DATE:2020/01/01 00:00:00", "STOP_WATCH:True", "OUTOF_ON:True",
			"OUTOF_TIME_FROM:01:30", "OUTOF_TIME_TO:02:45", "OUTOF_WEEK_SUN:True", "OUTOF_MYSQL_CHECKED:True"}) & vbCrLf)
		Dim inf As New basServerWatcher.pinfServer With {.ServerId = "20200101000000"}
		Dim strMsg As String = Nothing
		Assert.Equal(basComm.eRetCode.ok, basServerWatcher.pGetSaveServerInfo(basServerWatcher.eGet.eGet, inf, strMsg))
		' Missing text keys load as empty strings, and strMsg stays empty.
		Assert.Equal({"", "", "", "", "", "", "", "", "", ""}, {strMsg, inf.VMType, inf.VMHost, inf.strPasswordRDP, inf.strRemoteConnectID,
			inf.OutOfTimeFrom02, inf.OutOfTimeTo02, inf.CPU.Community, inf.Postgre.User, inf.Postgre.ConnectDb})
		' Missing ports load as 1521, 1433 and 3306. Times become hours × 100 + minutes: "01:30"
		' gives 1 × 100 + 30 = 130, and "02:45" gives 245.
		Assert.Equal({1521, 1433, 3306, 130, 245}, {inf.Oracle.Port, inf.SqlServer.Port, inf.MySql.Port, inf.OutOfTimeFromNum, inf.OutOfTimeToNum})

		Dim f = Editor("20200101000000")
		' The editor splits the same times: TxtFromHH shows "01" and TxtToMM shows "45".
		' OUTOF_WEEK_SUN and OUTOF_MYSQL_CHECKED come back as ChkOutOfWeekSu and ChkOutOfMySQL.
		Assert.Equal("old01|DB Server|3306|1521|01|45|True|True|True", String.Join("|", f.TxtDisplayName.Text, f.CmbYaku.Text,
			f.TxtMySQLPort.Text, f.TxtOraclePort.Text, f.TxtFromHH.Text, f.TxtToMM.Text, f.ChkStopWatch.Checked, f.ChkOutOfWeekSu.Checked, f.ChkOutOfMySQL.Checked))
		' Saving raises no box and rewrites the file. It adds the new keys (VM_TYPE "-", the
		' default MySQL port) and keeps MAKE_DATE unchanged.
		Assert.Empty(AnswerBoxes(Sub() f.CmdEdit.PerformClick(), "OK"))
		Dim strSaved = File.ReadAllText(strFile, mSJIS)
		Assert.Contains("VM_TYPE:-" & vbCrLf, strSaved)
		Assert.Contains("MYSQL_PORT:3306" & vbCrLf, strSaved)
		Assert.Contains("MAKE_DATE:2020/01/01 00:00:00" & vbCrLf, strSaved)

		' A file saved before the exclusion-time keys existed loads without an error.
		WriteFile("ServerInfo\serverinfo_20200101000001.txt", "SERVER_ID:20200101000001" & vbCrLf & "SERVER_NAME:old02" & vbCrLf)
		' Reuses inf. A file with only an id and a name gives an empty from-time and 0.
		inf.ServerId = "20200101000001"
		Assert.Equal(basComm.eRetCode.ok, basServerWatcher.pGetSaveServerInfo(basServerWatcher.eGet.eGet, inf, strMsg))
		Assert.Equal({"", "", "0"}, {strMsg, inf.OutOfTimeFrom, inf.OutOfTimeFromNum.ToString})
	End Sub

	<Fact>
	Public Sub Grid_ShowsTheCheckColumnsOfEveryServer_AlsoAfterAnotherIsEdited()
		Dim f = Editor()
		f.TxtDisplayName.Text = "ev" : f.ChkFTP.Checked = True : f.TxtFTPUser.Text = "u" : f.TxtFTPPass.Text = "p"
		f.CmdEdit.PerformClick()
		' The editor hides the event log check; a file brought in from elsewhere can have it on.
		Dim strEv = Directory.GetFiles(Path.Combine(DataRoot, "ServerInfo"))(0)
		File.WriteAllText(strEv, File.ReadAllText(strEv, mSJIS).Replace("EVENTLOG_CHECKED:False", "EVENTLOG_CHECKED:True"), mSJIS)
		Dim g = Editor()
		' The id label decides which file a save writes, so setting it to "1" keeps this server's
		' file apart from the first one.
		g.lblServerid.Text = "1" : g.TxtDisplayName.Text = "pg" : g.ChkPING.Checked = True
		g.CmdEdit.PerformClick()
		Dim main = MainWindow()
		' Columns FTP, PING and EventLog.
		Dim Shown = Function() String.Join("", {8, 10, 17}.Select(Function(c) If(main.Spread.Columns(c).Visible, "1", "0")))
		Assert.Equal("111", Shown())
		main.Spread.CurrentCell = main.Spread(0, 1)
		WithDialog(Of frmInfoServer)(Sub() main.objPopUpEdit.PerformClick(),
			Sub(h)
				h.TxtDisplayName.Text = "pg2"
				h.CmdEdit.PerformClick()
			End Sub)
		Assert.Equal("pg2", main.Spread(0, 1).Value)
		' Editing one server must not hide the columns that come from another.
		Assert.Equal("111", Shown())
	End Sub

	<Fact>
	Public Sub OutOfHoursPanel_OpensClosesRefusesBadEntriesAndSavesFromThePanel()
		Dim f = Editor()
		f.TxtDisplayName.Text = "oh01" : f.TxtIpAddr.Text = "127.0.0.1"
		f.chkPostgre.Checked = True
		f.TxtPostgreUser.Text = "u" : f.TxtPostgrePass.Text = "p" : f.TxtPostgreConnectDB.Text = "d"
		f.ChkPING.Checked = True : f.ChkSNMP.Checked = True
		' The SNMP test passes before the panel opens, and that result is saved later as
		' CPU_CHKTEST.
		f.cmdSNMP.PerformClick()
		Assert.True(f.lblOK_SNMP.Visible)

		f.CmdOutOf.PerformClick()
		Assert.True(f.PanOutOf.Visible And Not f.PanBase.Visible)
		' With Postgre and SNMP on and FTP off, the exclusion checks for Postgre and CPU are
		' enabled and the FTP one is not.
		Assert.True(f.ChkOutOfPostgre.Enabled And f.ChkOutOfCPU.Enabled And Not f.ChkOutOfFTP.Enabled)
		f.CmdCloseOutOf.PerformClick()
		Assert.True(f.PanBase.Visible And Not f.PanOutOf.Visible)
		f.CmdOutOf.PerformClick()

		f.ChkOutOf.Checked = True
		' Turning exclusion on makes the time boxes editable.
		Assert.False(f.TxtFromHH.ReadOnly)
		' The start hour 24 is refused. "22" and "0" are accepted further on.
		f.TxtFromHH.Text = "24" : f.TxtFromMM.Text = "0" : f.TxtToHH.Text = "6" : f.TxtToMM.Text = "0"
		Dim Save = Function() AnswerBoxes(Sub() f.CmdEdit.PerformClick(), "OK")
		Assert.Contains("開始・時が不正です.", Assert.Single(Save()))
		' One day checked all day does not free the times of the other days, and -1 is no hour.
		f.ChkOutOfWeekMoAllTime.Checked = True
		Assert.Contains("開始・時が不正です.", Assert.Single(Save()))
		f.ChkOutOfWeekMoAllTime.Checked = False
		f.TxtFromHH.Text = "-1"
		Assert.Contains("開始・時が不正です.", Assert.Single(Save()))
		f.TxtFromHH.Text = "22"
		' Turning on the second window brings its times into the checks, and 60 is not a minute.
		f.ChkOutOf02.Checked = True
		f.TxtToMM02.Text = "60"
		Assert.Contains("終了・分(02)が不正です.", Assert.Single(Save()))
		f.TxtToMM02.Text = "0"
		' Once the times are valid, the days are checked next, and then the targets.
		Assert.Contains("対象曜日が未設定です", Assert.Single(Save()))
		' Raised as a click so the handler of the all-days box checks all seven days.
		Click(f.ChkOutOfWeekAll)
		Assert.True({f.ChkOutOfWeekMo, f.ChkOutOfWeekTu, f.ChkOutOfWeekWe, f.ChkOutOfWeekTh, f.ChkOutOfWeekFr, f.ChkOutOfWeekSa, f.ChkOutOfWeekSu}.All(Function(c) c.Checked))
		Assert.Contains("除外対象が未設定です", Assert.Single(Save()))
		' Postgre alone is an exclusion target, and the SNMP test passed before the panel opened.
		f.ChkOutOfPostgre.Checked = True
		Assert.Empty(Save())
		Assert.True(f.IsDisposed)
		Dim strSaved = File.ReadAllText(Directory.GetFiles(Path.Combine(DataRoot, "ServerInfo"))(0), mSJIS)
		' "6" and "0" are saved as 06:00, and "22" and "0" as 22:00, each part as two digits.
		Assert.Contains("OUTOF_TIME_FROM:22:00" & vbCrLf & "OUTOF_TIME_TO:06:00" & vbCrLf & "OUTOF_ON02:True", strSaved)
		Assert.Contains("OUTOF_POSTGRE_CHECKED:True", strSaved)
		Assert.Contains("CPU_CHKTEST:True", strSaved)
	End Sub

	<Fact>
	Public Sub ColourLabel_FrmColorChoiceShowsIsSavedAndComesBack()
		' Clicking lblColor opens frmColor modally. Its OK copies lblActiveColor's colours onto
		' lblColor and leaves the editor open.
		Dim f = Editor()
		f.TxtDisplayName.Text = "col01"
		WithDialog(Of frmColor)(Sub() Click(f.lblColor),
			Sub(c)
				c.lblActiveColor.ForeColor = Color.Red
				c.lblActiveColor.BackColor = Color.Yellow
				c.cmdOK.PerformClick()
			End Sub)
		Assert.Equal({Color.Red.ToArgb, Color.Yellow.ToArgb}, {f.lblColor.ForeColor.ToArgb, f.lblColor.BackColor.ToArgb})
		Assert.True(f.Visible)
		Dim strId = f.lblServerid.Text
		f.CmdEdit.PerformClick()
		' Reopening by id proves that the colours were saved to the file.
		Dim g = Editor(strId)
		Assert.Equal({Color.Red.ToArgb, Color.Yellow.ToArgb}, {g.lblColor.ForeColor.ToArgb, g.lblColor.BackColor.ToArgb})
	End Sub

	<Fact>
	Public Sub RdpPasswordButton_ShowsAndHidesThePassword()
		Dim f = Editor()
		f.cmdViewPW.PerformClick()
		' PasswordChar ChrW(0) shows the text unmasked, and the second click masks it with '*'
		' again.
		Assert.Equal(ChrW(0), f.txtPasswordRDP.PasswordChar)
		f.cmdViewPW.PerformClick()
		Assert.Equal("*"c, f.txtPasswordRDP.PasswordChar)
	End Sub

	<Fact>
	Public Sub TestButtons_OkWithGoodSettingsErrorWithWrongOnes()
		' The share folder is created under DataRoot so the file share test finds it.
		Dim strShare = Directory.CreateDirectory(Path.Combine(DataRoot, "share")).FullName
		Dim f = Editor()
		f.TxtIpAddr.Text = "127.0.0.1"
		For Each c In {f.ChkFileShare, f.ChkFTP, f.ChkHTTP, f.ChkPOP3, f.ChkSMTP, f.ChkOracle, f.ChkSQLServer, f.ChkMySQL, f.chkPostgre, f.ChkSNMP}
			c.Checked = True
		Next
		f.TxtShare.Text = strShare
		f.TxtHttp.Text = "http://127.0.0.1:8080/"
		f.TxtFTPUser.Text = "watch" : f.TxtFTPPass.Text = "watchpw"
		f.TxtPOP3User.Text = "watch" : f.TxtPOP3Pass.Text = "watchpw" : f.TxtPOP3Port.Text = "110"
		f.TxtSMTPUser.Text = "x" : f.TxtSMTPPass.Text = "y" : f.TxtSMTPPort.Text = "25"
		' OracleConnection opens a MariaDB session in Oracle mode, so the Oracle test uses the
		' MySQL server's port 3306.
		f.TxtOracleUser.Text = "watch" : f.TxtOraclePass.Text = "watchpw" : f.TxtOracleDataSource.Text = "watchdb" : f.TxtOraclePort.Text = "3306"
		f.TxtMySQLUser.Text = "watch" : f.TxtMySQLPass.Text = "watchpw" : f.TxtMySQLConnectDB.Text = "watchdb"
		f.TxtPostgreUser.Text = "watch" : f.TxtPostgrePass.Text = "watchpw" : f.TxtPostgreConnectDB.Text = "watchdb"
		f.TxtSQLServerUser.Text = "sa" : f.TxtSQLServerPass.Text = "pw" : f.TxtSQLServerConnectDB.Text = "master"
		' Each of these buttons reports its result in one box, with 正常 when it succeeds.
		Dim btns = {f.CmdConnNetShare, f.CmdConnFTP, f.CmdHTTP, f.CmdConnPOP, f.CmdConnSMTP, f.CmdConnOra, f.CmdConnMySQL, f.CmdConnPostgre}
		For Each b In btns
			Assert.Contains("正常", Box(b))
		Next
		' A passing SNMP test raises no box and only shows lblOK_SNMP.
		Assert.Empty(AnswerBoxes(Sub() f.cmdSNMP.PerformClick(), "OK"))
		Assert.True(f.lblOK_SNMP.Visible)
		Assert.Contains("SQLServer.コマンド実行に失敗しました.", Box(f.CmdConnSQLServer))

		' Each setting is broken in turn: a missing folder, an unused HTTP port, wrong passwords
		' and SMTP port 2525.
		f.TxtShare.Text = strShare & "_none"
		f.TxtHttp.Text = "http://127.0.0.1:8099/"
		f.TxtFTPPass.Text = "bad" : f.TxtPOP3Pass.Text = "bad" : f.TxtSMTPPort.Text = "2525" : f.TxtOraclePass.Text = "bad" : f.TxtMySQLPass.Text = "bad" : f.TxtPostgrePass.Text = "bad"
		For Each b In btns
			Assert.DoesNotContain("正常", Box(b))
		Next
		' An agent drops a request with an unknown community, so UdpTarget.Request waits out every
		' attempt, returns Nothing, and the OK label is hidden.
		f.txtCommunityNm.Text = "wrong"
		AnswerBoxes(Sub() f.cmdSNMP.PerformClick(), "OK")
		Assert.False(f.lblOK_SNMP.Visible)
	End Sub
End Class
