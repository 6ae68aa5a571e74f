Imports lormeVik

''' <summary>
''' The watcher's start and close, through frmWatcherMain as My.Application starts it.
''' </summary>
Public Class MainTests
	Implements IDisposable

	Private mMain As frmWatcherMain

	Public Const SYSTEM_INI As String = "CHKSENDMAILERR:True" & vbCrLf & "SENDERRNUM:3" & vbCrLf & "SMTP_ADDR:127.0.0.1" & vbCrLf &
		"SMTP_USER:watch" & vbCrLf & "SMTP_PASS:watchpw" & vbCrLf & "SMTP_PORT:25" & vbCrLf & "SEND_MAIL_ADDR:to@example.com" & vbCrLf &
		"FROM_MAIL_ADDR:from@example.com" & vbCrLf & "THREAD_NUM:4" & vbCrLf & "INTERVAL:7" & vbCrLf & "ChkStartStopMail:True" & vbCrLf

	Public Sub New()
		CleanData()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If mMain IsNot Nothing AndAlso Not mMain.IsDisposed Then
			If mMain.lblRun.Visible Then mMain.objMenuKanshi.PerformClick()
			mMain.Close()
		End If
	End Sub

	''' <summary>
	''' Passing False leaves the settings file out, so the form starts in its prompt-for-settings
	''' state. The server file is written on every call, so the grid always has the one row named
	''' web01.
	''' </summary>
	Private Sub StartMain(Optional bolIni As Boolean = True)
		If bolIni Then WriteFile("lormeVikSystemInfo.ini", SYSTEM_INI)
		WriteFile("ServerInfo\serverinfo_20261215000001.txt", "SERVER_ID:20261215000001" & vbCrLf & "SERVER_NAME:web01" & vbCrLf & "SERVER_ADDRESS:127.0.0.1" & vbCrLf & "OUTOF_TIME_FROM:" & vbCrLf & "OUTOF_TIME_TO:" & vbCrLf)
		mMain = New frmWatcherMain
		mMain.Show()
		' DoEvents processes the messages queued by Show before the test reads labels and the
		' grid.
		Application.DoEvents()
	End Sub

	Private Function AppLog() As String
		' The log name is log_app_ followed by today's date as yyyyMMdd. It is read as Shift-JIS,
		' the same encoding WriteFile uses.
		Return File.ReadAllText(Path.Combine(DataRoot, "LogApp", "log_app_" & Format(Now, "yyyyMMdd") & ".log"), Text.Encoding.GetEncoding("Shift-JIS"))
	End Function

	<Fact>
	Public Sub Start_WithSettingsAndServers()
		' Taken before the start so that MailSubjects keeps only files written from one second
		' before this time onward.
		Dim datStart = Now
		StartMain()
		For Each strDir In {"LogApp", "LogErr", "LogTrn", "ServerInfo", "ServerInfoBackUp", "LogSerchBackUp"}
			Assert.True(Directory.Exists(Path.Combine(DataRoot, strDir)), strDir)
		Next
		Assert.True(Directory.Exists(basServerWatcher.pGetPath2TempAppStat()))
		' "7" and "4" come from INTERVAL and THREAD_NUM in SYSTEM_INI.
		Assert.Equal({"7", "4"}, {mMain.lblIntervalMinute.Text, mMain.lblThreadNum.Text})
		Assert.Equal("1", mMain.lblSpreadNum.Text)
		Assert.Equal("web01", mMain.Spread(0, 0).Value)
		Assert.False(mMain.lblMessage.Visible)
		Assert.Contains("--通常モードで起動しました.", AppLog())
		' The start marker exists while the app runs. The later tests show that a marker left over
		' at start is read as an abnormal end, and that a normal close deletes it.
		Assert.True(File.Exists(Path.Combine(DataRoot, "lormeVikStart.txt")))
		Assert.Contains("aldafenServeWatcher:○アプリ起動通知", MailSubjects(datStart))
	End Sub

	<Fact>
	Public Sub Start_WithoutSettingsPromptsAndAfterCrashMailsAbnormalEnd()
		StartMain(False)
		Assert.True(mMain.lblMessage.Visible)
		Assert.Equal("システム情報設定を行って下さい.", mMain.lblMessage.Text)
		mMain.Close()
		' MailSubjects accepts files up to one second older than datStart. Waiting more than a
		' second keeps the mails of the earlier start out of this count.
		Threading.Thread.Sleep(1100) ' past the mails of the test before
		Dim datStart = Now
		' Writing an empty start marker before the next start mimics a run that never closed
		' normally. The expected result is the abnormal-end mail in place of the start mail.
		WriteFile("lormeVikStart.txt", "")
		StartMain()
		Assert.Contains("aldafenServeWatcher:!!前回異常終了", MailSubjects(datStart))
		Assert.DoesNotContain("aldafenServeWatcher:○アプリ起動通知", MailSubjects(datStart))
	End Sub

	<Fact>
	Public Sub Close_ByUserFlushesLogsMailsAndCleansUp()
		StartMain()
		Dim datClose = Now
		' An item in lstLog gives the close something to flush into LogTrn.
		mMain.lstLog.Items.Add("trn line")
		mMain.Close()
		Assert.True(mMain.IsDisposed)
		Assert.NotEmpty(Directory.GetFiles(Path.Combine(DataRoot, "LogTrn")))
		Assert.NotEmpty(Directory.GetFiles(Path.Combine(DataRoot, "LogErr")))
		Assert.Contains("aldafenServeWatcher:×アプリ終了通知", MailSubjects(datClose))
		Assert.Contains("■正常終了(手動終了)■", AppLog())
		Assert.False(File.Exists(Path.Combine(DataRoot, "lormeVikStart.txt")))
		Assert.True(File.Exists(Path.Combine(DataRoot, "lormeVikClose.log")))
		' The window-settings file is searched in every subfolder, because the test does not fix
		' where it is saved.
		Assert.NotEmpty(Directory.GetFiles(DataRoot, "frmWatcherMain*.ini", SearchOption.AllDirectories))
	End Sub

	<Fact>
	Public Sub Close_WhileWatchingIsRefused()
		StartMain()
		mMain.objMenuKanshi.PerformClick()
		Assert.True(mMain.lblRun.Visible)
		' With watching on, the close is expected to be refused with one box. AnswerBoxes answers
		' it OK, and the form must stay undisposed.
		Dim seen = AnswerBoxes(Sub() mMain.Close(), "OK")
		Assert.Single(seen)
		Assert.False(mMain.IsDisposed)
	End Sub

	<Fact>
	Public Sub MenuEnd_LogsTheCloseAndSavesTheWindowPlace()
		StartMain()
		mMain.Location = New Drawing.Point(123, 45)
		Application.DoEvents()
		' The place is read back after DoEvents because the window may not land exactly at the
		' point that was set. The restore is checked against the place the form actually took.
		Dim ptBefore = mMain.Location
		mMain.objMenuEnd.PerformClick()
		Application.DoEvents()
		Assert.True(mMain.IsDisposed)
		Assert.Contains("■正常終了(外部強制終了)■", AppLog())
		' A new form must open at the saved place. Dispose closes this second form.
		StartMain()
		Assert.Equal(ptBefore, mMain.Location)
	End Sub

	Private Function IsViewer(intId As Integer) As Boolean
		Try
			' /proc/<id>/cmdline holds a process's command line on Linux. A process that exits
			' between listing and reading throws here, and any exception counts as not a viewer.
			Return File.ReadAllText("/proc/" & intId & "/cmdline").Contains("syroFen.exe")
		Catch ex As Exception
			Return False
		End Try
	End Function

	<Fact>
	Public Sub ViewerMenu_ShownBesideAndStartsViewer_MinimizeMenu()
		StartMain()
		' Visible is true only while the item's menu is displayed, whereas Available reports the
		' item's own setting, so either one is accepted.
		Assert.True(mMain.objMenuViewer.Available OrElse mMain.objMenuViewer.Visible)
		mMain.objMenuViewer.PerformClick()
		' Gives the viewer process three seconds to start before the process list is scanned.
		Threading.Thread.Sleep(3000)
		Dim viewers = Process.GetProcesses().Where(Function(p) IsViewer(p.Id)).ToList()
		Assert.NotEmpty(viewers)
		' Each viewer found is killed so that it does not outlive the test.
		viewers.ForEach(Sub(p) p.Kill())
		mMain.objMenuMin.PerformClick()
		' Thirty pumps of 100 ms, about three seconds, give the minimize time to reach
		' WindowState.
		For i = 1 To 30
			Application.DoEvents()
			Threading.Thread.Sleep(100)
		Next
		Assert.Equal(FormWindowState.Minimized, mMain.WindowState)
	End Sub
End Class
