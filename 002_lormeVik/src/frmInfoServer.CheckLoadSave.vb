' Loads, checks and saves one server's monitoring settings on this form, and tests an Oracle
' login. GetServerInfo reads a per-server text file through pGetSaveServerInfo in get mode into a
' pinfServer and copies each field into a control. SaveServerInfo builds a new pinfServer from the
' controls and passes it to the same routine in save mode, so each control must map to the same
' field in both methods. Two form fields carry state from load to save: mbolStop holds the
' stop-watch state as loaded, and mbolOKSNMP holds the loaded SNMP test flag. ChkFormOutOf checks
' the two exclusion time windows, the weekday choice and the target choice, and reports only the
' first problem it finds.
Imports System.Data.OleDb

Imports lormeVik.basComm
Imports lormeVik.basFile
Imports lormeVik.basCommForm

Imports System.IO
Imports System.Net.NetworkInformation
Imports System.DirectoryServices

Imports System.Security.Cryptography
Imports System.Management

Imports Oracle.ManagedDataAccess.Client
Imports Npgsql

Imports lormeVik.basServerWatcher

Partial Public Class frmInfoServer
    Inherits Form

    ''' <summary>
    ''' Returns ok or failed. When it fails, it focuses the control in objTxtBox if that control is
    ''' enabled and shows strMsg. For example, a start hour of 24 fails the first test, so the
    ''' start-hour box is focused and no other field is checked.
    ''' </summary>
    Private Function ChkFormOutOf() As eRetCode

        ' Starts on the start-hour box, so the no-weekday and no-target messages, which don't
        ' choose a box, focus it.
        Dim objTxtBox As TextBox = TxtFromHH
        Dim intRetCode As eRetCode = eRetCode.ok
        Dim strMsg As String = ""

        Dim intFromHH As Integer = CInt(pIn2Number(TxtFromHH.Text))
        Dim intFromMM As Integer = CInt(pIn2Number(TxtFromMM.Text))
        Dim intToHH As Integer = CInt(pIn2Number(TxtToHH.Text))
        Dim intToMM As Integer = CInt(pIn2Number(TxtToMM.Text))

        Dim intFromHH02 As Integer = CInt(pIn2Number(TxtFromHH02.Text))
        Dim intFromMM02 As Integer = CInt(pIn2Number(TxtFromMM02.Text))
        Dim intToHH02 As Integer = CInt(pIn2Number(TxtToHH02.Text))
        Dim intToMM02 As Integer = CInt(pIn2Number(TxtToMM02.Text))

        ' Each range test is ANDed with bolJyoGai = False, so a True value here turns off every
        ' hour and minute test in both windows.
        Dim bolJyoGai As Boolean = False
        ' Only a time-range failure sets this. The weekday and target checks write strMsg without
        ' setting it.
        Dim bolErr As Boolean = False

        ' True only when every day is checked all day. Any other mix leaves the time fields
        ' subject to the range tests below.
        If ChkOutOfWeekMoAllTime.Checked = True And
            ChkOutOfWeekTuAllTime.Checked = True And ChkOutOfWeekWeAllTime.Checked = True And
            ChkOutOfWeekThAllTime.Checked = True And ChkOutOfWeekFrAllTime.Checked = True And
            ChkOutOfWeekSaAllTime.Checked = True And ChkOutOfWeekSuAllTime.Checked = True Then
            bolJyoGai = True
        End If

        ' With the exclusion switch off, nothing is checked, strMsg stays empty and the function
        ' returns ok.
        If ChkOutOf.Checked = True Then

            ' Hours run 0 to 23 and minutes 0 to 59. The tests form one ElseIf chain, so only the
            ' first failing field is reported and focused.
            If (intFromHH < 0 Or intFromHH > 23) And bolJyoGai = False Then
                strMsg = "開始・時が不正です."
                objTxtBox = TxtFromHH
                bolErr = True
            ElseIf (intFromMM < 0 Or intFromMM > 59) And bolJyoGai = False Then
                strMsg = "開始・分が不正です."
                objTxtBox = TxtFromMM
                bolErr = True
            ElseIf (intToHH < 0 Or intToHH > 23) And bolJyoGai = False Then
                strMsg = "終了・時が不正です."
                objTxtBox = TxtToHH
                bolErr = True
            ElseIf (intToMM < 0 Or intToMM > 59) And bolJyoGai = False Then
                strMsg = "終了・分が不正です."
                objTxtBox = TxtToMM
                bolErr = True
            Else

                ' The second window is tested only inside the Else, so its fields are checked only
                ' after all four fields of the first window pass.
                If ChkOutOf02.Checked = True Then

                    If (intFromHH02 < 0 Or intFromHH02 > 23) And bolJyoGai = False Then
                        strMsg = "開始・時(02)が不正です."
                        objTxtBox = TxtFromHH02
                        bolErr = True
                    ElseIf (intFromMM02 < 0 Or intFromMM02 > 59) And bolJyoGai = False Then
                        strMsg = "開始・分(02)が不正です."
                        objTxtBox = TxtFromMM02
                        bolErr = True
                    ElseIf (intToHH02 < 0 Or intToHH02 > 23) And bolJyoGai = False Then
                        strMsg = "終了・時(02)が不正です."
                        objTxtBox = TxtToHH02
                        bolErr = True
                    ElseIf (intToMM02 < 0 Or intToMM02 > 59) And bolJyoGai = False Then
                        strMsg = "終了・分(02)が不正です."
                        objTxtBox = TxtToMM02
                        bolErr = True
                    End If
                End If
            End If

            ' The completeness checks run only when no time field failed, so the user never sees
            ' more than one message.
            If bolErr = True Then
            Else
                ' Fails only when every weekday box, the all-days box and all seven all-day boxes
                ' are unchecked. Any one checked box is enough to pass.
                If ChkOutOfWeekMo.Checked = False And
                    ChkOutOfWeekTu.Checked = False And
                    ChkOutOfWeekWe.Checked = False And
                    ChkOutOfWeekTh.Checked = False And
                    ChkOutOfWeekFr.Checked = False And
                    ChkOutOfWeekSa.Checked = False And
                    ChkOutOfWeekSu.Checked = False And
                    ChkOutOfWeekAll.Checked = False And
                    ChkOutOfWeekMoAllTime.Checked = False And
                    ChkOutOfWeekTuAllTime.Checked = False And
                    ChkOutOfWeekWeAllTime.Checked = False And
                    ChkOutOfWeekThAllTime.Checked = False And
                    ChkOutOfWeekFrAllTime.Checked = False And
                    ChkOutOfWeekSaAllTime.Checked = False And
                    ChkOutOfWeekSuAllTime.Checked = False Then
                    strMsg = "対象曜日が未設定です"
                    objTxtBox = TxtFromHH
                ElseIf ChkOutOfFileShare.Checked = False And
                    ChkOutOfFTP.Checked = False And
                    ChkOutOfHTTP.Checked = False And
                    ChkOutOfPING.Checked = False And
                    ChkOutOfRDP.Checked = False And
                    ChkOutOfPOP3.Checked = False And
                    ChkOutOfSMTP.Checked = False And
                    ChkOutOfOracle.Checked = False And
                    ChkOutOfSQLServer.Checked = False And
                    ChkOutOfMySQL.Checked = False And
                    ChkOutOfPostgre.Checked = False And
                    ChkOutOfEventLog.Checked = False And
                    ChkOutOfCPU.Checked = False And
                    ChkOutOfDisk.Checked = False Then
                    ' Reached only when some weekday option is set but none of the fourteen
                    ' exclusion target boxes is checked. A target box missing from this list would
                    ' not count toward the requirement.
                    strMsg = "除外対象が未設定です"
                    objTxtBox = TxtFromHH
                End If
            End If
        End If

        ' A non-empty strMsg is the one failure signal here. It covers range errors and the two
        ' completeness errors alike.
        If strMsg <> "" Then
            ' A disabled control cannot take focus, so the focus call is skipped for it and the
            ' message box still appears.
            If objTxtBox.Enabled = True Then objTxtBox.Focus()
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            intRetCode = eRetCode.failed
        End If

        Return intRetCode

    End Function

    ''' <summary>
    ''' Returns failed, with no message, when the file is missing. Otherwise it fills the controls
    ''' from the loaded record and returns ok only when every assignment in the Try block finishes.
    ''' </summary>
    Private Function GetServerInfo(strServerId As String) As eRetCode

        Dim intRetCode As eRetCode = eRetCode.failed

        ' The file name is the server-info header constant, then the id, then ".txt". For an id of
        ' S01 that gives the header followed by S01.txt, placed under pGetPath2ServerInfo.
        Dim strFileData As String = pFILE_HEADER_SERVERINFO & strServerId & ".txt"

        '初期値
        Dim objServer As New pinfServer
        Dim strMsg As String = ""
        Dim strWork As String = ""

        ' Reset before the file check, so a failed load leaves mbolStop False. A successful load
        ' later sets it from the loaded stop-watch box.
        mbolStop = False

        objServer.filename = pAdd_PathFile(pGetPath2ServerInfo, strFileData)

        ' On this early return no control is touched, mGetData2Run is never set and
        ' Checked2EnabledControl is not called.
        If System.IO.File.Exists(objServer.filename) = False Then
            Return eRetCode.failed
        End If

        ' Stays True while controls are filled and is cleared only after Checked2EnabledControl
        ' runs at the end.
        mGetData2Run = True

        'ＳＥＴ
        pRetVal = pGetSaveServerInfo(eGet.eGet, objServer, strMsg)

        ' A read failure shows the routine's message, but control still falls through to
        ' Checked2EnabledControl and the flag reset, and the method returns failed.
        If pRetVal = eRetCode.failed Then
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Try

                TxtDisplayName.Text = objServer.ServerName

                pAddComboBoxItem(objServer.Yakuwari, CmbYaku, True, True, False)

                ' TextBoxシステム名
                TxtSystemName.Text = objServer.SystemName

                ' TextBoxアドレス
                TxtIpAddr.Text = objServer.IpAddr

                ' An empty VM type leaves cmbVM's current text as it was, instead of clearing it.
                If objServer.VMType.Length = 0 Then
                Else
                    cmbVM.Text = objServer.VMType
                End If

                txtHostName.Text = objServer.VMHost

                chkRemote.Checked = objServer.bolRemote
                txtPasswordRDP.Text = objServer.strPasswordRDP
                chkPassDisplay.Checked = objServer.bolPasswordDisplay

                ' The RDP size is shown as text. SaveServerInfo reads it back through pIn2Number.
                txtRDPW.Text = objServer.intRDPW.ToString
                txtRDPH.Text = objServer.intRDPH.ToString

                txtRemoteConnectID.Text = objServer.strRemoteConnectID

                ' Colors are applied only when the record says they were set. Otherwise the label
                ' keeps its current colors, and those are what SaveServerInfo stores.
                If objServer.bolColorSet = True Then
                    lblColor.ForeColor = objServer.objForeColor
                    lblColor.BackColor = objServer.objBackColor
                End If

                'チェックボックス停止対象
                ChkStopWatch.Checked = objServer.StopWatch.Checked

                'チェックボックスファイル共有
                ChkFileShare.Checked = objServer.FileShare.Checked

                'TextBoxファイル共有
                TxtShare.Text = objServer.FileShare.Share


                'チェックＢＯＸＦＴＰ
                ChkFTP.Checked = objServer.Ftp.Checked

                'TextBoxユーザー
                TxtFTPUser.Text = objServer.Ftp.User

                'TextBoxログオン
                TxtFTPPass.Text = objServer.Ftp.Pass


                'チェックボックスＨＴＴＰ
                ChkHTTP.Checked = objServer.Http.Checked

                'TextBoxHTTP
                TxtHttp.Text = objServer.Http.http

                'チェックボックスPing
                ChkPING.Checked = objServer.Ping.Checked

                'チェックボックスRDP
                ChkRDPConnect.Checked = objServer.RDPConnect.Checked

                'チェックボックスPOP3
                ChkPOP3.Checked = objServer.POP3.Checked

                'TextBoxユーザーPOP3
                TxtPOP3User.Text = objServer.POP3.User

                'TextBoxログオンPOP3
                TxtPOP3Pass.Text = objServer.POP3.Pass

                ' An unchecked service shows a blank port. SaveServerInfo then reads the port from
                ' this blank box.
                If ChkPOP3.Checked = False Then
                    TxtPOP3Port.Text = ""
                Else
                    TxtPOP3Port.Text = "" & objServer.POP3.Port
                End If

                'チェックボックスSMTP
                ChkSMTP.Checked = objServer.SMTP.Checked

                'TextBoxユーザーSMTP
                TxtSMTPUser.Text = objServer.SMTP.User

                'TextBoxログオンSMTP
                TxtSMTPPass.Text = objServer.SMTP.Pass

                'SMTPのSSL有り無し
                ChkSMTPSSL.Checked = objServer.SMTP.SSL

                If ChkSMTP.Checked = False Then
                    TxtSMTPPort.Text = ""
                Else
                    TxtSMTPPort.Text = "" & objServer.SMTP.Port
                End If

                'チェックボックスOracle
                ChkOracle.Checked = objServer.Oracle.Checked

                'TextBoxユーザーOracle
                TxtOracleUser.Text = objServer.Oracle.User

                'TextBoxログオンOracle
                TxtOraclePass.Text = objServer.Oracle.Pass

                'TexdtBox接続対象DBOrcle
                TxtOracleDataSource.Text = objServer.Oracle.ConnectDb

                'TextBoxポート番号Oracle
                TxtOraclePort.Text = "" & objServer.Oracle.Port

                ' This check decides the final port text, replacing the value written just above.
                If ChkOracle.Checked = False Then
                    TxtOraclePort.Text = ""
                Else
                    TxtOraclePort.Text = "" & objServer.Oracle.Port
                End If

                'チェックボックスSQLServer
                ChkSQLServer.Checked = objServer.SqlServer.Checked

                'TextBoxユーザーSQLServer
                TxtSQLServerUser.Text = objServer.SqlServer.User

                'TextBoxログオンSQLServer
                TxtSQLServerPass.Text = objServer.SqlServer.Pass

                'TexdtBox接続対象DBSQLServer
                TxtSQLServerConnectDB.Text = objServer.SqlServer.ConnectDb

                'TextBoxポート番号SQLServer
                TxtSQLServerPort.Text = "" & objServer.SqlServer.Port

                If ChkSQLServer.Checked = False Then
                    TxtSQLServerPort.Text = ""
                Else
                    TxtSQLServerPort.Text = "" & objServer.SqlServer.Port
                End If

                'チェックボックスMySQL
                ChkMySQL.Checked = objServer.MySql.Checked

                'TextBoxユーザーMySQL
                TxtMySQLUser.Text = objServer.MySql.User

                'TextBoxログオンMySQL
                TxtMySQLPass.Text = objServer.MySql.Pass

                'TexdtBox接続対象DBMySQL
                TxtMySQLConnectDB.Text = objServer.MySql.ConnectDb

                'TextBoxポート番号MySQL
                TxtMySQLPort.Text = "" & objServer.MySql.Port

                If ChkMySQL.Checked = False Then
                    TxtMySQLPort.Text = ""
                Else
                    TxtMySQLPort.Text = "" & objServer.MySql.Port
                End If

                'チェックボックスPostgre
                chkPostgre.Checked = objServer.Postgre.Checked

                'TextBoxユーザーPostgre
                TxtPostgreUser.Text = objServer.Postgre.User

                'TextBoxログオンPostgre
                TxtPostgrePass.Text = objServer.Postgre.Pass

                'TexdtBox接続対象DBPostgre
                TxtPostgreConnectDB.Text = objServer.Postgre.ConnectDb

                'TextBoxポート番号Postgre
                If chkPostgre.Checked = False Then
                    TxtPostgrePort.Text = ""
                Else
                    TxtPostgrePort.Text = "" & objServer.Postgre.Port
                End If


                'チェックボックスEventLog
                ChkEventLog.Checked = objServer.EventLog.Checked

                'TextBoxユーザー・ログオンEventLog
                TxtEventLogUser.Text = objServer.EventLog.User
                TxtEventLogPass.Text = objServer.EventLog.Pass

                'チェックボックスSNMP
                ChkSNMP.Checked = objServer.CPU.Checked

                'TextBoxコミュニティ名SNMP
                txtCommunityNm.Text = objServer.CPU.Community

                'ラベル使用確認SNMP
                lblOK_SNMP.Visible = objServer.CPU.bolTest
                ' Keeps the loaded SNMP test flag so that SaveServerInfo can write it back
                ' unchanged when Ping is on.
                mbolOKSNMP = objServer.CPU.bolTest

                'ラベル作成日
                lblMakeDate.Text = objServer.MakeDate

                'ラベル更新日
                lblUpDate.Text = objServer.UpDate

                '除外設定
                'チェックボックス
                ChkOutOf.Checked = objServer.OutOfOn.Checked

                '時
                strWork = objServer.OutOfTimeFrom
                ' The stored time has the form HH:MM, written by SaveServerInfo. Mid is 1-based,
                ' so for 08:30 positions 1 and 2 give 08 and positions 4 and 5 give 30.
                TxtFromHH.Text = Mid(strWork, 1, 2)
                '分
                TxtFromMM.Text = Mid(strWork, 4, 2)

                '時
                strWork = objServer.OutOfTimeTo
                TxtToHH.Text = Mid(strWork, 1, 2)
                '分
                TxtToMM.Text = Mid(strWork, 4, 2)

                'チェックボックス
                ChkOutOf02.Checked = objServer.OutOfOn02.Checked

                '時
                strWork = objServer.OutOfTimeFrom02
                TxtFromHH02.Text = Mid(strWork, 1, 2)
                '分
                TxtFromMM02.Text = Mid(strWork, 4, 2)

                '時
                strWork = objServer.OutOfTimeTo02
                TxtToHH02.Text = Mid(strWork, 1, 2)
                '分
                TxtToMM02.Text = Mid(strWork, 4, 2)
                ' Runs after both time windows and their switches are loaded, but before the
                ' weekday and target boxes below are set.
                Checked2EnabledControlCheckOf()

                'チェックボックス月
                ChkOutOfWeekMo.Checked = objServer.OutOfWeekMon.Checked

                'チェックボックス火
                ChkOutOfWeekTu.Checked = objServer.OutOfWeekTues.Checked

                'チェックボックス水
                ChkOutOfWeekWe.Checked = objServer.OutOfWeekWednes.Checked

                'チェックボックス木
                ChkOutOfWeekTh.Checked = objServer.OutOfWeekThurs.Checked

                '金
                ChkOutOfWeekFr.Checked = objServer.OutOfWeekFri.Checked

                '土
                ChkOutOfWeekSa.Checked = objServer.OutOfWeekSatur.Checked

                '日
                ChkOutOfWeekSu.Checked = objServer.OutOfWeekSun.Checked


                ChkOutOfWeekMoAllTime.Checked = objServer.OutOfWeekMonAllTime.Checked
                ChkOutOfWeekTuAllTime.Checked = objServer.OutOfWeekTuesAllTime.Checked
                ChkOutOfWeekWeAllTime.Checked = objServer.OutOfWeekWednesAllTime.Checked
                ChkOutOfWeekThAllTime.Checked = objServer.OutOfWeekThursAllTime.Checked
                ChkOutOfWeekFrAllTime.Checked = objServer.OutOfWeekFriAllTime.Checked
                ChkOutOfWeekSaAllTime.Checked = objServer.OutOfWeekSaturAllTime.Checked
                ChkOutOfWeekSuAllTime.Checked = objServer.OutOfWeekSunAllTime.Checked

                ChkOutOfFileShare.Checked = objServer.OutOfFileShare.Checked
                ChkOutOfFTP.Checked = objServer.OutOfFtp.Checked
                ChkOutOfHTTP.Checked = objServer.OutOfHttp.Checked
                ChkOutOfPING.Checked = objServer.OutOfPing.Checked
                ChkOutOfRDP.Checked = objServer.OutOfRDP.Checked
                ChkOutOfPOP3.Checked = objServer.OutOfPop3.Checked
                ChkOutOfSMTP.Checked = objServer.OutOfSmtp.Checked
                ChkOutOfOracle.Checked = objServer.OutOfOracle.Checked
                ChkOutOfSQLServer.Checked = objServer.OutOfSqlServer.Checked
                ChkOutOfMySQL.Checked = objServer.OutOfMySql.Checked
                ChkOutOfPostgre.Checked = objServer.OutOfPostgre.Checked
                ChkOutOfEventLog.Checked = objServer.OutOfEventLog.Checked
                ' The CPU exclusion box is stored in OutOfCPU. SaveServerInfo writes it back the
                ' same way, so both sides must change together.
                ChkOutOfCPU.Checked = objServer.OutOfCPU.Checked
                ChkOutOfDisk.Checked = objServer.OutOfDisk.Checked

                ' The exclusion indicator label follows the loaded exclusion switch.
                lblOutOf.Visible = ChkOutOf.Checked

                ' The all-days box is not stored. It is derived here and checked only when all
                ' seven weekday boxes are checked, so six of seven leaves it clear.
                If (ChkOutOfWeekMo.Checked = True And
                    ChkOutOfWeekTu.Checked = True And
                    ChkOutOfWeekWe.Checked = True And
                    ChkOutOfWeekTh.Checked = True And
                    ChkOutOfWeekFr.Checked = True And
                    ChkOutOfWeekSa.Checked = True And
                    ChkOutOfWeekSu.Checked = True) Then
                    ChkOutOfWeekAll.Checked = True
                Else
                    ChkOutOfWeekAll.Checked = False
                End If

                ' Snapshot of the stop-watch state as loaded. SaveServerInfo compares against it
                ' to decide whether to log a change.
                mbolStop = ChkStopWatch.Checked
                ' Set as the last step of the Try, so any exception above leaves the result failed
                ' and the controls possibly only partly filled, because the Catch does nothing.
                intRetCode = eRetCode.ok

            Catch ex As Exception
            End Try

        End If

        ' Runs after both a successful and a failed read, so control enabling always matches the
        ' checkboxes just loaded.
        Checked2EnabledControl()
        mGetData2Run = False

        Return intRetCode

    End Function

    ''' <summary>
    ''' Copies every control into a new pinfServer and writes it with pGetSaveServerInfo in save
    ''' mode. On failure it shows the message and focuses the display name. On success it closes the
    ''' form and sets pServerInfoEdit.
    ''' </summary>
    Private Function SaveServerInfo() As eRetCode

        Dim intRetCode As eRetCode
        Dim objServer As New pinfServer

        Dim strMsg As String = ""
        Dim intFromHH As Integer = 0
        Dim intFromMM As Integer = 0

        ' The id comes from the label. GetServerInfo never writes this label, so it must already
        ' hold the id when saving.
        objServer.ServerId = lblServerid.Text

        ' TextBox表示名
        objServer.ServerName = TxtDisplayName.Text

        ' ComboBox役割
        objServer.Yakuwari = CmbYaku.Text

        ' TextBoxシステム名
        objServer.SystemName = TxtSystemName.Text

        ' TextBoxアドレス
        objServer.IpAddr = TxtIpAddr.Text

        ' TextBoxＶＭ種類
        objServer.VMType = cmbVM.Text.Trim

        ' TextBoxホスト名
        objServer.VMHost = txtHostName.Text.Trim

        ' チェックBoxリモート確認
        objServer.bolRemote = chkRemote.Checked

        ' TextBoxリモートパスワード
        objServer.strPasswordRDP = txtPasswordRDP.Text.Trim

        ' チェックBoxパスワード確認
        objServer.bolPasswordDisplay = chkPassDisplay.Checked

        ' TextBox幅
        objServer.intRDPW = CInt(pIn2Number(txtRDPW.Text))

        ' TextBox高さ
        objServer.intRDPH = CInt(pIn2Number(txtRDPH.Text))

        ' TextBoxリモート接続ID
        objServer.strRemoteConnectID = txtRemoteConnectID.Text.Trim

        '前景色背景色
        objServer.objForeColor = lblColor.ForeColor
        ' The label's current colors are always saved, whether or not they were set from the file.
        objServer.objBackColor = lblColor.BackColor


        'チェックボックスファイル共有
        objServer.FileShare.Checked = ChkFileShare.Checked

        'TextBoxファイル共有
        objServer.FileShare.Share = TxtShare.Text

        'チェックＢＯＸＦＴＰ
        objServer.Ftp.Checked = ChkFTP.Checked

        'TextBoxユーザー
        objServer.Ftp.User = TxtFTPUser.Text

        'TextBoxログオン
        objServer.Ftp.Pass = TxtFTPPass.Text

        'チェックボックスＨＴＴＰ
        objServer.Http.Checked = ChkHTTP.Checked

        'TextBoxHTTP
        objServer.Http.http = TxtHttp.Text

        'チェックボックスPing
        objServer.Ping.Checked = ChkPING.Checked

        'チェックボックスRDP
        objServer.RDPConnect.Checked = ChkRDPConnect.Checked

        'チェックボックスPOP3
        objServer.POP3.Checked = ChkPOP3.Checked

        'TextBoxユーザーPOP3
        objServer.POP3.User = TxtPOP3User.Text

        'TextBoxログオンPOP3
        objServer.POP3.Pass = TxtPOP3Pass.Text

        'TextBoxPort
        objServer.POP3.Port = CInt(pIn2Number(TxtPOP3Port.Text))

        'チェックボックスOracle
        objServer.Oracle.Checked = ChkOracle.Checked

        'TextBoxユーザーOracle
        objServer.Oracle.User = TxtOracleUser.Text

        'TextBoxログオンOracle
        objServer.Oracle.Pass = TxtOraclePass.Text

        'TextBoxOracle Server
        objServer.Oracle.ConnectDb = TxtOracleDataSource.Text

        'TextBoxPortOracle
        objServer.Oracle.Port = CInt(pIn2Number(TxtOraclePort.Text))


        'チェックボックスSQLServer
        objServer.SqlServer.Checked = ChkSQLServer.Checked

        'TextBoxユーザーSQLServer
        objServer.SqlServer.User = TxtSQLServerUser.Text

        'TextBoxログオンSQLServer
        objServer.SqlServer.Pass = TxtSQLServerPass.Text

        'TextBoxSQLServer Server
        objServer.SqlServer.ConnectDb = TxtSQLServerConnectDB.Text

        'TextBoxPortSQLServer
        objServer.SqlServer.Port = CInt(pIn2Number(TxtSQLServerPort.Text))

        'チェックボックスMySQL
        objServer.MySql.Checked = ChkMySQL.Checked

        'TextBoxユーザーMySQL
        objServer.MySql.User = TxtMySQLUser.Text

        'TextBoxログオンMySQL
        objServer.MySql.Pass = TxtMySQLPass.Text

        'TextBoxMySQL Server
        objServer.MySql.ConnectDb = TxtMySQLConnectDB.Text

        'TextBoxPortMySQL
        objServer.MySql.Port = CInt(pIn2Number(TxtMySQLPort.Text))

        'チェックボックスPostgre
        objServer.Postgre.Checked = chkPostgre.Checked

        'TextBoxユーザーPostgre
        objServer.Postgre.User = TxtPostgreUser.Text

        'TextBoxログオンPostgre
        objServer.Postgre.Pass = TxtPostgrePass.Text

        'TextBoxPostgre Server
        objServer.Postgre.ConnectDb = TxtPostgreConnectDB.Text

        'TextBoxPortPostgre
        objServer.Postgre.Port = CInt(pIn2Number(TxtPostgrePort.Text))


        'チェックボックスSMTP
        objServer.SMTP.Checked = ChkSMTP.Checked

        'TextBoxユーザーSMTP
        objServer.SMTP.User = TxtSMTPUser.Text

        'TextBoxログオンSMTP
        objServer.SMTP.Pass = TxtSMTPPass.Text

        'TextBoxPortSMTP
        objServer.SMTP.Port = CInt(pIn2Number(TxtSMTPPort.Text))

        'SMTPのSSL有り無し
        objServer.SMTP.SSL = ChkSMTPSSL.Checked

        'チェックボックスEventLog
        objServer.EventLog.Checked = ChkEventLog.Checked

        'TextBoxユーザーEventLog
        objServer.EventLog.User = TxtEventLogUser.Text

        'TextBoxログオンEventLog
        objServer.EventLog.Pass = TxtEventLogPass.Text

        '----------------------------------------------------------------
        'SNMP項目
        'チェックボックスSNMP
        objServer.CPU.Checked = False
        'ログインデーター
        objServer.CPU.bolTest = False
        ' The SNMP fields start cleared. With Ping off, the saved record therefore has SNMP
        ' unchecked, an empty community and a false test flag, whatever the form shows. User, Pass
        ' and intNum are always saved empty or zero.
        objServer.CPU.User = ""
        objServer.CPU.Pass = ""
        objServer.CPU.intNum = 0
        objServer.CPU.bolTest = False
        objServer.CPU.Community = ""


        ' SNMP settings are taken from the form only when Ping is checked. For example, Ping off
        ' with SNMP checked still saves SNMP as unchecked.
        If objServer.Ping.Checked = False Then
        Else
            'チェックボックスSNMP
            objServer.CPU.Checked = ChkSNMP.Checked
            'ログインデーター
            objServer.CPU.Community = txtCommunityNm.Text
            'OK判定
            objServer.CPU.bolTest = mbolOKSNMP
        End If

        '作成日
        If IsNull(lblMakeDate.Text, True) Then
            ' When IsNull reports the label empty, the creation date is stamped with the current
            ' time as yyyy/MM/dd HH:mm:ss. An existing date is kept as text.
            objServer.MakeDate = Format(Now, "yyyy/MM/dd HH:mm:ss")
        Else
            objServer.MakeDate = lblMakeDate.Text
        End If

        'チェックボックス停止対象
        objServer.StopWatch.Checked = ChkStopWatch.Checked


        ' A log line is written only when the stop-watch box differs from its state at load. The
        ' first message covers off to on, the second on to off, and each gets a timestamp.
        If mbolStop <> ChkStopWatch.Checked Then
            If mbolStop = False Then
                strMsg = TxtDisplayName.Text & "を、調査　⇒　停止 に変更しました."
            Else
                strMsg = TxtDisplayName.Text & "を、停止　⇒　調査 に変更しました."
            End If
            pPutAppLog(strMsg & " 時間:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))

        End If

        '除外時間帯１
        'チェックボックス除外設定
        objServer.OutOfOn.Checked = ChkOutOf.Checked

        ' intFromHH and intFromMM are reused as scratch for all four times. No range check is done
        ' here, because ChkFormOutOf covers that.
        intFromHH = CInt(pIn2Number(TxtFromHH.Text))
        intFromMM = CInt(pIn2Number(TxtFromMM.Text))

        ' Hour 8 and minute 5 give 08:05. Removing the colon gives 0805, which becomes the number
        ' 805, and 23:59 becomes 2359, so the number orders times within a day.
        objServer.OutOfTimeFrom = Format(intFromHH, "00") & ":" & Format(intFromMM, "00")
        objServer.OutOfTimeFromNum = CInt(pIn2Number(objServer.OutOfTimeFrom.Replace(":", "")))

        intFromHH = CInt(pIn2Number(TxtToHH.Text))
        intFromMM = CInt(pIn2Number(TxtToMM.Text))

        objServer.OutOfTimeTo = Format(intFromHH, "00") & ":" & Format(intFromMM, "00")
        objServer.OutOfTimeToNum = CInt(pIn2Number(objServer.OutOfTimeTo.Replace(":", "")))


        '除外時間帯２
        'チェックボックス除外設定
        objServer.OutOfOn02.Checked = ChkOutOf02.Checked

        ' The second window uses the same HH:MM text and HHMM number encoding as the first.
        intFromHH = CInt(pIn2Number(TxtFromHH02.Text))
        intFromMM = CInt(pIn2Number(TxtFromMM02.Text))

        objServer.OutOfTimeFrom02 = Format(intFromHH, "00") & ":" & Format(intFromMM, "00")
        objServer.OutOfTimeFromNum02 = CInt(pIn2Number(objServer.OutOfTimeFrom02.Replace(":", "")))

        intFromHH = CInt(pIn2Number(TxtToHH02.Text))
        intFromMM = CInt(pIn2Number(TxtToMM02.Text))

        objServer.OutOfTimeTo02 = Format(intFromHH, "00") & ":" & Format(intFromMM, "00")
        objServer.OutOfTimeToNum02 = CInt(pIn2Number(objServer.OutOfTimeTo02.Replace(":", "")))
        'チェックボックス月
        objServer.OutOfWeekMon.Checked = ChkOutOfWeekMo.Checked

        'チェックボックス火
        objServer.OutOfWeekTues.Checked = ChkOutOfWeekTu.Checked

        'チェックボックス水
        objServer.OutOfWeekWednes.Checked = ChkOutOfWeekWe.Checked

        'チェックボックス木
        objServer.OutOfWeekThurs.Checked = ChkOutOfWeekTh.Checked

        '金
        objServer.OutOfWeekFri.Checked = ChkOutOfWeekFr.Checked

        '土
        objServer.OutOfWeekSatur.Checked = ChkOutOfWeekSa.Checked

        '日
        objServer.OutOfWeekSun.Checked = ChkOutOfWeekSu.Checked

        ' The per-day all-day flags are saved as they are. The derived all-days box is not saved.
        objServer.OutOfWeekMonAllTime.Checked = ChkOutOfWeekMoAllTime.Checked
        objServer.OutOfWeekTuesAllTime.Checked = ChkOutOfWeekTuAllTime.Checked
        objServer.OutOfWeekWednesAllTime.Checked = ChkOutOfWeekWeAllTime.Checked
        objServer.OutOfWeekThursAllTime.Checked = ChkOutOfWeekThAllTime.Checked
        objServer.OutOfWeekFriAllTime.Checked = ChkOutOfWeekFrAllTime.Checked
        objServer.OutOfWeekSaturAllTime.Checked = ChkOutOfWeekSaAllTime.Checked
        objServer.OutOfWeekSunAllTime.Checked = ChkOutOfWeekSuAllTime.Checked

        objServer.OutOfFileShare.Checked = ChkOutOfFileShare.Checked
        objServer.OutOfFtp.Checked = ChkOutOfFTP.Checked
        objServer.OutOfHttp.Checked = ChkOutOfHTTP.Checked
        objServer.OutOfPing.Checked = ChkOutOfPING.Checked
        objServer.OutOfRDP.Checked = ChkOutOfRDP.Checked
        objServer.OutOfPop3.Checked = ChkOutOfPOP3.Checked
        objServer.OutOfSmtp.Checked = ChkOutOfSMTP.Checked
        objServer.OutOfOracle.Checked = ChkOutOfOracle.Checked
        objServer.OutOfSqlServer.Checked = ChkOutOfSQLServer.Checked
        objServer.OutOfMySql.Checked = ChkOutOfMySQL.Checked
        objServer.OutOfPostgre.Checked = ChkOutOfPostgre.Checked
        objServer.OutOfEventLog.Checked = ChkOutOfEventLog.Checked
        ' This uses the same CPU-to-OutOfCPU pairing as GetServerInfo.
        objServer.OutOfCPU.Checked = ChkOutOfCPU.Checked
        objServer.OutOfDisk.Checked = ChkOutOfDisk.Checked

        'ＳＥＴ
        pRetVal = pGetSaveServerInfo(eGet.eSave, objServer, strMsg)

        ' Only pGetSaveServerInfo's result decides failure. The message comes from strMsg, which
        ' that call fills.
        If pRetVal = eRetCode.failed Then
            intRetCode = eRetCode.failed
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtDisplayName.Focus()
        Else
            ' The form closes before pServerInfoEdit is set, and both steps happen only after a
            ' successful write.
            Me.Close()
            pServerInfoEdit = True
        End If

        Return intRetCode

    End Function

    ''' <summary>
    ''' Fills the role and VM lists in a fixed order. Sorted is off so that items keep the order in
    ''' which they are added.
    ''' </summary>
    Private Sub SetComboBox()

        With CmbYaku

            .Sorted = False
            'ListBoxへ表示するアイテムの追加
            .Items.Add("Mail Server")
            .Items.Add("Web Server")
            .Items.Add("File Server")
            .Items.Add("FTP Server")

            .Items.Add("複合")
            ' Set right after the fifth item is added, when Count - 1 is 4, so the fifth item is
            ' the default. Items added later do not move the selection.
            .SelectedIndex = .Items.Count - 1
            .Items.Add("業務システム")
            .Items.Add("DB Server")
            .Items.Add("Domain Server")
            .Items.Add("AD Server")
            .Items.Add("Network機器")
            .Items.Add("その他")


        End With

        With cmbVM

            .Sorted = False
            'ListBoxへ表示するアイテムの追加
            .Items.Add("-")
            .Items.Add("Host(Hyper-V)")
            .Items.Add("Host(VMware)")
            .Items.Add("Guest(Hyper-V)")
            .Items.Add("Guest(VMware)")
            ' The VM type defaults to the first entry, which is the dash.
            .SelectedIndex = 0

        End With

    End Sub


#Region "Oracleテスト（ODP.NET)"

    ''' <summary>
    ''' Returns ok only when the test query returns at least one row. Any exception shows a message
    ''' and leaves the result failed.
    ''' </summary>
    Private Function LogOnOracleODP() As eRetCode

        Dim intRetCode = eRetCode.failed


        ' DB接続オブジェクト
        Dim oraCon As New OracleConnection()
        ' DBコマンドオブジェクト
        Dim oraCmd As New OracleCommand()


        ' 結果を読み込むためのオブジェクト
        Dim drOracle As OracleDataReader = Nothing


        Dim strCon As String = ""
        Dim strMsg As String = ""

        ' 接続文字列を設定する
        '' 普通の場合
        strCon = "User Id=" & TxtOracleUser.Text
        strCon = strCon & ";Password=" & TxtOraclePass.Text
        ' The data source takes the form address:port/service. Address and port come from the
        ' server's address and port boxes, and the service comes from the Oracle data-source box.
        strCon = strCon & ";Data Source=" & TxtIpAddr.Text & ":" & TxtOraclePort.Text & "/" & TxtOracleDataSource.Text
        strCon = strCon & ";"


        ' The outer Try covers setting up and opening the connection. The inner Try covers the
        ' query, and both show the same message text with the exception's own text.
        Try

            ' 接続文字列設定
            oraCon.ConnectionString = strCon
            ' 接続するコマンドオブジェクトに接続オブジェクト設定
            oraCmd.Connection = oraCon

            ' 接続開始
            oraCon.Open()

            ' 他の操作が可能なように制御を返す
            Application.DoEvents()

            ' レコード群を取得し結果を表示
            Try

                ' 接続するコマンドオブジェクトに接続オブジェクト設定
                oraCmd.Connection = oraCon

                ' コマンドタイプ
                oraCmd.CommandType = CommandType.Text
                ' SQL
                oraCmd.CommandText = "SELECT sysdate FROM dual"

                ' DB取得実行
                drOracle = oraCmd.ExecuteReader()

                ' 行ごとに展開
                While drOracle.Read()
                    ' Set on every row read. Selecting sysdate from dual returns one row, which is
                    ' enough to mark success.
                    intRetCode = eRetCode.ok
                End While

                ' 結果を読み込むためのオブジェクトを解放する
                drOracle.Close()


                ' コマンドを解放する
                oraCmd.Dispose()

            Catch ex As Exception
                ' A query failure is handled here, so execution continues to close and dispose the
                ' connection, and the result stays failed.
                strMsg = "Oracle接続に失敗しました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try


            ' 接続を解放する
            oraCon.Close()
            ' Dispose follows Close, and setting the variable to Nothing drops the last reference
            ' to the connection.
            oraCon.Dispose()
            oraCon = Nothing

        Catch ex As Exception
            ' Reached when the connection string is rejected or Open throws. The inner query block
            ' is skipped entirely.
            strMsg = "Oracle接続に失敗しました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' Still failed on any error path, or when the reader returned no rows.
        Return intRetCode

    End Function

#End Region

End Class
