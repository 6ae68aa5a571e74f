<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up: the data folder of lormeVik under this run's HOME, emptied per test, and an
''' answerer for the message boxes that the jobs raise.
''' </summary>
Module TestEnv
	Public ReadOnly DataRoot As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Galratec", "lormeVik")

	Public Function CleanData() As String
		If Directory.Exists(DataRoot) Then Directory.Delete(DataRoot, True)
		Directory.CreateDirectory(DataRoot)
		Return DataRoot
	End Function

	Public Function WriteFile(strRel As String, strText As String, Optional datWrite As Date = Nothing) As String
		Dim strFile As String = Path.Combine(DataRoot, strRel)
		Directory.CreateDirectory(Path.GetDirectoryName(strFile))
		File.WriteAllText(strFile, strText, System.Text.Encoding.GetEncoding("Shift-JIS"))
		If datWrite <> Nothing Then File.SetLastWriteTime(strFile, datWrite)
		Return strFile
	End Function

	''' <summary>
	''' Clicks the button whose text starts with strButton on every message box that opens while
	''' act runs, and returns the texts of those boxes (with the message, which Mono keeps in msgbox_text).
	''' </summary>
	Public Function AnswerBoxes(act As Action, strButton As String) As List(Of String)
		Dim lstSeen As New List(Of String)
		Dim tmr As New Timer With {.Interval = 200}
		AddHandler tmr.Tick, Sub()
								 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
									 If f.GetType().Name <> "MessageBoxForm" Then Continue For
									 Dim btn = AllControls(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "").StartsWith(strButton))
									 If btn Is Nothing Then Continue For
									 lstSeen.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f) & "|" & String.Join("|", AllControls(f).Select(Function(c) c.Text)) & "|" & f.Text)
									 btn.PerformClick()
								 Next
							 End Sub
		tmr.Start()
		Try
			act()
		Finally
			tmr.Stop()
		End Try
		Return lstSeen
	End Function

	''' <summary>
	''' Subjects (decoded) of the mails that reached the local SMTP server after datFrom.
	''' </summary>
	Public Function MailSubjects(datFrom As Date) As List(Of String)
		Dim lst As New List(Of String)
		If Not Directory.Exists("/tmp/watchmail") Then Return lst
		For Each f In New DirectoryInfo("/tmp/watchmail").GetFiles().Where(Function(x) x.LastWriteTime >= datFrom.AddSeconds(-1))
			Dim strSub = File.ReadAllLines(f.FullName).FirstOrDefault(Function(l) l.StartsWith("Subject: "))
			If strSub Is Nothing Then Continue For
			lst.Add(Text.RegularExpressions.Regex.Replace(strSub.Substring(9), "=\?utf-8\?[QB]\?(.*?)\?=", Function(m) DecodeWord(m), Text.RegularExpressions.RegexOptions.IgnoreCase))
		Next
		Return lst
	End Function

	Private Function DecodeWord(m As Text.RegularExpressions.Match) As String
		If m.Value.ToUpper.Contains("?B?") Then Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(1).Value))
		Dim bytes = Text.RegularExpressions.Regex.Replace(m.Groups(1).Value.Replace("_", " "), "=([0-9A-F]{2})", Function(x) ChrW(Convert.ToInt32(x.Groups(1).Value, 16)))
		Return Text.Encoding.UTF8.GetString(bytes.Select(Function(c) CByte(AscW(c))).ToArray())
	End Function

	Public Function AllControls(c As Control) As IEnumerable(Of Control)
		Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
	End Function
End Module
