''' <summary>
''' Lists the lines of log files from one of four folders in a list box, choosing the folder by the
''' log type combo box and keeping only files whose last-write date falls in the From/To date range.
''' Load restores the saved form settings, fills both combo boxes and sets both dates to today.
''' CmdFind runs GetLog, and FormClosing saves the settings. While GetLog runs, bolGetData is True,
''' so closing is cancelled and CmdFind does nothing. For the search log, each file is read through
''' basServerWatcher.pGetWatcherFile2Info and listed only when the server combo is "&lt;すべて&gt;" or
''' equals the file's ServerName.
''' </summary>
Public Class frmvLog
	' ************************** 定数
	Private Const mMSG_APP As String = "0:アプリケーションログ"
	Private Const mMSG_ERR As String = "1:エラーログ"
	Private Const mMSG_TRN As String = "2:処理ログ"
	Private Const mMSG_SERCH As String = "3:調査ログ"

	Private Const mLEFT_MARGIN = 17
	' フォームのサイズをタスクトレイにたたんだ時の
	' チェックが必要なのでその差分
	Private Const mUNDER_MARGIN = 22
	' フォームのサイズをタスクトレイにたたんだ時の
	' チェックが必要なのでその差分
	' ************************** 定数

	' ************************** メンバー変数
	Dim bolGetData As Boolean = False
	' ************************** メンバー変数


	Private Sub frmvLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If bolGetData Then
			'処理中は閉じる事ができない
			e.Cancel = True
		Else

			' Settings are saved only on a close that goes ahead; Load reads them back with eGet
			' on the same form.
			basServerWatcher.pGetSaveFormSetting(basServerWatcher.eGet.eSave, _
			   Me, True, False)
		End If
	End Sub


	Private Sub frmvLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' 初期化とか
		'フォームサイズ等を設定する.
		Call basServerWatcher.pGetSaveFormSetting(basServerWatcher.eGet.eGet, _
		   Me, True, True)

		' SetComboBox reads Me.MdiParent as frmvMdiMain, so this form must be shown as an MDI
		' child of that form.
		Call SetComboBox()

		' With both dates set to today, a first search lists only files last written today.
		TxtDateFrom.Text = Format$(Now(), "yyyy/MM/dd")
		TxtDateTo.Text = Format$(Now(), "yyyy/MM/dd")

	End Sub

	Private Sub frmvLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		' フォームのサイズが変更されたら、コントロールサイズを変更する
		LstLog.Width = Me.Width - Me.mLEFT_MARGIN - LstLog.Left
		' Example: a form 600 high with the list at Y 40 gives a list height of 600 - 40 - 22 =
		' 538.
		LstLog.Height = Me.Height - LstLog.Location.Y - Me.mUNDER_MARGIN
	End Sub


	Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click
		'検索
		If bolGetData Then
			Exit Sub
		End If

		'検索に時間がかかるとき

		Dim intAns As Integer
		Dim msg As String = "調査ログで、<すべて>の検索には時間がかかります."
		' intAns starts as Yes, so only the search log with all servers asks for confirmation;
		' every other case runs at once.
		intAns = CInt(vbYes)

		If CmbLogType.Text = mMSG_SERCH _
		  AndAlso _
			CmbServerName.Text = "<すべて>" _
			Then

			intAns = MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "確認")
			If intAns = CInt(vbNo) Then
				'実行中止
				Exit Sub
			End If

		End If

		If intAns = CInt(vbYes) Then
			bolGetData = True
			Call GetLog(CmbLogType.Text)
			bolGetData = False

		End If

	End Sub

	Private Sub SetComboBox()
		Dim objMain As frmvMdiMain = Me.MdiParent

		With CmbLogType.Items
			.Clear()
			.Add(mMSG_APP)
			.Add(mMSG_ERR)
			.Add(mMSG_TRN)
			.Add(mMSG_SERCH)

		End With
		' The first item is the application log, and the SelectedIndexChanged this raises disables
		' the server combo.
		CmbLogType.SelectedIndex = 0

		'サーバー名
		Call basCommForm.pSetListBox2ComboBox(objMain.LstServerName, _
		  CmbServerName)

		' When the server list is empty, no item is selected and the server text stays as it was.
		If CmbServerName.Items.Count > 0 Then
			CmbServerName.SelectedIndex = 0
		End If


	End Sub

	''' <summary>
	''' ログ表示
	''' </summary>
	''' <param name="strLogMode">表示するログの選択</param>
	''' <remarks></remarks>
	Private Sub GetLog(ByVal strLogMode As String)
		Dim objMain As frmvMdiMain = Me.MdiParent
		Dim strFile As String = ""
		Dim strFileName As String = ""
		Dim strPath As String = ""
		Dim strExtend As String = ""
		Dim strLine As String = ""

		Dim sdrDL As System.IO.StreamReader
		Dim sdrDL2 As System.IO.StreamReader
		Dim astrFiles() As String

		Dim i As Integer = 0

		Dim dblDateFrom As Double = 0
		Dim dblDateTo As Double = 0
		Dim dblFileDate As Double = 0

		Dim strServerName As String = CmbServerName.Text
		Dim strWatcherPath As String = ""

		Dim bolIsSerch As Boolean = False

		Dim InfWatcher As basServerWatcher.pInfSpread = Nothing

		Dim bolAllServer As Boolean = False
		Dim bolTarget As Boolean = False

		Cursor.Current = Cursors.WaitCursor
		' The buttons are disabled and DoEvents lets the wait cursor and the disabled buttons show
		' before the long file loop starts.
		basCommForm.pEnabledCommandButton(Me, False, False, True)
		Application.DoEvents()

		bolGetData = True

		objMain.objToolBarLabel.Text = "処理中です..."
		LstLog.Items.Clear()

		'対象のログ
		Select Case strLogMode
			Case mMSG_APP
				strPath = basServerWatcher.pGetPath2LogApp
				strFileName = "App"
			Case mMSG_ERR
				strPath = basServerWatcher.pGetPath2LogErr
				strFileName = "Err"
			Case mMSG_TRN
				strPath = basServerWatcher.pGetPath2LogTrn
				strFileName = "Trn"
			Case mMSG_SERCH
				strPath = basServerWatcher.pGetPath2SerchlogBackUp
				strFileName = "Serch"
				bolIsSerch = True
		End Select

		' When strLogMode matches no case, strPath stays empty, GetFiles below throws, and the
		' catch leaves no files, so the list stays empty.
		Me.Tag = strFileName

		'ログの表示条件
		dblDateFrom = basComm.pIn2YmdNum(TxtDateFrom.Text)
		dblDateTo = basComm.pIn2YmdNum(TxtDateTo.Text)

		'日付の前後を入れ替える.
		If dblDateFrom > dblDateTo Then
			' Dates entered in reverse order are swapped rather than giving an empty result.
			basComm.pSwapA2B(dblDateFrom, dblDateTo)
		End If

		'調査ログで対象サーバーを検索する.
		If strServerName = "<すべて>" Then
			' bolAllServer False means every server's files are accepted; True means only files
			' whose ServerName equals the combo text.
			bolAllServer = False
		Else
			bolAllServer = True
		End If

		'ファイルの存在する場所を調べる
		Try
			astrFiles = IO.Directory.GetFiles(strPath)
		Catch ex As Exception
			' A folder that cannot be made or read is reported and searched as empty, so the
			' buttons come back and the form can close.
			MsgBox(ex.Message, MsgBoxStyle.Exclamation)
			astrFiles = New String() {}
		End Try
		' Sorting the full paths makes files list in name order, since GetFiles gives no fixed
		' order.
		Array.Sort(astrFiles)

		' UBound of an empty array is -1, so the loop body does not run.
		For i = 0 To UBound(astrFiles)
			strFile = astrFiles(i)
			strExtend = basFile.pGetFileName2ExtendName(strFile)
			strExtend = LCase(strExtend)

			'拡張子 .end ファイルは飛ばす
			If strExtend = "end" Then
				Continue For
			End If

			' The file date uses the same conversion as the From/To fields so the three numbers
			' compare alike; a result of 0 skips the file.
			dblFileDate = basComm.pIn2YmdNum(IO.File.GetLastWriteTime(strFile))
			'ファイルの更新時間を取得
			If dblFileDate = 0 Then
				Continue For
			End If

			'指定日内なら開く
			If dblFileDate >= dblDateFrom And _
			  dblFileDate <= dblDateTo _
			  Then
				' The range is inclusive at both ends, so a file last written on the From day or
				' the To day is read.
				If Not bolIsSerch Then
					'アプリケーションログ・エラーログ・処理ログ
					'読み込み
					Try
						' If reading fails, the rest of this file is skipped, but its lines
						' already added stay in the list.
						sdrDL = New IO.StreamReader(strFile, _
						 System.Text.Encoding.GetEncoding("Shift-JIS"))
						' ReadLine returns Nothing at end of file; IsNull filters that value out
						' before the loop test ends the loop.
						Do
							strLine = sdrDL.ReadLine()
							'読み込んだものを表示
							If Not basComm.IsNull(strLine, True) Then
								LstLog.Items.Add(strLine)
							End If

						Loop Until strLine Is Nothing
						sdrDL.Close()
					Catch ex As Exception
					End Try
				Else
					'調査ログ

					'全部だったらすべて表示
					'後は比較
					bolTarget = False
					' A faile result leaves bolTarget False, so the file is not listed even when
					' all servers are selected.
					basComm.pRetVal = _
					  basServerWatcher.pGetWatcherFile2Info(strFile, InfWatcher, strWatcherPath)

					If basComm.pRetVal <> basComm.retCode.faile Then
						If bolAllServer = False Then
							'サーバーの指定がなかったら全部、指定があったらサーバー検索
							bolTarget = True

						ElseIf strServerName = InfWatcher.ServerName Then
							bolTarget = True

						End If
					End If

					If bolTarget Then
						Try
							sdrDL2 = New IO.StreamReader(strFile, _
							 System.Text.Encoding.GetEncoding("Shift-JIS"))
							Do
								strLine = sdrDL2.ReadLine()
								'読み込んだものを表示
								If Not basComm.IsNull(strLine, True) Then
									LstLog.Items.Add(strLine)
								End If

							Loop Until strLine Is Nothing
							sdrDL2.Close()
						Catch ex As Exception
						End Try

					End If
				End If

			End If

		Next i

		' Clearing the flag, cursor, label and button state here is what lets the form close
		' again.
		bolGetData = False
		Cursor.Current = Cursors.Default
		objMain.objToolBarLabel.Text = ""
		basCommForm.pEnabledCommandButton(Me, True, False, True)
		Application.DoEvents()

	End Sub

	Private Sub CmbLogType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLogType.SelectedIndexChanged
		Dim strSelectItem As String

		strSelectItem = CmbLogType.SelectedItem.ToString

		' The server name is used only for the search log, so the combo is enabled only for that
		' type.
		If strSelectItem = mMSG_SERCH Then
			CmbServerName.Enabled = True
		Else
			CmbServerName.Enabled = False
		End If

	End Sub

	Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
		' アプリケーションフォルダをエクスプローラーで開く

		Dim strPath As String = basServerWatcher.pPATH2APPROUTE

		Call System.Diagnostics.Process.Start(strPath)

	End Sub

	Private Sub TxtDateFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDateFrom.KeyDown
		Select Case e.KeyCode

			Case System.Windows.Forms.Keys.Enter
				'次の項目へ
				TxtDateTo.Focus()

				' Handled and SuppressKeyPress stay False, so the Enter key is not swallowed after
				' the focus moves.
				e.Handled = False
				e.SuppressKeyPress = False
		End Select

	End Sub

	Private Sub TxtDateFrom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDateFrom.Leave
		Dim dteDate As Date = Nothing
		Dim strDate As String = ""

		' 日付フォーマットのチェック
		If IsNull(TxtDateFrom.Text, True) Then Exit Sub

		' Text that IsDate accepts is left exactly as typed; only other text is converted and
		' rewritten as yyyy/MM/dd.
		If IsDate(TxtDateFrom.Text) = False Then
			' 日付でない文字列を入力された時
			basComm.pRetVal = basComm.pInDateNum2Date(TxtDateFrom.Text, dteDate)

			' When conversion fails, the text stays unchanged, and GetLog converts it again with
			' pIn2YmdNum.
			If pRetVal = retCode.faile Then
				Exit Sub
			End If

			strDate = Format$(dteDate, "yyyy/MM/dd")

			TxtDateFrom.Text = strDate

		End If

	End Sub

	Private Sub TxtDateTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDateTo.KeyDown
		Select Case e.KeyCode

			' Enter in the To field sends focus back to From, so Enter moves between the two date
			' boxes and raises each one's Leave check.
			Case System.Windows.Forms.Keys.Enter
				'次の項目へ
				TxtDateFrom.Focus()

				e.Handled = False
				e.SuppressKeyPress = False
		End Select
	End Sub

	Private Sub TxtDateTo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDateTo.Leave
		Dim dteDate As Date = Nothing
		Dim strDate As String = ""

		' 日付フォーマットのチェック
		If IsNull(TxtDateTo.Text, True) Then Exit Sub

		' This does the same check as TxtDateFrom_Leave, applied to the To field.
		If IsDate(TxtDateTo.Text) = False Then
			' 日付でない文字列を入力された時
			basComm.pRetVal = basComm.pInDateNum2Date(TxtDateTo.Text, dteDate)

			If pRetVal = retCode.faile Then
				Exit Sub
			End If

			strDate = Format$(dteDate, "yyyy/MM/dd")

			TxtDateTo.Text = strDate

		End If
	End Sub

	Private Sub TxtDateFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDateFrom.TextChanged

	End Sub
End Class
