Imports System.IO

Public Class frmWatcherMain
  ''' <summary>
  ''' Each menu handler that edits settings or ends the app exits at once while this is True.
  ''' </summary>
  Private mGetInfo2Run As Boolean = False '情報取得を行っている
  ''' <summary>
  ''' Re-entrancy guard set True by Timer1_Tick, CmdStart_Click and CmdTest_Click for the length of
  ''' a run or import; a tick that finds it True does nothing, and the buttons return immediately.
  ''' </summary>
  Private mWatch2Run As Boolean = False '調査を行っている
  ''' <summary>
  ''' Reset to False at the start of every manual or test run.
  ''' </summary>
  Private mStop As Boolean = False '監視
  ''' <summary>
  ''' True only while SpreadIni rebuilds the columns; SpreadIni returns at once if it is already
  ''' set, and Spread_CurrentCellChanged ignores events raised during the rebuild.
  ''' </summary>
  Private bolSpreadIni As Boolean = False '一覧表の初期化を行っている
  ''' <summary>
  ''' Receives the DialogResult of the delete confirmation and is compared with DialogResult.Yes.
  ''' </summary>
  Private mRetVal As Integer = 0 '関数の戻り値
  ''' <summary>
  ''' Read in FormClosed: while True only the form settings are saved there, and when False the
  ''' message loop is ended explicitly.
  ''' </summary>
  Private bolQuitApplication As Boolean = True '終了フラグ
  ''' <summary>
  ''' True only for the duration of CmdStart_Click; StartWatch then ignores each server's exclusion
  ''' schedule and checks every server that is not stopped.
  ''' </summary>
  Private mManualRun As Boolean = False '手動処理中
  ''' <summary>
  ''' Date (yyyyMMdd) of the last log cleanup; comparing it with today's date lets DeleteLogFiles
  ''' run at most once per calendar day from the timer and import paths.
  ''' </summary>
  Private mPrevDelLogFileDate As String = "" 'ログファイル日が変わったタイミングで削除処理を行いたいため

  ''' <summary>
  ''' Date (yyyyMMdd) of the last status mail. It is set to today at load, so the first status mail
  ''' can go out no earlier than the following day.
  ''' </summary>
  Private mPrevSendMailStat As String = "" '前回のステータスメール送信日時
  ''' <summary>
  ''' Set once by the first Shown event; Resize skips all layout until it is True, and Shown does
  ''' its one-time work only while it is False.
  ''' </summary>
  Private mbolShown As Boolean = False 'フォームオープン

  Private Const mLEFT_MARGIN As Integer = 20 '左余白
  ''' <summary>
  ''' Grows at load by the heights of lstLog and the status strip, so afterwards it is the whole
  ''' space kept free below the grid.
  ''' </summary>
  Private mUNDER_MARGIN As Integer = 55 '下余白
  Private mINTERVAL As Integer = 10  '間隔

  ''' <summary>
  ''' Cached system settings. Several methods reload it through pGetSaveSystemInfo and replace zero
  ''' values in memory only: Interval and RecoverInterval become 10 minutes, ThreadNum 5, ErrNum and
  ''' ErrRetryNum 1.
  ''' </summary>
  Private mInfSys As basServerWatcher.pinfSys 'システム情報

#Region "一覧表用定数"
  ''' <summary>
  ''' The column indexes below must match the order in which SpreadIni adds the columns, because
  ''' every grid access uses these constants as indexes.
  ''' </summary>
  Private Const mCOL_サーバー名 As Integer = 0    '一覧表のコラム(サーバー名)
  Private Const mCOL_役割 As Integer = 1     '一覧表のコラム(役割)
  Private Const mCOL_システム名 As Integer = 2     '一覧表のコラム(システム名)
  Private Const mCOL_アドレス As Integer = 3     '一覧表のコラム(アドレス)
  Private Const mCOL_稼働状態 As Integer = 4     '一覧表のコラム(稼働状態)
  Private Const mCOL_NG回数 As Integer = 5     '一覧表のコラム(NG回数)
  Private Const mCOL_NG初回時間 As Integer = 6    '一覧表のコラム(NG初回時間)
  Private Const mCOL_FILESHARE As Integer = 7    '一覧表のコラム(FILESHARE)
  Private Const mCOL_FTP As Integer = 8    '一覧表のコラム(FTP)
  Private Const mCOL_HTTP As Integer = 9    '一覧表のコラム(HTTP)
  Private Const mCOL_PING As Integer = 10    '一覧表のコラム(PING)
  Private Const mCOL_POP3 As Integer = 11    '一覧表のコラム(POP3)
  Private Const mCOL_SMTP As Integer = 12    '一覧表のコラム(SMTP)
  Private Const mCOL_CPU As Integer = 13    '一覧表のコラム(CPU)
  Private Const mCOL_ORACLE As Integer = 14    '一覧表のコラム(ORACLE)
  Private Const mCOL_SQLSERVER As Integer = 15   '一覧表のコラム(SQLSERVER)
  Private Const mCOL_MYSQL As Integer = 16    '一覧表のコラム(MYSQL)
  Private Const mCOL_EVENTLOG As Integer = 17   '一覧表のコラム(EVENTLOG)
  Private Const mCOL_HARD As Integer = 18    '一覧表のコラム(HARD)
  Private Const mCOL_SENDMAIL As Integer = 19    '一覧表のコラム(SENDMAIL)
  Private Const mCOL_取得日時 As Integer = 20    '一覧表のコラム(取得日時)
  Private Const mCOL_監視対象外 As Integer = 21    '一覧表のコラム(監視対象外)
  Private Const mCOL_SERVERID As Integer = 22    '一覧表のコラム(ServerID)
