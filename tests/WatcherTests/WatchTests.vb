Imports lormeVik
Imports Sv = lormeVik.basServerWatcher

''' <summary>
''' Watching: the menu, scheduled and manual rounds (StartWatch, one clsWatcher thread per server)
''' against the local servers, the grid, mails and logs.
''' </summary>
Public Class WatchTests
	Implements IDisposable

	Private mMain As frmWatcherMain

	''' <summary>
	''' {0} is filled by WriteIni with CHKLOGHISTORY. The intervals are one minute, SENDERRNUM 2
	''' sends the error mail on the second failing round, and intSendMailHour 0 lets the status mail
	''' go at any hour.
	''' </summary>
	Private Const SYSTEM_INI As String = "CHKSENDMAILERR:True" & vbCrLf & "SENDERRNUM:2" & vbCrLf & "CHKSENDMAILOK:True" & vbCrLf & "SMTP_ADDR:127.0.0.1" & vbCrLf &
		"SMTP_USER:watch" & vbCrLf & "SMTP_PASS:watchpw" & vbCrLf & "SMTP_PORT:25" & vbCrLf & "SEND_MAIL_ADDR:to@example.com" & vbCrLf &
		"FROM_MAIL_ADDR:from@example.com" & vbCrLf & "THREAD_NUM:4" & vbCrLf & "CHKLOGHISTORY:{0}" & vbCrLf & "LogFilesDeleteDays:3" & vbCrLf &
		"INTERVAL:1" & vbCrLf & "RecoverInterval:1" & vbCrLf & "ErrorRetryNum:1" & vbCrLf & "ChkSendMailStat:True" & vbCrLf & "intSendMailHour:0" & vbCrLf & "RESPONSETIME:20" & vbCrLf

	Public Sub New()
		CleanData()
		WriteIni(True)
		' The temporary result folder is emptied here as well as DataRoot, so the assertions that
		' it is empty after a round concern only this test's round.
		Directory.GetFiles(Sv.pGetPath2TempAppLog()).ToList().ForEach(Sub(f) File.Delete(f))
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If mMain IsNot Nothing AndAlso Not mMain.IsDisposed Then
			' Watching is stopped first, because a close is refused with a box while lblRun is
			' visible.
			If mMain.lblRun.Visible Then mMain.objMenuKanshi.PerformClick()
			mMain.Close()
		End If
	End Sub

	Private Sub WriteIni(bolHistory As Boolean)
		' String.Format writes the Boolean as True or False.
		WriteFile("lormeVikSystemInfo.ini", String.Format(SYSTEM_INI, bolHistory))
	End Sub

	''' <summary>Saves a server through pGetSaveServerInfo, so the file has every key.</summary>
	Private Sub Save(strId As String, strName As String, setup As Func(Of Sv.pinfServer, Sv.pinfServer))
		' Every service starts from the same empty pUserPass, so no string field is Nothing when
		' saved. setup then fills only the fields the test needs.
		Dim b As New Sv.pUserPass With {.User = "", .Pass = "", .ConnectDb = "", .Share = "", .http = ""}
		Dim s As Sv.pinfServer = setup(New Sv.pinfServer With {.SystemName = "", .Yakuwari = "", .MakeDate = "", .FileShare = b, .Ftp = b, .Http = b,
			.Pop3 = b, .Oracle = b, .SqlServer = b, .MySql = b, .EventLog = b, .CPU = b, .SMTP = b})
		' Set after setup, so every server has the given ID and name and points at the local host
		' whatever setup did.
		s.ServerId = strId : s.ServerName = strName : s.IpAddr = "127.0.0.1"
		Dim strMsg As String = ""
		' The message returned by the save becomes the assertion text when the save fails.
		Assert.True(Sv.pGetSaveServerInfo(Sv.eGet.eSave, s, strMsg) = eRetCode.ok, strMsg)
	End Sub

	Private Sub StartMain()
		mMain = New frmWatcherMain
		mMain.Show()
		Application.DoEvents()
	End Sub

	''' <summary>
	''' Pump keeps the message loop running, so Timer1 ticks and the grid updates. It stops when
	''' cond is true or after intSec seconds, and it never fails by itself, so each caller asserts
	''' the outcome.
	''' </summary>
	Private Sub Pump(cond As Func(Of Boolean), Optional intSec As Integer = 30)
		Dim datEnd = Now.AddSeconds(intSec)
		Do Until cond() OrElse Now > datEnd
			Application.DoEvents()
			Threading.Thread.Sleep(50)
		Loop
	End Sub

	Private Function Cell(strName As String, intCol As Integer) As String
		' First throws if no row has that name in column 0. An empty cell returns "".
		Dim r = mMain.Spread.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = strName)
		Return If(r.Cells(intCol).Value, "").ToString
	End Function

	Private Function Items(lst As ListBox) As List(Of String)
		Return lst.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()
	End Function

	Private Sub SetField(strName As String, objValue As Object)
		' Writes a private instance field by reflection. The tests use it to move a stored
		' last-run date back one day.
		GetType(frmWatcherMain).GetField(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(mMain, objValue)
	End Sub

	''' <summary>Lets Timer1 start the scheduled round now and waits until the round is read in.</summary>
	Private Sub ScheduledRound()
		' "mark" makes sure the last line is not already the end line of an earlier round, so the
		' wait ends only once the new round has written its own end line.
		mMain.lstLog.Items.Add("mark")
		' lblNextTime.Tag holds the next run time. Moving it one second into the past makes the
		' round due at the next tick.
		mMain.lblNextTime.Tag = Now.AddSeconds(-1)
		Pump(Function() Items(mMain.lstLog).Last().Contains("回復メール送信件数"))
	End Sub

	Private Function Ping(s As Sv.pinfServer) As Sv.pinfServer
		s.Ping.Checked = True
		Return s
	End Function

	<Fact>
	Public Sub WatchMenu_StartStop_AutoRunRestartsAfterRecoveryInterval_NotBeforeItsTimePastMidnight()
		Save("1", "web", AddressOf Ping)
		StartMain()
		mMain.objMenuKanshi.PerformClick()
		Assert.True(mMain.lblRun.Visible AndAlso mMain.lblNextTime.Visible)
		' With INTERVAL 1 the next run shows one minute ahead. Left 5 compares only HH:mm.
		Assert.Equal(Format(Now.AddMinutes(1), "HH:mm"), Left(mMain.lblNextTime.Text, 5))
		Assert.Equal({"監視停止", "False", "False"}, {mMain.objMenuKanshi.Text, mMain.objMenuTop1.Enabled.ToString, mMain.CmdStart.Enabled.ToString})
		mMain.objMenuKanshi.PerformClick()
		Assert.False(mMain.lblRun.Visible OrElse mMain.lblNextTime.Visible OrElse mMain.lblRecoverTime.Visible)
		Assert.Equal({"監視開始", "True", "True"}, {mMain.objMenuKanshi.Text, mMain.objMenuTop1.Enabled.ToString, mMain.CmdStart.Enabled.ToString})

		' With auto-run on, stopping watching shows a restart time RecoverInterval (one minute)
		' later, instead of hiding every label.
		mMain.objMenuAutoRun.PerformClick()
		mMain.objMenuKanshi.PerformClick()
		mMain.objMenuKanshi.PerformClick()
		Assert.True(mMain.lblRecoverTime.Visible)
		Assert.Equal(Format(Now.AddMinutes(1), "HH:mm"), Left(mMain.lblRecoverTime.Text, 5))
		' A restart time just after the coming midnight reads "00:00:30": it must wait for it.
		mMain.lblRecoverTime.Tag = Today.AddDays(1).AddSeconds(30)
		mMain.lblRecoverTime.Text = "00:00:30"
		' The Tag is tomorrow, although "00:00:30" is earlier than now as a time of day. lblRun
		' must stay hidden for the two seconds of pumping.
		Pump(Function() mMain.lblRun.Visible, 2)
		Assert.False(mMain.lblRun.Visible)
		' Once the Tag is past, watching must restart within five seconds and the restart label
		' must hide.
		mMain.lblRecoverTime.Tag = Now.AddSeconds(-1)
		Pump(Function() mMain.lblRun.Visible, 5)
		Assert.True(mMain.lblRun.Visible)
		Assert.False(mMain.lblRecoverTime.Visible)
	End Sub

	<Fact>
	Public Sub ManualRound_ChecksEveryServiceGoodAndFailing_GridErrorListAndBackupLogsTheViewerLists()
		' The good server's share folder exists, while bad points at a folder that is never
		' created.
		Directory.CreateDirectory(Path.Combine(DataRoot, "share"))
		Save("1", "good", Function(s)
							   s.Ping.Checked = True : s.Http.Checked = True : s.Http.http = "http://127.0.0.1:8080/"
							   s.FileShare.Checked = True : s.FileShare.Share = Path.Combine(DataRoot, "share")
							   s.MySql.Checked = True : s.MySql.User = "watch" : s.MySql.Pass = "watchpw" : s.MySql.ConnectDb = "watchdb" : s.MySql.Port = 3306
							   s.Oracle.Checked = True : s.Oracle.User = "watch" : s.Oracle.Pass = "watchpw" : s.Oracle.ConnectDb = "127.0.0.1:3306/watchdb"
							   Return s
						   End Function)
		Save("2", "mail", Function(s)
							   s.Ftp.Checked = True : s.Ftp.User = "watch" : s.Ftp.Pass = "watchpw"
							   s.Pop3.Checked = True : s.Pop3.User = "watch" : s.Pop3.Pass = "watchpw" : s.Pop3.Port = 110
							   s.SMTP.Checked = True : s.SMTP.User = "watch" : s.SMTP.Pass = "watchpw" : s.SMTP.Port = 25
							   Return s
						   End Function)
		Save("3", "bad", Function(s)
							  s.Ftp.Checked = True : s.Ftp.User = "watch" : s.Ftp.Pass = "bad"
							  s.Pop3.Checked = True : s.Pop3.User = "watch" : s.Pop3.Pass = "bad" : s.Pop3.Port = 110
							  s.SMTP.Checked = True : s.SMTP.Port = 26
							  s.FileShare.Checked = True : s.FileShare.Share = Path.Combine(DataRoot, "noshare")
							  s.MySql.Checked = True : s.MySql.User = "watch" : s.MySql.Pass = "bad" : s.MySql.ConnectDb = "watchdb"
							  s.Oracle.Checked = True : s.Oracle.User = "watch" : s.Oracle.Pass = "bad" : s.Oracle.ConnectDb = "127.0.0.1:3306/watchdb"
							  ' Connect Timeout=2 bounds how long the failing SQL Server check can
							  ' hold up the round.
							  s.SqlServer.Checked = True : s.SqlServer.User = "sa" : s.SqlServer.Pass = "x" : s.SqlServer.ConnectDb = "master;Connect Timeout=2"
							  Return s
						  End Function)
		Save("5", "ipweb", Function(s)
								s.Http.Checked = True
								Return s
							End Function)
		Save("4", "badweb", Function(s)
								 s.Http.Checked = True : s.Http.http = "http://127.0.0.1:8081/"
								 Return s
							 End Function)
		StartMain()
		' The assertions follow right after the click, so the manual round is expected to finish
		' before PerformClick returns.
		mMain.CmdStart.PerformClick()

		' Column 4 is the status and column 5 the error count. Judging by the order of the
		' error-list line, 7, 8, 11, 12, 14, 15 and 16 are FileShare, FTP, POP3, SMTP, Oracle,
		' SQLServer and MySql, 9 is HTTP and 10 is ping.
		Assert.Equal({"正常", "○", "○", "○", "○", "○", ""}, {4, 9, 10, 7, 16, 14, 5}.Select(Function(c) Cell("good", c)))
		Assert.Equal({"正常", "○", "○", "○"}, {4, 8, 11, 12}.Select(Function(c) Cell("mail", c)))
		Assert.Equal({"異常", "1", "×", "×", "×", "×", "×", "×", "×"}, {4, 5, 8, 11, 12, 7, 16, 14, 15}.Select(Function(c) Cell("bad", c)))
		' Columns 6 and 20 are expected to hold the same value for a failing server.
		Assert.Equal(Cell("bad", 20), Cell("bad", 6))
		Assert.Equal({"異常", "×"}, {4, 9}.Select(Function(c) Cell("badweb", c)))
		' Without a URL the HTTP check asks http:// and the address.
		Assert.Equal({"正常", "○"}, {4, 9}.Select(Function(c) Cell("ipweb", c)))
		Dim cols = {"good", "bad"}.Select(Function(n) mMain.Spread.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = n).Cells(4).Style.BackColor.Name)
		' The status cell's back colour marks the result: blue for the good server, red for the
		' bad one.
		Assert.Equal({"Blue", "Red"}, cols)
		' The error line lists the failed services in fixed order, followed by the error count in
		' angle brackets.
		Assert.Contains(Items(mMain.LstErr), Function(s) s.EndsWith(" : bad : -FileShare-FTP-POP3-SMTP-Oracle-SQLServer-MySql <1>"))
		Assert.Contains(Items(mMain.LstErr), Function(s) s.EndsWith(" : badweb : -HTTP <1>"))
		Dim lstLog = Items(mMain.lstLog)
		Assert.Contains(lstLog, Function(s) s.EndsWith("+調査開始"))
		' Five servers are read in, and two of them, bad and badweb, have errors.
		Assert.Contains(lstLog, Function(s) s.EndsWith("取込件数            :5"))
		Assert.Contains(lstLog, Function(s) s.EndsWith("エラー件数          :2"))
		Assert.True(mMain.Timer1.Enabled)

		' With history on, the temporary results are moved out: the folder ends empty, and
		' LogSerchBackUp holds ten files for the five servers.
		Assert.Empty(Directory.GetFiles(Sv.pGetPath2TempAppLog()))
		Assert.Equal(10, Directory.GetFiles(Path.Combine(DataRoot, "LogSerchBackUp")).Length)
		Dim viewer As New syroFen.frmvMdiMain
		viewer.Show()
		Application.DoEvents()
		Dim v = CType(viewer.MdiChildren(0), syroFen.frmvLog)
		v.CmbLogType.SelectedIndex = 3
		v.CmbServerName.SelectedItem = "bad"
		v.CmdFind.PerformClick()
		Dim lstView = Items(v.LstLog)
		viewer.Close()
		Assert.Contains("SERVERNAME:bad", lstView)
		' The backed-up investigation file records each failed service in lower case.
		Assert.Contains("SQLSERVER:ng", lstView)
		Assert.DoesNotContain("SERVERNAME:good", lstView)
	End Sub

	<Fact>
	Public Sub RoundBranches_HistoryOffDeletesResults_StoppedServerNotChecked_EmptyGridEndsAtOnce()
		StartMain()
		mMain.CmdStart.PerformClick()
		' With no servers the round ends at once with the no-target line.
		Assert.Contains(Items(mMain.lstLog), Function(s) s.EndsWith("×調査対象がありませんでした."))
		' The form is closed so the second half starts a new form that reads the new settings
		' file.
		mMain.Close()

		' With history off no results are kept, so LogSerchBackUp must stay empty.
		WriteIni(False)
		Save("1", "web", AddressOf Ping)
		Save("2", "stopped", Function(s)
								  s.Ping.Checked = True : s.StopWatch.Checked = True
								  Return s
							  End Function)
		StartMain()
		mMain.CmdStart.PerformClick()
		Assert.Equal({"正常", "○"}, {4, 10}.Select(Function(c) Cell("web", c)))
		' A stopped server shows - and is not counted, so only one server is read in.
		Assert.Equal({"停止", "-"}, {4, 10}.Select(Function(c) Cell("stopped", c)))
		Assert.Contains(Items(mMain.lstLog), Function(s) s.EndsWith("取込件数            :1"))
		Assert.Empty(Directory.GetFiles(Sv.pGetPath2TempAppLog()))
		Assert.Empty(Directory.GetFiles(Path.Combine(DataRoot, "LogSerchBackUp")))
	End Sub

	<Fact>
	Public Sub ScheduledRound_SkipsServerOutOfHours_ManualRoundIgnoresIt_NextTimePastMidnightWaits()
		Save("1", "web", AddressOf Ping)
		Save("2", "night", Function(s)
								' The out-of-hours window runs from an hour before now to an hour
								' after now, on all seven days.
								s.Ping.Checked = True : s.OutOfPing.Checked = True : s.OutOfOn.Checked = True
								s.OutOfTimeFrom = Format(Now.AddHours(-1), "HH:mm") : s.OutOfTimeTo = Format(Now.AddHours(1), "HH:mm")
								s.OutOfWeekMon.Checked = True : s.OutOfWeekTues.Checked = True : s.OutOfWeekWednes.Checked = True : s.OutOfWeekThurs.Checked = True
								s.OutOfWeekFri.Checked = True : s.OutOfWeekSatur.Checked = True : s.OutOfWeekSun.Checked = True
								Return s
							End Function)
		StartMain()
		mMain.objMenuKanshi.PerformClick()
		' The scheduled round skips night, leaving its ping cell empty.
		ScheduledRound()
		Assert.Contains(Items(mMain.lstLog), Function(s) s.EndsWith("-対象外  :" & vbTab & "night"))
		Assert.Equal({"対象外", ""}, {4, 10}.Select(Function(c) Cell("night", c)))
		Assert.Equal({"正常", "○"}, {4, 10}.Select(Function(c) Cell("web", c)))
		Assert.Equal(Format(Now.AddMinutes(1), "HH:mm"), Left(mMain.lblNextTime.Text, 5))
		Assert.True(mMain.Timer1.Enabled)

		' A next time just after the coming midnight reads "00:00:30": no round may start before it.
		mMain.lblNextTime.Tag = Today.AddDays(1).AddSeconds(30)
		mMain.lblNextTime.Text = "00:00:30"
		Dim intRounds = Items(mMain.lstLog).Count
		Pump(Function() Items(mMain.lstLog).Count > intRounds, 2)
		' An unchanged line count shows that no round started.
		Assert.Equal(intRounds, Items(mMain.lstLog).Count)

		mMain.objMenuKanshi.PerformClick()
		mMain.CmdStart.PerformClick()
		' After watching stops, a manual round checks night despite its window.
		Assert.Equal({"正常", "○"}, {4, 10}.Select(Function(c) Cell("night", c)))
	End Sub

	<Fact>
	Public Sub Mails_ErrorAtErrorCount_Resend_Recovery_DailyStatus()
		Save("1", "web", AddressOf Ping)
		Save("2", "down", Function(s)
							   s.Http.Checked = True : s.Http.http = "http://127.0.0.1:8081/"
							   Return s
						   End Function)
		StartMain()
		Dim datStart = Now
		mMain.CmdStart.PerformClick()
		' The first failure brings the count to 1. SENDERRNUM is 2, so no mail has gone yet.
		Assert.Equal("1", Cell("down", 5))
		Assert.Empty(MailSubjects(datStart).Where(Function(s) s.Contains("通知")))

		mMain.CmdStart.PerformClick()
		Assert.Equal("2", Cell("down", 5))
		Assert.Contains(MailSubjects(datStart), Function(s) s.StartsWith("【障害発生通知】") AndAlso s.EndsWith("-down"))
		Assert.NotEqual("", Cell("down", 19))

		mMain.CmdStart.PerformClick()
		' A third failure sends no new mail, so only the first mail is counted.
		Assert.Single(MailSubjects(datStart).Where(Function(s) s.Contains("通知")))
		' Column 19, filled when the error mail went, is set two hours back. The next round must
		' then send the continuation mail.
		mMain.Spread(19, mMain.Spread.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "down").Index).Value = Format(Now.AddHours(-2), "yyyy/MM/dd HH:mm:ss")
		mMain.CmdStart.PerformClick()
		Assert.Contains(MailSubjects(datStart), Function(s) s.StartsWith("【障害継続通知】") AndAlso s.EndsWith("-down"))

		' Re-saving the same ID with the working port makes the next round recover. The recovery
		' mail is sent, and the status, count and both time cells clear.
		Save("2", "down", Function(s)
							   s.Http.Checked = True : s.Http.http = "http://127.0.0.1:8080/"
							   Return s
						   End Function)
		mMain.CmdStart.PerformClick()
		Assert.Contains(MailSubjects(datStart), Function(s) s.StartsWith("【回復通知】") AndAlso s.EndsWith("-down"))
		Assert.Equal({"正常", "", "", ""}, {4, 5, 6, 19}.Select(Function(c) Cell("down", c)))

		' The status mail goes with the first scheduled round of a new date, at or after its hour.
		mMain.objMenuKanshi.PerformClick()
		' The first scheduled round sends no status mail. Once the stored last status-mail date is
		' set to yesterday, the next round sends it.
		ScheduledRound()
		Assert.DoesNotContain("aldafenServeWatcher:稼働報告", MailSubjects(datStart))
		SetField("mPrevSendMailStat", Format(Now.AddDays(-1), "yyyyMMdd"))
		ScheduledRound()
		Assert.Contains("aldafenServeWatcher:稼働報告", MailSubjects(datStart))
		Threading.Thread.Sleep(1100) ' keeps these mails out of the next test's one-second window
	End Sub

	<Fact>
	Public Sub Logs_ListsOver50LinesWrittenToLogTrnLogErr_OldLogsPurgedWhenDateChanges()
		Save("1", "web", AddressOf Ping)
		' The old app log's write and creation times are set years back. keep.log is new and must
		' survive the purge.
		Dim strOld = WriteFile("LogApp\log_app_20200101.log", "old", #1/1/2020#)
		File.SetCreationTime(strOld, #1/1/2020#)
		Dim strNew = WriteFile("LogApp\keep.log", "new")
		StartMain()
		' 51 lines each is over 50. The round is expected to write the lists to today's LogTrn and
		' LogErr files and to drop the first line from each list.
		For i = 1 To 51
			mMain.lstLog.Items.Add("trn " & i)
			mMain.LstErr.Items.Add("err " & i)
		Next
		mMain.CmdStart.PerformClick()
		Dim strDay = Format(Now, "yyyyMMdd") & ".log"
		' The log names join log_Trn or log_Err directly to yyyyMMdd, with no separator.
		Assert.Contains("trn 51", File.ReadAllText(Path.Combine(DataRoot, "LogTrn", "log_Trn" & strDay), Text.Encoding.GetEncoding("Shift-JIS")))
		Assert.Contains("err 51", File.ReadAllText(Path.Combine(DataRoot, "LogErr", "log_Err" & strDay), Text.Encoding.GetEncoding("Shift-JIS")))
		Assert.DoesNotContain("trn 1", Items(mMain.lstLog))
		Assert.DoesNotContain("err 1", Items(mMain.LstErr))

		mMain.objMenuKanshi.PerformClick()
		ScheduledRound()
		' The purge runs only when the date has changed. The first round keeps the old file, and
		' after the stored date moves to yesterday the next round deletes it.
		Assert.True(File.Exists(strOld))
		SetField("mPrevDelLogFileDate", Format(Now.AddDays(-1), "yyyyMMdd"))
		ScheduledRound()
		Assert.False(File.Exists(strOld))
		Assert.True(File.Exists(strNew))
		Assert.Contains(Items(mMain.lstLog), Function(s) s.StartsWith("■ログファイルの削除"))
	End Sub

	<Fact>
	Public Sub CpuCheck_WithoutTypeperfAndJet_RoundFinishesShowsFailureProcessLives()
		Save("1", "cpu", Function(s)
							  ' The CPU check runs in test mode. The round must still finish, mark
							  ' CPU (column 13) with ×, and report that the database could not be
							  ' reached.
							  s.CPU.Checked = True : s.CPU.bolTest = True : s.CPU.intNum = 90 : s.CPU.User = "u" : s.CPU.Pass = "p"
							  Return s
						  End Function)
		StartMain()
		mMain.CmdStart.PerformClick()
		' Pending finalizers run here, so the assertions after this point are reached only if
		' finalization leaves the process running.
		GC.Collect()
		GC.WaitForPendingFinalizers()
		Assert.Equal({"異常", "×"}, {4, 13}.Select(Function(c) Cell("cpu", c)))
		Assert.Contains("MDBに接続できませんでした.", Items(mMain.LstErr))
		Assert.Contains(Items(mMain.LstErr), Function(s) s.EndsWith(" : cpu : -CPU <1>"))

		' typeperf's own log, read once it is written: each row's time, without its milliseconds.
		Dim strLog = WriteFile("typeperf.txt", "SERVER:127.0.0.1" & vbCrLf & """(PDH-CSV 4.0)"",""\\127.0.0.1\Processor(_Total)\% Processor Time""" & vbCrLf &
			"""12/15/2026 10:00:01.123"",""12.5""" & vbCrLf & """12/15/2026 10:00:02.456"",""30""" & vbCrLf)
		' Num 90 and bolSetCPUInfo True make the analysis fill datCPUDateTime and sgnCPUMax.
		Dim inf As New clsWatcher.pUserPass With {.Num = 90, .bolSetCPUInfo = True}
		Assert.True(New clsTypePerf().pAnalyzeTypePerfLogCPU(strLog, inf))
		' The milliseconds .123 and .456 are dropped from the times. The maximum of 12.5 and 30 is
		' 30.
		Assert.Equal({#12/15/2026 10:00:01 AM#, #12/15/2026 10:00:02 AM#}, inf.datCPUDateTime)
		Assert.Equal(30, inf.sgnCPUMax)
	End Sub
End Class
