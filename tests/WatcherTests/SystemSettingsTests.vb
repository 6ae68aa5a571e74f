Imports lormeVik

''' <summary>
''' The system settings dialog frmInfoSystem, opened on its own and through the main window's
''' settings menu.
''' </summary>
Public Class SystemSettingsTests
	Implements IDisposable

	''' <summary>
	''' The full path of the settings file, used both to read it back and to compare its write time.
	''' </summary>
	Private ReadOnly mIni As String = Path.Combine(DataRoot, "lormeVikSystemInfo.ini")
	Private mDlg As frmInfoSystem

	Public Sub New()
		CleanData()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If mDlg IsNot Nothing AndAlso Not mDlg.IsDisposed Then mDlg.Close()
	End Sub

	''' <summary>
	''' Writes every key the dialog shows. Open_WithIni_ShowsEveryValue matches the values one to
	''' one, for example CHKERRLOGHISTORY, AUTO_RUN and SMTP_SSL as the three False boxes.
	''' </summary>
	Private Sub WriteIni()
		WriteFile("lormeVikSystemInfo.ini", String.Join(vbCrLf, {"CHKSENDMAILERR:True", "SENDERRNUM:3", "CHKSENDMAILOK:True",
			"SMTP_ADDR:127.0.0.1", "SMTP_USER:usr", "SMTP_PASS:pw", "SMTP_SSL:False", "SMTP_PORT:25",
			"SEND_MAIL_ADDR:to@example.com", "FROM_MAIL_ADDR:from@example.com", "THREAD_NUM:4", "CHKLOGHISTORY:True",
			"CHKERRLOGHISTORY:False", "LogFilesDeleteDays:30", "INTERVAL:15", "AUTO_RUN:False", "RecoverInterval:20",
			"ChkStartStopMail:True", "ErrorRetryNum:2", "ChkSendMailStat:True", "intSendMailHour:8", "RESPONSETIME:300"}) & vbCrLf)
	End Sub

	''' <summary>Opens the dialog as the main window does (offset from pLeft/pTop) and returns the boxes seen.</summary>
	Private Function Open() As List(Of String)
		' pLeft and pTop are set before Show, as the main window sets them.
		' Position_SavedOnClose_AndRestored relies on this.
		mDlg = New frmInfoSystem With {.pLeft = 100, .pTop = 50}
		' Show runs inside AnswerBoxes, so a box raised during loading, such as the one when no
		' settings exist, is answered OK and returned.
		Return AnswerBoxes(Sub()
							   mDlg.Show()
							   Application.DoEvents()
						   End Sub, "OK")
	End Function

	''' <summary>
	''' Any box raised by the click is answered OK and returned, so a test can check both that a
	''' message appeared and what it said.
	''' </summary>
	Private Function Click(btn As Button) As List(Of String)
		Return AnswerBoxes(Sub() btn.PerformClick(), "OK")
	End Function

	<Fact>
	Public Sub Open_WithoutIni_SaysSoAndDisablesCancel()
		' Single fails unless exactly one box appeared.
		Assert.Contains("システム情報が定義されていません.", Open().Single())
		Assert.False(mDlg.CmdCancel.Enabled)
	End Sub

	<Fact>
	Public Sub Open_WithIni_ShowsEveryValue()
		WriteIni()
		Assert.Empty(Open())
		With mDlg
			Assert.Equal({True, True, False, True, False, False, True, True},
						 { .ChkSendMailErr.Checked, .ChkSendMailOK.Checked, .ChkSMTPSSL.Checked, .ChkSerchHistory.Checked,
						  .ChkErrHistory.Checked, .ChkAutoRun.Checked, .ChkStartStop.Checked, .ChkSendMailStat.Checked})
			Assert.Equal({"3", "127.0.0.1", "usr", "pw", "25", "to@example.com", "from@example.com", "4", "30", "15", "20", "2", "8", "300"},
						 { .TxtErrNum.Text, .TxtSMTPAddr.Text, .TxtSMTPUser.Text, .TxtSMTPPass.Text, .TxtSMTPPort.Text, .TxtSendMailAddr.Text,
						  .TxtFromMailAddr.Text, .TxtThreadNum.Text, .TxtLogFileDays.Text, .TxtInterval.Text, .TxtRecoverInterval.Text,
						  .TxtErrRetryNum.Text, .TxtSendHH.Text, .TxtResponseTime.Text})
			Assert.True(.CmdCancel.Enabled)
		End With
	End Sub

	<Fact>
	Public Sub Update_ThroughMainMenu_SavesClosesAndMainShowsNewValues()
		WriteIni()
		' Starting the main form runs under AnswerBoxes in case a box is raised during start.
		Dim main As New frmWatcherMain
		AnswerBoxes(Sub()
						main.Show()
						Application.DoEvents()
					End Sub, "OK")
		' The test expects objMenuSystem's PerformClick to return only after the dialog has
		' closed. The dialog is therefore edited from this timer, which looks every 200 ms for a
		' visible dialog and stops on its first hit, so the edit and the click happen once.
		Dim tmr As New Timer With {.Interval = 200}
		AddHandler tmr.Tick, Sub()
								 Dim dlg = Application.OpenForms.OfType(Of frmInfoSystem).FirstOrDefault()
								 If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
								 tmr.Stop()
								 dlg.TxtInterval.Text = "7"
								 dlg.TxtThreadNum.Text = "6"
								 dlg.TxtErrNum.Text = "5"
								 ' CmdEdit is expected to save and close the dialog, which is what
								 ' lets PerformClick below return.
								 dlg.CmdEdit.PerformClick()
							 End Sub
		tmr.Start()
		Try
			main.objMenuSystem.PerformClick()
			Assert.Empty(Application.OpenForms.OfType(Of frmInfoSystem))
			Dim strIni As String = File.ReadAllText(mIni)
			Assert.Contains("INTERVAL:7", strIni)
			Assert.Contains("THREAD_NUM:6", strIni)
			Assert.Contains("SENDERRNUM:5", strIni)
			' lblNum is expected to show SENDERRNUM.
			Assert.Equal({"7", "6", "5"}, {main.lblIntervalMinute.Text, main.lblThreadNum.Text, main.lblNum.Text})
		Finally
			' Finally stops the timer and closes the main form even when an assertion fails, so
			' neither lingers into the next test.
			tmr.Stop()
			main.Close()
		End Try
	End Sub

	<Fact>
	Public Sub Update_RefusesEmptyNonNumericAndOutOfRangeWithMessageAndFocus()
		WriteIni()
		Open()
		' The write time is taken before any refused update. It must be unchanged at the end,
		' which shows that no case wrote the file.
		Dim datIni As Date = File.GetLastWriteTime(mIni)
		' Each case holds the box, a bad value and part of the expected message. They cover empty,
		' non-numeric, zero and out-of-range input, such as an interval of 60, 50 retries or a
		' send hour of 25.
		Dim cases = {
			(mDlg.TxtErrNum, "", "NG連続送信回数が未設定です."), (mDlg.TxtErrNum, "x", "NG連続送信回数に数字以外"),
			(mDlg.TxtSMTPAddr, "", "SMTPメールアドレスが未設定です."), (mDlg.TxtThreadNum, "0", "スレッド数に、0"),
			(mDlg.TxtLogFileDays, "a", "履歴保持日数に数字以外"), (mDlg.TxtInterval, "60", "調査時間が範囲外です."),
			(mDlg.TxtRecoverInterval, "", "回復時間が未設定です."), (mDlg.TxtErrRetryNum, "50", "リトライ数が範囲外です."),
			(mDlg.TxtSendHH, "25", "メール送信時間が範囲外です.")}
		For Each c In cases
			' The old text is put back after each case, so only one field is bad at a time.
			Dim strOld As String = c.Item1.Text
			c.Item1.Text = c.Item2
			Dim seen = Click(mDlg.CmdEdit)
			Assert.Contains(c.Item3, seen.Single())
			Assert.True(mDlg.Visible, c.Item3)
			' A refusal must move the focus to the offending box.
			Assert.Same(c.Item1, mDlg.ActiveControl)
			c.Item1.Text = strOld
		Next
		Assert.Equal(datIni, File.GetLastWriteTime(mIni))
	End Sub

	<Fact>
	Public Sub SendTest_MailsToLocalServer_AndShowsErrorForWrongPortOrHost()
		WriteIni()
		Open()
		' A unique From address lets the test find its own mail among all the files in the mail
		' folder.
		Dim strFrom As String = "sys" & Guid.NewGuid().ToString("N") & "@example.com"
		mDlg.TxtFromMailAddr.Text = strFrom
		Assert.Contains("正常に送信しました.", Click(mDlg.CmdSendTest).Single())
		Assert.Single(Directory.GetFiles("/tmp/watchmail").Where(Function(f) File.ReadAllText(f).Contains(strFrom)))
		' Nothing is expected to listen on port 2599, and names under .invalid never resolve. Both
		' sends must fail with a message, and the button must be enabled again afterwards.
		mDlg.TxtSMTPPort.Text = "2599"
		Assert.Contains("メール送信に失敗しました.", Click(mDlg.CmdSendTest).Single())
		mDlg.TxtSMTPPort.Text = "25"
		mDlg.TxtSMTPAddr.Text = "nohost.invalid"
		Assert.Contains("メール送信に失敗しました.", Click(mDlg.CmdSendTest).Single())
		Assert.True(mDlg.CmdSendTest.Enabled)
	End Sub

	<Fact>
	Public Sub Position_SavedOnClose_AndRestored()
		WriteIni()
		Open()
		' The place is saved on close. Reopening with the same pLeft and pTop must restore it, not
		' the offset position.
		mDlg.Location = New Drawing.Point(300, 200)
		mDlg.Close()
		Open()
		Assert.Equal(New Drawing.Point(300, 200), mDlg.Location)
	End Sub
End Class
