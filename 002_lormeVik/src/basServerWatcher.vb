' Keeps the monitor's settings and logs on disk. It builds the per-user data folders, loads and
' saves form placement, per-server settings and global settings as Shift-JIS text files of
' KEY:value lines, writes daily logs, sends mail over SMTP, prunes old logs and reads per-server
' status files. Every loader splits a line at its first colon and matches the key together with
' that colon, so header and separator lines fall through unmatched. The eGet argument picks the
' direction: eGet.eGet loads, and any other value saves by deleting and rewriting the whole file.
' pAppIni creates the folder tree up front, though each pGetPath2 function also creates its own
' folder when needed.
Imports System.Windows.Forms
Imports System.Net.Mail


Module basServerWatcher

    ''' <summary>
    ''' Separator between key and value in the form, server, system and status files. Readers take
    ''' the key up to and including the first occurrence, so "FORM_TOP:120" gives the key
    ''' "FORM_TOP:" and the value "120". A value that holds more colons, such as the time "09:30",
    ''' stays whole. Changing this character changes the layout of every such file, and files
    ''' already saved would stop matching any key.
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"

    ''' <summary>
    ''' Direction flag for the pGetSave functions. They test only for eGet.eGet (-1), which loads,
    ''' so eSave and any other value fall through to the save branch.
    ''' </summary>
    Public Enum eGet
        eGet = -1
        eSave = 0
    End Enum

    ''
    '' ファイル・パス名称
    ''   イベントログへ登録されるソース情報で利用.
    ''   パス名称に変更がある場合は、イベントログ登録情報の変更がある事を前提とする
    Public pPATH2EXEROUTE As String = basFile.pAppPath()
    ''' <summary>
    ''' Root of the per-user data. Form ini files, the system settings file, the start marker and
    ''' the close log sit directly in it, and the folder names below are joined under it by the
    ''' pGetPath2 functions. Because it is a public field, assigning it moves every path built after
    ''' that assignment.
    ''' </summary>
    Public pPATH2APPROUTE As String = basFile.pGetPath2AppData() & "\Galratec\lormeVik"
    ''' <summary>
    ''' These are folder names, not paths. pGetPath2ServerInfo and its sibling functions join each
    ''' one under pPATH2APPROUTE and create the folder when it is missing.
    ''' </summary>
    Public pPATH2SERVERINFO As String = "ServerInfo"
    Public pPATH2SERVERINFOBACKUP As String = "ServerInfoBackUp"
    Public pPATH2LOGAPP As String = "LogApp"
    Public pPATH2LOGERR As String = "LogErr"
    Public pPATH2LOGTRN As String = "LogTrn"
    Public pPATH2LOGSERCHBACKUP As String = "LogSerchBackUp"
    ''' <summary>
    ''' Prefixes for daily log file names. pPutLog names its file as prefix plus yyyyMMdd plus .log,
    ''' so passing pFILEHEADER_LOGTRN gives a name made of log_Trn, the eight date digits and .log.
    ''' </summary>
    Public pFILEHEADER_LOGTRN As String = "log_Trn"
    Public pFILEHEADER_LOGERR As String = "log_Err"
    ''' <summary>
    ''' When a server structure has no filename, pGetSaveServerInfo names its file as this prefix
    ''' plus ServerId plus .txt. For example, ServerId S01 gives serverinfo_S01.txt in the
    ''' ServerInfo folder.
    ''' </summary>
    Public pFILE_HEADER_SERVERINFO As String = "serverinfo_"
    Public pServerInfoEdit As Boolean = False

    ''' <summary>
    ''' pGetFile2Viewer looks for this file beside the executable (pPATH2EXEROUTE), not in the data
    ''' folder.
    ''' </summary>
    Public pFILE_VIEWER As String = "syroFen.exe"
    ''' <summary>
    ''' Marker file in the data folder, created, tested and removed by pAppStartFileCreate,
    ''' pAppStartFileChk and pAppStartFileDel. Only whether it exists is tested. The timestamp
    ''' written into it is never read back in this module.
    ''' </summary>
    Public pFILE_APPSTAR As String = "lormeVikStart.txt"

    ''' <summary>
    ''' pAppClose uses this log's last write time as its once-a-day clock. Deleting the file makes
    ''' the next pAppClose run the log cleanup at once.
    ''' </summary>
    Public pFILE_LOGCLOSE As String = "lormeVikClose.log"
    ''
    Public pFILE_MDB As String = "lormeVik.mdb"

    Public pMSG_監視停止 As String = "停止"
    Public pbolPcMonitor As Boolean = False
    Public pobjColorFore As Color
    Public pobjColorBack As Color
    ''' <summary>
    ''' ファイル読み込みエンコーダー
    ''' </summary>
    Dim ENCODER As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")
    ''
    '' 監視基本情報バックアップテーブル情報.
    Public pINT_CONNECT_OK As Integer = 1
    Public pINT_CONNECT_NG As Integer = 9

    ''' <summary>
    ''' Wraps one Boolean, so the exclusion flags of pinfServer are read and written through
    ''' .Checked. That is the same member the service entries of pUserPass use.
    ''' </summary>
    Public Structure pChecked
        '' チェックボックス
        Public Checked As Boolean
    End Structure

    ''' <summary>
    ''' One structure serves every monitored service, and each service uses only some fields. Http
    ''' keeps its address in http, POP3 and SMTP use Port, SMTP also uses SSL, and CPU uses intNum,
    ''' bolTest and Community. In the server file, FileShare stores only Checked and Share.
    ''' </summary>
    Public Structure pUserPass
        '' チェックボックス
        Public Checked As Boolean
        '' ユーザー
        Public User As String
        '' パスワード
        Public Pass As String
        '' DBインスタンス or データ（ビューア）
        Public ConnectDb As String
        '' 共有名（フォルダ）
        Public Share As String
        ''' <summary>
        ''' After a load, zero means no port was read. pGetSaveServerInfo replaces zero with a
        ''' default only for the Oracle, SqlServer and MySql entries, so Pop3, SMTP and Postgre keep
        ''' 0.
        ''' </summary>
        Public Port As Integer
        Public http As String
        '' SSL使用有無　True/False
        Public SSL As Boolean
        ''
        Public intNum As Integer
        Public bolTest As Boolean
        '' SNMPコミュニティ名
        Public Community As String
    End Structure

    ''' <summary>
    ''' Per-server settings, loaded from and saved to one text file per server by
    ''' pGetSaveServerInfo. Every field except filename, OutOfTimeFromNum, OutOfTimeToNum, their 02
    ''' pair, bolColorSet and bolTrunStart has its own key in that file.
    ''' </summary>
    Public Structure pinfServer
        '' サーバー基本情報
        Public ServerId As String
        Public ServerName As String
        Public SystemName As String
        Public Yakuwari As String
        Public IpAddr As String
        Public VMType As String
        Public VMHost As String
        Public bolRemote As Boolean
        Public strPasswordRDP As String
        Public bolPasswordDisplay As Boolean
        Public intRDPW As Integer
        Public intRDPH As Integer
        Public strRemoteConnectID As String
        ''' <summary>
        ''' Saved as the Int32 from Color.ToArgb and rebuilt with Color.FromArgb, which keeps the
        ''' alpha channel. When the key is absent, the field keeps the empty Color, whose ToArgb is
        ''' 0. That 0 is the test behind bolColorSet.
        ''' </summary>
        Public objForeColor As Color
        Public objBackColor As Color
        '' 色設定有無（読込時、前景色・背景色とも0以外ならTrue）
        Public bolColorSet As Boolean
        Public FileShare As pUserPass
        Public Ftp As pUserPass
        Public Http As pUserPass
        Public Ping As pUserPass
        Public RDPConnect As pUserPass
        Public Pop3 As pUserPass
        Public SMTP As pUserPass
        Public Oracle As pUserPass
        Public SqlServer As pUserPass
        Public MySql As pUserPass
        Public Postgre As pUserPass
        Public EventLog As pUserPass
        Public CPU As pUserPass
        Public MakeDate As String
        Public UpDate As String
        Public StopWatch As pUserPass
        '' サーバー情報ファイル名
        Public filename As String

        '' 監視稼働設定情報
        '' 除外指定ON/OFF
        Public OutOfOn As pChecked
        Public OutOfTimeFrom As String
        Public OutOfTimeTo As String
        ''' <summary>
        ''' Derived on load and never saved. The code removes every colon from OutOfTimeFrom and
        ''' passes the result through pIn2Number, so a stored "09:30" reaches pIn2Number as "0930".
        ''' The 02 pair is derived the same way from OutOfTimeFrom02 and OutOfTimeTo02.
        ''' </summary>
        Public OutOfTimeFromNum As Integer
        Public OutOfTimeToNum As Integer
        '' 除外時間帯２
        Public OutOfOn02 As pChecked
        Public OutOfTimeFrom02 As String
        Public OutOfTimeTo02 As String
        Public OutOfTimeFromNum02 As Integer
        Public OutOfTimeToNum02 As Integer
        Public OutOfWeekMon As pChecked
        Public OutOfWeekTues As pChecked
        Public OutOfWeekWednes As pChecked
        Public OutOfWeekThurs As pChecked
        Public OutOfWeekFri As pChecked
        Public OutOfWeekSatur As pChecked
        Public OutOfWeekSun As pChecked
        Public OutOfWeekMonAllTime As pChecked
        Public OutOfWeekTuesAllTime As pChecked
        Public OutOfWeekWednesAllTime As pChecked
        Public OutOfWeekThursAllTime As pChecked
        Public OutOfWeekFriAllTime As pChecked
        Public OutOfWeekSaturAllTime As pChecked
        Public OutOfWeekSunAllTime As pChecked

        '' 除外監視サービス指定
        Public OutOfFileShare As pChecked
        Public OutOfFtp As pChecked
        Public OutOfHttp As pChecked
        Public OutOfPing As pChecked
        Public OutOfRDP As pChecked
        Public OutOfPop3 As pChecked
        Public OutOfSmtp As pChecked
        Public OutOfOracle As pChecked
        Public OutOfSqlServer As pChecked
        Public OutOfMySql As pChecked
        Public OutOfPostgre As pChecked
        Public OutOfEventLog As pChecked
        Public OutOfCPU As pChecked
        Public OutOfDisk As pChecked

        '' TrunStart情報
        Public bolTrunStart As Boolean

    End Structure

    ''' <summary>
    ''' Global settings, stored in lormeVikSystemInfo.ini by pGetSaveSystemInfo. Numeric fields read
    ''' as 0 when their key is missing. ResponseTime becomes 180 when its key is present with a 0
    ''' value.
    ''' </summary>
    Public Structure pinfSys
        Public ChkSendMailErr As Boolean
        Public ErrNum As Integer
        Public ChkSendMailOk As Boolean
        Public SMTPAddr As String
        Public SMTPUser As String
        Public SMTPPass As String
        ''' <summary>
        ''' In pSendMail, zero leaves SmtpClient's own port in place, because only a non-zero value
        ''' is assigned.
        ''' </summary>
        Public SMTPPort As Integer
        Public ChkSMTPSSL As Boolean
        Public SendMailAddr As String
        Public FromMailAddr As String
        Public ThreadNum As Integer

        Public ChkLogHistory As Boolean
        Public ChkErrLogHistory As Boolean
        Public Interval As Integer
        Public ChkAutoRun As Boolean
        Public RecoverInterval As Integer
        Public ChkStartStopMail As Boolean
        ''' <summary>
        ''' Days of logs to keep. pAppClose treats 0 as 14, and DelPath2File adds one day to any
        ''' non-zero value, so a setting of 14 deletes files last written more than 15 days ago.
        ''' </summary>
        Public LogFileDays As Integer
        Public ChkRecovery2SendMail As Boolean
        Public ErrRetryNum As Integer
        Public ResponseTime As Integer
        Public ChkSendMailStat As Boolean
        Public intSendHH As Integer

    End Structure


    ''' <summary>
    ''' Holds one server's status as read by pGetWatcherFile2Info. That function fills ServerId,
    ''' ServerName, statDate, Addr, bolStart and the stat strings for share, FTP, HTTP, ping, POP3,
    ''' SMTP, CPU, statOracle, statSqlServer and statMySql. Status, SystemName, Part, SpreadRowNo,
    ''' the Boolean service flags and statEventLog keep whatever the caller passed in.
    ''' </summary>
    Public Structure pInfSpread
        Public ServerName As String
        Public Status As String
        Public bolStart As Boolean
        Public ServerId As String
        Public SystemName As String
        Public Addr As String
        Public Part As String
        Public SpreadRowNo As Integer

        Public Share As Boolean
        Public Ftp As Boolean
        Public Http As Boolean
        Public Ping As Boolean
        Public Pop3 As Boolean
        Public SMTP As Boolean
        Public Oracle As Boolean
        Public SqlServer As Boolean
        Public mySql As Boolean
        Public EventLog As Boolean
        Public CPU As Boolean


        Public statFileShare As String
        Public statFtp As String
        Public statHttp As String
        Public statPing As String
        Public statPop3 As String
        Public statOracle As String
        Public statSqlServer As String
        Public statMySql As String
        Public statEventLog As String
        Public statCPU As String
        Public statSMTP As String
        Public statDate As String

    End Structure

    ''' <summary>
    ''' Creates the folder tree. The pGetPath2 calls run for their side effect: each one creates its
    ''' folder when missing and ignores failures. Their returned strings are discarded, so a folder
    ''' that could not be made goes unreported here. The two temp folders go under
    ''' basFile.pGetPath2Temp, not under the data root.
    ''' </summary>
    Public Sub pAppIni()
        Dim strPath As String = ""

        '' データフォルダ作成　＞　c:\document and seting\アプリケーションデータフォルダ\Galratec
        strPath = basFile.pGetPath2AppData() & "\Galratec"
        ' The parent Galratec folder is made first, then lormeVik inside it.
        If Not System.IO.Directory.Exists(strPath) Then
            basFile.pCreatePath(strPath)
        End If

        '' アプリケーションデータフォルダ作成　＞　c:\document and seting\アプリケーションデータフォルダ\Galratec\lormeVik
        strPath = pPATH2APPROUTE
        If Not System.IO.Directory.Exists(strPath) Then
            basFile.pCreatePath(strPath)
        End If
        '' ログフォルダ作成
        strPath = pGetPath2LogApp()
        '' ログフォルダ作成
        strPath = pGetPath2LogErr()
        '' ログフォルダ作成
        strPath = pGetPath2LogTrn()
        '' サーバー情報＆サーバー情報バックアップフォルダ作成
        strPath = pGetPath2ServerInfo()
        strPath = pGetPath2ServerInfoBackUp()
        '' ログ検索バックアップフォルダ作成
        strPath = pGetPath2SerchlogBackUp()
        '' テンポラリファイル用フォルダ作成
        strPath = pGetPath2TempAppLog()
        strPath = pGetPath2TempAppStat()

    End Sub

    ''' <summary>
    ''' Runs old-log cleanup at most once per 24 hours. The trigger is the last write time of
    ''' lormeVikClose.log, and the summary appended to that log refreshes the time. The close log
    ''' lives in the app folder, not in a log folder, so the cleanup never deletes it.
    ''' </summary>
    Public Sub pAppClose()
        Dim strPath As String = pPATH2APPROUTE & "\" & pFILE_LOGCLOSE
        Dim strFile As String = ""
        Dim strTime As String = ""
        Dim bolMake As Boolean = False
        Dim objFile As System.IO.StreamWriter = Nothing
        Dim bolErr As Boolean = False

        '' 一日一回記録
        If Not System.IO.File.Exists(strPath) Then
            bolMake = True
        Else
            ' For example, if the close log was last written 23 hours ago, the cleanup is skipped,
            ' and at 25 hours it runs. When the summary append below succeeds, it refreshes the
            ' write time, so the next cleanup comes at least a day later.
            If System.IO.File.GetLastWriteTime(strPath) < DateAdd(DateInterval.Day, -1, Now) Then
                bolMake = True
            End If
        End If

        '' 一日一回記録
        If bolMake = True Then
            Dim infSys As New pinfSys
            Dim strMsg As String = ""

            ' Neither the return code nor the message is checked. If the settings file is missing,
            ' LogFileDays stays 0 from the fresh structure, and the 14-day fallback below applies.
            pRetVal = pGetSaveSystemInfo(eGet.eGet, infSys, strMsg)
            If infSys.LogFileDays = 0 Then
                infSys.LogFileDays = 14
            End If
            '' ファイル削除
            strTime = "■ログフォルダファイル削除" & vbCrLf & Format(Now, "yyyy/MM/dd HH:mm:ss")
            ' strTime is passed ByRef as DelPath2File's message, so each of the four calls appends
            ' a line with its folder and deleted count, or its error. The close log entry is
            ' therefore the title, the timestamp and four result lines. With 14 days,
            ' DelPath2File's extra day removes files not written for more than 15 days.
            DelPath2File(pGetPath2LogApp(), infSys.LogFileDays, strTime)
            DelPath2File(pGetPath2LogErr(), infSys.LogFileDays, strTime)
            DelPath2File(pGetPath2LogTrn(), infSys.LogFileDays, strTime)
            DelPath2File(pGetPath2SerchlogBackUp(), infSys.LogFileDays, strTime)


            '' ログファイルを作成
            If Not System.IO.File.Exists(strPath) Then
                ' A new close log gets a header first, and an existing one is opened for append.
                ' The header and the summary go through the same writer, which is closed only
                ' after the summary has been written.
                objFile = New System.IO.StreamWriter(strPath, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    '' ログファイルヘッダー作成
                    objFile.WriteLine("------------------------------------------------------")
                    objFile.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                    objFile.WriteLine("# Make Computer :" & pGetComputerName())
                    objFile.WriteLine("# App version   :" & pGetAppVersion())
                    objFile.WriteLine("------------------------------------------------------")

                Catch objErr As Exception
                    bolErr = True
                End Try
            Else
                objFile = New System.IO.StreamWriter(strPath, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
            End If
            If bolErr = False Then
                Try
                    '' ログデータ書き込み開始
                    objFile.WriteLine(strTime)
                    objFile.WriteLine("------------------------------------------------------")

                    '' ログファイルをクローズ
                    objFile.Close()

                Catch objErr As MissingMethodException
                Catch objErr As Exception
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the marker only when it is absent, so calling this again keeps the first timestamp.
    ''' Write errors after the file is opened are swallowed.
    ''' </summary>
    Public Sub pAppStartFileCreate()
        Dim strPath As String = pPATH2APPROUTE & "\" & pFILE_APPSTAR

        If System.IO.File.Exists(strPath) Then
            Return
        Else
            Dim objFile As System.IO.StreamWriter
            objFile = New System.IO.StreamWriter(strPath, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                objFile.WriteLine(Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objFile.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns ok when the marker exists and failed otherwise. The file's content plays no part.
    ''' </summary>
    Public Function pAppStartFileChk() As eRetCode
        Dim strPath As String = pPATH2APPROUTE & "\" & pFILE_APPSTAR

        If System.IO.File.Exists(strPath) Then
            Return eRetCode.ok
        Else
            Return eRetCode.failed
        End If
    End Function
    ''' <summary>
    ''' Delete errors are ignored. When the delete fails, the marker stays, and pAppStartFileChk
    ''' goes on returning ok.
    ''' </summary>
    Public Sub pAppStartFileDel()
        Dim strPath As String = pPATH2APPROUTE & "\" & pFILE_APPSTAR

        If System.IO.File.Exists(strPath) Then
            Try
                System.IO.File.Delete(strPath)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''
    '' ファイルパスの取得
    Public Function pGetFileMDB() As String
        Dim strPath As String = basFile.pAppPath()

        Return basFile.pAdd_PathFile(strPath, pFILE_MDB)
    End Function

    ''
    '' フォーム情報
    '' ファイルから復帰
    Public Sub pGetSaveFormSetting(bolGet As eGet, objF As Windows.Forms.Form, _
                                   Optional bolWidthHeight As Boolean = True, _
                                   Optional bolSetTagName As Boolean = False, _
                                   Optional bolTopLeft As Boolean = True)
        ' Loads or saves one form's Width, Height, Top and Left in its own ini file. Failures only
        ' set strMsg, and the message box at the end shows them. The Sub returns nothing, so the
        ' caller cannot tell that it failed. On load, the optional flags let a caller skip the
        ' size or the position. Saving always writes all four values.
        Dim strMsg As String = ""

        Dim strRecode As String = ""
        Dim intPos As Integer = 0
        Dim dblVal As Double = 0
        Dim strPath As String = ""
        Dim strKey As String
        Dim strIniFile As String = ""

        ' Form ini files go in the AppData lormeVik folder, one per form.
        strPath = pPATH2APPROUTE
        '' フォルダの存在チェック
        basFile.pCreatePath(strPath)

        ''
        '' 設定ファイル名を作成する.
        If Not bolSetTagName Then
            ' Each form name gets its own file. With bolSetTagName, the Tag is added to the name,
            ' so forms that share a Name keep separate settings. For example, Name frmView with
            ' Tag 2 uses frmView_2.ini. A Tag that IsNull reports as unset falls back to the plain
            ' name.
            strIniFile = strPath & "\" & objF.Name & ".ini"
        Else
            If IsNull(objF.Tag, True) Then
                strIniFile = strPath & "\" & objF.Name & ".ini"
            Else
                strIniFile = strPath & "\" & objF.Name & "_" & objF.Tag & ".ini"

            End If
        End If

        If bolGet = eGet.eGet Then
            '' ファイルから復帰
            If Not System.IO.File.Exists(strIniFile) Then
            Else
                Try
                    Dim objFile As System.IO.StreamReader
                    objFile = New System.IO.StreamReader(strIniFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Do
                        '' ファイルから復帰
                        strRecode = objFile.ReadLine()
                        ' At end of file ReadLine gives Nothing, and VB compares Nothing as equal
                        ' to "". That last pass therefore does nothing, and Loop Until ends the
                        ' loop. Blank lines are skipped the same way.
                        If strRecode <> "" Then
                            ' The key keeps its colon so it matches the Case labels built with
                            ' mKEY_KUGI. The dashed separator lines have no colon and are skipped.
                            intPos = InStr(strRecode, mKEY_KUGI)
                            If intPos > 0 Then
                                strKey = Mid(strRecode, 1, intPos)
                                Select Case strKey
                                    Case "FORM_WIDTH" & mKEY_KUGI
                                        If bolWidthHeight Then
                                            dblVal = pcNumeric(Mid(strRecode, intPos + 1))
                                            ' A saved size is applied only when it is larger than
                                            ' half the form's current size, using integer
                                            ' division. For example, a current width of 800 gives
                                            ' a threshold of 400, so a saved 500 is applied and a
                                            ' saved 300 is ignored. This keeps a very small saved
                                            ' size from shrinking the form. Top and Left have no
                                            ' such check.
                                            If dblVal > objF.Width \ 2 Then
                                                objF.Width = CInt(dblVal)
                                            End If
                                        End If
                                    Case "FORM_HEITH" & mKEY_KUGI
                                        If bolWidthHeight Then
                                            dblVal = pcNumeric(Mid(strRecode, intPos + 1))
                                            If dblVal > objF.Height \ 2 Then
                                                objF.Height = CInt(dblVal)
                                            End If
                                        End If
                                    Case "FORM_TOP" & mKEY_KUGI
                                        If bolTopLeft Then
                                            dblVal = pcNumeric(Mid(strRecode, intPos + 1))
                                            ' The position is applied as stored, with no check
                                            ' that it lies on a visible screen.
                                            objF.Top = CInt(dblVal)
                                        End If
                                    Case "FORM_LEFT" & mKEY_KUGI
                                        If bolTopLeft Then
                                            dblVal = pcNumeric(Mid(strRecode, intPos + 1))
                                            objF.Left = CInt(dblVal)
                                        End If
                                End Select
                            End If
                        End If
                    Loop Until strRecode Is Nothing

                    '' ログファイルをクローズ
                    objFile.Close()

                Catch ex As Exception
                    strMsg = "ファイルからのデータ取得エラー"
                End Try
            End If

        Else
            '' ファイルに保存
            If System.IO.File.Exists(strIniFile) And Not objF.WindowState = FormWindowState.Minimized Then

                '' 既存のiniファイルを削除
                System.IO.File.Delete(strIniFile)

                ' If Delete returns but the file is still there, the save is abandoned quietly,
                ' and the old values remain on disk.
                If System.IO.File.Exists(strIniFile) Then
                    Exit Sub
                End If
            End If
            ' A minimized form is not saved, so its minimized position and size never overwrite
            ' the last normal values. The old file is then kept as it is.
            If Not objF.WindowState = FormWindowState.Minimized Then
                '' iniファイルを書き直し
                Dim objFile As System.IO.StreamWriter
                ' The file is rewritten whole, so only these four keys survive a save. The dashed
                ' lines around them carry no colon and are ignored on load.
                objFile = New System.IO.StreamWriter(strIniFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    '' ログファイルヘッダー作成
                    objFile.WriteLine("-------------------")
                    objFile.Write("FORM_WIDTH" & mKEY_KUGI & objF.Width.ToString & vbCrLf)
                    objFile.Write("FORM_HEITH" & mKEY_KUGI & objF.Height.ToString & vbCrLf)
                    objFile.Write("FORM_TOP" & mKEY_KUGI & objF.Top.ToString & vbCrLf)
                    objFile.Write("FORM_LEFT" & mKEY_KUGI & objF.Left.ToString & vbCrLf)
                    objFile.WriteLine("-------------------")
                    '' ログファイルをクローズ
                    objFile.Close()
                Catch eX As MissingMethodException
                    strMsg = eX.Message
                Catch ex As Exception
                    strMsg = ex.Message
                End Try
            End If

        End If

        ' A read or write error reaches the user only through this message box. The key lines that
        ' were read before the error stay applied to the form.
        If Not strMsg = "" Then
            strMsg = "画面情報読み込み/保存に失敗しました." & vbCrLf & strMsg
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        End If

    End Sub

    ''' <summary>
    ''' Returns the folder path even when CreateDirectory fails, because the error is swallowed. A
    ''' later write into that folder then raises its own error at that point. The pGetPath2
    ''' functions below follow the same create-if-missing pattern.
    ''' </summary>
    Public Function pGetPath2LogApp() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2LOGAPP

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    Public Function pGetPath2LogErr() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2LOGERR

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    Public Function pGetPath2LogTrn() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2LOGTRN

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    Public Function pGetPath2ServerInfo() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2SERVERINFO

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    Public Function pGetPath2ServerInfoBackUp() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2SERVERINFOBACKUP

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    ''' <summary>
    ''' Joins the folder name with basFile.pAdd_PathFile rather than a literal backslash. Otherwise
    ''' it works like the other pGetPath2 functions, and DelPath2File prunes this folder too.
    ''' </summary>
    Public Function pGetPath2SerchlogBackUp() As String
        Dim strPath As String = basFile.pAdd_PathFile(pPATH2APPROUTE, pPATH2LOGSERCHBACKUP)

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    ''' <summary>
    ''' Lives under the system temp folder, not under the data root. CreateDirectory makes every
    ''' missing level of the three-part subpath in one call.
    ''' </summary>
    Public Function pGetPath2TempAppLog() As String
        Dim strPath As String = basFile.pAdd_PathFile(basFile.pGetPath2Temp(), "Galratec\lormeVik\Log")

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function

    Public Function pGetPath2TempAppStat() As String
        Dim strPath As String = basFile.pAdd_PathFile(basFile.pGetPath2Temp(), "Galratec\lormeVik\Stat")

        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If

        Return strPath
    End Function


    ''
    '' 保存サーバー情報を取得
    Public Function pGetSaveServerInfo(bolGet As eGet, ByRef infSv As pinfServer, ByRef rMsg As String) As eRetCode
        ' Loads or saves one server's settings file. On load it returns ok only when a SERVER_NAME
        ' line was read and nothing failed. A missing file returns failed with rMsg left empty,
        ' and infSv is not touched. On save it returns ok once every key is written and the file
        ' is closed. Otherwise rMsg carries the error text.
        Dim bolRetVal As eRetCode = eRetCode.failed
        Dim strPath As String
        Dim strFileName As String = ""
        Dim strRecode As String = ""
        Dim intPos As Integer = 0
        Dim strKey As String = ""
        Dim strVal As String = ""
        Dim bolCheck As Boolean = False

        rMsg = ""

        '' サーバーファイル用フォルダ
        strPath = pGetPath2ServerInfo()


        ' pGetPath2ServerInfo has already tried to create the folder and ignored any error. This
        ' second attempt is what turns a failure into a failed result with a message.
        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch eX As Exception
                rMsg = "サーバー情報、フォルダ作成に失敗しました." & vbCrLf & eX.Message & vbCrLf & "のエラーがありました."
                Return eRetCode.failed
            End Try
        End If

        ' An explicit infSv.filename takes priority over the name built from ServerId, so a file
        ' can be read from any path. When IsNull reports filename as unset, the name is built from
        ' ServerId. For example, ServerId S01 gives the ServerInfo folder plus serverinfo_S01.txt.
        If IsNull(infSv.filename, True) Then
            '' 拡張子はインポートファイルに合わせるテキストファイルで保存する
            strFileName = strPath & "\" & pFILE_HEADER_SERVERINFO & infSv.ServerId & ".txt"
        Else
            strFileName = infSv.filename
        End If

        If bolGet = eGet.eGet Then
            '' / #########################################################
            '' / 構造体に情報を取得
            '' / #########################################################
            If Not System.IO.File.Exists(strFileName) Then
            Else
                ' The structure is reset before reading, so fields absent from the file come back
                ' as Nothing, False or 0, except the strings set to "" here. The caller's
                ' filename is cleared too, because it is not one of the keys.
                infSv = New pinfServer
                infSv.VMType = "" : infSv.VMHost = "" : infSv.strPasswordRDP = "" : infSv.strRemoteConnectID = ""
                ' These time strings must not stay Nothing. The Replace calls after the loop run
                ' on them even when their keys are absent, and a Nothing there would raise an
                ' error that turns the whole load into failed.
                infSv.OutOfTimeFrom = "" : infSv.OutOfTimeTo = ""
                infSv.OutOfTimeFrom02 = "" : infSv.OutOfTimeTo02 = "" : infSv.CPU.Community = ""
                infSv.Postgre.User = "" : infSv.Postgre.Pass = "" : infSv.Postgre.ConnectDb = ""
                Dim objFile As System.IO.StreamReader = Nothing
                Try
                    objFile = New System.IO.StreamReader(strFileName, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Do
                        '' ファイルから復帰
                        strRecode = objFile.ReadLine()
                        If strRecode <> "" Then
                            intPos = InStr(strRecode, mKEY_KUGI)
                            If intPos > 0 Then
                                strKey = Mid(strRecode, 1, intPos)
                                strVal = Mid(strRecode, intPos + 1)
                                ' Boolean values match without regard to case, so "True" from
                                ' Boolean.ToString and "TRUE" both read as True. Any other text,
                                ' including an empty value, reads as False. bolCheck is worked out
                                ' for every line but used only by the Boolean keys.
                                If UCase(strVal) = "TRUE" Then
                                    bolCheck = True
                                Else
                                    bolCheck = False
                                End If
                                ' Each key includes its colon and must match exactly. Spellings
                                ' such as FILESHARE_CHECHKED must stay the same in the save branch
                                ' below. Otherwise the value is written but silently dropped on
                                ' the next load. Keys that match no case, such as the header
                                ' lines, are ignored.
                                Select Case strKey
                                    Case "SERVER_ID" & mKEY_KUGI
                                        infSv.ServerId = strVal
                                    Case "SERVER_NAME" & mKEY_KUGI
                                        infSv.ServerName = strVal
                                        ' This is the only place a load is marked ok. A file
                                        ' without a SERVER_NAME line reads as failed even when
                                        ' every other key was applied to infSv.
                                        bolRetVal = eRetCode.ok
                                    Case "SYSTEMNAME" & mKEY_KUGI
                                        infSv.SystemName = strVal
                                    Case "SERVER_PART" & mKEY_KUGI
                                        infSv.Yakuwari = strVal
                                    Case "SERVER_ADDRESS" & mKEY_KUGI
                                        infSv.IpAddr = strVal
                                    Case "VM_TYPE" & mKEY_KUGI
                                        infSv.VMType = strVal
                                    Case "VM_HOST" & mKEY_KUGI
                                        infSv.VMHost = strVal
                                    Case "REMOTE_CHECKED" & mKEY_KUGI
                                        infSv.bolRemote = bolCheck
                                    Case "RDP_PASS" & mKEY_KUGI
                                        infSv.strPasswordRDP = strVal
                                    Case "RDP_PASS_DISPLAY" & mKEY_KUGI
                                        infSv.bolPasswordDisplay = bolCheck
                                    Case "RDP_WIDTH" & mKEY_KUGI
                                        infSv.intRDPW = CInt(pIn2Number(strVal))
                                    Case "RDP_HEIGHT" & mKEY_KUGI
                                        infSv.intRDPH = CInt(pIn2Number(strVal))
                                    Case "REMOTE_CONNECTID" & mKEY_KUGI
                                        infSv.strRemoteConnectID = strVal
                                    Case "FORECOLOR" & mKEY_KUGI
                                        ' Colours are stored as the signed integer from ToArgb,
                                        ' and FromArgb restores all four channels, including
                                        ' alpha. A non-numeric value goes through pIn2Number like
                                        ' the RDP sizes above.
                                        infSv.objForeColor = Color.FromArgb(CInt(pIn2Number(strVal)))
                                    Case "BACKCOLOR" & mKEY_KUGI
                                        infSv.objBackColor = Color.FromArgb(CInt(pIn2Number(strVal)))

                                        '' ファイル共有
                                    Case "FILESHARE_CHECHKED" & mKEY_KUGI
                                        infSv.FileShare.Checked = bolCheck
                                    Case "FILESHARE_SHARE" & mKEY_KUGI
                                        infSv.FileShare.Share = strVal

                                        '' FTP
                                    Case "FTP_CHECHKED" & mKEY_KUGI
                                        infSv.Ftp.Checked = bolCheck
                                    Case "FTP_USER" & mKEY_KUGI
                                        infSv.Ftp.User = strVal
                                    Case "FTP_PASS" & mKEY_KUGI
                                        infSv.Ftp.Pass = strVal

                                        '' HTTP
                                    Case "HTTP_CHECKED" & mKEY_KUGI
                                        infSv.Http.Checked = bolCheck
                                    Case "HTTP_ADDR" & mKEY_KUGI
                                        infSv.Http.http = strVal

                                        '' PING
                                    Case "PING_CHECKED" & mKEY_KUGI
                                        infSv.Ping.Checked = bolCheck

                                        '' RDP
                                    Case "RDP_CHECKED" & mKEY_KUGI
                                        infSv.RDPConnect.Checked = bolCheck

                                        '' POP3
                                    Case "POP3_CHECKED" & mKEY_KUGI
                                        infSv.Pop3.Checked = bolCheck
                                    Case "POP3_USER" & mKEY_KUGI
                                        infSv.Pop3.User = strVal
                                    Case "POP3_PASS" & mKEY_KUGI
                                        infSv.Pop3.Pass = strVal
                                    Case "POP3_PORT" & mKEY_KUGI
                                        infSv.Pop3.Port = CInt(pcNumeric(strVal))

                                        '' ORACLE
                                    Case "ORACLE_CHECKED" & mKEY_KUGI
                                        infSv.Oracle.Checked = bolCheck
                                    Case "ORACLE_USER" & mKEY_KUGI
                                        infSv.Oracle.User = strVal
                                    Case "ORACLE_PASS" & mKEY_KUGI
                                        infSv.Oracle.Pass = strVal
                                    Case "ORACLE_DATASOURCE" & mKEY_KUGI
                                        infSv.Oracle.ConnectDb = strVal
                                    Case "ORACLE_PORT" & mKEY_KUGI
                                        infSv.Oracle.Port = CInt(pcNumeric(strVal))

                                        '' SQL SERVER
                                    Case "SQLSERVER_CHECKED" & mKEY_KUGI
                                        infSv.SqlServer.Checked = bolCheck
                                    Case "SQLSERVER_USER" & mKEY_KUGI
                                        infSv.SqlServer.User = strVal
                                    Case "SQLSERVER_PASS" & mKEY_KUGI
                                        infSv.SqlServer.Pass = strVal
                                    Case "SQLSERVER_CONNECTDB" & mKEY_KUGI
                                        infSv.SqlServer.ConnectDb = strVal
                                    Case "SQLSERVER_PORT" & mKEY_KUGI
                                        infSv.SqlServer.Port = CInt(pcNumeric(strVal))

                                        '' MYSQL
                                    Case "MYSQL_CHECKED" & mKEY_KUGI
                                        infSv.MySql.Checked = bolCheck
                                    Case "MYSQL_USER" & mKEY_KUGI
                                        infSv.MySql.User = strVal
                                    Case "MYSQL_PASS" & mKEY_KUGI
                                        infSv.MySql.Pass = strVal
                                    Case "MYSQL_CONNECTDB" & mKEY_KUGI
                                        infSv.MySql.ConnectDb = strVal
                                    Case "MYSQL_PORT" & mKEY_KUGI
                                        infSv.MySql.Port = CInt(pcNumeric(strVal))

                                        '' POSTGRE
                                    Case "POSTGRE_CHECKED" & mKEY_KUGI
                                        infSv.Postgre.Checked = bolCheck
                                    Case "POSTGRE_USER" & mKEY_KUGI
                                        infSv.Postgre.User = strVal
                                    Case "POSTGRE_PASS" & mKEY_KUGI
                                        infSv.Postgre.Pass = strVal
                                    Case "POSTGRE_CONNECTDB" & mKEY_KUGI
                                        infSv.Postgre.ConnectDb = strVal
                                    Case "POSTGRE_PORT" & mKEY_KUGI
                                        infSv.Postgre.Port = CInt(pcNumeric(strVal))
                                        '' EVENTLOG
                                    Case "EVENTLOG_CHECKED" & mKEY_KUGI
                                        infSv.EventLog.Checked = bolCheck
                                    Case "EVENTLOG_USER" & mKEY_KUGI
                                        infSv.EventLog.User = strVal
                                    Case "EVENTLOG_PASS" & mKEY_KUGI
                                        infSv.EventLog.Pass = strVal
                                    Case "CPU_CHECKED" & mKEY_KUGI
                                        infSv.CPU.Checked = bolCheck
                                    Case "CPU_USER" & mKEY_KUGI
                                        infSv.CPU.User = strVal
                                    Case "CPU_PASS" & mKEY_KUGI
                                        infSv.CPU.Pass = strVal
                                    Case "CPU_NUM" & mKEY_KUGI
                                        infSv.CPU.intNum = CInt(pIn2Number(strVal))
                                    Case "CPU_CHKTEST" & mKEY_KUGI
                                        infSv.CPU.bolTest = bolCheck
                                    Case "CPU_COMMUNITY" & mKEY_KUGI
                                        infSv.CPU.Community = strVal


                                        '' SMTP
                                    Case "SMTP_CHECKED" & mKEY_KUGI
                                        infSv.SMTP.Checked = bolCheck
                                    Case "SMTP_USER" & mKEY_KUGI
                                        infSv.SMTP.User = strVal
                                    Case "SMTP_PASS" & mKEY_KUGI
                                        infSv.SMTP.Pass = strVal
                                    Case "SMTP_PORT" & mKEY_KUGI
                                        infSv.SMTP.Port = CInt(pIn2Number(strVal))
                                    Case "SMTP_SSL" & mKEY_KUGI
                                        infSv.SMTP.SSL = bolCheck

                                        '' NEW
                                    Case "MAKE_DATE" & mKEY_KUGI
                                        infSv.MakeDate = strVal
                                    Case "UP_DATE" & mKEY_KUGI
                                        infSv.UpDate = strVal
                                    Case "STOP_WATCH" & mKEY_KUGI
                                        infSv.StopWatch.Checked = bolCheck
                                    Case "OUTOF_ON" & mKEY_KUGI
                                        infSv.OutOfOn.Checked = bolCheck
                                    Case "OUTOF_TIME_FROM" & mKEY_KUGI
                                        infSv.OutOfTimeFrom = strVal
                                    Case "OUTOF_TIME_TO" & mKEY_KUGI
                                        infSv.OutOfTimeTo = strVal
                                    Case "OUTOF_ON02" & mKEY_KUGI
                                        infSv.OutOfOn02.Checked = bolCheck
                                    Case "OUTOF_TIME_FROM02" & mKEY_KUGI
                                        infSv.OutOfTimeFrom02 = strVal
                                    Case "OUTOF_TIME_TO02" & mKEY_KUGI
                                        infSv.OutOfTimeTo02 = strVal
                                    Case "OUTOF_WEEK_MON" & mKEY_KUGI
                                        infSv.OutOfWeekMon.Checked = bolCheck
                                    Case "OUTOF_WEEK_TUES" & mKEY_KUGI
                                        infSv.OutOfWeekTues.Checked = bolCheck
                                    Case "OUTOF_WEEK_WEDNES" & mKEY_KUGI
                                        infSv.OutOfWeekWednes.Checked = bolCheck
                                    Case "OUTOF_WEEK_THURS" & mKEY_KUGI
                                        infSv.OutOfWeekThurs.Checked = bolCheck
                                    Case "OUTOF_WEEK_FRI" & mKEY_KUGI
                                        infSv.OutOfWeekFri.Checked = bolCheck
                                    Case "OUTOF_WEEK_SATUR" & mKEY_KUGI
                                        infSv.OutOfWeekSatur.Checked = bolCheck
                                    Case "OUTOF_WEEK_SUN" & mKEY_KUGI
                                        infSv.OutOfWeekSun.Checked = bolCheck
                                    Case "OUTOF_WEEK_MON_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekMonAllTime.Checked = bolCheck
                                    Case "OUTOF_WEEK_TUES_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekTuesAllTime.Checked = bolCheck
                                    Case "OUTOF_WEEK_WEDNES_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekWednesAllTime.Checked = bolCheck
                                    Case "OUTOF_WEEK_THURS_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekThursAllTime.Checked = bolCheck
                                    Case "OUTOF_WEEK_FRI_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekFriAllTime.Checked = bolCheck
                                    Case "OUTOF_WEEK_SATUR_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekSaturAllTime.Checked = bolCheck
                                    Case "OUTOF_WEEK_SUN_ALLTIME" & mKEY_KUGI
                                        infSv.OutOfWeekSunAllTime.Checked = bolCheck



                                        '' 除外指定
                                    Case "OUTOF_FILESHARE_CHECHKED" & mKEY_KUGI
                                        infSv.OutOfFileShare.Checked = bolCheck
                                    Case "OUTOF_FTP_CHECHKED" & mKEY_KUGI
                                        infSv.OutOfFtp.Checked = bolCheck
                                    Case "OUTOF_HTTP_CHECKED" & mKEY_KUGI
                                        infSv.OutOfHttp.Checked = bolCheck
                                    Case "OUTOF_PING_CHECKED" & mKEY_KUGI
                                        infSv.OutOfPing.Checked = bolCheck
                                    Case "OUTOF_RDP_CHECKED" & mKEY_KUGI
                                        infSv.OutOfRDP.Checked = bolCheck
                                    Case "OUTOF_POP3_CHECKED" & mKEY_KUGI
                                        infSv.OutOfPop3.Checked = bolCheck
                                    Case "OUTOF_SMTP_CHECKED" & mKEY_KUGI
                                        infSv.OutOfSmtp.Checked = bolCheck
                                    Case "OUTOF_ORACLE_CHECKED" & mKEY_KUGI
                                        infSv.OutOfOracle.Checked = bolCheck
                                    Case "OUTOF_SQLSERVER_CHECKED" & mKEY_KUGI
                                        infSv.OutOfSqlServer.Checked = bolCheck
                                    Case "OUTOF_MYSQL_CHECKED" & mKEY_KUGI
                                        infSv.OutOfMySql.Checked = bolCheck
                                    Case "OUTOF_POSTGRE_CHECKED" & mKEY_KUGI
                                        infSv.OutOfPostgre.Checked = bolCheck
                                    Case "OUTOF_EVENTLOG_CHECKED" & mKEY_KUGI
                                        infSv.OutOfEventLog.Checked = bolCheck
                                    Case "OUTOF_CPU_CHECKED" & mKEY_KUGI
                                        infSv.OutOfCPU.Checked = bolCheck
                                    Case "OUTOF_DISK_CHECKED" & mKEY_KUGI
                                        infSv.OutOfDisk.Checked = bolCheck


                                End Select
                            End If
                        End If
                    Loop Until strRecode Is Nothing
                    ' For example, the line OUTOF_TIME_FROM:22:00 splits at its first colon into
                    ' the key OUTOF_TIME_FROM: and the value 22:00. Here the remaining colon is
                    ' removed, so pIn2Number receives 2200 and the result is stored with CInt. The
                    ' second time range is handled the same way.
                    infSv.OutOfTimeFromNum = CInt(pIn2Number(infSv.OutOfTimeFrom.Replace(mKEY_KUGI, "")))
                    infSv.OutOfTimeToNum = CInt(pIn2Number(infSv.OutOfTimeTo.Replace(mKEY_KUGI, "")))
                    infSv.OutOfTimeFromNum02 = CInt(pIn2Number(infSv.OutOfTimeFrom02.Replace(mKEY_KUGI, "")))
                    infSv.OutOfTimeToNum02 = CInt(pIn2Number(infSv.OutOfTimeTo02.Replace(mKEY_KUGI, "")))
                    ' Files written before the port keys existed give 0: the services' default ports.
                    If infSv.Oracle.Port = 0 Then infSv.Oracle.Port = 1521
                    If infSv.SqlServer.Port = 0 Then infSv.SqlServer.Port = 1433
                    If infSv.MySql.Port = 0 Then infSv.MySql.Port = 3306
                    ' Colours count as set only when both keys gave a colour (a missing key leaves 0).
                    infSv.bolColorSet = (infSv.objForeColor.ToArgb <> 0 And infSv.objBackColor.ToArgb <> 0)

                    '' ログファイルをクローズ
                    objFile.Close()

                Catch eX As Exception
                    ' The reader is closed here because an error skips the Close inside the Try.
                    ' Fields read before the error stay in infSv, but the result is failed.
                    rMsg = "ファイルからのデータ取得エラー" & vbCrLf & eX.Message & "のエラーがありました."
                    bolRetVal = eRetCode.failed
                    If objFile IsNot Nothing Then objFile.Close()
                End Try
            End If

        Else
            '' ファイルに保存
            Try
                '' 既存のiniファイルを削除
                If System.IO.File.Exists(strFileName) Then
                    ' The old file is deleted first, and the new one is then created with append
                    ' off. If the file survives Delete, the function leaves before writing
                    ' anything.
                    System.IO.File.Delete(strFileName)
                    If System.IO.File.Exists(strFileName) Then
                        Exit Function
                    End If
                End If

                '' iniファイルを書き直し
                Dim objFile As System.IO.StreamWriter
                objFile = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

                '' ログファイルヘッダー作成
                objFile.WriteLine("------------------------------------------------------")
                ' The header lines contain colons, but their keys, such as "# File Make Date:",
                ' match no case on load, so they are ignored.
                objFile.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                objFile.WriteLine("# Make Computer:" & pGetComputerName())
                objFile.WriteLine("------------------------------------------------------")

                ' Every string field written with ToString must be set (an empty string is
                ' enough) before saving. A Nothing field raises an error part-way through the
                ' write. The newer fields are written without ToString, so Nothing saves as "".
                objFile.Write("SERVER_ID" & mKEY_KUGI & infSv.ServerId.ToString & vbCrLf)
                objFile.Write("SERVER_NAME" & mKEY_KUGI & infSv.ServerName.ToString & vbCrLf)
                objFile.Write("SYSTEMNAME" & mKEY_KUGI & infSv.SystemName.ToString & vbCrLf)
                objFile.Write("SERVER_PART" & mKEY_KUGI & infSv.Yakuwari.ToString & vbCrLf)
                objFile.Write("SERVER_ADDRESS" & mKEY_KUGI & infSv.IpAddr.ToString & vbCrLf)
                objFile.Write("VM_TYPE" & mKEY_KUGI & infSv.VMType & vbCrLf)
                objFile.Write("VM_HOST" & mKEY_KUGI & infSv.VMHost & vbCrLf)
                objFile.Write("REMOTE_CHECKED" & mKEY_KUGI & infSv.bolRemote.ToString & vbCrLf)
                objFile.Write("RDP_PASS" & mKEY_KUGI & infSv.strPasswordRDP & vbCrLf)
                objFile.Write("RDP_PASS_DISPLAY" & mKEY_KUGI & infSv.bolPasswordDisplay.ToString & vbCrLf)
                objFile.Write("RDP_WIDTH" & mKEY_KUGI & infSv.intRDPW.ToString & vbCrLf)
                objFile.Write("RDP_HEIGHT" & mKEY_KUGI & infSv.intRDPH.ToString & vbCrLf)
                objFile.Write("REMOTE_CONNECTID" & mKEY_KUGI & infSv.strRemoteConnectID & vbCrLf)
                objFile.Write("FORECOLOR" & mKEY_KUGI & infSv.objForeColor.ToArgb.ToString & vbCrLf)
                objFile.Write("BACKCOLOR" & mKEY_KUGI & infSv.objBackColor.ToArgb.ToString & vbCrLf)

                '' ファイル共有
                objFile.Write("FILESHARE_CHECHKED" & mKEY_KUGI & infSv.FileShare.Checked.ToString & vbCrLf)
                objFile.Write("FILESHARE_SHARE" & mKEY_KUGI & infSv.FileShare.Share.ToString & vbCrLf)


                '' FTP
                objFile.Write("FTP_CHECHKED" & mKEY_KUGI & infSv.Ftp.Checked.ToString & vbCrLf)
                objFile.Write("FTP_USER" & mKEY_KUGI & infSv.Ftp.User.ToString & vbCrLf)
                objFile.Write("FTP_PASS" & mKEY_KUGI & infSv.Ftp.Pass.ToString & vbCrLf)


                '' HTTP
                objFile.Write("HTTP_CHECKED" & mKEY_KUGI & infSv.Http.Checked.ToString & vbCrLf)
                objFile.Write("HTTP_ADDR" & mKEY_KUGI & infSv.Http.http.ToString & vbCrLf)


                '' PING
                objFile.Write("PING_CHECKED" & mKEY_KUGI & infSv.Ping.Checked.ToString & vbCrLf)

                '' RDP
                objFile.Write("RDP_CHECKED" & mKEY_KUGI & infSv.RDPConnect.Checked.ToString & vbCrLf)

                '' POP3
                objFile.Write("POP3_CHECKED" & mKEY_KUGI & infSv.Pop3.Checked.ToString & vbCrLf)
                objFile.Write("POP3_USER" & mKEY_KUGI & infSv.Pop3.User.ToString & vbCrLf)
                objFile.Write("POP3_PASS" & mKEY_KUGI & infSv.Pop3.Pass.ToString & vbCrLf)
                objFile.Write("POP3_PORT" & mKEY_KUGI & infSv.Pop3.Port.ToString & vbCrLf)

                '' ORACLE
                objFile.Write("ORACLE_CHECKED" & mKEY_KUGI & infSv.Oracle.Checked.ToString & vbCrLf)
                objFile.Write("ORACLE_USER" & mKEY_KUGI & infSv.Oracle.User.ToString & vbCrLf)
                objFile.Write("ORACLE_PASS" & mKEY_KUGI & infSv.Oracle.Pass.ToString & vbCrLf)
                objFile.Write("ORACLE_DATASOURCE" & mKEY_KUGI & infSv.Oracle.ConnectDb.ToString & vbCrLf)
                objFile.Write("ORACLE_PORT" & mKEY_KUGI & infSv.Oracle.Port.ToString & vbCrLf)

                '' SQL SERVER
                objFile.Write("SQLSERVER_CHECKED" & mKEY_KUGI & infSv.SqlServer.Checked.ToString & vbCrLf)
                objFile.Write("SQLSERVER_USER" & mKEY_KUGI & infSv.SqlServer.User.ToString & vbCrLf)
                objFile.Write("SQLSERVER_PASS" & mKEY_KUGI & infSv.SqlServer.Pass.ToString & vbCrLf)
                objFile.Write("SQLSERVER_CONNECTDB" & mKEY_KUGI & infSv.SqlServer.ConnectDb.ToString & vbCrLf)
                objFile.Write("SQLSERVER_PORT" & mKEY_KUGI & infSv.SqlServer.Port.ToString & vbCrLf)

                '' MYSQL
                objFile.Write("MYSQL_CHECKED" & mKEY_KUGI & infSv.MySql.Checked.ToString & vbCrLf)
                objFile.Write("MYSQL_USER" & mKEY_KUGI & infSv.MySql.User.ToString & vbCrLf)
                objFile.Write("MYSQL_PASS" & mKEY_KUGI & infSv.MySql.Pass.ToString & vbCrLf)
                objFile.Write("MYSQL_CONNECTDB" & mKEY_KUGI & infSv.MySql.ConnectDb.ToString & vbCrLf)
                objFile.Write("MYSQL_PORT" & mKEY_KUGI & infSv.MySql.Port.ToString & vbCrLf)

                '' POSTGRE
                objFile.Write("POSTGRE_CHECKED" & mKEY_KUGI & infSv.Postgre.Checked.ToString & vbCrLf)
                objFile.Write("POSTGRE_USER" & mKEY_KUGI & infSv.Postgre.User & vbCrLf)
                objFile.Write("POSTGRE_PASS" & mKEY_KUGI & infSv.Postgre.Pass & vbCrLf)
                objFile.Write("POSTGRE_CONNECTDB" & mKEY_KUGI & infSv.Postgre.ConnectDb & vbCrLf)
                objFile.Write("POSTGRE_PORT" & mKEY_KUGI & infSv.Postgre.Port.ToString & vbCrLf)

                '' EVENTLOG
                objFile.Write("EVENTLOG_CHECKED" & mKEY_KUGI & infSv.EventLog.Checked.ToString & vbCrLf)
                objFile.Write("EVENTLOG_USER" & mKEY_KUGI & infSv.EventLog.User.ToString & vbCrLf)
                objFile.Write("EVENTLOG_PASS" & mKEY_KUGI & infSv.EventLog.Pass.ToString & vbCrLf)


                '' CPU
                objFile.Write("CPU_CHECKED" & mKEY_KUGI & infSv.CPU.Checked.ToString & vbCrLf)
                objFile.Write("CPU_USER" & mKEY_KUGI & infSv.CPU.User.ToString & vbCrLf)
                objFile.Write("CPU_PASS" & mKEY_KUGI & infSv.CPU.Pass.ToString & vbCrLf)
                objFile.Write("CPU_NUM" & mKEY_KUGI & infSv.CPU.intNum.ToString & vbCrLf)
                objFile.Write("CPU_CHKTEST" & mKEY_KUGI & infSv.CPU.bolTest.ToString & vbCrLf)
                objFile.Write("CPU_COMMUNITY" & mKEY_KUGI & infSv.CPU.Community & vbCrLf)

                '' SMTP
                objFile.Write("SMTP_CHECKED" & mKEY_KUGI & infSv.SMTP.Checked.ToString & vbCrLf)
                objFile.Write("SMTP_USER" & mKEY_KUGI & infSv.SMTP.User.ToString & vbCrLf)
                objFile.Write("SMTP_PASS" & mKEY_KUGI & infSv.SMTP.Pass.ToString & vbCrLf)
                objFile.Write("SMTP_PORT" & mKEY_KUGI & infSv.SMTP.Port.ToString & vbCrLf)
                objFile.Write("SMTP_SSL" & mKEY_KUGI & infSv.SMTP.SSL.ToString & vbCrLf)

                '' NEW
                objFile.Write("MAKE_DATE" & mKEY_KUGI & infSv.MakeDate.ToString & vbCrLf)
                ' UP_DATE always records the time of this save, not infSv.UpDate. MAKE_DATE is
                ' written back as given, so it must be set before the first save of a new server.
                objFile.Write("UP_DATE" & mKEY_KUGI & Format(Now, "yyyy/MM/dd HH:mm:ss") & vbCrLf)

                objFile.Write("STOP_WATCH" & mKEY_KUGI & infSv.StopWatch.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_ON" & mKEY_KUGI & infSv.OutOfOn.Checked.ToString & vbCrLf)
                ' These are written without ToString, like the newer string fields.
                objFile.Write("OUTOF_TIME_FROM" & mKEY_KUGI & infSv.OutOfTimeFrom & vbCrLf)
                objFile.Write("OUTOF_TIME_TO" & mKEY_KUGI & infSv.OutOfTimeTo & vbCrLf)
                objFile.Write("OUTOF_ON02" & mKEY_KUGI & infSv.OutOfOn02.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_TIME_FROM02" & mKEY_KUGI & infSv.OutOfTimeFrom02 & vbCrLf)
                objFile.Write("OUTOF_TIME_TO02" & mKEY_KUGI & infSv.OutOfTimeTo02 & vbCrLf)
                objFile.Write("OUTOF_WEEK_MON" & mKEY_KUGI & infSv.OutOfWeekMon.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_TUES" & mKEY_KUGI & infSv.OutOfWeekTues.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_WEDNES" & mKEY_KUGI & infSv.OutOfWeekWednes.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_THURS" & mKEY_KUGI & infSv.OutOfWeekThurs.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_FRI" & mKEY_KUGI & infSv.OutOfWeekFri.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_SATUR" & mKEY_KUGI & infSv.OutOfWeekSatur.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_SUN" & mKEY_KUGI & infSv.OutOfWeekSun.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_MON_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekMonAllTime.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_TUES_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekTuesAllTime.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_WEDNES_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekWednesAllTime.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_THURS_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekThursAllTime.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_FRI_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekFriAllTime.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_SATUR_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekSaturAllTime.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_WEEK_SUN_ALLTIME" & mKEY_KUGI & infSv.OutOfWeekSunAllTime.Checked.ToString & vbCrLf)


                '' 除外指定
                objFile.Write("OUTOF_FILESHARE_CHECHKED" & mKEY_KUGI & infSv.OutOfFileShare.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_FTP_CHECHKED" & mKEY_KUGI & infSv.OutOfFtp.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_HTTP_CHECKED" & mKEY_KUGI & infSv.OutOfHttp.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_PING_CHECKED" & mKEY_KUGI & infSv.OutOfPing.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_RDP_CHECKED" & mKEY_KUGI & infSv.OutOfRDP.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_POP3_CHECKED" & mKEY_KUGI & infSv.OutOfPop3.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_SMTP_CHECKED" & mKEY_KUGI & infSv.OutOfSmtp.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_ORACLE_CHECKED" & mKEY_KUGI & infSv.OutOfOracle.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_SQLSERVER_CHECKED" & mKEY_KUGI & infSv.OutOfSqlServer.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_MYSQL_CHECKED" & mKEY_KUGI & infSv.OutOfMySql.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_POSTGRE_CHECKED" & mKEY_KUGI & infSv.OutOfPostgre.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_EVENTLOG_CHECKED" & mKEY_KUGI & infSv.OutOfEventLog.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_CPU_CHECKED" & mKEY_KUGI & infSv.OutOfCPU.Checked.ToString & vbCrLf)
                objFile.Write("OUTOF_DISK_CHECKED" & mKEY_KUGI & infSv.OutOfDisk.Checked.ToString & vbCrLf)

                ' Close flushes the buffered text. The result becomes ok only after that succeeds.
                objFile.WriteLine("------------------------------------------------------")
                objFile.Close()
                bolRetVal = eRetCode.ok
            Catch eX As MissingMethodException
                rMsg = eX.Message
            Catch ex As Exception
                rMsg = ex.Message
            End Try
        End If
        ' An error while reading returns failed with rMsg set, even when SERVER_NAME was already
        ' read.
        pGetSaveServerInfo = bolRetVal
    End Function

    ''
    '' 保存システム情報を取得
    Public Function pGetSaveSystemInfo(bolGet As eGet, ByRef infSys As pinfSys, ByRef rMsg As String) As eRetCode
        ' Loads or saves the global settings file in the data folder. Unlike pGetSaveServerInfo, a
        ' load does not reset infSys, so keys missing from the file leave the caller's values. It
        ' returns ok once the whole file has been read without error, whatever keys it held. A
        ' missing file returns failed with rMsg empty.
        Dim bolRetVal As eRetCode = eRetCode.failed
        Dim strPath As String
        Dim strFileName As String = ""
        Dim strRecode As String = ""
        Dim intPos As Integer = 0
        Dim strKey As String = ""
        Dim strVal As String = ""
        Dim bolCheck As Boolean = False
        Dim intNum As Double = 0


        rMsg = ""

        strPath = pPATH2APPROUTE

        '' フォルダがない場合は作成
        If Not System.IO.Directory.Exists(strPath) Then
            Try
                System.IO.Directory.CreateDirectory(strPath)
            Catch eX As Exception
                rMsg = "アプリ情報保存、フォルダ作成に失敗しました." & vbCrLf & eX.Message & vbCrLf & "のエラーがありました."
                Return eRetCode.failed
            End Try
        End If

        ''
        '' システム情報ファイル名を作成する.
        strFileName = strPath & "\" & "lormeVikSystemInfo.ini"

        If bolGet = eGet.eGet Then
            '' ファイルから復帰
            If Not System.IO.File.Exists(strFileName) Then
            Else
                Try
                    Dim objFile As System.IO.StreamReader
                    objFile = New System.IO.StreamReader(strFileName, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Do
                        '' ファイルから復帰
                        strRecode = objFile.ReadLine()
                        If strRecode <> "" Then
                            '' 区切り位置
                            intPos = InStr(strRecode, mKEY_KUGI)
                            If intPos > 0 Then
                                '' キー＆フィールドデータを分割
                                strKey = Mid(strRecode, 1, intPos)
                                strVal = Mid(strRecode, intPos + 1)
                                If UCase(strVal) = "TRUE" Then
                                    bolCheck = True
                                Else
                                    bolCheck = False

                                End If
                                ' Every value is also run through pcNumeric, text values included.
                                ' Only the numeric keys use intNum, and each casts it with CInt.
                                intNum = pcNumeric(strVal)

                                '' キーによる処理判別
                                Select Case strKey
                                    Case "CHKSENDMAILERR" & mKEY_KUGI
                                        infSys.ChkSendMailErr = bolCheck
                                    Case "SENDERRNUM" & mKEY_KUGI
                                        infSys.ErrNum = CInt(intNum)
                                    Case "CHKSENDMAILOK" & mKEY_KUGI
                                        infSys.ChkSendMailOk = bolCheck
                                    Case "SMTP_ADDR" & mKEY_KUGI
                                        infSys.SMTPAddr = strVal
                                    Case "SMTP_USER" & mKEY_KUGI
                                        infSys.SMTPUser = strVal
                                    Case "SMTP_PASS" & mKEY_KUGI
                                        infSys.SMTPPass = strVal
                                    Case "SMTP_SSL" & mKEY_KUGI
                                        infSys.ChkSMTPSSL = bolCheck
                                    Case "SMTP_PORT" & mKEY_KUGI
                                        infSys.SMTPPort = CInt(intNum)
                                    Case "SEND_MAIL_ADDR" & mKEY_KUGI
                                        infSys.SendMailAddr = strVal
                                    Case "FROM_MAIL_ADDR" & mKEY_KUGI
                                        infSys.FromMailAddr = strVal
                                    Case "THREAD_NUM" & mKEY_KUGI
                                        infSys.ThreadNum = CInt(intNum)

                                        '' ログ情報
                                    Case "CHKLOGHISTORY" & mKEY_KUGI
                                        infSys.ChkLogHistory = bolCheck
                                    Case "CHKERRLOGHISTORY" & mKEY_KUGI
                                        infSys.ChkErrLogHistory = bolCheck
                                    ' Key names in this block are mixed case and must match the
                                    ' save branch exactly. This one fills LogFileDays, which
                                    ' pAppClose passes to DelPath2File.
                                    Case "LogFilesDeleteDays" & mKEY_KUGI
                                        infSys.LogFileDays = CInt(intNum)

                                    Case "INTERVAL" & mKEY_KUGI
                                        infSys.Interval = CInt(intNum)
                                    Case "AUTO_RUN" & mKEY_KUGI
                                        infSys.ChkAutoRun = bolCheck
                                    Case "RecoverInterval" & mKEY_KUGI
                                        infSys.RecoverInterval = CInt(intNum)
                                    Case "ChkStartStopMail" & mKEY_KUGI
                                        infSys.ChkStartStopMail = bolCheck
                                    Case "ErrorRetryNum" & mKEY_KUGI
                                        infSys.ErrRetryNum = CInt(intNum)
                                    Case "ChkSendMailStat" & mKEY_KUGI
                                        infSys.ChkSendMailStat = bolCheck
                                    Case "intSendMailHour" & mKEY_KUGI
                                        infSys.intSendHH = CInt(intNum)
                                    ' A stored 0 becomes 180, so saving 0 and loading it back
                                    ' gives 180. An absent key leaves ResponseTime as the caller
                                    ' passed it.
                                    Case "RESPONSETIME" & mKEY_KUGI
                                        If intNum = 0 Then
                                            intNum = 180
                                        End If
                                        infSys.ResponseTime = CInt(intNum)

                                End Select
                            End If
                        End If
                    Loop Until strRecode Is Nothing

                    '' ログファイルをクローズ
                    objFile.Close()

                    bolRetVal = eRetCode.ok

                Catch eX As Exception
                    rMsg = "ファイルからのデータ取得エラー" & vbCrLf & eX.Message & "のエラーがありました."
                End Try
            End If

        Else
            '' ファイルに保存
            If System.IO.File.Exists(strFileName) Then
                '' 既存のiniファイルを削除
                System.IO.File.Delete(strFileName)
                ' The same delete-then-rewrite rule as the server file applies. A file that
                ' survives Delete stops the save before anything is written.
                If System.IO.File.Exists(strFileName) Then
                    Exit Function
                End If
            End If
            '' iniファイルを書き直し
            Dim objFile As System.IO.StreamWriter
            objFile = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

            Try
                '' ログファイルヘッダー作成
                objFile.WriteLine("------------------------------------------------------")
                objFile.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                objFile.WriteLine("# Make Computer:" & pGetComputerName())
                objFile.WriteLine("------------------------------------------------------")

                ' String fields written with ToString must not be Nothing. A Nothing address, user
                ' or password raises an error here, and the save returns failed with rMsg set.
                objFile.WriteLine("CHKSENDMAILERR" & mKEY_KUGI & infSys.ChkSendMailErr.ToString)
                objFile.WriteLine("SENDERRNUM" & mKEY_KUGI & infSys.ErrNum.ToString)
                objFile.WriteLine("CHKSENDMAILOK" & mKEY_KUGI & infSys.ChkSendMailOk.ToString)
                objFile.WriteLine("SMTP_ADDR" & mKEY_KUGI & infSys.SMTPAddr.ToString)
                objFile.WriteLine("SMTP_USER" & mKEY_KUGI & infSys.SMTPUser.ToString)
                objFile.WriteLine("SMTP_PASS" & mKEY_KUGI & infSys.SMTPPass.ToString)
                objFile.WriteLine("SMTP_SSL" & mKEY_KUGI & infSys.ChkSMTPSSL.ToString)
                objFile.WriteLine("SMTP_PORT" & mKEY_KUGI & infSys.SMTPPort.ToString)
                objFile.WriteLine("SEND_MAIL_ADDR" & mKEY_KUGI & infSys.SendMailAddr.ToString)
                objFile.WriteLine("FROM_MAIL_ADDR" & mKEY_KUGI & infSys.FromMailAddr.ToString)
                objFile.WriteLine("THREAD_NUM" & mKEY_KUGI & infSys.ThreadNum.ToString)

                '' ログ情報
                objFile.WriteLine("CHKLOGHISTORY" & mKEY_KUGI & infSys.ChkLogHistory.ToString)
                objFile.WriteLine("CHKERRLOGHISTORY" & mKEY_KUGI & infSys.ChkErrLogHistory.ToString)
                objFile.WriteLine("LogFilesDeleteDays" & mKEY_KUGI & infSys.LogFileDays.ToString)

                objFile.WriteLine("INTERVAL" & mKEY_KUGI & infSys.Interval.ToString)
                objFile.WriteLine("AUTO_RUN" & mKEY_KUGI & infSys.ChkAutoRun.ToString)
                objFile.WriteLine("RecoverInterval" & mKEY_KUGI & infSys.RecoverInterval.ToString)
                objFile.WriteLine("ChkStartStopMail" & mKEY_KUGI & infSys.ChkStartStopMail.ToString)
                objFile.WriteLine("ErrorRetryNum" & mKEY_KUGI & infSys.ErrRetryNum.ToString)

                objFile.WriteLine("ChkSendMailStat" & mKEY_KUGI & infSys.ChkSendMailStat.ToString)
                objFile.WriteLine("intSendMailHour" & mKEY_KUGI & infSys.intSendHH.ToString)
                objFile.WriteLine("RESPONSETIME" & mKEY_KUGI & infSys.ResponseTime.ToString)

                objFile.WriteLine("------------------------------------------------------")

                '' ファイルをクローズ
                objFile.Close()
                bolRetVal = eRetCode.ok

            Catch objEx As MissingMethodException
                rMsg = objEx.Message
            Catch objEx As Exception
                rMsg = objEx.Message

            End Try

        End If

        pGetSaveSystemInfo = bolRetVal

    End Function

    ''' <summary>
    ''' Sends one plain-text mail with the SMTP settings in infSys and returns an eRetCode value as
    ''' an Integer. A signature block with the machine name, send time, product name and version is
    ''' appended to the body first. rMsg is written only on failure. intTimeOut is in milliseconds,
    ''' as SmtpClient.Timeout expects, so the default of 120000 is two minutes.
    ''' </summary>
    Public Function pSendMail(infSys As pinfSys, _
                              strSubject As String, strBody As String, _
                              ByRef rMsg As String, _
                              Optional intTimeOut As Integer = 120000) As Integer
        Dim bol As eRetCode = eRetCode.ok
        Dim smtp As New SmtpClient
        Dim strComName As String = System.Environment.MachineName

        'メール本文の末尾に、署名テキストを追加
        strBody = strBody & vbCrLf & "--------------------------------------------------------"
        strBody = strBody & vbCrLf & "送信コンピュータ:" & strComName
        strBody = strBody & vbCrLf & "送信日時        :" & Format(Now, "yyyy/MM/dd HH:mm:ss")
        strBody = strBody & vbCrLf & "Application     :" & Windows.Forms.Application.ProductName
        strBody = strBody & vbCrLf & "Version         :" & pGetAppVersion()

        strBody = strBody & vbCrLf & "--------------------------------------------------------"

        Try
            'SMTPサーバーを指定します
            smtp.Host = infSys.SMTPAddr
            'ユーザー名、パスワードを指定
            smtp.Credentials = New System.Net.NetworkCredential(infSys.SMTPUser, infSys.SMTPPass)
            smtp.Timeout = intTimeOut

            '' SSL使用有無
            smtp.EnableSsl = infSys.ChkSMTPSSL
            ' A port of 0 means not configured, which leaves SmtpClient's default port in place.
            If infSys.SMTPPort <> 0 Then
                smtp.Port = infSys.SMTPPort
            End If
            'メールの送信
            smtp.Send(infSys.FromMailAddr, infSys.SendMailAddr, strSubject, strBody)
        Catch eX As Exception
            rMsg = "メール送信に失敗しました." & vbCrLf & eX.Message & vbCrLf & "のエラーがありました."
            bol = eRetCode.failed
        End Try

        smtp = Nothing

        Return bol
    End Function

    ''' <summary>
    ''' Appends one line to a daily file in the LogApp folder, named log_app_ plus yyyyMMdd plus
    ''' .log. The line is the time as HH:mm:ss, a tab and strMsg. Returns ok only when the line is
    ''' written and the file closed. Errors after the writer opens are swallowed, so a failed log
    ''' line is not raised to the caller.
    ''' </summary>
    Public Function pPutAppLog(strMsg As String) As eRetCode
        Dim rtnValue As eRetCode = eRetCode.failed

        Dim strFIle As String = "log_app_" & Format(Now, "yyyyMMdd") & ".log"
        Dim strPath As String = pGetPath2LogApp()
        Dim strData As String = Format(Now(), "HH:mm:ss") & vbTab & strMsg
        Dim objLog As System.IO.StreamWriter
        Dim bolErr As Boolean = False

        strFIle = strPath & "\" & strFIle

        ' The header is written only when the day's file is new. Later calls on the same day
        ' append, so entries from many calls collect in one file.
        If Not System.IO.File.Exists(strFIle) Then
            objLog = New System.IO.StreamWriter(strFIle, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                '' ログファイルヘッダー作成
                objLog.WriteLine("------------------------------------------------------")
                objLog.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                objLog.WriteLine("# Make Computer :" & pGetComputerName())
                objLog.WriteLine("# App version   :" & pGetAppVersion())
                objLog.WriteLine("------------------------------------------------------")
            Catch objErr As Exception
                bolErr = True
            End Try
        Else
            objLog = New System.IO.StreamWriter(strFIle, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
        End If

        If bolErr = False Then
            Try
                objLog.WriteLine(strData)
                '' ログファイルをクローズ
                objLog.Close()

                rtnValue = eRetCode.ok
            Catch objEx As MissingMethodException
            Catch objEx As Exception
            End Try
        End If

        Return rtnValue

    End Function

    ''' <summary>
    ''' Writes the lines of a ListBox to a daily file named strPath, strFileHeader, yyyyMMdd and
    ''' .log. Each item is written through ToString, in list order. With bolKugiri a dashed
    ''' separator follows the batch. An empty list returns ok without creating or opening the file.
    ''' </summary>
    Public Function pPutLog(objLst As Windows.Forms.ListBox, strPath As String, strFileHeader As String, _
                       Optional bolKugiri As Boolean = False, Optional bolClearData As Boolean = True) As eRetCode
        Dim rtnValue As eRetCode = eRetCode.failed

        Dim strFIle As String = strFileHeader & Format(Now, "yyyyMMdd") & ".log"
        Dim objLog As System.IO.StreamWriter = Nothing
        Dim bolErr As Boolean = False
        Dim inti As Integer = 0

        If objLst.Items.Count = 0 Then
            Return eRetCode.ok
        End If
        strFIle = strPath & "\" & strFIle

        '' ログファイルを作成
        If Not System.IO.File.Exists(strFIle) Then
            objLog = New System.IO.StreamWriter(strFIle, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                '' ログファイルヘッダー作成
                objLog.WriteLine("------------------------------------------------------")
                objLog.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                objLog.WriteLine("# Make Computer :" & pGetComputerName())
                objLog.WriteLine("# App version   :" & pGetAppVersion())

                objLog.WriteLine("------------------------------------------------------")
            Catch objErr As Exception
                bolErr = True
            End Try
        Else
            objLog = New System.IO.StreamWriter(strFIle, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
        End If

        If bolErr = False Then
            Try
                For inti = 0 To objLst.Items.Count - 1
                    objLog.WriteLine(objLst.Items(inti).ToString)
                Next
                If bolKugiri = True Then
                    objLog.WriteLine("------------------------------------------------------")
                End If
                '' ログファイルをクローズ
                objLog.Close()

                rtnValue = eRetCode.ok

            Catch objEx As MissingMethodException
            Catch objEx As Exception
            End Try
        End If

        ' Items are cleared only after a successful write. On failure they stay in the ListBox,
        ' and the next call writes them together with any new ones. With bolClearData False, the
        ' same items are written again on every call.
        If rtnValue = eRetCode.ok Then
            If bolClearData Then
                objLst.Items.Clear()
            End If
        End If
        Return rtnValue

    End Function


    ''' <summary>
    ''' Path of the viewer executable in the program folder. pChkFileViewer returns ok only when
    ''' that file exists.
    ''' </summary>
    Public Function pGetFile2Viewer() As String

        Return System.IO.Path.Combine(pPATH2EXEROUTE, pFILE_VIEWER)
    End Function

    Public Function pChkFileViewer() As eRetCode

        Dim strFile As String = pGetFile2Viewer()

        If Not System.IO.File.Exists(strFile) Then
            Return eRetCode.failed

        Else
            Return eRetCode.ok
        End If

    End Function

    ''
    '' 指定期間を経過しているログを削除
    Public Function DelPath2File(strPath As String, intDay As Integer, ByRef rMsg As String) As eRetCode
        ' Deletes files in strPath whose last write time is older than the cutoff, then appends a
        ' result line to rMsg. Only the top level of strPath is scanned, and files of any
        ' extension are deleted. rMsg is extended rather than replaced, so one string can collect
        ' the results of several folders, as pAppClose does.
        Dim rtnValue As eRetCode = eRetCode.failed

        Dim datDelDate As DateTime
        Dim inti As Integer
        Dim strFile As String = ""
        Dim strRet As String = ""
        Dim intLogDelCount As Integer = 0

        ' 0 falls back to 14 days, and any other value gets one extra day. For example, intDay 7
        ' becomes 8, so a file last written nine days ago is deleted and one written seven and a
        ' half days ago is kept. A value of -1 becomes 0, which puts the cutoff at the current
        ' moment.
        If intDay = 0 Then
            intDay = 14
        Else
            intDay = intDay + 1
        End If

        datDelDate = DateAdd(DateInterval.Day, 0 - intDay, Now)
        Try
            Dim objFiles() As String = System.IO.Directory.GetFiles(strPath)
            ''
            For inti = 0 To UBound(objFiles)
                strFile = objFiles(inti)
                ' Age is judged by last write time, not by the date in the file name, so a file
                ' that is still being appended to is kept.
                If System.IO.File.GetLastWriteTime(strFile) < datDelDate Then
                    System.IO.File.Delete(strFile)
                    intLogDelCount = intLogDelCount + 1
                End If
            Next

            strRet = "～\" & basFile.pGetFilePathName2LastPathName(strPath) & " のファイルを、" & intLogDelCount.ToString & " 削除しました."
            rMsg = rMsg & vbCrLf & strRet

            Return eRetCode.ok

        Catch objEx As Exception
            ' An error stops the loop, and the files after the failing one are left for the next
            ' run. strFile names the file being handled at that moment, or is empty when listing
            ' the folder failed. The error is logged through pPutAppLog and added to rMsg, and the
            ' result is failed.
            strRet = "ログファイル削除に失敗しました." & vbCrLf & " " & strFile
            strRet = strRet & vbCrLf & " " & objEx.Message & vbCrLf & " のエラーがありました."
            pPutAppLog(strRet)

            rMsg = rMsg & vbCrLf & strRet
        End Try

        Return rtnValue

    End Function

    ''' <param name="strFile">情報受け渡しファイル</param>
    ''' <param name="rInf"> 取得した情報</param>
    ''' <param name="rMsg">エラーメッセージ</param>
    ''' <returns>eRetCode.ok  = 正常取得 /eRetCode.failed = 異常</returns>
    ''' <remarks></remarks>
    Public Function pGetWatcherFile2Info(ByVal strFile As String, ByRef rInf As pInfSpread, ByRef rMsg As String) As eRetCode
        ' Reads a KEY:value status file into rInf. rInf is not reset, so keys absent from the file
        ' leave earlier values. The result is ok only when a SERVERID line was read and the file
        ' was read to the end without error. Any error sets rMsg to its text and returns failed,
        ' even after SERVERID was seen.
        pGetWatcherFile2Info = eRetCode.failed
        Dim strData As String = ""
        Dim intPos As Integer = 0
        Dim strKey As String = ""
        Dim strVal As String = ""
        Dim bolEndMode As Boolean = False
        rMsg = ""

        Try
            Dim objFile As System.IO.StreamReader
            objFile = New System.IO.StreamReader(strFile, ENCODER)
            Do
                '' データ分析
                strData = objFile.ReadLine
                If strData <> "" Then
                    intPos = InStr(strData, mKEY_KUGI)
                    If intPos > 0 Then
                        strKey = Mid(strData, 1, intPos)
                        ' Only the first colon splits the line, so a DATE value holding a time
                        ' such as 10:15:00 stays whole. The value passes through pIn2String before
                        ' any case uses it.
                        strVal = pIn2String(Mid(strData, intPos + 1), False, "")

                        Select Case strKey
                            '' サーバー情報
                            Case "SERVERID" & mKEY_KUGI
                                rInf.ServerId = strVal
                                bolEndMode = True
                            Case "SERVERNAME" & mKEY_KUGI
                                rInf.ServerName = strVal
                            Case "DATE" & mKEY_KUGI
                                rInf.statDate = strVal
                            Case "ADDRESS" & mKEY_KUGI
                                rInf.Addr = strVal
                            Case "START" & mKEY_KUGI
                                ' START is compared with "true" after lowering its case. Any other
                                ' text, including an empty value, sets bolStart to False.
                                If strVal.ToLower = "true" Then
                                    rInf.bolStart = True
                                Else
                                    rInf.bolStart = False
                                End If

                            Case "SHARE" & mKEY_KUGI
                                rInf.statFileShare = strVal
                            Case "FTP" & mKEY_KUGI
                                rInf.statFtp = strVal
                            Case "HTTP" & mKEY_KUGI
                                rInf.statHttp = strVal
                            Case "ORACLE" & mKEY_KUGI
                                rInf.statOracle = strVal

                            Case "PING" & mKEY_KUGI
                                rInf.statPing = strVal
                            Case "POP3" & mKEY_KUGI
                                rInf.statPop3 = strVal

                            Case "SQLSERVER" & mKEY_KUGI
                                rInf.statSqlServer = strVal
                            Case "MYSQL" & mKEY_KUGI
                                rInf.statMySql = strVal

                            Case "SMTP" & mKEY_KUGI
                                rInf.statSMTP = strVal

                            Case "CPU" & mKEY_KUGI
                                rInf.statCPU = strVal

                        End Select
                    End If
                End If
            Loop Until strData Is Nothing
            '' ログファイルをクローズ
            objFile.Close()
        Catch objEx As Exception
            rMsg = objEx.Message
            bolEndMode = False
        End Try
        If bolEndMode = True Then
            pGetWatcherFile2Info = eRetCode.ok
        End If
        Return pGetWatcherFile2Info
    End Function

    Public pFILE_KEY_TYPEPERF As String = "TypePerfCUP_"

End Module
