' Backs the server-settings form: it loads one server's saved settings into the controls, keeps
' each service's inputs enabled or hidden to match its checkbox, validates the input, and writes
' it back through pGetSaveServerInfo. GetServerInfo fills the controls from a pinfServer record
' and then calls Checked2EnabledControl, so the enabled state follows the loaded checkboxes. It
' raises mGetData2Run while filling and stores the loaded stop-watch state in mbolStop.
' SaveServerInfo compares ChkStopWatch with mbolStop to decide whether to log a change of watch
' state. ChkForm and ChkFormOutOf each stop at the first rule that fails, focus the offending box
' when it is enabled and show one message. LogOnOracleODP tests the entered Oracle credentials
' with a single query.
Partial Class frmServerInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mirrors each service checkbox onto its inputs: text boxes are enabled or disabled, while the
    ''' test buttons and ChkSMTPSSL are shown or hidden instead. It reads only control state, so it
    ''' can run after any load or checkbox change.
    ''' </summary>
    Private Sub Checked2EnabledControl()
        '----******************************************************************
'''<summary>
'''   [ ]Checkによって、TextBox等を使用可能・不可に設定する
'''</summary>
'''<remarks>
'''</remarks>
'''<history>
'''   2008/06/17　新規作成
'''</history>
        '----******************************************************************

        TxtShare.Enabled = ChkFileShare.Checked

        ' FTP user and password follow the FTP checkbox. When FTP is off, the connect-test button
        ' is hidden rather than disabled.
        TxtFTPUser.Enabled = ChkFTP.Checked
        TxtFTPPass.Enabled = ChkFTP.Checked
        CmdConnFTP.Visible = ChkFTP.Checked

        TxtHttp.Enabled = ChkHTTP.Checked
        CmdHTTP.Visible = ChkHTTP.Checked

        TxtPOP3User.Enabled = ChkPOP3.Checked
        TxtPOP3Pass.Enabled = ChkPOP3.Checked
        TxtPOP3Port.Enabled = ChkPOP3.Checked

        TxtSMTPUser.Enabled = ChkSMTP.Checked
        TxtSMTPPass.Enabled = ChkSMTP.Checked
        TxtSMTPPort.Enabled = ChkSMTP.Checked

        TxtOracleUser.Enabled = ChkOracle.Checked
        TxtOraclePass.Enabled = ChkOracle.Checked
        TxtOracleDataSource.Enabled = ChkOracle.Checked
        CmdConnOra.Visible = ChkOracle.Checked

        TxtSQLServerUser.Enabled = ChkSQLServer.Checked
        TxtSQLServerPass.Enabled = ChkSQLServer.Checked
        TxtSQLServerConnectDB.Enabled = ChkSQLServer.Checked
        CmdConnSQLServer.Visible = ChkSQLServer.Checked

        TxtMySQLUser.Enabled = ChkMySQL.Checked
        TxtMySQLPass.Enabled = ChkMySQL.Checked
        TxtMySQLConnectDB.Enabled = ChkMySQL.Checked
        CmdConnMySQL.Visible = ChkMySQL.Checked

        TxtSMTPUser.Enabled = ChkSMTP.Checked
        TxtSMTPPass.Enabled = ChkSMTP.Checked
        TxtSMTPPort.Enabled = ChkSMTP.Checked
        ' The SSL option is hidden, not disabled, while SMTP is off.
        ChkSMTPSSL.Visible = ChkSMTP.Checked

        TxtEventLogUser.Enabled = ChkEventLog.Checked
        TxtEventLogPass.Enabled = ChkEventLog.Checked
        CmdConnEventLog.Visible = ChkEventLog.Checked

        txtCPUNum.Enabled = ChkCPU.Checked
        TxtCPUUser.Enabled = ChkCPU.Checked
        TxtCPUPass.Enabled = ChkCPU.Checked
        CmdCPU.Visible = ChkCPU.Checked
        ' This method only ever hides the test-passed label and never shows it. Unchecking CPU
        ' clears the label, and re-checking CPU leaves it hidden, so ChkForm then asks for a new
        ' connection test.
        If ChkCPU.Checked = False Then lblCPUOK.Visible = False

        CmdConnSMTP.Visible = ChkSMTP.Checked      'テストボタン

    End Sub
    ''' <summary>
    ''' Validates the entries in a fixed order and reports only the first problem: the server name
    ''' first, then the required fields of each checked service. Services whose checkbox is off are
    ''' never validated, so blank fields there are accepted. Returns eRetCode.ok when nothing is
    ''' wrong, otherwise eRetCode.failed after showing the message box.
    ''' </summary>
    Private Function ChkForm() As Integer
        '----******************************************************************
'''<summary>
'''   各入力値をチェックする
'''</summary>
'''<returns>   eRetcode   ：正常=0, 異常=8  </returns>
'''<remarks>
'''</remarks>
'''<history>
'''   2008/06/17　新規作成
'''</history>
        '----******************************************************************

        Dim ctlTxt As TextBox = TxtServerName
        ' rc stays ok unless one of the branches below sets a message.
        Dim rc As eRetCode = eRetCode.ok
        Dim strMsg As String = ""


        '--------------------------------------------------------------
        '   入力値チェック
        '--------------------------------------------------------------
        If IsNull(TxtServerName.Text, True) = True Then
            ctlTxt = TxtServerName
            strMsg = "サーバー名が未設定です."
        ElseIf (ChkFileShare.Checked And IsNull(TxtShare.Text, True)) Then
            ctlTxt = TxtShare
            strMsg = "FileShare、共有フォルダ名が未設定です."
        ElseIf (ChkFTP.Checked And (IsNull(TxtFTPUser.Text, True) Or IsNull(TxtFTPPass.Text, True))) Then
            ' Both FTP fields are required, but focus always goes to the user box, even when only
            ' the password is blank.
            ctlTxt = TxtFTPUser
            strMsg = "FTP、ユーザーまたはパスワードが未設定です."
        ElseIf (ChkHTTP.Checked And IsNull(TxtHttp.Text, True)) Then
            ctlTxt = TxtHttp
            strMsg = "アドレスが未設定です."
        ElseIf (ChkPOP3.Checked And (IsNull(TxtPOP3User.Text, True) Or IsNull(TxtPOP3Pass.Text, True) Or IsNull(TxtPOP3Port.Text, True))) Then
            ctlTxt = TxtPOP3User
            strMsg = "POP3、ユーザーまたはパスワード、ポートが未設定です."
        ElseIf (ChkPOP3.Checked And pIsNumeric(TxtPOP3Port.Text) = False) Then
            ' Reached only when the port is non-blank, because the branch above catches blanks.
            ' For example, a port of "11O" passes the blank check but fails pIsNumeric here.
            ctlTxt = TxtPOP3Port
            strMsg = "POP3、ポートに数字以外が設定されています."
        ElseIf ((ChkSMTP.Checked And (IsNull(TxtSMTPUser.Text, True) Or IsNull(TxtSMTPPass.Text, True)))) Then
            ' Only user and password are required for SMTP. The port box is not checked here, and
            ' on save its text goes through pIn2Number.
            ctlTxt = TxtSMTPUser
            strMsg = "SMTP、ユーザーまたはパスワード."
        ElseIf (ChkOracle.Checked And (IsNull(TxtOracleUser.Text, True) Or IsNull(TxtOraclePass.Text, True) Or IsNull(TxtOracleDataSource.Text, True))) Then
            ctlTxt = TxtOracleUser
            strMsg = "Oracle、ユーザーまたはパスワードまたはデータソースが未設定です."
        ElseIf (ChkSQLServer.Checked And (IsNull(TxtSQLServerUser.Text, True) Or IsNull(TxtSQLServerPass.Text, True) Or IsNull(TxtSQLServerConnectDB.Text, True))) Then
            ctlTxt = TxtSQLServerUser
            strMsg = "SQLServer、ユーザーまたはパスワードまたは接続先DBが未設定です."
        ElseIf (ChkMySQL.Checked And (IsNull(TxtMySQLUser.Text, True) Or IsNull(TxtMySQLPass.Text, True) Or IsNull(TxtMySQLConnectDB.Text, True))) Then
            ctlTxt = TxtMySQLUser
            strMsg = "MySQL、ユーザーまたはパスワードまたはデータソースが未設定です."
        ElseIf (ChkEventLog.Checked And (IsNull(TxtEventLogUser.Text, True) Or IsNull(TxtEventLogPass.Text, True))) Then
            ctlTxt = TxtEventLogUser
            strMsg = "EventLog、ユーザーまたはパスワードが未設定です."
        ElseIf (ChkCPU.Checked And (IsNull(TxtCPUUser.Text, True) Or IsNull(TxtCPUPass.Text, True) Or pIn2Number(txtCPUNum.Text) = -1)) Then
            ' A result of -1 from pIn2Number on the percentage box counts as not set, in the same
            ' way as a blank CPU user or password.
            ctlTxt = TxtCPUUser
            strMsg = "CPU、ユーザーまたはパスワードまたは%が未設定です."
        ElseIf (ChkCPU.Checked And Not lblCPUOK.Visible) Then
            ' Reached only when every CPU field is filled. The CPU check also requires lblCPUOK to
            ' be visible, and GetServerInfo restores that label from the saved test flag.
            ctlTxt = TxtCPUUser
            strMsg = "CPU、接続テストが未実施です."
        End If

        If Not strMsg = "" Then
            ' A disabled box is not focused, because it cannot take focus, but the message is
            ' still shown.
            If ctlTxt.Enabled = True Then ctlTxt.Focus()
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rc = eRetCode.failed
        End If
        Return rc

    End Function
    ''' <summary>
    ''' Checks the quiet-period settings only while ChkOutOf is on. Off means ok, with no other
    ''' checks. The From/To hour and minute ranges are skipped only while every day is checked all
    ''' day (bolAllWeekOK).
    ''' </summary>
    Private Function ChkFormOutOf() As eRetCode
        '----******************************************************************
'''<summary>
'''   各入力値をチェックする
'''</summary>
'''<returns>   eRetcode   ：正常=0, 異常=8  </returns>
'''<remarks>
'''</remarks>
'''<history>
'''   2008/06/17　新規作成
'''</history>
        '----******************************************************************

        Dim ctlTxt As TextBox = TxtFromHH
        Dim rc As eRetCode = eRetCode.ok
        Dim strMsg As String = ""
        ' All four time parts are parsed before ChkOutOf is tested. The range tests below compare
        ' these numbers, so, for example, a start hour of "24" gives 24 and fails the 0-23 range.
        Dim intHH As Integer = pIn2Number(TxtFromHH.Text)
        Dim intMM As Integer = pIn2Number(TxtFromMM.Text)
        Dim intEndHH As Integer = pIn2Number(TxtToHH.Text)
        Dim intEndMM As Integer = pIn2Number(TxtToMM.Text)
        Dim bolAllWeekOK As Boolean = False

        '--------------------------------------------------------------
        '  ＊除外時間設定
        '--------------------------------------------------------------
        If (ChkOutOfWeekMoAllTime.Checked And ChkOutOfWeekTuAllTime.Checked And ChkOutOfWeekWeAllTime.Checked And ChkOutOfWeekThAllTime.Checked And ChkOutOfWeekFrAllTime.Checked And ChkOutOfWeekSaAllTime.Checked And ChkOutOfWeekSuAllTime.Checked) Then
            ' Only all seven all-day boxes together set this flag. With six of seven days marked
            ' all-day, the hour and minute ranges are still checked.
            bolAllWeekOK = True
        End If
        If ChkOutOf.Checked = True Then
            ' The start and end times are each range-checked on their own and are never compared
            ' with each other, so 22:00 to 06:00 passes.
            If ((intHH < 0 Or intHH > 23) And bolAllWeekOK = False) Then
                strMsg = "開始・時が不正です."
                ctlTxt = TxtFromHH
            ElseIf ((intMM < 0 Or intMM > 59) And bolAllWeekOK = False) Then
                strMsg = "開始・分が不正です."
                ctlTxt = TxtFromMM
            ElseIf ((intEndHH < 0 Or intEndHH > 23) And bolAllWeekOK = False) Then
                strMsg = "終了・時が不正です."
                ctlTxt = TxtToHH
            ElseIf ((intEndMM < 0 Or intEndMM > 59) And bolAllWeekOK = False) Then
                strMsg = "終了・分が不正です."
                ctlTxt = TxtToMM
            ElseIf ChkOutOfWeekMo.Checked = False And ChkOutOfWeekTu.Checked = False _
            And ChkOutOfWeekWe.Checked = False And ChkOutOfWeekTh.Checked = False _
            And ChkOutOfWeekFr.Checked = False And ChkOutOfWeekSa.Checked = False _
            And ChkOutOfWeekSu.Checked = False _
            And ChkOutOfWeekAll.Checked = False And ChkOutOfWeekMoAllTime.Checked = False _
            And ChkOutOfWeekTuAllTime.Checked = False And ChkOutOfWeekWeAllTime.Checked = False _
            And ChkOutOfWeekThAllTime.Checked = False And ChkOutOfWeekFrAllTime.Checked = False _
            And ChkOutOfWeekSaAllTime.Checked = False And ChkOutOfWeekSuAllTime.Checked = False Then
                ' Reached when none of the fifteen day boxes is ticked: the seven days, the
                ' all-days box, and the seven all-day boxes. Any single one of them satisfies the
                ' rule.
                strMsg = "対象曜日が未設定です"
                ctlTxt = TxtFromHH
            ElseIf ChkOutOfFileShare.Checked = False And ChkOutOfFTP.Checked = False _
             And ChkOutOfHTTP.Checked = False And ChkOutOfOracle.Checked = False _
             And ChkOutOfPING.Checked = False And ChkOutOfPOP3.Checked = False _
             And ChkOutOfSMTP.Checked = False And ChkOutOfSQLServer.Checked = False _
             And ChkOutOfMySQL.Checked = False And ChkOutOfEventLog.Checked = False _
             And ChkOutOfCPU.Checked = False Then
                ' At least one of the eleven exclusion targets must be ticked. Focus goes to the
                ' start-hour box because ctlTxt can hold only a TextBox and these targets are
                ' checkboxes.
                strMsg = "除外対象が未設定です"
                ctlTxt = TxtFromHH
            End If
        End If
        If Not strMsg = "" Then
            If ctlTxt.Enabled = True Then ctlTxt.Focus()
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rc = eRetCode.failed
        End If
        Return rc

    End Function
    ''' <summary>
    ''' Loads the settings file for strServerId into the form. Returns failed without touching any
    ''' control when the file is missing. When pGetSaveServerInfo fails, it shows that call's
    ''' message and returns failed. Otherwise it fills every control and returns ok. After a
    ''' successful or failed load, Checked2EnabledControl runs so the enabled states match the
    ''' checkboxes.
    ''' </summary>
    Private Function GetServerInfo(ByVal strServerId As String) As eRetCode
        '----******************************************************************
'''<summary>
'''   指定サーバーIDから該当サーバーのデータを取得し、フォームに表示する
'''</summary>
'''<returns>   eRetcode</returns>
'''<remarks>
'''</remarks>
'''<history>
'''   2008/06/17　新規作成
'''</history>
        '----******************************************************************

        Dim rc As eRetCode = eRetCode.failed
        ' The file name is pFILE_HEADER_SERVERINFO, then the id, then ".txt". It is placed in the
        ' folder returned by pGetPath2ServerInfo.
        Dim strServerInfo As String = pFILE_HEADER_SERVERINFO & strServerId & ".txt"
        Dim infServer As pinfServer

        infServer = New pinfServer
        Dim strMsg As String = ""
        Dim strTime As String = ""
        ' mbolStop is reset before the existence test, so a missing file also leaves it False for
        ' the later comparison in SaveServerInfo.
        mbolStop = False
        infServer.filename = pGetPath2ServerInfo() & "\" & strServerInfo

        If System.IO.File.Exists(infServer.filename) = False Then Return eRetCode.failed

        ' mGetData2Run is raised only after the existence check, so the early return never leaves
        ' it set. It is cleared at the end of the method.
        mGetData2Run = True
        pRetVal = pGetSaveServerInfo(eGet.eGet, infServer, strMsg)
        If pRetVal = eRetCode.failed Then
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' An exception while filling the controls leaves rc as failed with no message.
            ' Controls filled before the exception keep their new values.
            Try
                TxtServerName.Text = infServer.ServerName
                pAddComboBoxItem(infServer.Yakuwari, CmbYaku, True, True, False)
                TxtSystemName.Text = infServer.SystemName
                TxtIpAddr.Text = infServer.IpAddr
                ChkStopWatch.Checked = infServer.StopWatch.Checked

                ChkFileShare.Checked = infServer.FileShare.Checked

                TxtShare.Text = infServer.FileShare.Share

                ChkFTP.Checked = infServer.Ftp.Checked

                TxtFTPUser.Text = infServer.Ftp.User
                TxtFTPPass.Text = infServer.Ftp.Pass

                ChkHTTP.Checked = infServer.Http.Checked
                TxtHttp.Text = infServer.Http.http
                ChkPING.Checked = infServer.Ping.Checked

                ChkPOP3.Checked = infServer.Pop3.Checked
                TxtPOP3User.Text = infServer.Pop3.User
                TxtPOP3Pass.Text = infServer.Pop3.Pass
                TxtPOP3Port.Text = CStr(infServer.Pop3.Port)


                ChkSMTP.Checked = infServer.SMTP.Checked
                TxtSMTPUser.Text = infServer.SMTP.User
                TxtSMTPPass.Text = infServer.SMTP.Pass
                TxtSMTPPort.Text = CStr(infServer.SMTP.Port)
                ChkSMTPSSL.Checked = infServer.SMTP.SSL


                '----------------------------
                '   DB
                '----------------------------
                ChkOracle.Checked = infServer.Oracle.Checked
                TxtOracleUser.Text = infServer.Oracle.User
                TxtOraclePass.Text = infServer.Oracle.Pass
                TxtOracleDataSource.Text = infServer.Oracle.ConnectDb

                ChkSQLServer.Checked = infServer.SqlServer.Checked
                TxtSQLServerUser.Text = infServer.SqlServer.User
                TxtSQLServerPass.Text = infServer.SqlServer.Pass
                TxtSQLServerConnectDB.Text = infServer.SqlServer.ConnectDb

                ChkMySQL.Checked = infServer.MySql.Checked
                TxtMySQLUser.Text = infServer.MySql.User
                TxtMySQLPass.Text = infServer.MySql.Pass
                TxtMySQLConnectDB.Text = infServer.MySql.ConnectDb

                '-----------------------------------------
                '  EVENTLOG、CPUデータ
                '-----------------------------------------
                ChkEventLog.Checked = infServer.EventLog.Checked
                TxtEventLogUser.Text = infServer.EventLog.User
                TxtEventLogPass.Text = infServer.EventLog.Pass
                ChkCPU.Checked = infServer.CPU.Checked
                ' With CPU off, the percentage shows 0 and the user and password are not loaded,
                ' so those boxes keep whatever text they already held.
                If infServer.CPU.Checked = False Then
                    txtCPUNum.Text = "0"
                    lblCPUOK.Visible = False
                Else
                    txtCPUNum.Text = infServer.CPU.intNum.ToString
                    TxtCPUUser.Text = infServer.CPU.User
                    TxtCPUPass.Text = infServer.CPU.Pass
                    ' The saved test result restores the test-passed label. A server saved after a
                    ' passed test therefore passes ChkForm's test rule without a new test.
                    lblCPUOK.Visible = infServer.CPU.bolTest
                End If

                lblMakeDate.Text = infServer.MakeDate
                lblUpDate.Text = infServer.UpDate

                '-----------------------------------------
                '  除外設定データ
                '-----------------------------------------
                ChkOutOf.Checked = infServer.OutOfOn.Checked
                ' Times are stored as HH:MM. Mid takes characters 1-2 as the hour and 4-5 as the
                ' minute, so "07:30" gives "07" and "30". A shorter string yields shorter or empty
                ' parts.
                strTime = infServer.OutOfTimeFrom
                TxtFromHH.Text = Mid(strTime, 1, 2)
                TxtFromMM.Text = Mid(strTime, 4, 2)

                strTime = infServer.OutOfTimeTo
                TxtToHH.Text = Mid(strTime, 1, 2)
                TxtToMM.Text = Mid(strTime, 4, 2)

                ChkOutOfWeekMo.Checked = infServer.OutOfWeekMon.Checked
                ChkOutOfWeekTu.Checked = infServer.OutOfWeekTues.Checked
                ChkOutOfWeekWe.Checked = infServer.OutOfWeekWednes.Checked
                ChkOutOfWeekTh.Checked = infServer.OutOfWeekThurs.Checked
                ChkOutOfWeekFr.Checked = infServer.OutOfWeekFri.Checked
                ChkOutOfWeekSa.Checked = infServer.OutOfWeekSatur.Checked
                ChkOutOfWeekSu.Checked = infServer.OutOfWeekSun.Checked

                ChkOutOfWeekMoAllTime.Checked = infServer.OutOfWeekMonAllTime.Checked
                ChkOutOfWeekTuAllTime.Checked = infServer.OutOfWeekTuesAllTime.Checked
                ChkOutOfWeekWeAllTime.Checked = infServer.OutOfWeekWednesAllTime.Checked
                ChkOutOfWeekThAllTime.Checked = infServer.OutOfWeekThursAllTime.Checked
                ChkOutOfWeekFrAllTime.Checked = infServer.OutOfWeekFriAllTime.Checked
                ChkOutOfWeekSaAllTime.Checked = infServer.OutOfWeekSaturAllTime.Checked
                ChkOutOfWeekSuAllTime.Checked = infServer.OutOfWeekSunAllTime.Checked

                ChkOutOfFileShare.Checked = infServer.OutOfFileShare.Checked
                ChkOutOfFTP.Checked = infServer.OutOfFtp.Checked
                ChkOutOfHTTP.Checked = infServer.OutOfHttp.Checked
                ChkOutOfPING.Checked = infServer.OutOfPing.Checked
                ChkOutOfPOP3.Checked = infServer.OutOfPop3.Checked
                ChkOutOfSMTP.Checked = infServer.OutOfSmtp.Checked
                ChkOutOfOracle.Checked = infServer.OutOfOracle.Checked
                ChkOutOfSQLServer.Checked = infServer.OutOfSqlServer.Checked
                ChkOutOfMySQL.Checked = infServer.OutOfMySql.Checked

                ChkOutOfEventLog.Checked = infServer.OutOfEventLog.Checked
                ChkOutOfCPU.Checked = infServer.OutOfCPU.Checked

                ' lblOutOf is shown only while exclusion is on.
                lblOutOf.Visible = ChkOutOf.Checked
                ' The all-days box is not read from the file but derived from the day boxes. It is
                ' ticked only when all seven are ticked, so Monday to Friday alone leaves it
                ' clear.
                If ChkOutOfWeekMo.Checked And ChkOutOfWeekTu.Checked And ChkOutOfWeekWe.Checked _
         And ChkOutOfWeekTh.Checked And ChkOutOfWeekFr.Checked And ChkOutOfWeekSa.Checked _
         And ChkOutOfWeekSu.Checked Then
                    ChkOutOfWeekAll.Checked = True
                Else
                    ChkOutOfWeekAll.Checked = False
                End If
                ' mbolStop records the loaded stop-watch state as the baseline for the change log
                ' in SaveServerInfo.
                mbolStop = ChkStopWatch.Checked
                rc = eRetCode.ok
            Catch ex As Exception

            End Try
        End If

        Call Checked2EnabledControl()


        mGetData2Run = False
        Return rc

    End Function
    ''' <summary>
    ''' Copies every control into a new pinfServer and writes it with pGetSaveServerInfo. It does
    ''' not call ChkForm or ChkFormOutOf itself. On failure it shows the returned message and
    ''' focuses the server name. On success it closes the form and sets pServerInfoEdit. Returns the
    ''' save result.
    ''' </summary>
    Private Function SaveServerInfo() As eRetCode
        '----******************************************************************