#End Region

  ''' <summary>
  ''' Chooses the subject and body text in SendMail2StartEnd; values not matched there leave both
  ''' empty.
  ''' </summary>
  Public Enum eMode As Integer
    eStart = 0
    eStop = 1
    eErr = 2
    eWinClose = 5
  End Enum

  ''' <summary>
  ''' Saves the window placement after the form has closed, by whatever path the close came.
  ''' </summary>
  Private Sub frmWatcherMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    '------------------------------
    'フォームクロース後
    '引数：なし
    '戻値：なし
    '------------------------------
    Call basServerWatcher.pGetSaveFormSetting(eGet.eSave, Me, True, False, True)

    ' objMenuEnd_Click sets the flag True and calls Application.Exit itself, so only the False
    ' case needs ExitThread and Exit to end the message loop here.
    If bolQuitApplication Then
    Else
      Application.ExitThread()
      Application.Exit()
    End If
  End Sub

  ''' <summary>
  ''' Decides whether a close may proceed, by close reason, and writes the closing logs when it
  ''' does.
  ''' </summary>
  Private Sub frmWatcherMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    '------------------------------
    'フォームクロース前
    '引数：なし
    '戻値：なし
    '------------------------------
    Call GetSaveErrlog(eGetSave.eSave)
    ' The error list and grid NG state are written before the reason is examined, so they are
    ' saved even when the close is cancelled below and always match the screen at that moment.
    Call GetSaveErrStat(eGetSave.eSave)

    ' A user close is refused while monitoring is on, with a message; a Windows shutdown always
    ' proceeds; any other reason, such as Application.Exit, is refused silently while monitoring
    ' is on.
    If e.CloseReason = CloseReason.UserClosing Then
      If lblRun.Visible Then
        '監視中は終了できない.
        Dim mMsg As String = ""
        mMsg = "監視中は、終了できません。" & vbNewLine _
                & "監視停止後、終了して下さい。"
        MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' Cancelling keeps the form open; nothing written above is undone.
        e.Cancel = True '終了対象外
        lblMessage.Visible = False '2016/04/15
      Else
        ' Passing True makes FormClose2Log call pAppClose before writing its logs.
        Call FormClose2Log("手動終了", True)
      End If

    ElseIf e.CloseReason = CloseReason.WindowsShutDown Then
      ' Shutdown passes False, so pAppClose is skipped and only the logs, stop mail and start-file
      ' removal run.
      Call FormClose2Log("OS終了", False)
    Else
      ' ChangeWatchSet keeps lblRun and lblNextTime equally visible, so this branch tests the same
      ' monitoring state as the user-close branch.
      If lblNextTime.Visible Then
        '監視中は終了できない.
        e.Cancel = True '終了対象外
        lblMessage.Visible = False '2016/04/15
      Else

        Call FormClose2Log("外部強制終了", True)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Prepares settings, labels and the grid, decides between start mail and abnormal-end mail, and
  ''' schedules an automatic start when auto-run is on; grid rows themselves are filled later in
  ''' Shown.
  ''' </summary>
  Private Sub frmWatcherMain_Load(sender As Object, e As System.EventArgs) Handles Me.Load
    '------------------------------
    'フォームロード時
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mMsg As String = ""

    ' The version returned by pGetAppVersion is appended to the designer caption.
    Me.Text = Me.Text & " ver." & pGetAppVersion()

    ' Application setup runs before any saved form or system setting is read.
    Call pAppIni()

    ' Restores the saved window placement; the same call with eGet.eSave stores it on close.
    Call basServerWatcher.pGetSaveFormSetting(eGet.eGet, Me, True, False, True)

    '----------ビューアを探してみる----------
    pRetVal = pChkFileViewer()
    ' The log viewer menu is offered only when pChkFileViewer finds the viewer.
    If pRetVal = eRetCode.failed Then
      objMenuViewer.Visible = False
    Else
      objMenuViewer.Visible = True
    End If

    ' All monitoring labels start hidden; a hidden lblNextTime means monitoring is off until
    ' ChangeWatchSet turns it on.
    lblNextTime.Visible = False '監視中でない
    lblRecoverTime.Visible = False '監視中でない
    lblRun.Visible = False
    lblPrevTime.Visible = False
    lblPrevTime.Text = ""

    '---------前回のステータスメール送信日時を設定----------
    mPrevSendMailStat = Format(Now, "yyyyMMdd")

    'タスク一覧、ログの高さを算出しておく.
    mUNDER_MARGIN = mUNDER_MARGIN + lstLog.Height + objStatus.Height

    '----------ログファイル削除日の初期値----------
    mPrevDelLogFileDate = Format(Now, "yyyyMMdd") 'とりあえず、今の日時にした.

    ' Only the columns are built here; rows are filled in Shown, after the window is visible.
    Call SpreadIni() 'Spread初期化
    lblTime.Text = Format(Now, "HH:mm:ss")

    ' If the settings cannot be read, SetMessage2SystemEdit shows the red prompt and hides
    ' CmdStart, so no manual run is possible until settings are saved.
    pRetVal = pGetSaveSystemInfo(eGet.eGet, mInfSys, mMsg)
    If pRetVal = eRetCode.failed Then
      'システム変更のメッセージ表示
      Call SetMessage2SystemEdit(True)
    Else
      ' A zero interval would make every tick a due time, so 10 minutes is used in memory; the
      ' stored settings are not changed.
      If mInfSys.Interval = 0 Then
        mInfSys.Interval = 10 '既定値設定
      End If

      '起動時に自動実行するに変更
      objMenuAutoRun.Checked = mInfSys.ChkAutoRun
    End If

    Me.Focus()
    ' No toggle and no reload: it only applies the settings just read. Because monitoring is off,
    ' it enables the start controls and, when auto-run is set, shows lblRecoverTime with a time
    ' RecoverInterval minutes ahead.
    Call ChangeWatchSet(False, False)

    ' With auto-run on, the restart time set by ChangeWatchSet is replaced by one minute from now;
    ' for a load at 09:00:00 the countdown shows 09:01:00 and the first tick after that turns
    ' monitoring on.
    If mInfSys.ChkAutoRun Then
      mMsg = "--自動実行モードで起動しました."
      '起動時始動にされた場合は、１分後に監視を開始する.
      lblRecoverTime.Tag = DateAdd(DateInterval.Minute, 1, Now)
      lblRecoverTime.Text = Format(lblRecoverTime.Tag, "HH:mm:ss")
    Else
      mMsg = "--通常モードで起動しました."
    End If

    Call pPutAppLog(mMsg)

    '前回の起動状態ファイルが残っていれば異常終了とみなす.
    If pAppStartFileChk() = eRetCode.ok Then
      ' pAppStartFileCreate runs at the end of this handler and FormClose2Log deletes the file on
      ' an orderly close, so finding it here means the last run ended another way and the
      ' abnormal-end mail is sent instead of the start mail.
      Call SendMail2StartEnd(eMode.eErr, False)
    Else
      Call SendMail2StartEnd(eMode.eStart, False)
    End If

    ' The startup menu check mirrors whether the registry auto-start entry already exists.
    If pChkRegKey2AutoStart() = eRetCode.failed Then
    Else
      objMenuStartUp.Checked = True
    End If

    ' The start-state file is created only after the check above, so this run's own file is never
    ' taken for a leftover.
    Call pAppStartFileCreate()
  End Sub


  ''' <summary>
  ''' Does the slow first-display work once: fills the grid, lays out the controls and restores the
  ''' saved error state.
  ''' </summary>
  Private Sub frmWatcherMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    '------------------------------
    'フォーム表示後(最後)
    '引数：なし
    '戻値：なし
    '------------------------------
    If mbolShown Then
    Else
      ' The flag is set first so that the Resize call below lays out controls and a later Shown
      ' event does nothing.
      mbolShown = True

      ' The lists stay hidden while the grid is filled and are shown again with the rest of the
      ' form.
      Me.lstLog.Visible = False
      Me.LstErr.Visible = False

      ' A waiting message is shown and redrawing suspended until pControlRedrawOn at the end of
      ' this block.
      Call pShowMessageLabel(Me, lblMessage, True, "準備中です...(サーバー情報読込)")
      Call pControlRedrawOff(Me)
      ' Resize events raised before this point were ignored, so the layout is applied explicitly
      ' now.
      Call frmWatcherMain_Resize(sender, e)
      ' Loads each server definition file into a grid row; this must happen before GetSaveErrStat,
      ' which finds rows by their ServerID cell.
      Call SpreadSetServerInfo() 'Spreadにサーバー情報を設定(起動時間短縮につき、ここに移動)

      If mInfSys.ChkAutoRun Then
        ' With auto-run on, a window opened less than five minutes after the system came up is
        ' minimized.
        If pGetSystemUpMinutes() < 5 Then '起動後５分未満なら, 他のアプリが立ち上がる前なので,最小化する.
          Me.WindowState = FormWindowState.Minimized
        End If
      End If

      Me.lstLog.Visible = True
      Me.LstErr.Visible = True

      ' Restores the error list from errDisp.log and the NG columns from errStat.log onto the rows
      ' just created.
      Call GetSaveErrlog(eGetSave.eGet)
      Call GetSaveErrStat(eGetSave.eGet)
      Call pShowMessageLabel(Me, lblMessage, False, "準備中です...")
      Call pControlRedrawOn(Me)
    End If
  End Sub

  ''' <summary>
  ''' Stretches the grid to the window and splits the space under it between the two log lists;
  ''' nothing happens before the first Shown.
  ''' </summary>
  Private Sub frmWatcherMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    '------------------------------
    '画面リサイズ
    '引数：なし
    '戻値：なし
    '------------------------------
    If mbolShown Then

      ' Example: a 1000-pixel-wide form with the grid at Left 10 gives a grid width of 1000 - 20 -
      ' 10 = 970.
      Spread.Width = Me.Width - mLEFT_MARGIN - Spread.Left
      Spread.Height = Me.Height - Spread.Location.Y - mUNDER_MARGIN
      lstLog.Top = Spread.Height + Spread.Location.Y + mINTERVAL

      ' Continuing the example, lstLog gets 970 \ 2 - 5 = 480 pixels and LstErr starts at 485 + 5
      ' = 490, leaving a 10-pixel gap.
      lstLog.Width = Spread.Width \ 2 - (mINTERVAL \ 2)

      LstErr.Top = Spread.Height + Spread.Location.Y + mINTERVAL

      LstErr.Left = Spread.Width \ 2 + (mINTERVAL \ 2)
      ' LstErr takes half the grid width less a quarter of lstLog's left offset.
      LstErr.Width = Spread.Width \ 2 - (lstLog.Left \ 4)

      ' The message label sits horizontally centred and above the vertical middle of the form.
      lblMessage.Top = CInt((Me.Height - lblMessage.Height) / 2.5)
      lblMessage.Left = CInt((Me.Width - lblMessage.Width) / 2)
    End If
  End Sub

  ''' <summary>
  ''' Opens the server dialog in add mode and reloads the grid if it reports a change.
  ''' </summary>
  Private Sub objMenuServerAdd_Click(sender As Object, e As EventArgs) Handles objMenuServerAdd.Click
    '------------------------------
    'サーバー情報の追加ﾒﾆｭｰ選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mGetInfo2Run Then Exit Sub
    Dim mfrmServerinfo As frmInfoServer

    ' An empty pServerid asks the dialog for a new server.
    mfrmServerinfo = New frmInfoServer()

    ' Cleared first so that only a change made in this dialog triggers the reload below.
    pServerInfoEdit = False '変更がない状態
    mfrmServerinfo.pServerid = ""
    ' Timer1 is off while the modal dialog is open so no run starts meanwhile; it is switched on
    ' afterwards whatever its earlier state.
    Timer1.Enabled = False
    mfrmServerinfo.pTop = Me.Top
    mfrmServerinfo.pLeft = Me.Left

    mfrmServerinfo.ShowDialog()

    mfrmServerinfo.Dispose()
    ' Reloading adds the new server's row and refreshes changed ones.
    If pServerInfoEdit Then
      'サーバー情報を再設定.
      Call SpreadSetServerInfo()
    End If
    Timer1.Enabled = True
  End Sub

  ''' <summary>
  ''' Opens the server dialog for the row under the current cell and reloads the grid if anything
  ''' changed.
  ''' </summary>
  Private Sub objMenuServerEdit_Click(sender As Object, e As EventArgs) Handles objMenuServerEdit.Click
    '------------------------------
    'サーバー情報の変更ﾒﾆｭｰ選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mGetInfo2Run Then Exit Sub
    ' With no rows there is no current cell to read an ID from.
    If Spread.RowCount = 0 Then Exit Sub

    Dim mfrmServerinfo As frmInfoServer
    Dim mServerid As String = ""

    ' The ServerID is taken from the hidden ServerID column of the current row.
    mServerid = pIn2String(Spread(mCOL_SERVERID, Spread.CurrentCell.RowIndex).Value, False, "")

    ' Only a positive numeric ID opens the dialog; any other value leaves the handler without
    ' effect.
    If pIn2Number(mServerid) > 0 Then
      mfrmServerinfo = New frmInfoServer()

      pServerInfoEdit = False '変更がない状態
      mfrmServerinfo.pServerid = mServerid
      Timer1.Enabled = False
      mfrmServerinfo.pLeft = Me.Left
      mfrmServerinfo.pTop = Me.Top
      mfrmServerinfo.ShowDialog()
      mfrmServerinfo.Dispose()
      If pServerInfoEdit Then
        'サーバー情報を再設定.
        Call SpreadSetServerInfo()
      End If
      Timer1.Enabled = True
    End If

  End Sub

  ''' <summary>
  ''' Removes a server by moving its definition file into the backup folder after confirmation, then
  ''' rebuilds the grid.
  ''' </summary>
  Private Sub objMenuServerDel_Click(sender As Object, e As EventArgs) Handles objMenuServerDel.Click
    '------------------------------
    'サーバー情報の削除ﾒﾆｭｰ選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mGetInfo2Run Then Exit Sub
    If Spread.RowCount = 0 Then Exit Sub

    Dim mServerid As String = ""
    Dim mMsg As String = ""
    ' Definition files are named folder\pFILE_HEADER_SERVERINFO + ServerID + .txt, the name built
    ' below.
    Dim mPath As String = pGetPath2ServerInfo()
    Dim mFile As String = ""

    mServerid = pIn2String(Spread(mCOL_SERVERID, Spread.CurrentCell.RowIndex).Value, False, "")

    If pIn2Number(mServerid) > 0 Then

      Timer1.Enabled = False
      ' Timer1 stays off from here until the end of this block, including while the message boxes
      ' are open.
      mFile = mPath & "\" & pFILE_HEADER_SERVERINFO & mServerid & ".txt"
      If File.Exists(mFile) = False Then
        mMsg = "指定ファイルが見つかりませんでした."
        mMsg = mMsg & vbNewLine & " " & mFile
        mMsg = mMsg & vbNewLine & "サーバー情報の削除はできませんでした."
        MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Else

        ' mServerid is reused here to hold the server name shown in the confirmation prompt.
        mServerid = pIn2String(Spread(mCOL_サーバー名, Spread.CurrentCell.RowIndex).Value, False, "")

        mMsg = mServerid & "のサーバー情報を削除します."
        mMsg = mMsg & vbNewLine & "設定ファイルは、所定のフォルダにバックアップします."

        mRetVal = MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)


        If mRetVal = DialogResult.Yes Then
          Dim mNewFile As String = ""
          Dim mPathTo As String = pGetPath2ServerInfoBackUp()

          pRetVal = eRetCode.failed

          ' The file keeps its name in the backup folder; if that name is taken, an underscore and
          ' a yyyyMMddHHmmss stamp are appended so earlier backups are kept.
          mNewFile = mPathTo & "\" & pGetFilePathName2FileName(mFile)
          If File.Exists(mNewFile) Then
            mNewFile = mNewFile & "_" & Format(Now, "yyyyMMddHHmmss")
          End If

          Try
            ' Moving rather than deleting keeps a copy while the definition disappears from the
            ' folder StartWatch and SpreadSetServerInfo read.
            File.Move(mFile, mNewFile)
            pRetVal = eRetCode.ok
          Catch ex As Exception
            pRetVal = eRetCode.failed
            mMsg = "サーバー情報の削除に失敗しました."
            mMsg = mMsg & vbNewLine & " " & mFile
            mMsg = mMsg & vbNewLine & " " & ex.Message
            mMsg = mMsg & vbNewLine & "のエラーがありました."
            mMsg = mMsg & vbNewLine & "サーバー情報の削除はできませんでした."
            MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          End Try

          ' Passing True rebuilds the grid from empty, since a normal refresh only adds and
          ' updates rows and would leave the removed server's row in place.
          If pRetVal = eRetCode.ok Then
            'サーバー情報を再設定.
            Call SpreadSetServerInfo(True)
          End If
        End If
      End If

      Timer1.Enabled = True
    End If

  End Sub

  ''' <summary>
  ''' Opens the system settings dialog, then reapplies the settings to labels and schedules.
  ''' </summary>
  Private Sub objMenuSystem_Click(sender As Object, e As EventArgs) Handles objMenuSystem.Click
    '------------------------------
    'システム情報の設定ﾒﾆｭｰ選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mGetInfo2Run Then Exit Sub

    Dim mfrmInfoSystem As frmInfoSystem

    mfrmInfoSystem = New frmInfoSystem()

    pServerInfoEdit = False '変更がない状態
    Timer1.Enabled = False
    mfrmInfoSystem.pLeft = Me.Left
    mfrmInfoSystem.pTop = Me.Top

    mfrmInfoSystem.ShowDialog()


    mfrmInfoSystem.Dispose()

    ' Reloads settings without toggling monitoring, updating thread count, interval and mail
    ' labels and reporting a newly set auto-run.
    Call ChangeWatchSet(False)

    ' A pending restart is rescheduled with the possibly changed RecoverInterval, counting from
    ' now.
    If lblRecoverTime.Visible Then
      CalcRecoverTime()
    End If

    ' Timer1 is switched on even if it was off before the dialog opened.
    Timer1.Enabled = True
  End Sub

  ''' <summary>
  ''' Saves window placement and ends the application.
  ''' </summary>
  Private Sub objMenuEnd_Click(sender As Object, e As EventArgs) Handles objMenuEnd.Click
    '------------------------------
    '終了メニュー選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mGetInfo2Run Then Exit Sub

    ' Keeps FormClosed from calling Exit a second time.
    bolQuitApplication = True
    Call basServerWatcher.pGetSaveFormSetting(eGet.eSave, Me, True, False, True)
    ' Application.Exit closes the form with a reason that is neither UserClosing nor
    ' WindowsShutDown, so FormClosing silently refuses it while monitoring is on.
    Application.Exit()
  End Sub

  Private Sub objMenuMin_Click(sender As Object, e As EventArgs) Handles objMenuMin.Click
    '------------------------------
    '最小化メニュー選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    Me.WindowState = FormWindowState.Minimized
  End Sub

  ''' <summary>
  ''' Toggles the auto-run setting and writes it straight to the stored settings.
  ''' </summary>
  Private Sub objMenuAutoRun_Click(sender As Object, e As EventArgs) Handles objMenuAutoRun.Click
    '------------------------------
    '起動時に自動実行するメニュー選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mGetInfo2Run Then Exit Sub

    Dim mMsg As String = ""

    '------------選択した状態の反転に変更------------
    objMenuAutoRun.Checked = Not objMenuAutoRun.Checked

    ' Settings are reread before saving so only ChkAutoRun changes; if reading fails, just the
    ' menu check changes and nothing is saved.
    pRetVal = pGetSaveSystemInfo(eGet.eGet, mInfSys, mMsg)
    If pRetVal = eRetCode.failed Then
    Else
      mInfSys.ChkAutoRun = objMenuAutoRun.Checked

      '反転したのを保存.
      pRetVal = pGetSaveSystemInfo(eGet.eSave, mInfSys, mMsg)
    End If

    ' Timer1_Tick acts on lblRecoverTime only while it is visible, so hiding it cancels a pending
    ' automatic start.
    If objMenuAutoRun.Checked = False Then
      lblRecoverTime.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Toggles monitoring on or off and reloads the settings through ChangeWatchSet with its
  ''' defaults.
  ''' </summary>
  Private Sub objMenuKanshi_Click(sender As Object, e As EventArgs) Handles objMenuKanshi.Click
    '------------------------------
    '監視開始・停止ﾒﾆｭｰ選択時
    '引数：なし
    '戻値：なし
    '------------------------------
    Call ChangeWatchSet()
  End Sub

  ''' <summary>
  ''' The popup's edit entry reuses the menu handler, including its row and ID checks.
  ''' </summary>
  Private Sub objPopUpEdit_Click(sender As Object, e As EventArgs) Handles objPopUpEdit.Click
    '------------------------------
    'サーバー設定変更
    '引数：なし
    '戻値：なし
    '------------------------------
    Call objMenuServerEdit_Click(sender, e)
  End Sub

  ''' <summary>
  ''' The folder is opened by the shell through Process.Start.
  ''' </summary>
  Private Sub objMenuOpenAppFolder_Click(sender As Object, e As EventArgs) Handles objMenuOpenAppFolder.Click
    '------------------------------
    'アプリフォルダを開く
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mPath As String = pPATH2APPROUTE
    ' An exception from Process.Start here is not handled in this handler.
    System.Diagnostics.Process.Start(mPath)
  End Sub

  ''' <summary>
  ''' Starts the program returned by pGetFile2Viewer and reports a failure in a message box.
  ''' </summary>
  Private Sub objMenuViewer_Click(sender As Object, e As EventArgs) Handles objMenuViewer.Click
    '------------------------------
    'ログ・ビュア
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mFileViewerPath As String = pGetFile2Viewer()
    Dim mMsg As String = ""

    Try
      System.Diagnostics.Process.Start(mFileViewerPath)
    Catch ex As Exception
      mMsg = "ビューア機動に失敗しました."
      mMsg = mMsg & vbNewLine & " " & ex.Message
      mMsg = mMsg & vbNewLine & "のエラーがありました."
      MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try

  End Sub

  ''' <summary>
  ''' The current check state decides: checked registers the registry auto-start entry, unchecked
  ''' removes it; only failures are reported.
  ''' </summary>
  Private Sub objMenuStartUp_Click(sender As Object, e As EventArgs) Handles objMenuStartUp.Click
    '------------------------------
    'スタートアップに登録するメニュー選択時
    '※登録・削除に失敗した時にメッセージ表示する.
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mMsg As String = "レジストリ登録に失敗しました."
    If objMenuStartUp.Checked Then
      pRetVal = pREGSet2AutoRun()
      If pRetVal = eRetCode.failed Then
        MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Else
      End If
    Else
      pRetVal = pREGDel2AutoRun()
      If pRetVal = eRetCode.failed Then
        mMsg = "レジストリ削除に失敗しました."
        MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Else
      End If
    End If
  End Sub

  Private Sub objMenuServerIMPEXP_Click(sender As Object, e As EventArgs) Handles objMenuServerIMPEXP.Click
    '------------------------------
    'サーバー情報のインポート・エクスポート説明テキストを開く.
    '引数：なし
    '戻値：なし
    '------------------------------
    Call CreateServerInfoIMPEXP()
  End Sub

  ''' <summary>
  ''' Runs one full check at once, outside the timer schedule.
  ''' </summary>
  Private Sub CmdStart_Click(sender As Object, e As EventArgs) Handles CmdStart.Click
    '------------------------------
    '手動起動実行時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mWatch2Run Then Exit Sub

    mWatch2Run = True
    mStop = False
    ' Makes StartWatch ignore exclusion schedules for this run.
    mManualRun = True

    ' The button is disabled and DoEvents repaints it before the long, blocking run starts.
    CmdStart.Enabled = False
    Application.DoEvents()

    ' Reloads settings and refreshes labels without toggling the monitoring state.
    Call ChangeWatchSet(False) '監視中にする

    ' StartWatch leaves Timer1 off when servers were checked, so it is switched on again here.
    pRetVal = StartWatch()
    Timer1.Enabled = True

    CmdStart.Enabled = True
    mWatch2Run = False
    mManualRun = False

    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Imports whatever result files are already in the temp log folder into the grid, without
  ''' starting any checks.
  ''' </summary>
  Private Sub CmdTest_Click(sender As Object, e As EventArgs) Handles CmdTest.Click
    '------------------------------
    'テスト時
    '引数：なし
    '戻値：なし
    '------------------------------
    If mWatch2Run Then Exit Sub

    mWatch2Run = True
    mStop = False

    CmdStart.Enabled = False
    Application.DoEvents()

    ' Same import and mail logic as at the end of a real run, so mails can be sent from this
    ' button too.
    pRetVal = SpreadSetWatcherStat()

    CmdStart.Enabled = True
    mWatch2Run = False

    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Shows the selected row's name, ID and current cell value in the status strip.
  ''' </summary>
  Private Sub Spread_CurrentCellChanged(sender As Object, e As EventArgs) Handles Spread.CurrentCellChanged
    '------------------------------
    'スプレッドの選択セル変更時
    '引数：なし
    '戻値：なし
    '------------------------------
    If bolSpreadIni Then Exit Sub

    If Spread.Rows.Count > 0 Then
      Try
        ' A value starting with ROW_, which new rows carry until the name is written, clears the
        ' status text.
        If InStr(Spread.CurrentCell.Value, "ROW_") = 1 Then
          objStatusLabel.Text = ""
        Else
          ' Any cell here whose Value is Nothing throws on ToString; the empty Catch leaves the
          ' status text unchanged in that case.
          objStatusLabel.Text = Spread(mCOL_サーバー名, Spread.CurrentCell.RowIndex).Value.ToString & ":" & _
                                Spread(mCOL_SERVERID, Spread.CurrentCell.RowIndex).Value.ToString _
                                & Space(10) & _
                                Spread(Spread.CurrentCell.ColumnIndex, Spread.CurrentCell.RowIndex).Value.ToString
        End If
      Catch ex As Exception

      End Try
    End If
  End Sub

  ''' <summary>
  ''' Ticks the clock and drives both schedules: a due check run while monitoring, or a due
  ''' automatic restart while not.
  ''' </summary>
  Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
    '------------------------------
    'タイマー１(500ミリ秒にセットしている)
    '引数：なし
    '戻値：なし
    '------------------------------
    lblTime.Text = Format(Now, "HH:mm:ss")
    ' lblNextTime.Visible is the monitoring flag; while it is hidden only the restart countdown is
    ' examined.
    If lblNextTime.Visible Then
      '------------監視中------------
      If mWatch2Run Then
        '何もせずに終了(処理中につき)
      Else

        ' Compares the full date and time kept in Tag, so a next time past midnight waits for it.
        If CDate(lblNextTime.Tag) < Now Then
          '監視タイミング
          lblPrevTime.Text = lblTime.Text '前回処理時間
          ' Set before the run because StartWatch calls DoEvents, which could deliver another
          ' tick; such a tick sees the flag and does nothing.
          mWatch2Run = True '処理実行中
          ' Timer1 also stays off for the whole run and is enabled again after the next time is
          ' set.
          Timer1.Enabled = False

          Call StartWatch()

          ' The next time counts from the end of the run: with Interval 10 and a run ending at
          ' 10:07:30, the next run is due after 10:17:30.
          Call CalcNextTime() '次回実行時間をセット

          Application.DoEvents()
          Timer1.Enabled = True

          mWatch2Run = False

          'ステータスメール送信処理.
          If mInfSys.ChkSendMailStat Then
            '本日まだ送信してないなら.
            If mPrevSendMailStat <> Format(Now, "yyyyMMdd") Then
              ' At most one status mail per day, from the first completed run at or after hour
              ' intSendHH; with intSendHH 8, a run at 07:55 sends nothing, one at 08:05 sends, and
              ' later runs that day are skipped because mPrevSendMailStat now holds today.
              If Hour(Now) >= mInfSys.intSendHH Then
                Call SendMail2Stat() 'ステータス通知
                mPrevSendMailStat = Format(Now, "yyyyMMdd")
              End If
            End If
          End If
        End If
      End If
    Else
      '------------非監視中------------
      If lblRecoverTime.Visible Then
        '監視再開モードにする.
        If mWatch2Run Then
          '何もせずに終了(処理中につき)
        Else
          ' The Tag holds the full restart DateTime, so a restart time after midnight is compared
          ' correctly.
          If CDate(lblRecoverTime.Tag) < Now Then
            '時間です.
            lblRecoverTime.Visible = False
            ' ChangeWatchSet(True) below calls CalcNextTime again once monitoring is on, so the
            ' first run falls Interval minutes after the restart.
            Call CalcNextTime()
            ' True flips lblNextTime to visible, turning monitoring on and disabling the start
            ' controls.
            Call ChangeWatchSet(True)

            '日付が変わっていればログファイルを削除する.
            If mPrevDelLogFileDate <> Format(Now, "yyyyMMdd") Then
              ' On restart the log cleanup runs once per calendar day.
              Call DeleteLogFiles()
              mPrevDelLogFileDate = Format(Now, "yyyyMMdd")
            End If
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Schedules the next run Interval minutes from now, storing a zero or negative Interval back
  ''' into mInfSys as 10.
  ''' </summary>
  Private Sub CalcNextTime()
    '------------------------------
    '●次回実行時間をセット
    '引数：なし
    '戻値：なし
    '備考：
    '------------------------------
    If mInfSys.Interval > 0 Then
    Else
      mInfSys.Interval = 10
    End If
    ' The Tag keeps the full DateTime that Timer1_Tick compares with Now; the label shows only
    ' HH:mm:ss.
    lblNextTime.Tag = DateAdd(DateInterval.Minute, mInfSys.Interval, Now)
    lblNextTime.Text = Format(lblNextTime.Tag, "HH:mm:ss")
  End Sub

  ''' <summary>
  ''' Schedules the automatic restart RecoverInterval minutes from now, with the same default of 10
  ''' for a non-positive value.
  ''' </summary>
  Private Sub CalcRecoverTime()
    '------------------------------
    '●監視再開時間をセット
    '引数：なし
    '戻値：なし
    '備考：
    '------------------------------
    If mInfSys.RecoverInterval > 0 Then
    Else
      mInfSys.RecoverInterval = 10
    End If
    ' The Tag carries the date as well, so a restart due after midnight is still found.
    lblRecoverTime.Tag = DateAdd(DateInterval.Minute, mInfSys.RecoverInterval, Now)
    lblRecoverTime.Text = Format(lblRecoverTime.Tag, "HH:mm:ss")
  End Sub

  ''' <summary>
  ''' Runs one monitoring pass: clears the old result files, collects every non-stopped server,
  ''' starts throttled watcher threads, waits for them up to a time limit, then imports the results
  ''' into the grid.
  ''' </summary>
  Private Function StartWatch() As eRetCode
    '------------------------------
    '●監視対象サーバーの調査を行う
    '引数：なし
    '戻値：eRetCode
    '備考：
    '------------------------------
    Dim mRetCode As eRetCode = eRetCode.failed
    Dim mInfServer() As pinfServer
    Dim mCnt As Integer = -1
    Dim i As Integer = 0
    Dim mInf As New pinfServer
    Dim mPath As String = pGetPath2ServerInfo()
    Dim mFilePath As String = pGetPath2TempAppLog()
    Dim mMsg As String = ""
    Dim mCwatch As New clsWatcher()
    Dim mCntWatch As Integer = 0
    Dim mTimer As Integer = 0
    Dim mSleep As Integer = 0
    Dim mCntCPU As Integer = 0
    Dim mTimer2 As Integer = 0
    Dim mWatchStart As Boolean = True

    ' A zero retry count becomes 1 in memory; the same value is later handed to each watcher as
    ' intRetryNum.
    If mInfSys.ErrRetryNum = 0 Then
      mInfSys.ErrRetryNum = 1
    End If
    ' This limit is replaced below by ResponseTime before the wait loop uses it.
    Dim mTimerLimit As Integer = 600 * (mInfSys.ErrRetryNum + 1)

    '〇スレッドの処理開始時刻
    Dim mDateStts As DateTime = Now
    ReDim mInfServer(0)

    lblMessage.Text = "調査処理中です...."
    lblMessage.BackColor = Color.Yellow
    lblMessage.ForeColor = Color.Blue
    lblMessage.Visible = True

    objStatusLabel.Text = "調査中です...."
    Application.DoEvents()

    ' The thread wait below counts one per second, so ResponseTime is the wait limit in seconds.
    mTimerLimit = mInfSys.ResponseTime


    ' When a list holds more than 50 items, pPutLog is called with that list, its log folder and
    ' its file header.
    If lstLog.Items.Count > 50 Then
      Call pPutLog(lstLog, pGetPath2LogTrn(), pFILEHEADER_LOGTRN, False, True)
    End If
    If LstErr.Items.Count > 50 Then
      Call pPutLog(LstErr, pGetPath2LogErr(), pFILEHEADER_LOGERR, False, True)
    End If

    Call pAddListBoxItem("+調査開始", lstLog, False, False, True, True, False, False, True)

    '============件数０(何もしない)============
    If Spread.RowCount = 0 Then
      ' With an empty grid the pass ends here, before Timer1 or the menus are touched, and reports
      ' failed.
      Call pAddListBoxItem("×調査対象がありませんでした.", lstLog, False, False, True, True, False, False, True)
      Call pAddListBoxItem("-調査終了", lstLog, False, False, True, True, False, False, True)
      lblMessage.Visible = False
      objStatusLabel.Text = ""
      Cursor.Current = Cursors.Default
      Application.UseWaitCursor = False
      Application.DoEvents()
      Return eRetCode.failed
    End If

    '============件調査対象ありの場合============
    Timer1.Enabled = False

    '　前回の調査ログファイルを削除する.
    objPopUpEdit.Visible = False
    ' Editing menus stay disabled until the results are imported near the end. Timer1 stays off
    ' after this returns until the caller (Timer1_Tick or CmdStart_Click) turns it back on.
    objMenuTop2.Enabled = False
    ' Old files in the temp log folder are removed so the import reads only this pass's output;
    ' any error is ignored.
    Try
      ' Every file in the folder is passed, and LogFiles2Delete also removes the companion name
      ' with .end added.
      Dim mfile2delete() As String = Directory.GetFiles(mFilePath)
      If mfile2delete.Length = 0 Then
      Else
        Call LogFiles2Delete(mfile2delete)
      End If
    Catch ex As Exception

    End Try

    '============定義ファイル取込============
    Try
      Dim mFiles() As String = Directory.GetFiles(mPath)
      Dim mUbound As Integer = UBound(mFiles)
      i = 0
      While i <= mUbound
        mInf.filename = mFiles(i).ToString
        ' Each definition file is loaded in turn; files that fail to load are skipped without a
        ' message.
        pRetVal = pGetSaveServerInfo(eGet.eGet, mInf, mMsg)
        If pRetVal = eRetCode.failed Then
        Else
          mWatchStart = False
          ' Stopped servers are not queued at all, so no thread starts for them and no notice is
          ' produced.
          If mInf.StopWatch.Checked Then '監視停止中の場合
            '監視停止なので、停止通知は出さない.
          Else
            ' Every other server is queued; mWatchStart only decides whether its watcher is told
            ' to run the checks.
            If mManualRun Then
              mWatchStart = True
            Else
              If mInf.OutOfOn.Checked Then
                ' All servers are judged against mDateStts, the one instant captured when this
                ' pass began. The record is passed ByRef, so checks switched off by the exclusion
                ' are the ones stored in the queue below.
                pRetVal = ChkServerInfo2OutOf(mInf, mDateStts)
                If pRetVal = eRetCode.failed Then
                  mWatchStart = False
                  Call pAddListBoxItem("-対象外  :" & vbTab & mInf.ServerName, lstLog, False, False, True, False, False, False, True)
                Else
                  mWatchStart = True
                End If
              Else
                mWatchStart = True
              End If
            End If

            ' The queue grows by one entry per accepted server; mCnt stays -1 when none is
            ' accepted.
            mCnt = mCnt + 1
            ReDim Preserve mInfServer(mCnt)
            mInfServer(mCnt) = mInf
            ' bolTrunStart False still starts a thread, but its server is not listed in the log.
            mInfServer(mCnt).bolTrunStart = mWatchStart
          End If
        End If

        i = i + 1
        Application.DoEvents()
      End While
    Catch ex As Exception

    End Try

    '============スレッド処理実行============
    If mCnt > -1 Then
      ' Throttling: before each start the loop waits in 20 ms steps while pIntThreadCount exceeds
      ' ThreadNum, refreshing the message every 100 steps, about every 2 seconds; with ThreadNum
      ' 5, a new thread may start while five are running.
      For i = 0 To mCnt
        '同時実行スレッド数制限数分増加していたら、しばらく待つ.
        While mCwatch.pIntThreadCount > mInfSys.ThreadNum
          mSleep = mSleep + 1
          System.Threading.Thread.Sleep(20)
          If mSleep Mod 100 = 0 Then
            lblMessage.Text = "調査処理中です...." & mInfServer(i).ServerName & " の処理をしています."
            Application.DoEvents()
          End If
        End While

        ' One clsWatcher instance serves every thread; its pinfSv is overwritten with the next
        ' server's settings before each thread starts.
        With mCwatch.pinfSv
          .ServerId = mInfServer(i).ServerId
          .ServerName = mInfServer(i).ServerName
          .Yakuwari = mInfServer(i).Yakuwari
          .IpAddr = mInfServer(i).IpAddr
          .StopWatch.Checked = mInfServer(i).StopWatch.Checked
          .FileShare.Checked = mInfServer(i).FileShare.Checked
          .FileShare.Share = mInfServer(i).FileShare.Share
          .Ftp.Checked = mInfServer(i).Ftp.Checked
          .Ftp.User = mInfServer(i).Ftp.User
          .Ftp.Pass = mInfServer(i).Ftp.Pass
          .Http.Checked = mInfServer(i).Http.Checked
          .Http.http = mInfServer(i).Http.http
          .Oracle.Checked = mInfServer(i).Oracle.Checked
          .Oracle.User = mInfServer(i).Oracle.User
          .Oracle.Pass = mInfServer(i).Oracle.Pass
          .Oracle.ConnectDb = mInfServer(i).Oracle.ConnectDb
          .Ping.Checked = mInfServer(i).Ping.Checked
          .Pop3.Checked = mInfServer(i).Pop3.Checked
          .Pop3.User = mInfServer(i).Pop3.User
          .Pop3.Pass = mInfServer(i).Pop3.Pass
          .Pop3.Port = mInfServer(i).Pop3.Port

          .SqlServer.Checked = mInfServer(i).SqlServer.Checked
          .SqlServer.User = mInfServer(i).SqlServer.User
          .SqlServer.Pass = mInfServer(i).SqlServer.Pass
          .SqlServer.ConnectDb = mInfServer(i).SqlServer.ConnectDb

          .SqlServer.Checked = mInfServer(i).SqlServer.Checked
          .SqlServer.User = mInfServer(i).SqlServer.User
          .SqlServer.Pass = mInfServer(i).SqlServer.Pass
          .SqlServer.ConnectDb = mInfServer(i).SqlServer.ConnectDb

          .MySql.Checked = mInfServer(i).MySql.Checked
          .MySql.User = mInfServer(i).MySql.User
          .MySql.Pass = mInfServer(i).MySql.Pass
          .MySql.ConnectDb = mInfServer(i).MySql.ConnectDb
          .MySql.Port = mInfServer(i).MySql.Port

          .SMTP.User = mInfServer(i).SMTP.User
          .SMTP.Pass = mInfServer(i).SMTP.Pass
          .SMTP.Port = mInfServer(i).SMTP.Port
          .SMTP.SSL = mInfServer(i).SMTP.SSL
          .SMTP.Checked = mInfServer(i).SMTP.Checked
          ' CPU checking is passed on only when CPU.bolTest is set; otherwise it is forced off for
          ' this pass.
          If mInfServer(i).CPU.bolTest Then
            .CPU.Checked = mInfServer(i).CPU.Checked
            .CPU.User = mInfServer(i).CPU.User
            .CPU.Pass = mInfServer(i).CPU.Pass
            .CPU.Num = mInfServer(i).CPU.intNum
          Else
            .CPU.Checked = False
          End If
          ' Any server with CPU checking makes SaveMDBtoCPU run after the wait.
          If .CPU.Checked Then
            mCntCPU = mCntCPU + 1
          End If

          ' The watcher gets the retry count from the system settings, not from the server file.
          .intRetryNum = mInfSys.ErrRetryNum
          .bolTrunStart = mInfServer(i).bolTrunStart
        End With
        ' Only servers whose checks will run are listed in lstLog.
        If mCwatch.pinfSv.bolTrunStart Then
          Call pAddListBoxItem(vbTab & mCwatch.pinfSv.ServerName, lstLog, False, False, True, True, False, False, True)
        End If

        ' Each queued server gets its own thread running pStartWatcher on the shared instance.
        Dim mThread As New Threading.Thread(AddressOf mCwatch.pStartWatcher)

        mThread.Name = mInfServer(i).ServerName
        ' Foreground threads keep the process alive until they finish, even if the form closes
        ' meanwhile.
        mThread.IsBackground = False
        mThread.Start()
        lblMessage.Text = "調査処理中です...." & mInfServer(i).ServerName & " の処理をしています."
        Application.DoEvents()

        ' A 100 ms pause follows each start before the next server's settings overwrite pinfSv.
        System.Threading.Thread.Sleep(100)
        mCntWatch = mCntWatch + 1

      Next
    End If

    'Thread終了まで待機(タイムリミットを超えたら、無理矢理終了させるように変更.)
    If mCntWatch > 0 Then

      ' Waits one second per pass until pIntThreadCount reaches 0. Once mTimerLimit seconds have
      ' passed, it sets pbolExit, waits one more second and stops waiting. For example,
      ' ResponseTime 120 gives up after about 121 passes.
      While mCwatch.pIntThreadCount <> 0
        mTimer = mTimer + 1
        mTimer2 = mTimerLimit - mTimer
        lblMessage.Text = "スレッド終了待ちです.... 実行中( " & mCwatch.pIntThreadCount.ToString & " ) - あと " & mTimer2.ToString & " 秒待機"
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        ' mTimer2 in the message is the remaining seconds and goes negative once the limit has
        ' passed.
        If mTimer > mTimerLimit Then
          mCwatch.pbolExit = True
          System.Threading.Thread.Sleep(1000)
          Exit While
        End If
      End While
    End If

    Try
      ' The watcher reference is dropped and a collection forced once waiting ends; errors are
      ' ignored.
      mCwatch = Nothing
      GC.Collect()
    Catch ex As Exception

    End Try

    Call pAddListBoxItem("-調査終了", lstLog, False, False, True, True, False, False, True)

    ' CPU samples are moved into the MDB only when some server had CPU checking on.
    If mCntCPU > 0 Then
      Call SaveMDBtoCPU()
    End If

    ' The result files are imported into the grid and notifications sent before the menus come
    ' back.
    pRetVal = SpreadSetWatcherStat()
    ' These re-enable the menus disabled before the threads started; Timer1 is left for the caller
    ' to enable.
    objPopUpEdit.Visible = True
    objMenuTop2.Enabled = True
    lblMessage.Visible = False
    objStatusLabel.Text = ""
    Cursor.Current = Cursors.Default
    Application.UseWaitCursor = False

    Application.DoEvents()
    Return mRetCode
  End Function

  ''' <summary>
  ''' Moves each processed result file and its .end marker into the search-log backup folder.
  ''' </summary>
  Private Sub LogFiles2Backup(strFile() As String)
    '------------------------------
    '処理済みのログファイルをバックアップフォルダに移動
    '引数：strFile()
    '戻値：なし
    '------------------------------
    Dim i As Integer = 0
    Dim mTmpFile As String = ""
    Dim mPathTo As String = pGetPath2SerchlogBackUp()

    For i = 0 To UBound(strFile)
      ' A name already in the backup folder gets an underscore and yyyyMMddHHmmss appended, and
      ' the .end marker gets the same new name plus .end.
      mTmpFile = mPathTo & "\" & Path.GetFileName(strFile(i))
      If File.Exists(mTmpFile) Then
        mTmpFile = mTmpFile & "_" & Format(Now, "yyyyMMddHHmmss")
      End If
      Try
        ' If the data file move fails, the marker move is not attempted; the error goes to LstErr
        ' and the loop continues with the next file.
        File.Move(strFile(i), mTmpFile)
        File.Move(strFile(i) & ".end", mTmpFile & ".end")
      Catch ex As Exception
        Call pAddListBoxItem("-ファイル移動失敗:" & strFile(i) & ":" & ex.Message & "のエラーがありました.", LstErr, False, False, True, True, False, False, True)
      End Try
    Next
  End Sub

  ''' <summary>
  ''' Deletes each given file and its .end marker, logging failures to LstErr and continuing.
  ''' </summary>
  Private Sub LogFiles2Delete(strFile() As String)
    '------------------------------
    ')ファイル削除
    '引数：strFile()
    '戻値：なし
    '------------------------------
    Dim i As Integer = 0

    For i = 0 To UBound(strFile)
      Try
        ' File.Delete raises no error for a file that does not exist, so a missing marker does not
        ' count as a failure.
        File.Delete(strFile(i))
        File.Delete(strFile(i) & ".end")
      Catch ex As Exception
        Call pAddListBoxItem("-ファイル削除失敗:" & strFile(i) & ":" & ex.Message & "のエラーがありました.", LstErr, False, False, True, True, False, False, True)
      End Try
    Next
  End Sub

  ''' <summary>
  ''' Applies the system settings to the screen and, when asked, toggles monitoring on or off; with
  ''' no arguments it reloads settings and toggles.
  ''' </summary>
  Private Sub ChangeWatchSet(Optional bolStatChange As Boolean = True, Optional bolGetSysInfo As Boolean = True)
    '------------------------------
    '監視設定状態を切り替える.
    '引数：bolStatChange
    '引数：bolGetSysInfo  省略可(True)
    '戻値：なし
    '備考：監視中なら、監視停止状態. 監視停止なら、監視中. いずれかに次回更新用にする.
    '------------------------------
    Dim mMsg As String = ""

    ' Reload result drives the red settings prompt: shown on failure, hidden on success.
    If bolGetSysInfo Then
      'システム情報読込
      pRetVal = pGetSaveSystemInfo(eGet.eGet, mInfSys, mMsg)
      If pRetVal = eRetCode.failed Then
        'システム変更のメッセージ表示
        Call SetMessage2SystemEdit(True)
      Else
        '正常に読み込めた場合
        Call SetMessage2SystemEdit(False)

        If mInfSys.Interval = 0 Then
          mInfSys.Interval = 10 '既定値設定
        End If
      End If

    End If


    If bolStatChange Then
      '監視-状態変更時のみ変更状態を反転する.
      lblNextTime.Visible = Not lblNextTime.Visible
    End If

    ' A zero thread count becomes 5 in memory so the throttle in StartWatch has a limit.
    If mInfSys.ThreadNum = 0 Then
      mInfSys.ThreadNum = 5 '既定値設定
    End If
    ' The integer settings are shown through implicit conversion to text.
    lblThreadNum.Text = mInfSys.ThreadNum
    lblIntervalMinute.Text = mInfSys.Interval

    ' lblRun and lblNum follow lblNextTime, so FormClosing and SpreadSetWatcherStat can test
    ' lblRun for the monitoring state.
    lblRun.Visible = lblNextTime.Visible
    lblNum.Visible = lblNextTime.Visible
    lblNum.Text = mInfSys.ErrNum.ToString

    '非監視中なら、実行関係表示
    If lblNextTime.Visible = False Then
      ' Monitoring off: starting and editing are allowed, and the restart countdown appears only
      ' when auto-run is set; stopping at 12:00 with RecoverInterval 10 and auto-run on resumes at
      ' the first tick after 12:10.
      CmdStart.Enabled = True
      objMenuKanshi.Text = "監視開始"
      objMenuTop1.Enabled = True
      objMenuSystem.Enabled = True
      lblRecoverTime.Visible = False
      ' CalcRecoverTime runs before the label is shown, so the timer never sees a stale restart
      ' time.
      If mInfSys.ChkAutoRun Then
        CalcRecoverTime()
        lblRecoverTime.Visible = True
      End If
    Else
      '監視中ならば、実行関係非表示
      CmdStart.Enabled = False
      ' Monitoring on: manual start, the top edit menu and system settings are locked, any pending
      ' restart is cancelled, and the next run is scheduled.
      objMenuKanshi.Text = "監視停止"
      objMenuTop1.Enabled = False
      lblRecoverTime.Visible = False
      objMenuSystem.Enabled = False
      Call CalcNextTime()
    End If

    '状態変更でない場合のみ.
    If bolStatChange = False Then

      '起動時に自動実行するに変更した場合.
      If mInfSys.ChkAutoRun And Not objMenuAutoRun.Checked Then
        ' Only on calls that do not toggle: when stored settings enable auto-run but the menu is
        ' unchecked, the user is told and the check is set; the opposite case is not handled here.
        mMsg = "起動時に自動起動に変更されました."
        MsgBox(mMsg, MsgBoxStyle.Information, "確認")
        objMenuAutoRun.Checked = True
      End If
    End If

    ' These labels show whether failure and recovery mails are enabled.
    lblSendErr.Visible = mInfSys.ChkSendMailErr '各メール通知をするなら.
    lblSendOk.Visible = mInfSys.ChkSendMailOk '各メール通知をするなら.

  End Sub

  ''' <summary>
  ''' Sends the start, stop, shutdown or abnormal-end notice when start/stop mail is enabled;
  ''' missing mail settings or a send failure are written to the application log only.
  ''' </summary>
  Private Sub SendMail2StartEnd(eMode As eMode, Optional bolGetSysInfo As Boolean = True)
    '------------------------------
    'アプリ起動・終了をメール送信する.
    '引数：eMode
    '引数：bolGetSysInfo ... 省略可(True)
    '戻値：なし
    '------------------------------
    Dim mMsg As String = ""
    Dim mTitle As String = ""
    Dim mBody As String = ""

    ' False reuses the cached mInfSys, as Load and FormClose2Log do, avoiding another settings
    ' read.
    If bolGetSysInfo Then
      pRetVal = pGetSaveSystemInfo(eGet.eGet, mInfSys, mMsg)
    Else
      pRetVal = eRetCode.ok
    End If

    If pRetVal = eRetCode.failed Then
    Else
      ' With start/stop notices disabled nothing is sent or logged.
      If mInfSys.ChkStartStopMail Then
        '起動・終了を通知するなら

        If eMode = eMode.eStart Then
          mTitle = "○アプリ起動通知"
          mBody = "アプリを起動しました."
        ElseIf eMode = eMode.eStop Then
          mTitle = "×アプリ終了通知"
          mBody = "アプリを終了しました."
        ElseIf eMode = eMode.eWinClose Then
          mTitle = "×アプリ終了通知"
          mBody = "OS-Windowsがシャットダウンされました."
        ElseIf eMode = eMode.eErr Then
          mTitle = "!!前回異常終了"
          mBody = "前回のアプリは、強制終了したようです."
          mBody = mBody & vbNewLine & "アプリを起動しました."
        End If


        ' Any empty address, SMTP server, user or password stops the send and logs why.
        If IsNull(mInfSys.SendMailAddr, True) Or IsNull(mInfSys.SMTPAddr, True) Or IsNull(mInfSys.SMTPPass, True) Or IsNull(mInfSys.SMTPUser, True) Then
          pPutAppLog("×:" & mTitle & ".メール通知設定が正しくありません.")
          pPutAppLog(vbTab & "通知は実行できませんでした.")
        Else
          ' The same 120000 value is passed to pSendMail as in the other mail calls of this form.
          pRetVal = basServerWatcher.pSendMail(mInfSys, "aldafenServeWatcher:" & mTitle, mBody, mMsg, 120000)
          If pRetVal = eRetCode.failed Then
            pPutAppLog("×:" & mTitle & ".メール通知に失敗しました.")
            pPutAppLog(vbTab & mMsg)
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Sends the daily status mail with the last and next check times taken from the labels.
  ''' </summary>
  Private Sub SendMail2Stat()
    '------------------------------
    '稼働状況をメール送信する.
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mMsg As String = ""
    Dim mTitle As String = "稼働報告"
    Dim mBody As String = ""

    ' Uses the cached settings without reloading; any missing mail field only writes to the
    ' application log.
    If IsNull(mInfSys.SendMailAddr, True) Or IsNull(mInfSys.SMTPAddr, True) Or IsNull(mInfSys.SMTPPass, True) Or IsNull(mInfSys.SMTPUser, True) Then
      pPutAppLog("×:" & mTitle & ".メール通知設定が正しくありません.")
      pPutAppLog(vbTab & "通知は実行できませんでした.")
    Else
      mBody = "本アプリは正常稼働しております."
      mBody = mBody & vbNewLine & "前回のチェック時間:" & lblPrevTime.Text
      mBody = mBody & vbNewLine & "次回のチェック時間:" & lblNextTime.Text
      ' Called after CalcNextTime in Timer1_Tick, so the next time in the body is already the
      ' newly scheduled one.
      pRetVal = basServerWatcher.pSendMail(mInfSys, "aldafenServeWatcher:" & mTitle, mBody, mMsg, 120000)
      If pRetVal = eRetCode.failed Then
        pPutAppLog("×:" & mTitle & ".メール通知に失敗しました.")
        pPutAppLog(vbTab & mMsg)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Shows or hides the red prompt asking for system settings; CmdStart is visible exactly when the
  ''' prompt is not.
  ''' </summary>
  Private Sub SetMessage2SystemEdit(bolOn As Boolean)
    '------------------------------
    'システム情報設定を促すメッセージの表示切替
    '引数：bolOn(ONならTrue, OFFならfalse)
    '戻値：なし
    '------------------------------
    lblMessage.Text = "システム情報設定を行って下さい."
    lblMessage.ForeColor = Color.White
    lblMessage.BackColor = Color.Red
    ' Text and colours are set even when hiding, so a later plain Visible = True would show this
    ' prompt.
    lblMessage.Visible = bolOn
    ' Hiding CmdStart blocks manual runs while settings cannot be read.
    CmdStart.Visible = Not bolOn
    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Deletes files older than LogFileDays from six log folders and adds a summary to lstLog.
  ''' </summary>
  Public Sub DeleteLogFiles(Optional ByVal bolCloseMessage As Boolean = False)
    '------------------------------
    '指定日数以前のファイル削除を行う.
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mMsg As String = ""
    Dim mDel As Integer = 0
    Dim i As Integer = 0
    Dim j As Integer = 0
    Dim mFolder As String = ""

    Dim mDateNow As DateTime = Nothing
    Dim mDateFile As DateTime = Nothing
    Dim mFile As String = ""
    Dim mCnt As Integer = 0 '処理件数カウント
    Dim bolOn As Boolean = True
    Dim mNum As Integer = 0

    ' A zero LogFileDays becomes 1; if the settings cannot be read, mDel stays 0, no folder is
    ' touched, and the summary still reports 0 deleted.
    pRetVal = pGetSaveSystemInfo(eGet.eGet, mInfSys, mMsg)
    If pRetVal = eRetCode.failed Then
    Else
      mDel = mInfSys.LogFileDays
      If mDel = 0 Then mDel = 1
    End If


    '------------------------------表示------------------------------
    If mDel > 0 Then
      If lblMessage.Visible = False Then
        bolOn = True
        lblMessage.Text = "ログファイル削除中です...."
        lblMessage.Visible = True
      End If
      Application.DoEvents()

      ' Cutoff is midnight LogFileDays days before today: with 7 days, a file created at 23:59 on
      ' the day before that midnight is deleted, one created at 00:01 on that day is kept.
      mDateNow = DateAdd(DateInterval.Day, mDel * -1, Today)

      ' Cases 0 to 5 name the folders; the first value outside them ends the loop, so six folders
      ' are processed.
      For i = 0 To 10
        Select Case i
          Case 0
            mFolder = pGetPath2LogApp()
          Case 1
            mFolder = pGetPath2LogErr()
          Case 2
            mFolder = pGetPath2LogTrn()
          Case 3
            mFolder = pGetPath2TempAppLog()
          Case 4
            mFolder = pGetPath2TempAppStat()
          Case 5
            mFolder = pGetPath2SerchlogBackUp()
          Case Else
            Exit For
        End Select

        objStatusLabel.Text = mFolder & " を処理中です..."
        Application.DoEvents()

        ' An exception stops the rest of the current folder only; it is added to LstErr and the
        ' next folder is processed.
        Try
          Dim mfile2delete() As String = Directory.GetFiles(mFolder)
          ' mNum is the last index, so progress for 100 files runs from 0 / 99 to 99 / 99.
          mNum = UBound(mfile2delete)
          For j = 0 To UBound(mfile2delete)
            objStatusLabel.Text = mFolder & " を処理中です..." & "( " & j.ToString & " / " & mNum.ToString & " 件) "
            If j Mod 10 = 0 Then
              Application.DoEvents()
            End If

            mFile = mfile2delete(j)
            mDateFile = File.GetCreationTime(mFile)
            ' Creation time, not last write time, decides the age.
            If mDateNow > mDateFile Then
              File.Delete(mFile)
              mCnt = mCnt + 1
              ' Each deletion is followed by a 10 ms pause.
              System.Threading.Thread.Sleep(10)
            End If
          Next
        Catch ex As Exception
          mMsg = "ファイル削除に失敗しました." & mFile & "." & ex.Message
          LstErr.Items.Add(mMsg)
          mMsg = vbTab & "エラー:" & ex.Message
          LstErr.Items.Add(mMsg)
        End Try
      Next
    End If


    lstLog.Items.Add("■ログファイルの削除" & vbTab & Format(Now, "yyyy/MM/dd HH:mm:ss"))
    lstLog.Items.Add(vbTab & mCnt.ToString & " 件削除しました.")

    ' At the end the message label's visibility is set to bolCloseMessage, so the default False
    ' hides it.
    If bolOn Then
      lblMessage.Visible = bolCloseMessage
    End If

    objStatusLabel.Text = ""
    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Decides whether a server is excluded at datTimeNow and switches off, in the caller's record,
  ''' each check that has its exclusion flag set; returns failed when nothing checkable remains.
  ''' </summary>
  Private Function ChkServerInfo2OutOf(ByRef infSv As pinfServer, datTimeNow As DateTime) As eRetCode
    '------------------------------
    '対象外かどうかを見る.
    '戻値：eRetCode(failedならば、監視対象外.)
    '------------------------------
    Dim mRetCode As eRetCode = eRetCode.ok
    ' With Sunday as the first day, Weekday gives Sunday 1 through Saturday 7, which is what the
    ' day tests below compare with.
    Dim mWeekday As Integer = Weekday(datTimeNow, FirstDayOfWeek.Sunday)

    ' The time becomes an HHmm number, so 21:30 becomes 2130 and 09:05 becomes 905, comparable
    ' with OutOfTimeFromNum and OutOfTimeToNum.
    Dim mTimeNow As Integer = CInt(pIn2Number(Format(datTimeNow, "HHmm")))
    Dim bolTimeOn As Boolean = False '時間帯一致.
    Dim bolWeekOn As Boolean = False '曜日一致.
    Dim bolHit As Boolean = False

    '曜日判定(終日)
    If infSv.OutOfWeekMonAllTime.Checked And mWeekday = 2 Then
      ' All-day flags: today's flag alone makes the exclusion apply, whatever the time.
      bolWeekOn = True
    ElseIf infSv.OutOfWeekTuesAllTime.Checked And mWeekday = 3 Then
      bolWeekOn = True
    ElseIf infSv.OutOfWeekWednesAllTime.Checked And mWeekday = 4 Then
      bolWeekOn = True
    ElseIf infSv.OutOfWeekThursAllTime.Checked And mWeekday = 5 Then
      bolWeekOn = True
    ElseIf infSv.OutOfWeekFriAllTime.Checked And mWeekday = 6 Then
      bolWeekOn = True
    ElseIf infSv.OutOfWeekSaturAllTime.Checked And mWeekday = 7 Then
      bolWeekOn = True
    ElseIf infSv.OutOfWeekSunAllTime.Checked And mWeekday = 1 Then
      bolWeekOn = True
    End If

    '曜日判定(時間帯)
    If infSv.OutOfWeekMon.Checked And mWeekday = 2 Then
      ' Time-window flags: today's flag only enables the time check below.
      bolTimeOn = True
    ElseIf infSv.OutOfWeekTues.Checked And mWeekday = 3 Then
      bolTimeOn = True
    ElseIf infSv.OutOfWeekWednes.Checked And mWeekday = 4 Then
      bolTimeOn = True
    ElseIf infSv.OutOfWeekThurs.Checked And mWeekday = 5 Then
      bolTimeOn = True
    ElseIf infSv.OutOfWeekFri.Checked And mWeekday = 6 Then
      bolTimeOn = True
    ElseIf infSv.OutOfWeekSatur.Checked And mWeekday = 7 Then
      bolTimeOn = True
    ElseIf infSv.OutOfWeekSun.Checked And mWeekday = 1 Then
      bolTimeOn = True
    End If

    '時間帯判定
    If bolWeekOn Then
      ' An all-day match wins; otherwise the window is tested only when today has a time-window
      ' flag.
      bolHit = True
    ElseIf bolTimeOn Then
      ' Normal window, bounds inclusive: with 1200 to 1300, 12:00 and 13:00 both match and 13:01
      ' does not. Equal bounds land here and match only that one minute.
      If infSv.OutOfTimeFromNum <= infSv.OutOfTimeToNum Then
        '対象外：指定時刻開始≦指定時刻終了の場合
        If mTimeNow >= infSv.OutOfTimeFromNum Then
          ' Only reached when the start is not after the end.
          If mTimeNow <= infSv.OutOfTimeToNum Then
            bolHit = True
          End If
        End If
      ElseIf infSv.OutOfTimeFromNum >= infSv.OutOfTimeToNum Then
        '対象外：指定時刻開始＞指定時刻終了の場合(日跨ぎ)
        If mTimeNow >= infSv.OutOfTimeFromNum Then
          ' Overnight window: with 2200 to 0600, 23:15 matches on the first test, 05:00 on the
          ' second, and 12:00 on neither.
          bolHit = True
        Else
          If infSv.OutOfTimeToNum >= mTimeNow Then
            bolHit = True
          End If
        End If
      End If
    End If

    ' On a match, each check switches off only if its exclusion flag is set; a check already off
    ' stays off.
    If bolHit Then
      '対象外に該当. 該当した場合、対象外指定の監視項目をOFFにする.
      '毎日に該当する場合は、曜日判定をした後に, 時間帯で判定している.


      If infSv.FileShare.Checked Then infSv.FileShare.Checked = Not infSv.OutOfFileShare.Checked
      ' The remaining lines apply the same rule to FTP, HTTP, Oracle, Ping, POP3, SMTP and SQL
      ' Server.
      If infSv.Ftp.Checked Then infSv.Ftp.Checked = Not infSv.OutOfFtp.Checked
      If infSv.Http.Checked Then infSv.Http.Checked = Not infSv.OutOfHttp.Checked
      If infSv.Oracle.Checked Then infSv.Oracle.Checked = Not infSv.OutOfOracle.Checked
      If infSv.Ping.Checked Then infSv.Ping.Checked = Not infSv.OutOfPing.Checked
      If infSv.Pop3.Checked Then infSv.Pop3.Checked = Not infSv.OutOfPop3.Checked
      If infSv.SMTP.Checked Then infSv.SMTP.Checked = Not infSv.OutOfSmtp.Checked
      If infSv.SqlServer.Checked Then infSv.SqlServer.Checked = Not infSv.OutOfSqlServer.Checked

      ' Only these eight checks decide the result; CPU, MySQL and event log settings do not.
      ' Example: a server with only Ping on and OutOfPing set returns failed and is logged as
      ' excluded.
      If Not infSv.FileShare.Checked And Not infSv.Ftp.Checked And Not infSv.Http.Checked And _
              Not infSv.Oracle.Checked And Not infSv.Ping.Checked And Not infSv.Pop3.Checked And _
              Not infSv.SMTP.Checked And Not infSv.SqlServer.Checked Then
        '-----------対象外----------- チェックが一つもONにならない場合.
        mRetCode = eRetCode.failed
      End If
    End If

    Return mRetCode
  End Function

  ''' <summary>
  ''' Builds the text shown in the exclusion column: selected days, the time range, then either the
  ''' excluded checks or -AllStop.
  ''' </summary>
  Private Function GetOutOfString(infSv As pinfServer) As String
    '------------------------------
    'サーバー情報の監視対象外の文字列を取得する
    '引数：infSv
    '戻値：文字列
    '------------------------------
    Dim mRetString As String = ""
    Dim msStop As String = ""
    Dim mCntWeek As Integer = 0
    Dim mCntStop As Integer = 0
    Dim mCntOn As Integer = 0

    ' Time-window days come first, then all-day days marked (終日), each prefixed with a dot.
    If infSv.OutOfWeekMon.Checked Then
      mRetString = mRetString & ".月"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekTues.Checked Then
      mRetString = mRetString & ".火"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekWednes.Checked Then
      mRetString = mRetString & ".水"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekThurs.Checked Then
      mRetString = mRetString & ".木"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekFri.Checked Then
      mRetString = mRetString & ".金"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekSatur.Checked Then
      mRetString = mRetString & ".土"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekSun.Checked Then
      mRetString = mRetString & ".日"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekMonAllTime.Checked Then
      mRetString = mRetString & ".月(終日)"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekTuesAllTime.Checked Then
      mRetString = mRetString & ".火(終日)"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekWednesAllTime.Checked Then
      mRetString = mRetString & ".水(終日)"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekThursAllTime.Checked Then
      mRetString = mRetString & ".木(終日)"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekFriAllTime.Checked Then
      mRetString = mRetString & ".金(終日)"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekSaturAllTime.Checked Then
      mRetString = mRetString & ".土(終日)"
      mCntWeek = mCntWeek + 1
    End If
    If infSv.OutOfWeekSunAllTime.Checked Then
      mRetString = mRetString & ".日(終日)"
      mCntWeek = mCntWeek + 1
    End If

    ' With no day flags the day part is empty; otherwise the time range is always appended.
    If mCntWeek = 0 Then
      mRetString = ""
    Else
      ' mCntWeek counts both kinds of day flags, and a count of exactly 7 replaces the day list
      ' with 毎日.
      If mCntWeek = 7 Then
        mRetString = "毎日"
      End If
      ' The range uses the text fields OutOfTimeFrom and OutOfTimeTo.
      mRetString = mRetString & "[" & infSv.OutOfTimeFrom & "-" & infSv.OutOfTimeTo & "]"
    End If

    'stop
    msStop = " Stop("
    ' mCntStop counts enabled checks, mCntOn those of them with an exclusion flag; only enabled
    ' and excluded checks are named.
    If infSv.FileShare.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfFileShare.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-FileShare"
      End If
    End If


    If infSv.Ftp.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfFtp.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-Ftp"
      End If
    End If

    If infSv.Http.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfHttp.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-Http"
      End If
    End If
    If infSv.Oracle.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfOracle.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-Oracle"
      End If
    End If
    If infSv.Ping.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfPing.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-Ping"
      End If
    End If
    If infSv.Pop3.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfPop3.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-Pop3"
      End If
    End If
    If infSv.SqlServer.Checked Then
      mCntStop = mCntStop + 1
      If infSv.OutOfSqlServer.Checked Then
        mCntOn = mCntOn + 1
        msStop = msStop & "-SqlServer"
      End If
    End If

    ' Equal counts give -AllStop: Ping and HTTP on with only Ping excluded gives " Stop(-Ping)",
    ' both excluded gives -AllStop, and no enabled checks at all also gives -AllStop.
    If mCntStop = mCntOn Then
      msStop = "-AllStop"
    Else
      msStop = msStop & ")"
    End If

    mRetString = mRetString & msStop

    Return mRetString
  End Function

  ''' <summary>
  ''' Reads LstErr from, or writes it to, errDisp.log in the application folder.
  ''' </summary>
  Private Sub GetSaveErrlog(bolGetSave As eGetSave)
    '------------------------------
    'エラーログ一覧を読込保存し, errDisp.logファイルとする.
    '引数：bolGetSave
    '戻値：なし
    '------------------------------


    '設定ファイルを読み込む.
    Dim mBasePath As String = pGetPath2GalratecAppExeRoute() '基底パス(アプリのパス)
    Dim mPathFile As String = ""
    Dim mBuf As String = ""
    Dim i As Integer = 0

    ' The folder is created if missing before the file path is built.
    Call pCreatePath(mBasePath)
    mPathFile = pAdd_PathFile(mBasePath, "errDisp.log")

    ' Reading replaces the list contents; the file is Shift-JIS text, one entry per line.
    If bolGetSave = eGetSave.eGet Then
      LstErr.Items.Clear()
      LstErr.Sorted = False
      Dim mReader As StreamReader

      If File.Exists(mPathFile) Then
      Else
        Exit Sub
      End If

      '　ファイルオープン
      mReader = New StreamReader(mPathFile, System.Text.Encoding.GetEncoding("Shift-JIS"))

      ' ファイルを一行ずつ読み込み
      Try
        Do
          ' ReadLine returns Nothing at the end of the file, which ends the loop.
          mBuf = mReader.ReadLine()
          ' VB string comparison treats Nothing as empty, so blank lines and the final Nothing are
          ' not added.
          If mBuf <> "" Then
            LstErr.Items.Add(mBuf)
          End If
        Loop Until mBuf Is Nothing
        mReader.Close()
      Catch ex As Exception
      End Try

      ' Selecting the last entry scrolls the list to the newest error.
      Dim mCnt As Integer = LstErr.Items.Count
      If mCnt > 0 Then
        LstErr.SelectedIndex = mCnt - 1
      End If

    Else
      'ファイルがある場合は、これを削除して作り直す.
      Dim mWriter As StreamWriter
      ' The old file is deleted and rewritten; if it still exists after the delete attempt,
      ' nothing is written and the previous contents remain.
      If File.Exists(mPathFile) Then
        Try
          File.Delete(mPathFile)
        Catch ex As Exception
        End Try
        ' Leaving here keeps the last saved list rather than appending to it.
        If File.Exists(mPathFile) Then
          Exit Sub
        End If
      End If

      ' False opens the file for overwrite, in Shift-JIS like the reader.
      mWriter = New StreamWriter(mPathFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
      Try
        For i = 0 To LstErr.Items.Count - 1
          mBuf = pIn2String(LstErr.Items(i), False, "")
          ' Empty entries are skipped so the file matches what reading would rebuild.
          If mBuf.Length = 0 Then
            Continue For
          End If
          mWriter.WriteLine(mBuf)
        Next

        mWriter.Close()
      Catch ex As Exception
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Saves or restores the grid's NG state per server through errStat.log, one tab-separated line
  ''' of ServerID, status, NG count, first NG time and mail time.
  ''' </summary>
  Private Sub GetSaveErrStat(bolGetSave As eGetSave)
    '------------------------------
    '一覧表のエラー状態を読込保存し, errStat.logファイルとする.
    '引数：bolGetSave
    '戻値：なし
    '------------------------------
    Dim mBasePath As String = pGetPath2GalratecAppExeRoute() '基底パス(アプリのパス)
    Dim mPathFile As String = ""
    Dim mBuf As String = ""
    Dim mBufs() As String = Nothing
    Dim i As Integer = 0
    Dim mServerID As String = ""

    Call pCreatePath(mBasePath)
    ' Stored beside errDisp.log in the same application folder.
    mPathFile = pAdd_PathFile(mBasePath, "errStat.log")

    If bolGetSave = eGetSave.eGet Then

      Dim mReader As StreamReader

      If File.Exists(mPathFile) Then
      Else
        Exit Sub
      End If

      '　ファイルオープン
      mReader = New StreamReader(mPathFile, System.Text.Encoding.GetEncoding("Shift-JIS"))

      ' ファイルを一行ずつ読み込み
      Try
        Do
          mBuf = mReader.ReadLine()
          If mBuf <> "" Then
            ' Only lines with exactly five fields are applied; others are ignored.
            mBufs = mBuf.Split(vbTab)
            ' Rows are searched in grid order and the first row whose ServerID matches
            ' case-insensitively takes the values; lines for unknown servers change nothing.
            If mBufs.Length = 5 Then

              ' Lowercasing the key here and each row ID below makes the match case-insensitive.
              mBufs(0) = mBufs(0).ToLower
              For i = 0 To Spread.Rows.Count - 1
                mServerID = pIn2String(Spread(mCOL_SERVERID, i).Value, False, "")
                If mServerID.ToLower = mBufs(0) Then
                  'キー一致した場合.
                  Call SpreadSetCell(mCOL_稼働状態, i, mBufs(1), Color.White, Color.Red, True)
                  ' The restored status is drawn white on red; the NG count is written as read.
                  Spread(mCOL_NG回数, i).Value = mBufs(2)
                  ' The first NG time and mail time are restored only when they parse as dates, so
                  ' empty fields leave the cells blank.
                  If IsDate(mBufs(3)) Then Spread(mCOL_NG初回時間, i).Value = mBufs(3)
                  If IsDate(mBufs(4)) Then Spread(mCOL_SENDMAIL, i).Value = mBufs(4)
                  Exit For
                End If
              Next
            End If
          End If
        Loop Until mBuf Is Nothing
        mReader.Close()
      Catch ex As Exception
      End Try

      ' Selects the last LstErr entry, as GetSaveErrlog does.
      Dim mCnt As Integer = LstErr.Items.Count
      If mCnt > 0 Then
        LstErr.SelectedIndex = mCnt - 1
      End If

    Else
      'ファイルがある場合は、これを削除して作り直す.
      Dim mWriter As StreamWriter
      If File.Exists(mPathFile) Then
        Try
          File.Delete(mPathFile)
        Catch ex As Exception
        End Try
        If File.Exists(mPathFile) Then
          Exit Sub
        End If
      End If

      mWriter = New StreamWriter(mPathFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
      Try
        For i = 0 To Spread.Rows.Count - 1
          ' Only rows with a non-zero NG count are written, so servers without failures are absent
          ' from the file.
          If pIn2Number(Spread(mCOL_NG回数, i).Value) = 0 Then
            Continue For
          End If
          ' Field order here must match the indexes read back above.
          mBuf = pIn2String(Spread(mCOL_SERVERID, i).Value, False, "")
          mBuf = mBuf & vbTab & pIn2String(Spread(mCOL_稼働状態, i).Value, False, "")
          mBuf = mBuf & vbTab & pIn2String(Spread(mCOL_NG回数, i).Value, False, "")
          mBuf = mBuf & vbTab & pIn2String(Spread(mCOL_NG初回時間, i).Value, False, "")
          mBuf = mBuf & vbTab & pIn2String(Spread(mCOL_SENDMAIL, i).Value, False, "")
          If mBuf.Length = 0 Then
            Continue For
          End If
          mWriter.WriteLine(mBuf)
        Next

        mWriter.Close()

      Catch ex As Exception
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Writes the closing logs, sends the stop notice and removes the start-state file.
  ''' </summary>
  Private Sub FormClose2Log(strCloseMode As String, bolDelLog As Boolean)
    '------------------------------
    '終了時処理
    '引数：strCloseMode
    '引数：bolDelLog
    '戻値：なし
    '------------------------------
    Timer1.Enabled = False

    ' pAppClose runs only for user and external closes, not for a Windows shutdown.
    If bolDelLog Then
      Call pAppClose()
    End If

    lblMessage.Text = "終了処理中です...."
    lblMessage.BackColor = Color.BlueViolet
    lblMessage.Visible = True
    lblMessage.ForeColor = Color.Red
    objStatusLabel.Text = "終了処理中...."
    Application.DoEvents()


    ' The closing line is added to each list before pPutLog writes that list to its log folder.
    lstLog.Items.Add("■アプリケーション終了(" & strCloseMode & ")" & vbTab & Format(Now, "yyyy/MM/dd HH:mm:ss"))
    Call pPutLog(lstLog, pGetPath2LogTrn(), pFILEHEADER_LOGTRN, True, True)
    LstErr.Items.Add("■アプリケーション終了(" & strCloseMode & ")" & vbTab & Format(Now, "yyyy/MM/dd HH:mm:ss"))
    Call pPutLog(LstErr, pGetPath2LogErr(), pFILEHEADER_LOGERR, True, True)

    lblMessage.Text = "終了処理中です....(メール終了通知送信中)"
    Application.DoEvents()
    ' The stop notice uses the cached settings, so no settings file is read during shutdown.
    Call SendMail2StartEnd(eMode.eStop, False)

    lblMessage.Text = "終了処理中です....(アプリログ作成中)"
    Application.DoEvents()
    Call pPutAppLog("■正常終了(" & strCloseMode & ")■")

    lblMessage.Text = "終了処理中です....(状態ファイル削除中)"
    Application.DoEvents()

    ' Removing the start-state file last means any earlier failure leaves it behind, and the next
    ' Load then sends the abnormal-end notice.
    Call pAppStartFileDel()
  End Sub

  ''' <summary>
  ''' Loads the CPU sample files from the temp log folder into the R_CPU table of the MDB, deleting
  ''' each file after its rows are inserted.
  ''' </summary>
  Private Function SaveMDBtoCPU() As eRetCode
    '------------------------------
    'CPUログのデータを集計用MDBに移し変える.
    '引数：なし
    '戻値：eRetCode
    '備考：
    '------------------------------
    Dim mRetCode As eRetCode = eRetCode.failed

    Dim mFile As String = pGetFileMDB() 'cpulog.mdb
    Dim mFilePath As String = pGetPath2TempAppLog()
    ' Only files whose names start with pFILE_KEY_TYPEPERF and end in .txt are taken.
    Dim mfile2Save() As String = Directory.GetFiles(mFilePath, pFILE_KEY_TYPEPERF & "*.txt")
    Dim i As Integer = 0
    Dim j As Integer = 0
    Dim mCTypePerf As New clsTypePerf

    '作業変数
    Dim mUserInf As clsWatcher.pUserPass
    Dim mCnt As Integer = 0
    Dim mbolOk As Boolean = False
    Dim mMsgErr As String = ""
    Dim mMsg As String = ""
    '-------------------接続オブジェクト-------------------
    Dim mCommand As OleDb.OleDbCommand = Nothing
    Dim mCN As OleDb.OleDbConnection = Nothing
    '-------------------接続オブジェクト--------------------

    pRetVal = pOLEDBConnectDB(mFile, mCN, "", "", False)
    ' Without a connection nothing is processed and failed is returned after logging to LstErr.
    If pRetVal = eRetCode.failed Then
      mMsgErr = "MDBに接続できませんでした."
      Call pAddListBoxItem(mMsgErr, LstErr, False, False, True, False, False, False, True)
      Return mRetCode
    End If


    Try
      '存在しない場合
      If mfile2Save.Length = 0 Then
      Else
        mUserInf.Num = 999
        mUserInf.bolSetCPUInfo = True

        mCommand = New OleDb.OleDbCommand
        mCommand.Connection = mCN
        For i = 0 To mfile2Save.Length - 1
          ' Each file is parsed into mUserInf; a file that cannot be parsed is skipped and left in
          ' the folder.
          mbolOk = mCTypePerf.pAnalyzeTypePerfLogCPU(mfile2Save(i), mUserInf)

          '解析できなければ、処理をスキップする.
          If mbolOk = False Then
            Continue For
          End If
          ' A file reporting intRecCount 0 is also skipped and left in place.
          If mUserInf.intRecCount = 0 Then
            Continue For
          End If

          ' intRecCount is the last sample index, so the count stored in サンプル数 is one more: 59
          ' gives 60 rows, each carrying 60.
          mCnt = mUserInf.intRecCount + 1

          '----------全件をMDBに追加----------
          For j = 0 To mUserInf.intRecCount
            mMsg = " InSert Into R_CPU ( "
            mMsg = mMsg & " IPADDRESS"
            mMsg = mMsg & " ,CPU使用率"
            mMsg = mMsg & " ,取得時間"
            mMsg = mMsg & " ,CPU使用率平均"
            mMsg = mMsg & " ,CPU使用率最大"
            mMsg = mMsg & " ,サンプル数"
            mMsg = mMsg & " ) Values ("
            mMsg = mMsg & "  ?"
            mMsg = mMsg & " , ?"
            mMsg = mMsg & " , ?"
            mMsg = mMsg & " , ?"
            mMsg = mMsg & " , ?"
            mMsg = mMsg & " , ?"
            mMsg = mMsg & " ) "

            ' OleDb binds ? markers by position, so the parameters must be added in the column
            ' order of the statement.
            mCommand.CommandText = mMsg
            mCommand.Parameters.Clear()
            mCommand.Parameters.AddWithValue("IPADDRESS", If(mUserInf.strIp, ""))
            mCommand.Parameters.AddWithValue("CPU使用率", mUserInf.sgnCPU(j))
            ' Formatting to seconds and parsing back drops fractions of a second before the value
            ' is stored as a date.
            mCommand.Parameters.Add("取得時間", OleDb.OleDbType.Date).Value = CDate(Format(mUserInf.datCPUDateTime(j), "yyyy/MM/dd HH:mm:ss"))
            mCommand.Parameters.AddWithValue("CPU使用率平均", mUserInf.sgnCPUAvg)
            mCommand.Parameters.AddWithValue("CPU使用率最大", mUserInf.sgnCPUMax)
            mCommand.Parameters.AddWithValue("サンプル数", mCnt)
            mCommand.ExecuteNonQuery()
          Next

          ' The file is deleted only after all its rows were inserted; an exception jumps to the
          ' Catch and leaves this and all later files for the next pass.
          Call pFileDelete(mfile2Save(i), "")

        Next

        mRetCode = eRetCode.ok

      End If

      '-------------------接続オブジェクト-------------------
      mCN.Close()
      '-------------------接続オブジェクト-------------------


    Catch ex As Exception
      ' The connection is closed on the error path as on the normal one.
      mCN.Close()
      mMsgErr = "SaveMDBtoCPU.で処理エラーがありました." & ex.Message
      Call pAddListBoxItem(mMsgErr, LstErr, False, False, True, False, False, False, True)
    End Try

    Return mRetCode
  End Function

  ''' <summary>
  ''' Reconciles the grid with the server definition files: new IDs get a row, rows whose name,
  ''' role, system, address, stop state or checks changed are rewritten, and column visibility
  ''' follows the checks in use.
  ''' </summary>
  Private Function SpreadSetServerInfo(Optional ByVal bolSpreadIni As Boolean = False) As eRetCode
    '------------------------------
    ')スプレッドにサーバー情報設定
    '引数：bolSpreadIni(Trueなら一覧表を初期化する)
    '戻値：eRetCode
    '------------------------------
    Dim mRetCode As eRetCode = eRetCode.failed

    Dim i As Integer = 0
    Dim j As Integer = 0
    Dim mPath As String = pGetPath2ServerInfo()

    Dim mInf As New pinfServer
    Dim mInfSp As New pinfServer               '一覧表に表示する監視項目
    Dim mMsg As String = ""
    Dim mRowIdx As Integer = 0
    Dim mInfSpread() As pInfSpread = Nothing   'already 一覧表にある情報
    Dim mInfSpreadMax As Integer = -1 'already 一覧表にある数

    Dim mBoSpreadChange As Boolean = False '一覧表に比較対象あり
    Dim mBoSpreadNew As Boolean = False '新規追加
    Dim mboServerChange As Boolean = False 'サーバー情報変更

    '比較項目------開始――
    Dim mStrName As String = ""     'サーバー名
    Dim mStrIpAddr As String = ""   'mIpAddr
    Dim mStrYakuwari As String = ""  'Yakuwari
    Dim mServerid As String = ""   'Server ID
    Dim mSystemName As String = ""   'SystemName
    '比較項目------終了――

    Dim mCntAll As Integer = -1   '登録件数全件
    Dim mVerOutOf As String = ""

    '一覧表チェック用Class :: pInfSpread 初期化
    ReDim mInfSpread(0)

    lblSpreadNum.Text = ""
    ' The parameter has the same name as the field and hides it here; SpreadIni clears all rows
    ' and columns and rebuilds them.
    If bolSpreadIni Then
      '一応一覧表リセット
      Call SpreadIni()
    End If

    'スプレッドの中を取得する
    If Spread.RowCount = 0 Then
      mBoSpreadChange = False
    Else
      ' A snapshot of existing rows, all texts lowercased; it fails when no row has a positive ID,
      ' and then every server is treated as new.
      pRetVal = SpreadGetServerInfo(mInfSpread)
      If pRetVal = eRetCode.failed Then
      Else
        mBoSpreadChange = True
        mInfSpreadMax = UBound(mInfSpread)
      End If
    End If

    Try
      ' Column autosizing is off while rows are written and set again for the name and role
      ' columns after the loop.
      Spread.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

      '定義ファイルの中身取得
      Dim mfile() As String = Directory.GetFiles(mPath)
      ' mCntAll is the last index of the file list and later becomes the row count shown in
      ' lblSpreadNum.
      mCntAll = UBound(mfile)
      For i = 0 To mCntAll
        '■初期設定☆
        mBoSpreadNew = True
        mboServerChange = False
        mInf.filename = mfile(i).ToString

        ' Files that fail to load are skipped without adding or changing a row.
        pRetVal = pGetSaveServerInfo(eGet.eGet, mInf, mMsg)
        If pRetVal = eRetCode.failed Then
          Continue For
        End If
        '比較項目
        mStrName = LCase(mInf.ServerName)
        ' Texts are lowercased so they compare with the lowercased snapshot, making case-only
        ' edits invisible.
        mStrYakuwari = LCase(mInf.Yakuwari)
        mStrIpAddr = LCase(mInf.IpAddr)
        mServerid = mInf.ServerId.ToString
        mSystemName = LCase(mInf.SystemName)

        '一覧表の情報と比較する.
        If mBoSpreadChange = False Then
        Else

          ' The snapshot is scanned for this ServerID; mRowIdx is the grid row of the match.
          For j = 0 To mInfSpreadMax

            '一度登録してあるサーバーの場合
            If mServerid = mInfSpread(j).ServerId Then
              ' A match means the row is updated rather than added.
              mBoSpreadNew = False '既存なのでFALSE
              mRowIdx = mInfSpread(j).SpreadRowNo

              '　監視停止かどうか
              If mInf.StopWatch.Checked = False Then
                '監視停止から再開
                If mInfSpread(j).Status = pMSG_監視停止 Then
                  ' A status change is flagged only when stopping or resuming differs from what
                  ' the grid shows.
                  mboServerChange = True
                End If
              ElseIf mInf.StopWatch.Checked = True Then
                '監視停止へ変更
                If mInfSpread(j).Status <> pMSG_監視停止 Then
                  mboServerChange = True
                End If
              End If

              'サーバー名確認
              If mStrName <> mInfSpread(j).ServerName Then
                mboServerChange = True
              End If

              '役割確認
              If mStrYakuwari <> mInfSpread(j).Part Then
                mboServerChange = True
              End If

              'システム名
              If mSystemName <> mInfSpread(j).SystemName Then
                mboServerChange = True
              End If

              'アドレス確認
              If mStrIpAddr <> mInfSpread(j).Addr Then
                mboServerChange = True
              End If

              '監視項目確認
              If mInf.Ftp.Checked <> mInfSpread(j).Ftp Then
                ' The ElseIf chain stops at the first difference; only FTP, HTTP, Ping, POP3,
                ' SMTP, Oracle, SQL Server and MySQL are compared here.
                mboServerChange = True
              ElseIf mInf.Http.Checked <> mInfSpread(j).Http Then
                mboServerChange = True
              ElseIf mInf.Ping.Checked <> mInfSpread(j).Ping Then
                mboServerChange = True
              ElseIf mInf.Pop3.Checked <> mInfSpread(j).Pop3 Then
                mboServerChange = True
              ElseIf mInf.SMTP.Checked <> mInfSpread(j).SMTP Then
                mboServerChange = True
              ElseIf mInf.Oracle.Checked <> mInfSpread(j).Oracle Then
                mboServerChange = True
              ElseIf mInf.SqlServer.Checked <> mInfSpread(j).SqlServer Then
                mboServerChange = True
              ElseIf mInf.MySql.Checked <> mInfSpread(j).mySql Then
                mboServerChange = True

              End If

              Exit For
            End If
          Next
        End If

        '追加されたサーバー
        If mBoSpreadNew Then
          ' Rows.Add writes ROW_ plus the ID into the first column, and the next line replaces it
          ' with the server name.
          Spread.Rows.Add("ROW_" & mInf.ServerId.ToString)
          mRowIdx = Spread.RowCount - 1
          Spread(mCOL_サーバー名, mRowIdx).Value = mInf.ServerName.ToString
          Spread(mCOL_SERVERID, mRowIdx).Value = mInf.ServerId.ToString
          '監視停止グレー色設定.
          If mInf.StopWatch.Checked Then
            Call SpreadSetCell(mCOL_稼働状態, mRowIdx, pMSG_監視停止, Color.Blue, Color.DarkGray, True)
          End If

        ElseIf mboServerChange Then
          ' A changed row is recoloured: grey for stopped, otherwise the status cell is cleared to
          ' black on white.
          If mInf.StopWatch.Checked Then
            Call SpreadSetCell(mCOL_稼働状態, mRowIdx, pMSG_監視停止, Color.Blue, Color.DarkGray, True)
          Else
            Call SpreadSetCell(mCOL_稼働状態, mRowIdx, "", Color.Black, Color.White, True)
          End If

        End If

        '新規追加または, サーバー情報が変更してある場合.
        If mBoSpreadNew Or mboServerChange Then
          Spread(mCOL_サーバー名, mRowIdx).Value = pIn2String(mInf.ServerName, False, "")
          Spread(mCOL_役割, mRowIdx).Value = pIn2String(mInf.Yakuwari, False, "")
          Spread(mCOL_システム名, mRowIdx).Value = pIn2String(mInf.SystemName, False, "")
          ' The address column shows the URL when HTTP is checked and a URL is set, and the IP
          ' address otherwise.
          If mInf.Http.Checked Then
            If IsNull(mInf.Http.http, True) Then
              Spread(mCOL_アドレス, mRowIdx).Value = pIn2String(mInf.IpAddr, False, "")
            Else
              Spread(mCOL_アドレス, mRowIdx).Value = pIn2String(mInf.Http.http, False, "")
            End If
          Else
            Spread(mCOL_アドレス, mRowIdx).Value = pIn2String(mInf.IpAddr, False, "")
          End If

          Spread(mCOL_FILESHARE, mRowIdx).Value = GetChecked2Mark(mInf.FileShare.Checked)
          Spread(mCOL_FTP, mRowIdx).Value = GetChecked2Mark(mInf.Ftp.Checked)
          Spread(mCOL_HTTP, mRowIdx).Value = GetChecked2Mark(mInf.Http.Checked)
          Spread(mCOL_PING, mRowIdx).Value = GetChecked2Mark(mInf.Ping.Checked)
          Spread(mCOL_POP3, mRowIdx).Value = GetChecked2Mark(mInf.Pop3.Checked)
          Spread(mCOL_SMTP, mRowIdx).Value = GetChecked2Mark(mInf.SMTP.Checked)
          Spread(mCOL_CPU, mRowIdx).Value = GetChecked2Mark(mInf.CPU.Checked)
          Spread(mCOL_ORACLE, mRowIdx).Value = GetChecked2Mark(mInf.Oracle.Checked)
          Spread(mCOL_SQLSERVER, mRowIdx).Value = GetChecked2Mark(mInf.SqlServer.Checked)
          Spread(mCOL_MYSQL, mRowIdx).Value = GetChecked2Mark(mInf.MySql.Checked)
          Spread(mCOL_EVENTLOG, mRowIdx).Value = GetChecked2Mark(mInf.EventLog.Checked)

          ' The exclusion column is empty unless the exclusion schedule is switched on.
          If mInf.OutOfOn.Checked = False Then
            mVerOutOf = ""
          Else
            mVerOutOf = GetOutOfString(mInf)
          End If
          Spread(mCOL_監視対象外, mRowIdx).Value = mVerOutOf
        End If

        ' mInfSp collects checks from every server read in this pass, changed or not. The column
        ' visibility set below depends on all of them.
        If mInf.FileShare.Checked Then mInfSp.FileShare.Checked = True
        If mInf.Ftp.Checked Then mInfSp.Ftp.Checked = True
        If mInf.Http.Checked Then mInfSp.Http.Checked = True
        If mInf.Ping.Checked Then mInfSp.Ping.Checked = True
        If mInf.Pop3.Checked Then mInfSp.Pop3.Checked = True
        If mInf.SMTP.Checked Then mInfSp.SMTP.Checked = True
        If mInf.CPU.Checked Then mInfSp.CPU.Checked = True
        If mInf.Oracle.Checked Then mInfSp.Oracle.Checked = True
        If mInf.SqlServer.Checked Then mInfSp.SqlServer.Checked = True
        If mInf.MySql.Checked Then mInfSp.MySql.Checked = True
        If mInf.EventLog.Checked Then mInfSp.EventLog.Checked = True

      Next

      '表示するかどうか
      Spread.Columns(mCOL_FILESHARE).Visible = mInfSp.FileShare.Checked
      ' A check column stays visible only if some server loaded in this pass uses that check.
      Spread.Columns(mCOL_FTP).Visible = mInfSp.Ftp.Checked
      Spread.Columns(mCOL_HTTP).Visible = mInfSp.Http.Checked
      Spread.Columns(mCOL_PING).Visible = mInfSp.Ping.Checked
      Spread.Columns(mCOL_POP3).Visible = mInfSp.Pop3.Checked
      Spread.Columns(mCOL_SMTP).Visible = mInfSp.SMTP.Checked
      Spread.Columns(mCOL_CPU).Visible = mInfSp.CPU.Checked
      Spread.Columns(mCOL_ORACLE).Visible = mInfSp.Oracle.Checked
      Spread.Columns(mCOL_SQLSERVER).Visible = mInfSp.SqlServer.Checked
      Spread.Columns(mCOL_MYSQL).Visible = mInfSp.MySql.Checked
      Spread.Columns(mCOL_EVENTLOG).Visible = mInfSp.EventLog.Checked


      ' Name and role columns widen to their longest cell.
      Spread.Columns(mCOL_サーバー名).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells '幅を最長にする
      Spread.Columns(mCOL_役割).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells '幅を最長にする

      ' Sorting by name after every reconcile moves rows, which is why row numbers are reread from
      ' the grid each time instead of being kept.
      Spread.Sort(Spread.Columns(mCOL_サーバー名), System.ComponentModel.ListSortDirection.Ascending)


    Catch ex As Exception

    End Try

    ' The count includes files that failed to load; if the folder could not be read, the label
    ' stays empty.
    If mCntAll >= 0 Then
      mCntAll = mCntAll + 1
      lblSpreadNum.Text = mCntAll.ToString
    End If
    Return mRetCode
  End Function

  ''' <summary>
  ''' Builds a list of grid rows that carry a positive ServerID, with lowercased texts, check flags
  ''' and the current row index.
  ''' </summary>
  Private Function SpreadGetServerInfo(ByRef rInf() As pInfSpread) As eRetCode
    '------------------------------
    '●スプレッドの中を取得する
    '概要：一覧表に登録してあるサーバーリストを作成
    '戻値：eRetCode
    '備考：
    '------------------------------
    Dim mRetcode As eRetCode = eRetCode.failed
    Dim i As Integer = 0
    Dim mWork As String = ""
    Dim mCnt As Integer = -1

    lblMessage.Text = "サーバー情報取得中です..."
    lblMessage.BackColor = Color.Yellow
    lblMessage.ForeColor = Color.Blue
    lblMessage.Visible = True
    objStatusLabel.Text = lblMessage.Text
    Application.DoEvents()

    For i = 0 To Spread.Rows.Count - 1

      ' Rows without a positive numeric ID are left out of the list.
      mWork = pIn2String(Spread(mCOL_SERVERID, i).Value, False, "")
      If pIn2Number(mWork) > 0 Then
        mCnt = mCnt + 1
        ' The array grows by one per kept row; mCnt is the last filled index.
        ReDim Preserve rInf(mCnt)

        '----------サーバーID----------
        rInf(mCnt).ServerId = mWork

        '----------サーバー名----------
        mWork = pIn2String(Spread(mCOL_サーバー名, i).Value, False, "")
        ' Texts are lowercased so the comparisons in SpreadSetServerInfo ignore case.
        rInf(mCnt).ServerName = LCase(mWork)

        '----------状態(監視中・停止中)----------
        mWork = pIn2String(Spread(mCOL_稼働状態, i).Value, False, "")
        rInf(mCnt).Status = LCase(mWork)

        '----------役割----------
        mWork = pIn2String(Spread(mCOL_役割, i).Value, False, "")
        rInf(mCnt).Part = LCase(mWork)

        '----------システム名----------
        mWork = pIn2String(Spread(mCOL_システム名, i).Value, False, "")
        rInf(mCnt).SystemName = LCase(mWork)

        '----------IPアドレス----------
        mWork = pIn2String(Spread(mCOL_アドレス, i).Value, False, "")
        rInf(mCnt).Addr = LCase(mWork)


        '----------以下は確認項目----------
        mWork = pIn2String(Spread(mCOL_FILESHARE, i).Value, False, "")
        ' A check counts as on when its cell is not empty, which matches the "-" written by
        ' GetChecked2Mark.
        If Not IsNull(mWork, True) Then
          rInf(mCnt).Share = True
        End If

        mWork = pIn2String(Spread(mCOL_FTP, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).Ftp = True
        End If

        mWork = pIn2String(Spread(mCOL_HTTP, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).Http = True
        End If

        mWork = pIn2String(Spread(mCOL_PING, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).Ping = True
        End If

        mWork = pIn2String(Spread(mCOL_POP3, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).Pop3 = True
        End If

        mWork = pIn2String(Spread(mCOL_ORACLE, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).Oracle = True
        End If

        mWork = pIn2String(Spread(mCOL_SQLSERVER, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).SqlServer = True
        End If

        mWork = pIn2String(Spread(mCOL_SMTP, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).SMTP = True
        End If


        mWork = pIn2String(Spread(mCOL_CPU, i).Value, False, "")
        If Not IsNull(mWork, True) Then
          rInf(mCnt).CPU = True
        End If

        ' The row index is valid only until the grid is next sorted or changed.
        rInf(mCnt).SpreadRowNo = i
      End If
    Next

    ' ok means at least one row was collected.
    If mCnt > -1 Then
      mRetcode = eRetCode.ok
    End If

    lblMessage.Visible = False
    lblMessage.Text = ""
    objStatusLabel.Text = ""

    Return mRetcode
  End Function

  ''' <summary>
  ''' Builds the grid columns from scratch, sets their widths and alignment, and freezes the leading
  ''' columns.
  ''' </summary>
  Private Sub SpreadIni()
    '------------------------------
    'スプレッドの初期化
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mStr As String = ""
    ' A Graphics object is used to measure header text in the form's font.
    Dim objGraphics As Graphics = Me.CreateGraphics
    Dim mDefaultWidth As Integer

    '一度やっていれば、やらない.
    If bolSpreadIni Then Exit Sub
    ' Set for the duration of the rebuild so cell-change events and re-entry are ignored.
    bolSpreadIni = True

    ' No blank new-row line, and cells change only from code.
    Spread.AllowUserToAddRows = False
    Spread.EditMode = DataGridViewEditMode.EditProgrammatically
    Spread.RowTemplate.Height = 25
    Spread.RowTemplate.MinimumHeight = 20
    Spread.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
    Spread.ColumnHeadersHeight = 45
    Spread.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    ' Clearing rows and columns first lets SpreadIni be called again without duplicate columns.
    Spread.RowCount = 0
    Spread.Columns.Clear() '再初期化時に列が重複しないように


    ' Columns are added in the order of the mCOL_ constants.
    Spread.Columns.Add("COL_" & mCOL_サーバー名.ToString, "サーバー名")
    Spread.Columns.Add("COL_" & mCOL_役割.ToString, "役 割")
    Spread.Columns.Add("COL_" & mCOL_システム名.ToString, "システム名")
    Spread.Columns.Add("COL_" & mCOL_アドレス.ToString, "アドレス")
    Spread.Columns.Add("COL_" & mCOL_稼働状態.ToString, "稼働" & vbNewLine & "状態")
    Spread.Columns.Add("COL_" & mCOL_NG回数.ToString, "NG" & vbNewLine & "回数")
    Spread.Columns.Add("COL_" & mCOL_NG初回時間.ToString, "NG" & vbNewLine & "初回時間")
    Spread.Columns.Add("COL_" & mCOL_FILESHARE.ToString, "File" & vbNewLine & "Share")
    Spread.Columns.Add("COL_" & mCOL_FTP.ToString, "FTP")
    Spread.Columns.Add("COL_" & mCOL_HTTP.ToString, "HTTP")
    Spread.Columns.Add("COL_" & mCOL_PING.ToString, "PING")
    Spread.Columns.Add("COL_" & mCOL_POP3.ToString, "POP3")
    Spread.Columns.Add("COL_" & mCOL_SMTP.ToString, "SMTP")
    Spread.Columns.Add("COL_" & mCOL_CPU.ToString, "CPU")
    Spread.Columns.Add("COL_" & mCOL_ORACLE.ToString, "Oracle")
    Spread.Columns.Add("COL_" & mCOL_SQLSERVER.ToString, "Sql" & vbNewLine & "Server")
    Spread.Columns.Add("COL_" & mCOL_MYSQL.ToString, "My" & vbNewLine & "Sql")
    Spread.Columns.Add("COL_" & mCOL_EVENTLOG.ToString, "Event" & vbNewLine & "Log")
    Spread.Columns.Add("COL_" & mCOL_HARD.ToString, "Hardware")
    Spread.Columns.Add("COL_" & mCOL_SENDMAIL.ToString, "メール" & vbNewLine & "送信時間")
    Spread.Columns.Add("COL_" & mCOL_取得日時.ToString, "取得日時")
    Spread.Columns.Add("COL_" & mCOL_監視対象外.ToString, "監視対象外設定")
    Spread.Columns.Add("COL_" & mCOL_SERVERID.ToString, "ServerID")


    ' Narrow check columns get the width of four full-width characters in the form's font.
    mDefaultWidth = objGraphics.MeasureString("ああああ", Me.Font).Width

    '見出しの幅に２文字分足した幅を既定としている.
    For Each objTmp As DataGridViewColumn In Spread.Columns
      ' Only the four text columns can be sorted by clicking a header.
      Select Case objTmp.Index
        Case mCOL_サーバー名, mCOL_役割, mCOL_システム名, mCOL_アドレス
          objTmp.SortMode = DataGridViewColumnSortMode.Automatic
        Case Else
          objTmp.SortMode = DataGridViewColumnSortMode.NotSortable
      End Select
      ' Each column starts at its header text width plus two full-width characters.
      mStr = Spread.Columns(objTmp.Index).HeaderCell.Value & "ああ"
      objTmp.Width = objGraphics.MeasureString(mStr, Me.Font).Width
      Select Case objTmp.Index
        ' HARD and ServerID are hidden; ServerID still holds the key that every row lookup reads.
        Case mCOL_HARD, mCOL_SERVERID
          objTmp.Resizable = DataGridViewTriState.NotSet
          objTmp.Visible = False
        ' Status, NG count and check columns use the narrow width and centred text.
        Case mCOL_稼働状態, mCOL_NG回数, mCOL_FILESHARE, mCOL_FTP, mCOL_HTTP, mCOL_PING, mCOL_POP3, mCOL_SMTP, mCOL_CPU, mCOL_ORACLE, mCOL_SQLSERVER, mCOL_MYSQL, mCOL_EVENTLOG
          objTmp.Width = mDefaultWidth
          Spread.Columns(objTmp.Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Case mCOL_監視対象外
          ' Exclusion, name, system and address columns get 1.25 times the header-based width.
          objTmp.Width = objGraphics.MeasureString(mStr, Me.Font).Width * 1.25
          Spread.Columns(objTmp.Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Case mCOL_サーバー名
          objTmp.Width = objGraphics.MeasureString(mStr, Me.Font).Width * 1.25
        Case mCOL_システム名, mCOL_アドレス
          objTmp.Width = objGraphics.MeasureString(mStr, Me.Font).Width * 1.25
        Case Else
          Spread.Columns(objTmp.Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
      End Select
    Next
    objGraphics.Dispose()

    ' Freezing the status column also freezes every column to its left, so name through status
    ' stay put when scrolling sideways.
    Spread.Columns(mCOL_稼働状態).Frozen = True


    ' Cleared so cell-change events and later rebuilds work again.
    bolSpreadIni = False
  End Sub

  ''' <summary>
  ''' Sets one grid cell's colours and, when bolPut is True, its text.
  ''' </summary>
  Private Sub SpreadSetCell(intCol As Integer, intRow As Integer, strPut As String, lngForeColor As Color, lngBackColor As Color, Optional bolPut As Boolean = True)
    '------------------------------
    '一覧表の該当セルに値・色を付ける.
    '引数：intCol
    '引数：intRow
    '引数：strPut
    '引数：lngForeColor
    '引数：lngBackColor
    '引数：bolPut (Optional) - Trueなら、値を設定する.
    '戻値：なし
    '------------------------------
    If bolPut Then
      ' With bolPut False only the colours change and the text is kept.
      Spread(intCol, intRow).Value = strPut
    End If
    Spread(intCol, intRow).Style.ForeColor = lngForeColor
    Spread(intCol, intRow).Style.BackColor = lngBackColor
  End Sub

  ''' <summary>
  ''' Turns a check flag into grid text: the mark when on, an empty string when off.
  ''' </summary>
  Private Function GetChecked2Mark(bolChecked As Boolean, Optional strOnMark As String = "-") As String
    '------------------------------
    'チェックをスプレッド表示用に文字列化
    '引数：bolChecked
    '引数：strOnMark
    '戻値：文字列
    '------------------------------
    If bolChecked Then
      ' SpreadGetServerInfo treats any non-empty cell as on, so another mark passed here reads
      ' back the same way.
      Return strOnMark
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Writes one check result into a grid cell and reports whether it was a failure, appending the
  ''' check name to rMsg when it was.
  ''' </summary>
  Private Function SpreadSetStatMoji(intCol As Integer, intRow As Integer, strIn As String, strCheckName As String, ByRef rMsg As String) As Boolean
    '------------------------------
    '調査ログを元に、ステータス状態をスプレッドに記載と色分け.
    '引数：intCol
    '引数：intRow
    '引数：strIn
    '引数：strCheckName  --異常サーバーのメッセージ用
    'rMsg
    '戻値：Boolean  --異常か.
    '備考：
    '------------------------------
    Dim mOutChar As String = ""
    Dim mbolNg As Boolean = False
    Dim lngColor As Color = Color.White
    Dim lngBack As Color = Color.Black
    Dim mStr As String = LCase(strIn)

    ' The comparison is case-insensitive: ok or OK gives ○, ng gives ×, anything else, including
    ' empty, clears the cell.
    Select Case mStr
      Case "ok"
        mOutChar = "○"
      ' A failure is drawn white on red and adds "-" and the check name to the caller's message.
      Case "ng"
        mOutChar = "×"
        lngColor = Color.Red
        lngBack = Color.White
        rMsg = rMsg & "-" & strCheckName
        mbolNg = True
      Case Else
        mOutChar = ""

    End Select

    ' The colour arguments are passed swapped, so ok cells end up black text on white and ng cells
    ' white text on red.
    SpreadSetCell(intCol, intRow, mOutChar, lngBack, lngColor, True)

    Return mbolNg
  End Function

  ''' <summary>
  ''' Imports each result file from the temp log folder into its grid row, updates NG counts,
  ''' decides which failures and recoveries to mail, sends one combined mail, then backs up or
  ''' deletes the files.
  ''' </summary>
  Private Function SpreadSetWatcherStat() As eRetCode
    '------------------------------
    '一覧表に、調査結果を書き込む.
    '引数：なし
    '戻値：eRetCode
    '------------------------------
    Dim mRetCode As eRetCode = eRetCode.failed
    Dim mFilePath As String = pGetPath2TempAppLog()
    Dim i As Integer = 0
    Dim j As Integer = 0
    Dim mRowIdx As Integer = 0
    Dim mFile As String = ""
    Dim mKey As String = ""
    Dim mKeyNo As Integer = 0
    Dim mServerId As String = ""
    Dim mInf As New pInfSpread
    Dim mNowSpr As New pInfSpread
    Dim mInfSpread() As pInfSpread
    Dim mInfSpreadMax As Integer = 0
    Dim mNgNum As Integer = 0
    Dim strMsg As String = ""
    Dim mbolRowNg As Boolean = False
    Dim mbolStatNg As Boolean = False
    Dim mBoNg As Boolean = False
    Dim mCheck As String = ""
    Dim strServer() As String
    Dim mCntFile As Integer = -1
    Dim mCntErr As Integer = 0
    Dim mCntNgMail As Integer = -1
    Dim mCntOkMail As Integer = -1
    Dim mNowSend As String = ""
    Dim mMinutes As Integer = 0
    Dim mCntSendNg As Integer = 0
    Dim mMinutesNg As Integer = 0
    Dim mbolOkMail As Boolean = True
    Dim strNgRow() As String
    Dim strOkRow() As String
    Dim strNgRowIdx() As String
    Dim strOkRowIdx() As String
    Dim mstrTmp1 As String = ""
    Dim mRowNgDate As String = ""
    Dim mstrTmp3 As String = ""
    Dim mSendTitle As String = ""
    Dim mSendBody As String = ""
    Dim strOkNgRowDate2 As String = ""
    Dim mbolNgKeizoku As Boolean = True
    Dim mTimeNow As DateTime = Now
    Dim mbolExcluded As Boolean = False

    lblMessage.Text = "解析処理中です...."
    lblMessage.BackColor = Color.Yellow
    lblMessage.ForeColor = Color.Blue
    lblMessage.Visible = True

    Application.DoEvents()
    ' ErrNum is the number of consecutive NG passes needed before a server is mailed; zero becomes
    ' 1.
    If mInfSys.ErrNum = 0 Then
      mInfSys.ErrNum = 1
    End If

    Call pAddListBoxItem("+調査ログ取り込み開始", lstLog, False, False, True, True, False, False, True)
    ReDim mInfSpread(0)

    ReDim strServer(0)
    ReDim strNgRow(0)
    ReDim strOkRow(0)
    ReDim strNgRowIdx(0)
    ReDim strOkRowIdx(0)

    Dim strOkNgServer As String = "" '障害サーバー名(5件まで)
    Dim strOkServer As String = "" '回復サーバー名(5件まで)
    Dim intCntNgSave As Integer = 0
    Dim intCntOkSave As Integer = 0

    '----------一覧表の情報を取得する----------
    pRetVal = SpreadGetServerInfo(mInfSpread)
    ' Without any identified grid row nothing is imported; the files stay in the folder.
    If pRetVal = eRetCode.failed Then
      Return eRetCode.failed
    End If
    mInfSpreadMax = UBound(mInfSpread)

    ' The grid is disabled during the import and enabled again at the end.
    Spread.UseWaitCursor = True
    Spread.Enabled = False
    Try
      '-------------件数ログファイル分回す-------------
      Dim mFiles() As String = Directory.GetFiles(mFilePath)
      For i = 0 To UBound(mFiles)
        ' Only .end marker files drive the import; the data file is the same path without .end.
        If InStr(mFiles(i), ".end") = 0 Then
        Else

          ' Example: C:\x\123.end gives the data file C:\x\123.
          mFile = Mid(mFiles(i), 1, Len(mFiles(i)) - 4)

          objStatusLabel.Text = mFile & " 解析中です...."
          Application.DoEvents()

          mInf = mNowSpr
          mbolRowNg = False

          ' A file that cannot be read is not added to strServer, so it is neither backed up nor
          ' deleted below.
          pRetVal = pGetWatcherFile2Info(mFile, mInf, strMsg)
          If pRetVal = eRetCode.failed Then
            strMsg = "ファイルからのデータ取得エラー" & strMsg & "のエラーがありました."
            mbolRowNg = False '取得error

          Else
            ' strServer collects every file read here for the backup or delete step.
            mbolRowNg = True '取得完了

            mCntFile = mCntFile + 1
            ReDim Preserve strServer(mCntFile)
            strServer(mCntFile) = mFile

          End If

          If mbolRowNg Then
            '----------一覧表の行を探す----------
            For j = 0 To mInfSpreadMax
              mBoNg = False
              mbolOkMail = False
              mbolStatNg = False
              mCheck = ""
              mNgNum = 0
              mbolExcluded = False

              ' The row is found by ServerId; mCheck starts as the date and server name, and
              ' failing check names are appended to it.
              If mInfSpread(j).ServerId = mInf.ServerId Then
                '----------該当ServerInfoが存在した場合----------
                mCheck = mInf.statDate & " : " & mInf.ServerName & " : "
                mRowIdx = mInfSpread(j).SpreadRowNo
                ' A server that was not checked this pass is marked excluded, and its
                ' time-of-retrieval cell is not updated.
                If mInf.bolStart = False Then
                  strMsg = "除外"
                  mbolExcluded = True
                Else
                  strMsg = ""
                  Spread(mCOL_取得日時, mRowIdx).Value = mInf.statDate '取得日時
                End If

                ' Each matched row is first marked 対象外; a failure or a normal result below
                ' overwrites it, so only excluded servers keep it.
                Call SpreadSetCell(mCOL_稼働状態, mRowIdx, "対象外", Color.Blue, Color.White, True)

                '----------File Share----------
                mbolStatNg = SpreadSetStatMoji(mCOL_FILESHARE, mRowIdx, mInf.statFileShare, "FileShare", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------FTP----------
                mbolStatNg = SpreadSetStatMoji(mCOL_FTP, mRowIdx, mInf.statFtp, "FTP", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------Http----------
                mbolStatNg = SpreadSetStatMoji(mCOL_HTTP, mRowIdx, mInf.statHttp, "HTTP", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------PING----------
                mbolStatNg = SpreadSetStatMoji(mCOL_PING, mRowIdx, mInf.statPing, "PING", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------POP3----------
                mbolStatNg = SpreadSetStatMoji(mCOL_POP3, mRowIdx, mInf.statPop3, "POP3", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------SMTP----------
                mbolStatNg = SpreadSetStatMoji(mCOL_SMTP, mRowIdx, mInf.statSMTP, "SMTP", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------CPU----------
                mbolStatNg = SpreadSetStatMoji(mCOL_CPU, mRowIdx, mInf.statCPU, "CPU", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------ORACLE----------
                mbolStatNg = SpreadSetStatMoji(mCOL_ORACLE, mRowIdx, mInf.statOracle, "Oracle", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------SQLSERVER----------
                mbolStatNg = SpreadSetStatMoji(mCOL_SQLSERVER, mRowIdx, mInf.statSqlServer, "SQLServer", mCheck)
                If mbolStatNg Then mBoNg = True

                '2017/4/10 MySql判定追加.
                '----------mySql----------
                mbolStatNg = SpreadSetStatMoji(mCOL_MYSQL, mRowIdx, mInf.statMySql, "MySql", mCheck)
                If mbolStatNg Then mBoNg = True

                '----------イベントログ----------
                mbolStatNg = SpreadSetStatMoji(mCOL_EVENTLOG, mRowIdx, mInf.EventLog, "EventLog", mCheck)
                If mbolStatNg Then mBoNg = True

                ' The NG count comes from the grid, so counts carry over between passes and across
                ' restarts through errStat.log.
                mNgNum = CInt(pcNumeric(Spread(mCOL_NG回数, mRowIdx).Value))

                ' Any single failing check makes the whole server count as failed for this pass.
                If mBoNg Then

                  Call SpreadSetCell(mCOL_稼働状態, mRowIdx, "異常", Color.White, Color.Red, True)

                  ' The count rises by one per failed pass; the first failure also records its
                  ' time as the first NG time.
                  mNgNum = mNgNum + 1

                  '----------カウント----------
                  If mNgNum = 1 Then
                    ' For later failures the first NG time is read back from the grid for the mail
                    ' text.
                    Call SpreadSetCell(mCOL_NG回数, mRowIdx, mNgNum.ToString, Color.Black, Color.White, True)
                    Call SpreadSetCell(mCOL_NG初回時間, mRowIdx, mInf.statDate, Color.Black, Color.White, True)
                    mRowNgDate = mInf.statDate
                  Else
                    Call SpreadSetCell(mCOL_NG回数, mRowIdx, mNgNum.ToString, Color.Black, Color.White, True)

                    'NG初発生時間
                    mRowNgDate = pIn2String(Spread(mCOL_NG初回時間, mRowIdx).Value, False, "")

                  End If
                  ' Every failed pass is logged to LstErr with its running count in angle
                  ' brackets.
                  Call pAddListBoxItem(mCheck & " <" & mNgNum.ToString & ">", LstErr, True, False, False, False, True, False, True)
                  ' With ErrNum 3, the first two failed passes only count and the third may send
                  ' mail.
                  If mNgNum >= mInfSys.ErrNum Then

                    'メール送信対象か判定する.
                    mNowSend = pIn2String(Spread(mCOL_SENDMAIL, mRowIdx).Value, False, "")

                    ' No earlier mail time is recorded for this row, so this is the first failure
                    ' notice. Clearing mbolNgKeizoku makes the subject read 障害発生 rather than 障害継続
                    ' whenever any row in this pass is a first notice.
                    If mNowSend = "" Then
                      mbolOkMail = True
                      strOkNgRowDate2 = ""
                      mbolNgKeizoku = False
                    ElseIf IsDate(mNowSend) Then
                      mMinutes = DateDiff(DateInterval.Minute, CDate(mNowSend), mTimeNow)
                      ' An earlier mail is repeated once at least 60 minus Interval minutes have
                      ' passed, or at once if another row in this pass already qualified; with
                      ' Interval 10 and a mail at 11:00, a pass at 11:45 waits and one at 11:55
                      ' sends.
                      If mMinutes >= 60 - mInfSys.Interval Or mCntSendNg > 0 Then
                        mbolOkMail = True
                        If IsDate(mRowNgDate) Then
                          mMinutes = DateDiff(DateInterval.Minute, CDate(mRowNgDate), mTimeNow)
                          strOkNgRowDate2 = "-初回発生時間 " & mRowNgDate & " から" & (mMinutes / 60).ToString("0.00") & " 時間経過しています."
                        Else
                          strOkNgRowDate2 = "-初回発生時間は、" & mRowNgDate
                        End If
                        mCntSendNg = mCntSendNg + 1
                        mMinutesNg = DateDiff(DateInterval.Minute, CDate(mRowNgDate), mTimeNow)
                      End If

                    End If

                    ' Each queued failure adds a body line and its row index; the send time goes
                    ' into the grid only after the mail succeeds.
                    If mbolOkMail Then
                      intCntNgSave = intCntNgSave + 1
                      ' Only the first five server names go into the subject; every queued server
                      ' gets a body line.
                      If intCntNgSave > 5 Then
                      Else
                        If strOkNgServer.Length = 0 Then
                          strOkNgServer = mInf.ServerName
                        Else
                          strOkNgServer = strOkNgServer & "," & mInf.ServerName
                        End If
                      End If
                      mCntNgMail = mCntNgMail + 1
                      mNowSend = Format(mTimeNow, "yyyy/MM/dd HH:mm:ss")
                      ReDim Preserve strNgRow(mCntNgMail)
                      strNgRow(mCntNgMail) = mCheck & " の障害がありました." & strOkNgRowDate2

                      ReDim Preserve strNgRowIdx(mCntNgMail)
                      strNgRowIdx(mCntNgMail) = mRowIdx

                      mCntSendNg = mCntSendNg + 1
                    End If
                  End If

                  ' mCntErr counts every failed server, mailed or not.
                  mCntErr = mCntErr + 1
                ElseIf mbolExcluded = False Then
                  '----------正常で入ってきた場合----------
                  mstrTmp1 = pIn2String(Spread(mCOL_NG回数, mRowIdx).Value, False, "")
                  mRowNgDate = pIn2String(Spread(mCOL_NG初回時間, mRowIdx).Value, False, "")
                  mstrTmp3 = pIn2String(Spread(mCOL_SENDMAIL, mRowIdx).Value, False, "")

                  '前回NGメール送信実績がない場合.
                  If mstrTmp3 = "" Then

                    ' A server that recovers before any mail was sent just has its NG columns
                    ' cleared, with no recovery notice.
                    Call SpreadSetCell(mCOL_NG回数, mRowIdx, "", Color.Black, Color.White, True)
                    Call SpreadSetCell(mCOL_NG初回時間, mRowIdx, "", Color.Black, Color.White, True)
                    Call SpreadSetCell(mCOL_SENDMAIL, mRowIdx, "", Color.Black, Color.White, True)

                  Else
                    ' A server that was mailed and still has an NG count is queued for a recovery
                    ' notice; its NG columns are cleared only after that mail succeeds.
                    If mNgNum > 0 Then
                      intCntOkSave = intCntOkSave + 1

                      If intCntOkSave > 5 Then
                      Else
                        If strOkServer.Length = 0 Then
                          strOkServer = mInf.ServerName
                        Else
                          strOkServer = strOkServer & "," & mInf.ServerName
                        End If
                      End If
                      mCntOkMail = mCntOkMail + 1
                      ReDim Preserve strOkRow(mCntOkMail)
                      strOkRow(mCntOkMail) = mInf.ServerName & ":回復しました:発生(" & mRowNgDate & ")"

                      ReDim Preserve strOkRowIdx(mCntOkMail)
                      strOkRowIdx(mCntOkMail) = mRowIdx

                    End If

                  End If
                  ' Recovered and healthy servers are shown as 正常 on blue.
                  Call SpreadSetCell(mCOL_稼働状態, mRowIdx, "正常", Color.White, Color.Blue, True)
                End If

                Exit For

              End If

            Next

          End If
        End If
        Application.DoEvents()
      Next

      '件数ログファイル分回すここまで

    Catch ex As Exception
      'もしものため
      LstErr.Items.Add(ex.Message)
    End Try

    ' No qualifying failure means no failure part in the mail.
    If mCntSendNg = 0 Then
      mCntNgMail = -1
      ReDim strNgRow(0)
      strNgRow(0) = ""
    End If
    ' Disabling recovery or failure mail drops that part from the mail.
    If mInfSys.ChkSendMailOk = False Then
      mCntOkMail = -1
    End If
    If mInfSys.ChkSendMailErr = False Then
      mCntNgMail = -1
    End If

    If mCntNgMail > -1 Or mCntOkMail > -1 Then
      Call pShowMessageLabel(Me, lblMessage, True, "メール送信中です...")

      '障害・回復はメール1通に纏める
      If mCntNgMail > -1 And mCntOkMail = -1 Then

        ' Failures only: the subject reads 障害継続 unless any row in this pass was a first notice,
        ' which clears mbolNgKeizoku; recoveries only and mixed cases get their own subjects.
        If mbolNgKeizoku Then
          mSendTitle = "【障害継続通知】  :" & Format(mTimeNow, "MM/dd HH:mm") & "-" & strOkNgServer
        Else
          mSendTitle = "【障害発生通知】  :" & Format(mTimeNow, "MM/dd HH:mm") & "-" & strOkNgServer
        End If
      ElseIf mCntNgMail = -1 And mCntOkMail > -1 Then
        mSendTitle = "【回復通知】      :" & Format(mTimeNow, "MM/dd HH:mm") & "-" & strOkServer
      Else
        mSendTitle = "【障害・回復通知】:" & Format(mTimeNow, "MM/dd HH:mm") & "-" & strOkNgServer & "・" & strOkServer

      End If

      ' The body lists the failure count and lines, then the recovery count and lines.
      mSendBody = "下記報告します"

      If mCntNgMail > -1 Then
        mSendBody = mSendBody & vbNewLine & "×障害件数:" & (mCntNgMail + 1)

        For i = 0 To mCntNgMail
          mSendBody = mSendBody & vbNewLine & " " & strNgRow(i)
        Next
      End If

      If mCntOkMail > -1 Then
        mSendBody = mSendBody & vbNewLine & "○回復件数:" & (mCntOkMail + 1)

        For i = 0 To mCntOkMail
          mSendBody = mSendBody & vbNewLine & " " & strOkRow(i)
        Next
      End If

      ' mCheck is reused to receive pSendMail's error text.
      pRetVal = basServerWatcher.pSendMail(mInfSys, mSendTitle, mSendBody, mCheck, 120000)
      If pRetVal = eRetCode.failed Then
        mCheck = "メール送信エラーです." & mCheck
        Call pAddListBoxItem(mCheck, LstErr, True, False, False, False, True, False, True)
      Else
        mCheck = "メール送信しました."
        Call pAddListBoxItem(mCheck, lstLog, False, False, True, True, False, False, True)
        ' Only on success are failure rows stamped with the send time and recovered rows cleared;
        ' after a failed send nothing is stamped, so the next pass evaluates those rows again.
        mNowSend = Format(mTimeNow, "yyyy/MM/dd HH:mm:ss")
        For i = 0 To mCntNgMail
          SpreadSetCell(mCOL_SENDMAIL, strNgRowIdx(i), mNowSend, Color.Black, Color.White, True)
        Next
        For i = 0 To mCntOkMail
          SpreadSetCell(mCOL_NG回数, strOkRowIdx(i), "", Color.Black, Color.White, True)
          SpreadSetCell(mCOL_NG初回時間, strOkRowIdx(i), "", Color.Black, Color.White, True)
          SpreadSetCell(mCOL_SENDMAIL, strOkRowIdx(i), "", Color.Black, Color.White, True)
        Next

        ' A failure-only mail's subject is also added to LstErr.
        If mCntOkMail = -1 Then
          '回復通知のない場合
          Call pAddListBoxItem(mSendTitle, LstErr, False, False, True, False, False, False, True)
        End If

      End If
    End If
    ' Read files are backed up when log history is on and deleted otherwise.
    If mCntFile > -1 Then
      If mInfSys.ChkLogHistory Then
        Call LogFiles2Backup(strServer)

        '日付が変わっていればログファイルを削除する
        If lblRun.Visible Then
          ' The once-per-day cleanup runs here only while monitoring is on, which lblRun shows.
          If mPrevDelLogFileDate <> Format(Now, "yyyyMMdd") Then
            DeleteLogFiles()
            mPrevDelLogFileDate = Format(Now, "yyyyMMdd")
          End If
        End If
      Else
        ' Without history the result files and their .end markers are deleted.
        Call LogFiles2Delete(strServer)
      End If
    End If

    Call pAddListBoxItem("-調査ログ取り込み終了", lstLog, False, False, True, True, False, False, True)
    ' The counters start at -1, so adding 1 turns them into counts: three files read leave
    ' mCntFile at 2, logged as 3.
    mCntFile = mCntFile + 1
    strMsg = vbTab & "取込件数            :" & mCntFile.ToString
    Call pAddListBoxItem(strMsg, lstLog, False, False, True, True, False, False, True)
    strMsg = vbTab & "エラー件数          :" & mCntErr.ToString
    Call pAddListBoxItem(strMsg, lstLog, False, False, True, True, False, False, True)
    ' These counts are rows queued for mail in this pass, whether or not the send succeeded.
    mCntNgMail = mCntNgMail + 1
    strMsg = vbTab & "エラーメール送信件数:" & mCntNgMail.ToString
    Call pAddListBoxItem(strMsg, lstLog, False, False, True, True, False, False, True)
    mCntOkMail = mCntOkMail + 1
    strMsg = vbTab & "回復メール送信件数　:" & mCntOkMail.ToString
    Call pAddListBoxItem(strMsg, lstLog, False, False, True, True, False, False, True)

    Spread.Enabled = True
    Spread.UseWaitCursor = False
    Spread.Refresh()
    lblMessage.Visible = False
    Application.DoEvents()
    Return mRetCode
  End Function

  ''' <summary>
  ''' Writes the import/export instructions to a Shift-JIS text file in the application folder if it
  ''' is not there yet, then opens it with the shell.
  ''' </summary>
  Private Sub CreateServerInfoIMPEXP()
    '------------------------------
    'サーバー情報のインポート・エクスポートについて記載してある説明を開く.
    '引数：なし
    '戻値：なし
    '------------------------------
    Dim mfilename As String = pAdd_PathFile(pPATH2APPROUTE, "lormeVik_Serverinfo_impexp.txt")
    Dim mw As StreamWriter = Nothing
    Dim mbolError As Boolean = False
    Dim mMsg As String = ""

    ' An existing file is opened as it is, so its version and date lines show when it was first
    ' written.
    If File.Exists(mfilename) Then
    Else
      Try
        ' False creates or overwrites the file, in Shift-JIS text.
        mw = New StreamWriter(mfilename, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

        mw.WriteLine("サーバー情報のインポート・エクスポートは、下記の手順で行って下さい。")
        mw.WriteLine("※サーバー情報の設定ファイルは、テキストファイルに格納してあります。")
        mw.WriteLine("  ファイル名と中のIDが一致させています。")
        mw.WriteLine("")
        mw.WriteLine("■エクスポート")
        mw.WriteLine("①メニューの[編集]⇒[アプリフォルダを開く]で、アプリ設定フォルダを開く")
        mw.WriteLine("②フォルダ:ServerInfo:にサーバーの定義が存在するので、インポートしたい")
        mw.WriteLine("  サーバーに対応する、テキストファイルを適当なフォルダに複写する。")
        mw.WriteLine("  監視対象のサーバーがどのファイルに一致するかは、[編集]⇒[変更]で、")
        mw.WriteLine("  サーバーIDが表示されるので、そのID(日付、時間)に対応したファイルの中身を確認して下さい。")
        mw.WriteLine("")
        mw.WriteLine("")

        mw.WriteLine("■インポート")
        mw.WriteLine("①メニューの[編集]⇒[アプリフォルダを開く]で、アプリ設定フォルダを開く")
        mw.WriteLine("②フォルダ:ServerInfo:にサーバーに複写元からのファイルを複写する.")
        mw.WriteLine("  ファイル名が重複しているとダメなので、適当な空き日付時間に変更し、")
        mw.WriteLine("  かつ、テキストファイルの内容も合わせておく。")
        mw.WriteLine("")

        mw.WriteLine("")
        mw.WriteLine("-----------------------------------------------------------------------")
        mw.WriteLine("アプリケーション:" & pGetAppExeName())
        mw.WriteLine("バージョン　　　:" & pGetAppVersion())
        mw.WriteLine("作成日　　　　　:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
        mw.WriteLine("-----------------------------------------------------------------------")
        mw.Close()
      Catch ex As Exception
        mMsg = "説明テキストファイル作成に失敗しました."
        mMsg = mMsg & vbNewLine & " " & ex.Message
        mMsg = mMsg & vbNewLine & "のエラーがありました."
        mbolError = True
      End Try
    End If

    If mbolError Then
      MessageBox.Show(Me, mMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    Else
      'ファイルを開く(既にファイルがある場合も.)
      Try
        ' Process.Start on a text file opens it in the program associated with that file type.
        System.Diagnostics.Process.Start(mfilename)

      Catch ex As Exception
        mMsg = "説明テキストファイルのオープンに失敗しました."
        mMsg = mMsg & vbNewLine & " " & ex.Message
        mMsg = mMsg & vbNewLine & "のエラーがありました."
      End Try
    End If
  End Sub

End Class
