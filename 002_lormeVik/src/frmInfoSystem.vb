' Edits the system settings of the watcher: mail alerts and SMTP server, thread count, log
' retention, check and recovery intervals, retry count and daily mail hour. On load, GetSystemInfo
' reads the stored settings into a pinfSys through pGetSaveSystemInfo and fills the controls.
' CmdEdit first validates with ChkForm, then copies every control into a fresh pinfSys and writes
' it back through the same call with eGet.eSave. CmdSendTest sends a test mail built only from the
' SMTP and address fields on screen. The caller sets pLeft and pTop before showing the form; Load
' offsets from them and then restores any saved position, and FormClosed saves the position again.
Imports System.Windows.Forms

Public Class frmInfoSystem
    '位置
    '-----------------------------------------------------------------------
    Public pLeft As Integer = 0 ' frmMenu の位置を受け取る.
    Public pTop As Integer = 0 ' 同上.
    ''' <summary>
    ''' Stores the window position on every close, whether by Cancel, by a successful save or by the
    ''' title bar, so the restore call in Load finds it next time.
    ''' </summary>
    Private Sub frmInfoSystem_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '-----------------------------------------------------------
        ' 　機能    : 終了した
        '
        ' 　返り値  :
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------
        ' デフォルト位置を記録しておく.
        basServerWatcher.pGetSaveFormSetting(eGet.eSave, Me, True, False, True)

    End Sub

    ''' <summary>
    ''' Gives Enter the behaviour of Tab across the form's controls.
    ''' </summary>
    Private Sub frmInfoSystem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '-----------------------------------------------------------------------
        ' 　機能    : キーが押された.
        '
        ' 　返り値  :
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------------------
        Select Case e.KeyCode
            Case Keys.Enter
                ' エンターは、次フィールドに移る
                Dim blnDirection As Boolean

                ' Only Shift on its own reverses the direction: Shift+Enter moves back, while
                ' Ctrl+Shift+Enter or plain Enter moves forward, because Modifiers must equal
                ' Keys.Shift exactly.
                blnDirection = Not (e.Modifiers = Keys.Shift)
                '
                Me.SelectNextControl(Me.ActiveControl, blnDirection, True, True, True)

                '
                e.Handled = True

        End Select

    End Sub
    '-----------------------------------------------------------------------

    Private Sub frmInfoSystem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-----------------------------------------------------------
        ' 　機能    : ロードした
        '
        ' 　返り値  :
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------
        ' システム情報の読み込み
        GetSystemInfo()

        ' The label is only meant to show while a test mail is being sent; CmdSendTest shows it
        ' and hides it again.
        lblMessage.Visible = False

        ' 適度にずらす
        Me.Left = Me.pLeft + 25
        ' Until a position is saved, a menu at (100, 50) puts this dialog at (125, 75). A saved
        ' position, restored below, wins.
        Me.Top = Me.pTop + 25

        '以前の位置とかを復元する.
        basServerWatcher.pGetSaveFormSetting(eGet.eGet, Me, False, False, True)

    End Sub

    ''' <summary>
    ''' Discards all edits; nothing is written unless CmdEdit succeeds.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        '-----------------------------------------------------------------------
        ' 　機能    : キャンセル
        '
        ' 　返り値  :
        '
        ' 　機能説明: バツボタンを押した(破棄)
        '
        ' 　備考    :
        '-----------------------------------------------------------------------
        Me.Close()

    End Sub

    Private Sub CmdEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdEdit.Click
        '-----------------------------------------------------------------------
        ' 　機能    : 実行.
        '
        ' 　返り値  :
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------------------
        ' フォームエントリチェック
        pRetVal = Me.ChkForm()
        ' ChkForm has already shown the message and focused the bad field, so nothing more is
        ' needed here.
        If pRetVal = eRetCode.failed Then Exit Sub

        ' Every value is taken from the controls as they are now, not from what GetSystemInfo
        ' loaded, so a field cleared on screen is saved cleared.
        Dim infSys As New pinfSys
        Dim strMsg As String = ""

        ' ----------------------------------------------------------
        With infSys
            .ChkSendMailErr = Me.ChkSendMailErr.Checked
            ' Most numbers go through pcNumeric after ChkForm has checked them; SMTPPort and
            ' ResponseTime go through pIn2Number and have no check in ChkForm, so any text in
            ' those two boxes reaches the save.
            .ErrNum = pcNumeric(Me.TxtErrNum.Text)
            .ChkSendMailOk = Me.ChkSendMailOK.Checked
            ' Mailサーバー
            .SMTPAddr = Me.TxtSMTPAddr.Text
            .SMTPUser = Me.TxtSMTPUser.Text
            .SMTPPass = Me.TxtSMTPPass.Text
            .SMTPPort = pIn2Number(Me.TxtSMTPPort.Text)
            .ChkSMTPSSL = Me.ChkSMTPSSL.Checked
            '
            .SendMailAddr = Me.TxtSendMailAddr.Text
            .FromMailAddr = Me.TxtFromMailAddr.Text

            ' スレッド数
            .ThreadNum = pcNumeric(Me.TxtThreadNum.Text)
            .ChkLogHistory = Me.ChkSerchHistory.Checked
            .ChkErrLogHistory = Me.ChkErrHistory.Checked

            .LogFileDays = pcNumeric(Me.TxtLogFileDays.Text)
            .Interval = pcNumeric(Me.TxtInterval.Text)
            .ChkAutoRun = Me.ChkAutoRun.Checked

            .RecoverInterval = pcNumeric(Me.TxtRecoverInterval.Text)

            .ChkStartStopMail = Me.ChkStartStop.Checked
            .ErrRetryNum = pcNumeric(Me.TxtErrRetryNum.Text)

            .ChkSendMailStat = Me.ChkSendMailStat.Checked
            ' ChkForm only range-checks the hour (0 to 23) and has no separate empty check for it,
            ' so an empty box is left to pChkNum2FromTo to reject.
            .intSendHH = pcNumeric(Me.TxtSendHH.Text)
            .ResponseTime = pIn2Number(Me.TxtResponseTime.Text)

        End With

        ' システム情報を更新
        pRetVal = pGetSaveSystemInfo(eGet.eSave, infSys, strMsg)
        ' On failure the message is shown, the dialog stays open and the entries are kept.
        If pRetVal = eRetCode.failed Then MsgBox(strMsg, vbCritical, "確認") : Exit Sub

        '
        Me.Close()

    End Sub

    ''' <summary>
    ''' Lets the mail settings be tried before they are saved, since it reads the text boxes rather
    ''' than the stored settings.
    ''' </summary>
    Private Sub CmdSendTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSendTest.Click
        '-----------------------------------------------------------------------
        ' 　機能    : メールテストを行う
        '
        ' 　返り値  :
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------------------
        Dim infSysWork As pinfSys
        Dim strMsg As String
        Dim blnErr As Boolean

        strMsg = "メールテストを行います."
        blnErr = False
        ' メール情報をセットする
        If IsNull(Me.TxtSMTPAddr.Text, True) Then
            strMsg = "SMTPメールアドレスが未設定です."
            Me.TxtSMTPAddr.Focus()
            blnErr = True
        ElseIf IsNull(Me.TxtSendMailAddr.Text, True) Then
            strMsg = "送信先メールアドレスが未設定です."
            Me.TxtSendMailAddr.Focus()
            blnErr = True
        ElseIf IsNull(Me.TxtFromMailAddr.Text, True) Then
            strMsg = "送信元メールアドレスが未設定です."
            Me.TxtFromMailAddr.Focus()
            blnErr = True
        Else
            blnErr = False
        End If
        ' The checks run in order and stop at the first gap: with both the SMTP and the
        ' destination address empty, only the SMTP message appears and focus goes to that box.
        If blnErr = True Then MsgBox(strMsg, vbCritical, "確認") : Exit Sub

        ' 項目制御
        Me.lblMessage.Visible = True
        ' The buttons are disabled during the send, and DoEvents lets the label and the disabled
        ' state paint before pSendMail blocks the UI thread.
        Call pEnabledCommandButton(Me, False, False, True)
        Application.DoEvents()
        ' メール情報をセットする
        infSysWork = New pinfSys
        ' Mailサーバー
        infSysWork.SMTPAddr = Me.TxtSMTPAddr.Text
        ' Only the server and address fields are filled in; the other settings of infSysWork are
        ' left as New gave them.
        infSysWork.SMTPUser = Me.TxtSMTPUser.Text
        infSysWork.SMTPPass = Me.TxtSMTPPass.Text
        infSysWork.SMTPPort = pIn2Number(Me.TxtSMTPPort.Text)
        infSysWork.ChkSMTPSSL = Me.ChkSMTPSSL.Checked
        '
        infSysWork.SendMailAddr = Me.TxtSendMailAddr.Text
        infSysWork.FromMailAddr = Me.TxtFromMailAddr.Text
        '
        pRetVal = basServerWatcher.pSendMail(infSysWork, "テストメール", "テストメールです.", strMsg, 120000)
        '
        If pRetVal = eRetCode.failed Then
            MsgBox(strMsg, vbCritical, "確認")
        Else
            strMsg = "正常に送信しました."
            MsgBox(strMsg, vbInformation, "確認")
        End If

        ' 項目制御
        Me.lblMessage.Visible = False
        ' Restores the buttons on both outcomes, after the result box has been closed.
        Call pEnabledCommandButton(Me, True, False, True)

    End Sub

    ''' <summary>
    ''' Checks fields in a fixed order and reports only the first problem, returning failed after
    ''' focusing that field and showing its message; ok means every check passed.
    ''' </summary>
    Private Function ChkForm() As eRetCode
        '-----------------------------------------------------------------------
        ' 　機能    : フォームエントリチェック
        '
        ' 　返り値  : OK なら、頭.
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------------------
        ChkForm = eRetCode.ok

        Dim strMsg As String = ""
        Dim ctlFieldFocus As TextBox
        Dim blnChkMail As Boolean

        ctlFieldFocus = Me.TxtErrNum
        ' 障害を送るにチェックがないときは、Chk しない
        blnChkMail = False
        ' The three address fields are required only when either mail checkbox is on, while the NG
        ' count is required only for error mail.
        If Me.ChkSendMailErr.Checked Or Me.ChkSendMailOK.Checked Then blnChkMail = True

        If Me.ChkSendMailErr.Checked And IsNull(Me.TxtErrNum.Text, True) Then
            ctlFieldFocus = Me.TxtErrNum
            strMsg = "NG連続送信回数が未設定です."
        ElseIf Me.ChkSendMailErr.Checked And Not pIsNumeric(Me.TxtErrNum.Text) Then
            ctlFieldFocus = Me.TxtErrNum
            strMsg = "NG連続送信回数に数字以外が設定されています."

        ElseIf blnChkMail And IsNull(Me.TxtSMTPAddr.Text, True) Then
            ctlFieldFocus = Me.TxtSMTPAddr
            strMsg = "SMTPメールアドレスが未設定です."
        ElseIf blnChkMail And IsNull(Me.TxtSendMailAddr.Text, True) Then
            ctlFieldFocus = Me.TxtSendMailAddr
            strMsg = "送信先メールアドレスが未設定です."
        ElseIf blnChkMail And IsNull(Me.TxtFromMailAddr.Text, True) Then
            ctlFieldFocus = Me.TxtFromMailAddr
            strMsg = "送信元メールアドレスが未設定です."

        ElseIf IsNull(Me.TxtThreadNum.Text, True) Then
            ctlFieldFocus = Me.TxtThreadNum
            strMsg = "スレッド数が未設定です."
        ElseIf Not pIsNumeric(Me.TxtThreadNum.Text) Then
            ctlFieldFocus = Me.TxtThreadNum
            strMsg = "スレッド数に数字以外が設定されています."
        ElseIf pcNumeric(Me.TxtThreadNum.Text) = 0 Then
            ctlFieldFocus = Me.TxtThreadNum
            strMsg = "スレッド数に、0 が設定されています."
        ElseIf IsNull(Me.TxtLogFileDays.Text, True) Then
            ctlFieldFocus = Me.TxtLogFileDays
            strMsg = "履歴保持日数が未設定です."
        ElseIf Not pIsNumeric(Me.TxtLogFileDays.Text) Then
            ctlFieldFocus = Me.TxtLogFileDays
            strMsg = "履歴保持日数に数字以外が設定されています."
        ElseIf pcNumeric(Me.TxtLogFileDays.Text) = 0 Then
            ctlFieldFocus = Me.TxtLogFileDays
            strMsg = "履歴保持日数に、0 が設定されています."
        ElseIf IsNull(Me.TxtInterval.Text, True) Then
            ctlFieldFocus = Me.TxtInterval
            strMsg = "調査時間が未設定です."
        ElseIf Not pIsNumeric(Me.TxtInterval.Text) Then
            ctlFieldFocus = Me.TxtInterval
            strMsg = "調査時間に数字以外が設定されています."
        ElseIf pChkNum2FromTo(Me.TxtInterval.Text, 1, 59) = False Then
            ' 分
            ctlFieldFocus = Me.TxtInterval
            strMsg = "調査時間が範囲外です."
        ElseIf IsNull(Me.TxtRecoverInterval.Text, True) Then
            ctlFieldFocus = Me.TxtRecoverInterval
            strMsg = "回復時間が未設定です."
        ElseIf Not pIsNumeric(Me.TxtRecoverInterval.Text) Then
            ctlFieldFocus = Me.TxtRecoverInterval
            strMsg = "回復時間に数字以外が設定されています."
        ElseIf pChkNum2FromTo(Me.TxtRecoverInterval.Text, 1, 59) = False Then
            ' 分
            ctlFieldFocus = Me.TxtRecoverInterval
            strMsg = "回復時間が範囲外です."
        ElseIf IsNull(Me.TxtErrRetryNum.Text, True) Then
            ctlFieldFocus = Me.TxtErrRetryNum
            strMsg = "リトライ数が未設定です."
        ElseIf Not pIsNumeric(Me.TxtErrRetryNum.Text) Then
            ctlFieldFocus = Me.TxtErrRetryNum
            strMsg = "リトライ数に数字以外が設定されています."
        ElseIf pChkNum2FromTo(Me.TxtErrRetryNum.Text, 1, 9) = False Then
            ctlFieldFocus = Me.TxtErrRetryNum
            strMsg = "リトライ数が範囲外です."
        ElseIf pChkNum2FromTo(Me.TxtSendHH.Text, 0, 23) = False Then
            ctlFieldFocus = Me.TxtSendHH
            strMsg = "メール送信時間が範囲外です."
        End If
        If strMsg <> "" Then
            ' A disabled box cannot take focus, so focus is skipped for it but the message is
            ' still shown.
            If ctlFieldFocus.Enabled = True Then ctlFieldFocus.Focus()
            MsgBox(strMsg, vbCritical, "確認")
            ChkForm = eRetCode.failed
        End If

    End Function

    
    ''' <summary>
    ''' Returns ok only when the settings were read and every control was filled; Load ignores the
    ''' result.
    ''' </summary>
    Private Function GetSystemInfo() As Integer
        '-----------------------------------------------------------------------
        ' 　機能    : システム情報を取得する.
        '
        ' 　返り値  :
        '
        ' 　機能説明:
        '
        ' 　備考    :
        '-----------------------------------------------------------------------
        Dim intRetCode As eRetCode

        intRetCode = eRetCode.failed

        ' パラメーター情報を取得する
        Dim infSys As New pinfSys
        Dim strMsg As String = ""
        pRetVal = pGetSaveSystemInfo(eGet.eGet, infSys, strMsg)
        ' On a failed read the controls keep their designer values and Cancel is disabled before
        ' returning failed.
        If pRetVal = eRetCode.failed Then
            strMsg = "システム情報が定義されていません."
            MsgBox(strMsg, vbCritical, "確認")
            Me.CmdCancel.Enabled = False
            Return intRetCode
        End If

        '画面セット
        Try
            ' Most values go through pIn2String with an empty fallback, but ErrRetryNum and
            ' intSendHH use ToString directly and ResponseTime is passed through pIn2Number first.
            Me.ChkSendMailErr.Checked = infSys.ChkSendMailErr
            Me.TxtErrNum.Text = pIn2String(infSys.ErrNum, False, "")
            Me.ChkSendMailOK.Checked = infSys.ChkSendMailOk

            Me.TxtSMTPAddr.Text = pIn2String(infSys.SMTPAddr, False, "")
            Me.TxtSMTPUser.Text = pIn2String(infSys.SMTPUser, False, "")
            Me.TxtSMTPPass.Text = pIn2String(infSys.SMTPPass, False, "")
            Me.TxtSMTPPort.Text = pIn2String(infSys.SMTPPort, False, "")
            Me.ChkSMTPSSL.Checked = infSys.ChkSMTPSSL
            Me.TxtSendMailAddr.Text = pIn2String(infSys.SendMailAddr, False, "")
            Me.TxtFromMailAddr.Text = pIn2String(infSys.FromMailAddr, False, "")

            Me.TxtThreadNum.Text = pIn2String(infSys.ThreadNum, False, "")
            Me.ChkSerchHistory.Checked = infSys.ChkLogHistory
            Me.ChkErrHistory.Checked = infSys.ChkErrLogHistory

            Me.TxtLogFileDays.Text = pIn2String(infSys.LogFileDays, False, "")
            Me.TxtInterval.Text = pIn2String(infSys.Interval, False, "")
            Me.ChkAutoRun.Checked = infSys.ChkAutoRun

            Me.TxtRecoverInterval.Text = pIn2String(infSys.RecoverInterval, False, "")

            Me.ChkStartStop.Checked = infSys.ChkStartStopMail

            Me.TxtErrRetryNum.Text = infSys.ErrRetryNum.ToString

            Me.ChkSendMailStat.Checked = infSys.ChkSendMailStat

            Me.TxtSendHH.Text = infSys.intSendHH.ToString
            Me.TxtResponseTime.Text = pIn2Number(infSys.ResponseTime).ToString

            ' Set only after every assignment succeeds; an exception partway leaves the earlier
            ' controls filled and returns failed after the message.
            intRetCode = eRetCode.ok
        Catch ex As Exception
            strMsg = "システム情報読み込みに失敗しました." & vbNewLine & _
                    ex.Message & vbNewLine & _
                    "のエラーがありました."
            MsgBox(strMsg, vbCritical, "確認")
        End Try

        Return intRetCode

    End Function

End Class
'-----------------------------------------------------------------------