'''<summary>
'''   入力されているフォームデータを該当サーバーデータとしてテキストファイルへ出力する.
'''</summary>
'''<returns>   eRetcode</returns>
'''<remarks>
'''</remarks>
'''<history>
'''   2008/06/17　新規作成
'''</history>
        '----******************************************************************
        Dim infServer As pinfServer
        infServer = New pinfServer
        Dim strMsg As String = ""
        Dim intHH As Integer = 0
        Dim intMM As Integer = 0

        ' The record's id comes from the label, not from an editable box.
        infServer.ServerId = lblServerid.Text

        infServer.ServerName = TxtServerName.Text
        infServer.Yakuwari = CmbYaku.Text
        infServer.SystemName = TxtSystemName.Text
        infServer.IpAddr = TxtIpAddr.Text

        infServer.FileShare.Checked = ChkFileShare.Checked
        infServer.FileShare.Share = TxtShare.Text

        infServer.Ftp.Checked = ChkFTP.Checked
        infServer.Ftp.User = TxtFTPUser.Text
        infServer.Ftp.Pass = TxtFTPPass.Text

        infServer.Http.Checked = ChkHTTP.Checked
        infServer.Http.http = TxtHttp.Text

        infServer.Ping.Checked = ChkPING.Checked

        infServer.Pop3.Checked = ChkPOP3.Checked
        infServer.Pop3.User = TxtPOP3User.Text
        infServer.Pop3.Pass = TxtPOP3Pass.Text
        ' The POP3 port goes through pcNumeric, while the SMTP port below uses pIn2Number.
        infServer.Pop3.Port = pcNumeric(TxtPOP3Port.Text)

        infServer.Oracle.Checked = ChkOracle.Checked
        infServer.Oracle.User = TxtOracleUser.Text
        infServer.Oracle.Pass = TxtOraclePass.Text
        infServer.Oracle.ConnectDb = TxtOracleDataSource.Text

        infServer.SqlServer.Checked = ChkSQLServer.Checked
        infServer.SqlServer.User = TxtSQLServerUser.Text
        infServer.SqlServer.Pass = TxtSQLServerPass.Text
        infServer.SqlServer.ConnectDb = TxtSQLServerConnectDB.Text

        infServer.MySql.Checked = ChkMySQL.Checked
        infServer.MySql.User = TxtMySQLUser.Text
        infServer.MySql.Pass = TxtMySQLPass.Text
        infServer.MySql.ConnectDb = TxtMySQLConnectDB.Text

        infServer.SMTP.Checked = ChkSMTP.Checked
        infServer.SMTP.User = TxtSMTPUser.Text
        infServer.SMTP.Pass = TxtSMTPPass.Text
        infServer.SMTP.Port = pIn2Number(TxtSMTPPort.Text)
        infServer.SMTP.SSL = ChkSMTPSSL.Checked

        infServer.EventLog.Checked = ChkEventLog.Checked
        infServer.EventLog.User = TxtEventLogUser.Text
        infServer.EventLog.Pass = TxtEventLogPass.Text

        ' CPU settings depend on Ping. With Ping off, every CPU field is saved cleared, whatever
        ' the CPU controls show.
        If infServer.Ping.Checked = False Then
            infServer.CPU.Checked = False
            infServer.CPU.bolTest = False
            infServer.CPU.User = ""
            infServer.CPU.Pass = ""
            infServer.CPU.intNum = 0
            infServer.CPU.bolTest = False
        Else
            infServer.CPU.Checked = ChkCPU.Checked
            infServer.CPU.User = TxtCPUUser.Text
            infServer.CPU.Pass = TxtCPUPass.Text
            infServer.CPU.intNum = pIn2Number(txtCPUNum.Text)
            If infServer.CPU.Checked = True Then
                ' A checked CPU with a percentage of 0 is saved as 90, so an entry of "0" becomes
                ' 90. With CPU unchecked, the entered value is kept as it is.
                If infServer.CPU.intNum = 0 Then
                    infServer.CPU.intNum = 90
                End If
            End If
            infServer.CPU.bolTest = lblCPUOK.Visible
        End If
        ' The creation time is taken from the loaded label. The current time is stamped only when
        ' IsNull reports that label empty, as it is when no record was loaded.
        If IsNull(lblMakeDate.Text, True) = True Then
            infServer.MakeDate = Format(Now, "yyyy/MM/dd HH:mm:ss")
        Else
            infServer.MakeDate = lblMakeDate.Text
        End If

        infServer.StopWatch.Checked = ChkStopWatch.Checked
        ' The Then branch is empty on purpose: nothing is logged when the stop-watch state matches
        ' the state at load. A change writes one application-log line naming the direction and the
        ' time.
        If mbolStop = ChkStopWatch.Checked Then
        Else
            ' When mbolStop is False, watching was on at load and the box is now ticked, so the
            ' first message reports a switch to stopped. The second message covers the reverse.
            If mbolStop = False Then
                strMsg = TxtServerName.Text & "を、調査　⇒　停止 に変更しました."
            Else
                strMsg = TxtServerName.Text & "を、停止　⇒　調査 に変更しました."
            End If
            Call pPutAppLog(strMsg & " 時間:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
        End If

        '-----------------------------------------
        '  除外設定データ
        '-----------------------------------------
        infServer.OutOfOn.Checked = ChkOutOf.Checked
        intHH = pIn2Number(TxtFromHH.Text)
        intMM = pIn2Number(TxtFromMM.Text)
        ' Each time is rebuilt as a two-digit HH:MM string. The colon is then removed and the
        ' digits are passed through pIn2Number for the numeric copy, so "07:05" becomes "0705"
        ' before conversion. The parts are not range-checked here.
        infServer.OutOfTimeFrom = Format(intHH, "00") & ":" & Format(intMM, "00")
        infServer.OutOfTimeFromNum = pIn2Number((infServer.OutOfTimeFrom).Replace(":", ""))

        intHH = pIn2Number(TxtToHH.Text)
        intMM = pIn2Number(TxtToMM.Text)
        infServer.OutOfTimeTo = Format(intHH, "00") & ":" & Format(intMM, "00")
        infServer.OutOfTimeToNum = pIn2Number((infServer.OutOfTimeTo).Replace(":", ""))
        infServer.OutOfWeekMon.Checked = ChkOutOfWeekMo.Checked
        infServer.OutOfWeekTues.Checked = ChkOutOfWeekTu.Checked
        infServer.OutOfWeekWednes.Checked = ChkOutOfWeekWe.Checked
        infServer.OutOfWeekThurs.Checked = ChkOutOfWeekTh.Checked
        infServer.OutOfWeekFri.Checked = ChkOutOfWeekFr.Checked
        infServer.OutOfWeekSatur.Checked = ChkOutOfWeekSa.Checked
        infServer.OutOfWeekSun.Checked = ChkOutOfWeekSu.Checked

        infServer.OutOfWeekMonAllTime.Checked = ChkOutOfWeekMoAllTime.Checked
        infServer.OutOfWeekTuesAllTime.Checked = ChkOutOfWeekTuAllTime.Checked
        infServer.OutOfWeekWednesAllTime.Checked = ChkOutOfWeekWeAllTime.Checked
        infServer.OutOfWeekThursAllTime.Checked = ChkOutOfWeekThAllTime.Checked
        infServer.OutOfWeekFriAllTime.Checked = ChkOutOfWeekFrAllTime.Checked
        infServer.OutOfWeekSaturAllTime.Checked = ChkOutOfWeekSaAllTime.Checked
        infServer.OutOfWeekSunAllTime.Checked = ChkOutOfWeekSuAllTime.Checked

        infServer.OutOfFileShare.Checked = ChkOutOfFileShare.Checked
        infServer.OutOfFtp.Checked = ChkOutOfFTP.Checked
        infServer.OutOfHttp.Checked = ChkOutOfHTTP.Checked
        infServer.OutOfPing.Checked = ChkOutOfPING.Checked
        infServer.OutOfPop3.Checked = ChkOutOfPOP3.Checked
        infServer.OutOfSmtp.Checked = ChkOutOfSMTP.Checked
        infServer.OutOfOracle.Checked = ChkOutOfOracle.Checked
        infServer.OutOfSqlServer.Checked = ChkOutOfSQLServer.Checked
        infServer.OutOfMySql.Checked = ChkOutOfMySQL.Checked

        infServer.OutOfEventLog.Checked = ChkOutOfEventLog.Checked
        infServer.OutOfCPU.Checked = ChkOutOfCPU.Checked

        pRetVal = pGetSaveServerInfo(eGet.eSave, infServer, strMsg)
        If pRetVal = eRetCode.failed Then
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtServerName.Focus()
        Else
            ' pServerInfoEdit is set only on a successful save, after Close returns.
            Me.Close()
            pServerInfoEdit = True
        End If
        Return pRetVal
    End Function
    ''' <summary>
    ''' Fills the role list and preselects "複合", the fifth item at index 4. SelectedIndex is set
    ''' while that item is the last one added, and the items appended after it do not move the
    ''' selection.
    ''' </summary>
    Private Sub SetComboBox()
        With CmbYaku
            .Items.Add("Mail Server")
            .Items.Add("Web Server")
            .Items.Add("File Server")
            .Items.Add("FTP Server")
            .Items.Add("複合")
            .SelectedIndex = .Items.Count - 1
            .Items.Add("業務システム")
            .Items.Add("DB Server")
            .Items.Add("Domain Server")
            .Items.Add("AD Server")
            .Items.Add("Network機器")
            .Items.Add("その他")
        End With
    End Sub

    ''' <summary>
    ''' Tests the entered Oracle user, password and data source by opening a connection and running
    ''' a one-row query. Returns ok only when at least one row comes back. Any failure to open or to
    ''' query shows a message with the exception text and returns failed.
    ''' </summary>
    Private Function LogOnOracleODP() As eRetCode
        '----******************************************************************
'''<summary>
'''   Oracle接続チェック
'''</summary>
'''<remarks>   </remarks>
'''<history>
'''	2010/01/08　Ver.1.74前から存在していたものを整理して記録</history>
        '----******************************************************************
        Dim rc As eRetCode = eRetCode.failed
        Dim objCn As New Oracle.ManagedDataAccess.Client.OracleConnection
        Dim objCm As New Oracle.ManagedDataAccess.Client.OracleCommand
        Dim objDr As Oracle.ManagedDataAccess.Client.OracleDataReader = Nothing
        Dim strCn As String = ""
        Dim strMsg As String = ""

        strCn = "User Id=" & TxtOracleUser.Text & _
                   ";Password=" & TxtOraclePass.Text & _
                   "; Data Source=" & TxtOracleDataSource.Text & ";"


        Try
            objCn.ConnectionString = strCn
            objCm.Connection = objCn
            objCn.Open()
            ' DoEvents lets the form process pending messages and repaint after Open, which may
            ' block for some time.
            Application.DoEvents()
            ' The inner Try separates query failures from open failures. After a query failure,
            ' the code falls through to close and dispose the connection, while a failed Open
            ' jumps straight to the outer handler.
            Try
                objCm.Connection = objCn
                objCm.CommandType = CommandType.Text
                objCm.CommandText = "SELECT sysdate FROM dual"
                objDr = objCm.ExecuteReader()
                ' Each row read sets ok, and the returned value itself is never used, so one row
                ' is enough.
                While objDr.Read

                    rc = eRetCode.ok
                End While

                objDr.Close()
                objCm.Dispose()
            Catch ex As Exception
                strMsg = "Oracle接続に失敗しました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            objCn.Close()
            objCn.Dispose()
            objCn = Nothing
        Catch ex As Exception
            strMsg = "Oracle接続に失敗しました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return (rc)

    End Function


End Class
