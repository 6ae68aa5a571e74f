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
	''' act runs, and returns the texts of those boxes.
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

	Public Function AllControls(c As Control) As IEnumerable(Of Control)
		Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
	End Function
End Module
