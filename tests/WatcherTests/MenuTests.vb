Imports lormeVik
Imports Microsoft.Win32

''' <summary>
''' The main window's menus: delete a server, startup registration, auto-run and the import/export sheet.
''' </summary>
Public Class MenuTests
	Implements IDisposable

	''' <summary>
	''' Every form that Start opens is kept here, including the ones a test drops when it starts
	''' another. Dispose closes any of them still open.
	''' </summary>
	Private ReadOnly mForms As New List(Of frmWatcherMain)

	Public Sub New()
		CleanData()
		WriteFile("ServerInfo\serverinfo_20240101120000.txt", "SERVER_ID:20240101120000" & vbCrLf & "SERVER_NAME:web01" & vbCrLf & "PING_CHECKED:True" & vbCrLf)
		WriteFile("ServerInfo\serverinfo_20240101130000.txt", "SERVER_ID:20240101130000" & vbCrLf & "SERVER_NAME:db01" & vbCrLf & "PING_CHECKED:True" & vbCrLf)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		For Each f In mForms
			If Not f.IsDisposed Then f.Close()
		Next
	End Sub

	Private Function Start() As frmWatcherMain
		Dim f As New frmWatcherMain
		mForms.Add(f)
		f.Show()
		Application.DoEvents()
		Return f
	End Function

	<Fact>
	Public Sub ServerDelete_NoKeeps_YesMovesToBackUpWithSuffixAndReloads()
		' A backup with the same name already exists. The deleted file must not overwrite it, so
		' the test expects the moved copy under the same name plus an underscore suffix.
		WriteFile("ServerInfoBackUp\serverinfo_20240101120000.txt", "older copy")
		Dim f = Start()
		Dim intCols As Integer = f.Spread.ColumnCount
		' The row is found by name in column 0, because the grid order is not fixed.
		' Spread(column, row) then selects column 0 of that row.
		f.Spread.CurrentCell = f.Spread(0, f.Spread.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "web01").Index)
		' Answering No leaves both rows. Answering Yes moves the file, and the grid reloads with
		' only db01 and the same columns.
		Assert.Single(AnswerBoxes(Sub() f.objMenuServerDel.PerformClick(), "No"))
		Assert.Equal(2, f.Spread.RowCount)
		Assert.Single(AnswerBoxes(Sub() f.objMenuServerDel.PerformClick(), "Yes"))
		Assert.Equal({"serverinfo_20240101130000.txt"}, Directory.GetFiles(Path.Combine(DataRoot, "ServerInfo")).Select(Function(s) Path.GetFileName(s)).ToArray())
		Assert.Single(Directory.GetFiles(Path.Combine(DataRoot, "ServerInfoBackUp"), "serverinfo_20240101120000.txt_*"))
		Assert.Equal(1, f.Spread.RowCount)
		Assert.Equal("db01", f.Spread(0, 0).Value)
		Assert.Equal(intCols, f.Spread.ColumnCount)
		Assert.Equal("1", f.lblSpreadNum.Text)
	End Sub

	<Fact>
	Public Sub StartUp_SetsRunValueShownAtNextStart_SecondClickRemovesIt()
		' The value is named after lormeVik's product name.
		Dim strKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
		' The first click writes the Run value. A new form reads that value to set Checked, and a
		' second click deletes it.
		Start().objMenuStartUp.PerformClick()
		Assert.NotNull(Registry.CurrentUser.OpenSubKey(strKey).GetValue("lormeVik"))
		Dim f = Start()
		Assert.True(f.objMenuStartUp.Checked)
		f.objMenuStartUp.PerformClick()
		Assert.Null(Registry.CurrentUser.OpenSubKey(strKey).GetValue("lormeVik"))
		Assert.False(Start().objMenuStartUp.Checked)
	End Sub

	<Fact>
	Public Sub AutoRun_FlipsIniSetting_NextStartWatchesAfterOneMinute()
		' AUTO_RUN starts False and the SMTP keys are blank. WriteFile returns the full path,
		' which is used to read the file back.
		Dim strIni As String = WriteFile("lormeVikSystemInfo.ini", "INTERVAL:10" & vbCrLf & "AUTO_RUN:False" & vbCrLf & "SMTP_ADDR:" & vbCrLf & "SMTP_USER:" & vbCrLf & "SMTP_PASS:" & vbCrLf & "SEND_MAIL_ADDR:" & vbCrLf & "FROM_MAIL_ADDR:" & vbCrLf)
		Dim f = Start()
		Assert.False(f.objMenuAutoRun.Checked)
		f.objMenuAutoRun.PerformClick()
		Assert.True(f.objMenuAutoRun.Checked)
		Assert.Contains("AUTO_RUN:True", File.ReadAllText(strIni))
		f = Start()
		Assert.True(f.objMenuAutoRun.Checked)
		' lblRecoverTime shows only a time of day, so today's date is put in front of it. The
		' result must fall 50 to 61 seconds after now, which means about one minute after the form
		' started.
		Assert.InRange(CDate(Format(Now, "yyyy/MM/dd ") & f.lblRecoverTime.Text), DateAdd(DateInterval.Second, 50, Now), DateAdd(DateInterval.Second, 61, Now))
		f.objMenuAutoRun.PerformClick()
		Assert.Contains("AUTO_RUN:False", File.ReadAllText(strIni))
		Assert.False(f.lblRecoverTime.Visible)
	End Sub

	<Fact>
	Public Sub ImpExp_WritesSheetOnce()
		Dim strFile As String = Path.Combine(DataRoot, "lormeVik_Serverinfo_impexp.txt")
		Dim f = Start()
		' No message box is expected. The sheet is read as Shift-JIS.
		Assert.Empty(AnswerBoxes(Sub() f.objMenuServerIMPEXP.PerformClick(), "OK"))
		Assert.Contains("インポート", File.ReadAllText(strFile, System.Text.Encoding.GetEncoding("Shift-JIS")))
		' The write time is moved years back so that any rewrite would show. The second click must
		' leave it unchanged.
		File.SetLastWriteTime(strFile, #1/1/2020#)
		f.objMenuServerIMPEXP.PerformClick()
		Assert.Equal(#1/1/2020#, File.GetLastWriteTime(strFile))
	End Sub
End Class
