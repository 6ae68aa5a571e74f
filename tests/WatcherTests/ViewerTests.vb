Imports syroFen

''' <summary>
''' The log viewer's jobs, through frmvMdiMain and its frmvLog child.
''' </summary>
Public Class ViewerTests
	Implements IDisposable

	''' <summary>
	''' A new viewer is built for each test, because xUnit constructs the class once per test and
	''' CleanData runs first.
	''' </summary>
	Private ReadOnly mMain As frmvMdiMain
	''' <summary>
	''' Today's yyyyMMdd is fixed when the test starts. It names today's app log and is reused when
	''' the file is written.
	''' </summary>
	Private ReadOnly mToday As String = Format(Now, "yyyyMMdd")

	Public Sub New()
		CleanData()
		WriteFile("ServerInfo\serverinfo_S01.txt", "SERVER_ID:S01" & vbCrLf & "SERVER_NAME:web01" & vbCrLf)
		WriteFile("ServerInfo\serverinfo_S02.txt", "SERVER_ID:S02" & vbCrLf & "SERVER_NAME:db01" & vbCrLf)
		' The line of spaces between the two lines is not expected in the search result, which
		' shows that blank lines are skipped.
		WriteFile("LogApp\log_app_" & mToday & ".log", "10:00:00" & vbTab & "アプリ本日" & vbCrLf & "  " & vbCrLf & "10:01:00" & vbTab & "two" & vbCrLf)
		' The third argument sets the file's write time. The error-log name carries no date, so
		' only its write time puts it in a search range.
		WriteFile("LogApp\log_app_20261201.log", "old app line" & vbCrLf, #12/1/2026#)
		WriteFile("LogApp\log_app_20261202.log", "12/02 line" & vbCrLf, #12/2/2026#)
		WriteFile("LogErr\log_Err_1.log", "err line" & vbCrLf, #11/20/2026#)
		WriteFile("LogTrn\log_Trn_1.log", "trn line" & vbCrLf)
		WriteFile("LogSerchBackUp\s1.txt", "SERVERID:S01" & vbCrLf & "SERVERNAME:web01" & vbCrLf & "PING:NG" & vbCrLf)
		WriteFile("LogSerchBackUp\s2.txt", "SERVERID:S02" & vbCrLf & "SERVERNAME:db01" & vbCrLf & "PING:OK" & vbCrLf)
		mMain = New frmvMdiMain
		mMain.Show()
		Application.DoEvents()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not mMain.IsDisposed Then mMain.Close()
	End Sub

	Private ReadOnly Property Viewer As frmvLog
		Get
			' The log view is expected to be the first MDI child.
			Return CType(mMain.MdiChildren(0), frmvLog)
		End Get
	End Property

	''' <summary>
	''' intType is the CmbLogType index: the tests use 0 for app, 1 for error, 2 for transaction and
	''' 3 for investigation logs. The list items come back as strings.
	''' </summary>
	Private Function Search(intType As Integer, strFrom As String, strTo As String, Optional strServer As String = Nothing) As List(Of String)
		Viewer.CmbLogType.SelectedIndex = intType
		' A server is chosen only when one is given. Nothing leaves the earlier selection in
		' place.
		If strServer IsNot Nothing Then Viewer.CmbServerName.SelectedItem = strServer
		Viewer.TxtDateFrom.Text = strFrom
		Viewer.TxtDateTo.Text = strTo
		Viewer.CmdFind.PerformClick()
		Return Viewer.LstLog.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()
	End Function

	<Fact>
	Public Sub Start_ShowsLogViewWithTypesAndServers()
		Assert.True(mMain.IsMdiContainer)
		' The names are sorted before comparing, because their order is not fixed. The list holds
		' the all entry and the two server names.
		Assert.Equal({"<すべて>", "db01", "web01"}, mMain.LstServerName.Items.Cast(Of String).OrderBy(Function(s) s).ToArray())
		Assert.Equal(4, Viewer.CmbLogType.Items.Count)
		Assert.Equal(3, Viewer.CmbServerName.Items.Count)
		' The child's bounds must lie inside the MdiClient's client area.
		Assert.True(mMain.Controls.OfType(Of MdiClient).Single().ClientRectangle.Contains(Viewer.Bounds), Viewer.Bounds.ToString)
	End Sub

	<Fact>
	Public Sub Search_ListsNonEmptyLinesOfFilesWrittenInRange()
		Assert.Equal({"10:00:00" & vbTab & "アプリ本日", "10:01:00" & vbTab & "two"}, Search(0, Format(Now, "yyyy/MM/dd"), Format(Now, "yyyy/MM/dd")))
		' From later than To is swapped; the range takes both ends, the days in date order.
		Assert.Equal({"old app line", "12/02 line", "10:00:00" & vbTab & "アプリ本日", "10:01:00" & vbTab & "two"}, Search(0, Format(Now, "yyyy/MM/dd"), "2026/12/01"))
		Assert.Equal({"err line"}, Search(1, "2026/11/20", "2026/11/20"))
		Assert.Equal({"trn line"}, Search(2, Format(Now, "yyyy/MM/dd"), Format(Now, "yyyy/MM/dd")))
		' A range with no files yields an empty list and raises no box.
		Assert.Empty(Search(1, "2020/01/01", "2020/01/31"))
	End Sub

	<Fact>
	Public Sub Search_FolderThatCannotBeReadIsToldAndTheNextSearchRuns()
		' A file now sits where the LogTrn folder was, so reading the folder fails. One OK box is
		' expected, and CmdFind must be enabled again for the next search.
		Directory.Delete(Path.Combine(DataRoot, "LogTrn"), True)
		WriteFile("LogTrn", "a file where the folder belongs")
		Dim d As String = Format(Now, "yyyy/MM/dd")
		Assert.Single(AnswerBoxes(Sub() Search(2, d, d), "OK"))
		Assert.True(Viewer.CmdFind.Enabled)
		Assert.Equal({"err line"}, Search(1, "2026/11/20", "2026/11/20"))
	End Sub

	<Fact>
	Public Sub SearchInvestigationLog_ByServerAndAllAfterQuestion()
		Dim d As String = Format(Now, "yyyy/MM/dd")
		' Investigation files are filtered by server name, so web01 sees only its own PING:NG
		' result.
		Assert.Contains("PING:NG", Search(3, d, d, "web01"))
		Assert.DoesNotContain("PING:OK", Search(3, d, d, "web01"))
		Dim lstAll As List(Of String) = Nothing
		' Choosing all servers raises one question. Yes runs the search over every file, while No
		' also shows exactly one box.
		Dim seen = AnswerBoxes(Sub() lstAll = Search(3, d, d, "<すべて>"), "Yes")
		Assert.Single(seen)
		Assert.Contains("PING:NG", lstAll)
		Assert.Contains("PING:OK", lstAll)
		seen = AnswerBoxes(Sub() lstAll = Search(3, d, d, "<すべて>"), "No")
		Assert.Single(seen)
	End Sub

	<Fact>
	Public Sub DateBox_ShortEntryBecomesDateOnLeave()
		Viewer.Activate()
		Viewer.TxtDateFrom.Focus()
		' Four digits are read as month and day. They become the current year plus /12/15 when the
		' focus leaves the box.
		Viewer.TxtDateFrom.Text = "1215"
		Viewer.TxtDateTo.Focus()
		Application.DoEvents()
		Assert.Equal(Year(Now) & "/12/15", Viewer.TxtDateFrom.Text)
		' Text that cannot be read as a date is left as typed.
		Viewer.TxtDateFrom.Text = "abc"
		Viewer.TxtDateFrom.Focus()
		Viewer.TxtDateTo.Focus()
		Application.DoEvents()
		Assert.Equal("abc", Viewer.TxtDateFrom.Text)
	End Sub

	<Fact>
	Public Sub WindowPlace_SavedOnCloseAndRestored()
		' Normal state makes the SetBounds values the ones saved, rather than a maximized size.
		Viewer.WindowState = FormWindowState.Normal
		Search(0, Format(Now, "yyyy/MM/dd"), Format(Now, "yyyy/MM/dd"))
		Viewer.SetBounds(12, 34, 500, 320)
		mMain.Close()
		Dim again As New frmvMdiMain
		again.Show()
		Application.DoEvents()
		' The new viewer's first child must come back at the same bounds.
		Dim v As Form = again.MdiChildren(0)
		Assert.Equal(New Drawing.Rectangle(12, 34, 500, 320), v.Bounds)
		again.Close()
	End Sub
End Class
