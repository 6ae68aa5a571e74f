' Stores the watcher's settings, logs and marker files on disk under a per-user application data
' root, and sends notification mail. The Get/Save routines read or write key:value text files in
' Shift-JIS, one entry per line, for form bounds, per-server watch settings and application-wide
' settings; an eGet argument picks the direction. The pGetPath2 functions build each folder under
' pPATH2APPROUTE or the temp path and create it when missing, so pAppIni only calls them once at
' start-up. Log writers add dated files to those folders. pAppClose trims old files from them at
' most once a day and records the run in a close log whose write time gates the next run.
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports syroFen.basComm

Module basServerWatcher

    ''' <summary>
    ''' Separator between key and value in the form settings file. The parser keeps the separator as
    ''' the last character of the key, so "FORM_TOP:120" yields the key "FORM_TOP:" and the value
    ''' "120".
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"

    ''' <summary>
    ''' The executable folder is where pGetFile2Viewer looks for the viewer. The application data
    ''' root holds every settings file, the close log, the start marker and the log folders below.
    ''' </summary>
    Public pPATH2EXEROUTE As String = pAppPath()
    Public pPATH2APPROUTE As String = pGetPath2AppData() & "\Galratec\lormeVik"
    ''' <summary>
    ''' These are bare folder names, not paths. The matching pGetPath2 function joins each one under
    ''' pPATH2APPROUTE and creates the folder on demand, so renaming one here moves its folder for
    ''' every reader and writer.
    ''' </summary>
    Public pPATH2SERVERINFO As String = "ServerInfo"
    Public pPATH2SERVERINFOBACKUP As String = "ServerInfoBackUp"
    Public pPATH2LOGAPP As String = "LogApp"
    Public pPATH2LOGERR As String = "LogErr"
    Public pPATH2LOGTRN As String = "LogTrn"
    Public pPATH2LOGSERCHBACKUP As String = "LogSerchBackUp"


    ''' <summary>
    ''' Prefixes for generated file names. pGetSaveServerInfo appends the server ID and ".txt" to
    ''' the server info prefix, so a ServerId of "S01" gives serverinfo_S01.txt. pPutLog appends an
    ''' eight-digit yyyyMMdd date and ".log" to whatever prefix it is given.
    ''' </summary>
    Public pFILEHEADER_LOGTRN As String = "log_Trn"
    Public pFILEHEADER_LOGERR As String = "log_Err"
    Public pFILE_HEADER_SERVERINFO As String = "serverinfo_"

    ''' <summary>
    ''' Direction flag for the Get/Save routines. Each one tests only for eGet.eGet, so -1 reads and
    ''' any other value, including eSave (0), writes.
    ''' </summary>
    Public Enum eGet As Integer
        eGet = -1
        eSave = 0
    End Enum

    ''' <summary>
    ''' Wraps a single Boolean so that flags in pinfServer are accessed as .Checked, the same way as
    ''' the pUserPass members.
    ''' </summary>
    Structure pChecked
        Dim Checked As Boolean
    End Structure

    '---------------------
    ' 監視状況一覧
    '---------------------
    Structure pInfSpread
        ''' <summary>
        ''' One row of the watch status overview. pGetWatcherFile2Info fills only ServerId,
        ''' ServerName, Addr, statDate and the stat fields from a status file. It leaves the Boolean
        ''' service flags and the other text fields as the caller set them.
        ''' </summary>
        Dim ServerName As String
        Dim Status As String
        Dim ServerId As String
        Dim SystemName As String
        Dim Addr As String
        Dim Part As String
        Dim SpreadRowNo As Integer
        Dim Share As Boolean
        Dim Ftp As Boolean
        Dim Http As Boolean
        Dim Oracle As Boolean
        Dim Ping As Boolean
        Dim Pop3 As Boolean
        Dim SqlServer As Boolean
        ''' <summary>
        ''' Each stat field holds the text after its key in the status file, passed through
        ''' pIn2String. Nothing in this module interprets these values.
        ''' </summary>
        Dim statFileShare As String
        Dim statFtp As String
        Dim statHttp As String
        Dim statOracle As String
        Dim statPing As String
        Dim statPop3 As String
        Dim statSqlServer As String
        Dim statDate As String
    End Structure

    ''' <summary>
    ''' Per-service settings block, shared by all the services in pinfServer. Each service fills
    ''' only the members it needs: the file share uses Checked and Share, the web check uses Checked
    ''' and http, POP3 adds Port, and Ping and StopWatch use only Checked.
    ''' </summary>
    Structure pUserPass
        Dim Checked As Boolean
        Dim User As String
        Dim Pass As String
        Dim ConnectDb As String
        Dim Share As String
        Dim Port As Integer
        Dim http As String
    End Structure

    '---------------------
    ' サーバー情報
    '---------------------
    Structure pinfServer
        ''' <summary>
        ''' Settings for one watched server, persisted by pGetSaveServerInfo. When read, every field
        ''' absent from the file keeps its default (Nothing, False or 0), because the reader
        ''' replaces the whole structure before parsing.
        ''' </summary>
        Dim ServerId As String
        Dim ServerName As String
        Dim SystemName As String
        Dim Yakuwari As String
        Dim Addr As String
        Dim FileShare As pUserPass
        Dim Ftp As pUserPass
        Dim Http As pUserPass
        Dim Oracle As pUserPass
        Dim Ping As pUserPass
        Dim Pop3 As pUserPass
        Dim SqlServer As pUserPass
        Dim MakeDate As String
        Dim UpDate As String
        ''' <summary>
        ''' Only StopWatch.Checked is saved and read, under the STOP_WATCH key.
        ''' </summary>
        Dim StopWatch As pUserPass
        ''' <summary>
        ''' When set, this overrides the file path that would otherwise be built from ServerId. It
        ''' is never written to the file itself.
        ''' </summary>
        Dim filename As String

        ' 停止設定
        Dim OutOfOn As pChecked
        ''' <summary>
        ''' Stored and read back verbatim. A value such as "09:00" survives because the parser
        ''' splits only at the first colon, so the key stays "OUTOF_TIME_FROM:" and the value keeps
        ''' its own colon.
        ''' </summary>
        Dim OutOfTimeFrom As String
        Dim OutOfTimeTo As String
        Dim OutOfWeekMon As pChecked
        Dim OutOfWeekTues As pChecked
        Dim OutOfWeekWednes As pChecked
        Dim OutOfWeekThurs As pChecked
        Dim OutOfWeekFri As pChecked
        Dim OutOfWeekSatur As pChecked
        Dim OutOfWeekSun As pChecked

        ''' <summary>
        ''' Per-service flags for the stop settings, each saved under an OUTOF_ key. Some of these
        ''' keys keep the CHECHKED spelling, and the reader must use the same spelling.
        ''' </summary>
        Dim OutOfFileShare As pChecked
        Dim OutOfFtp As pChecked
        Dim OutOfHttp As pChecked
        Dim OutOfOracle As pChecked
        Dim OutOfPing As pChecked
        Dim OutOfPop3 As pChecked
        Dim OutOfSqlServer As pChecked

    End Structure
    '---------------------
    ' アプリケーション
    '---------------------
    Structure pinfSys
        ''' <summary>
        ''' Application-wide settings kept in lormeVikSystemInfo.ini. A LogFileDays of 0
        ''' means 14 days in the close cleanup.
        ''' </summary>
        Dim ChkSendMailErr As Boolean
        Dim ErrNum As Integer
        Dim ChkSendMailOk As Boolean
        Dim SMTPAddr As String
        Dim SMTPUser As String
        Dim SMTPPass As String
        Dim ChkSMTPSSL As Boolean
        Dim SendMailAddr As String
        Dim FromMailAddr As String
        ''' <summary>
        ''' Integer settings are read through pcNumeric and then CInt. CInt rounds halves to even,
        ''' so a stored "2.5" becomes 2 and "3.5" becomes 4.
        ''' </summary>
        Dim ThreadNum As Integer
        Dim ChkLogHistory As Boolean
        Dim ChkErrLogHistory As Boolean
        Dim Interval As Integer
        Dim ChkAutoRun As Boolean
        Dim RecoverInterval As Integer
        Dim ChkStartStopMail As Boolean
        Dim LogFileDays As Integer
        Dim ChkRecovery2SendMail As Boolean
        Dim ErrRetryNum As Integer
    End Structure

    Public pServerInfoEdit As Boolean = False

    '-------------------------------
    ' ビュワー
    '-------------------------------
    Public pFILE_VIEWER As String = "syroFen.exe"
    ''' <summary>
    ''' Both files sit directly in pPATH2APPROUTE. The start marker contains only its creation time.
    ''' The close log's last write time decides whether pAppClose runs its cleanup.
    ''' </summary>
    Public pFILE_APPSTAR As String = "lormeVikStart.txt"
    Public pFILE_LOGCLOSE As String = "lormeVikClose.log"

    Public pMSG_監視停止 As String = "停止"

#Region "アプリケーション初期処理"
    '--------------------------------------------------------------------------------
    '　機能：アプリケーション初期化処理
    '　引数：
    '　戻値：
    '--------------------------------------------------------------------------------
    Public Sub pAppIni()
        ' Creates the application data folders in order, parent first, so that every later path
        ' getter and settings writer finds its parent already in place.
        Dim strPath As String = ""

        ' ドキュメントパス取得
        strPath = pGetPath2AppData() & "\Galratec"
        ' Galratec is checked before the application folder beneath it.
        If Not Directory.Exists(strPath) Then
            pCreatePath(strPath)
        End If

        strPath = pPATH2APPROUTE
        If Not Directory.Exists(strPath) Then
            pCreatePath(strPath)
        End If

        ' LogApp
        strPath = pGetPath2LogApp()
        '' LogErr
        strPath = pGetPath2LogErr()
        '' Log種類
        strPath = pGetPath2LogTrn()
        '' ServerInfo
        strPath = pGetPath2ServerInfo()
        '' serverInfoBakcup
        strPath = pGetPath2ServerInfoBackUp()
        ' SerchLogBackup
        strPath = pGetPath2SerchlogBackUp()

        ' Like the log and settings getters called above, these two create their folder when it is
        ' missing. They are called for that side effect, and the returned path in strPath is
        ' discarded. These two folders live under the temp path rather than the application data
        ' root.
        strPath = pGetPath2TempAppLog
        strPath = pGetPath2TempAppStat

    End Sub
    '--------------------------------------------------------------------------------
    '　機能：アプリケーションの終了処理
    '　引数：
    '　戻値：
    '　備考：ログファイル名
    '        lormeVikClose.log
    '--------------------------------------------------------------------------------
    Public Sub pAppClose()
        ' Runs log cleanup during shutdown, but only when the close log is missing or was last
        ' written more than a day ago. The cleanup results are appended to the close log, which
        ' refreshes its write time and so holds off the next cleanup.
        Dim strFile As String = pPATH2APPROUTE & "\" & pFILE_LOGCLOSE
        Dim F As StreamWriter
        Dim bolErr As Boolean
        Dim bolOut As Boolean
        Dim strMsg As String = ""
        Dim wInfSys As pinfSys
        Dim datWork As Date
        Dim strWork As String

        strMsg = ""
        bolOut = False

        F = Nothing
        bolErr = False

        ' Worked case: a close log last written 30 hours ago is older than Now minus one day, so
        ' cleanup runs. A second close an hour later sees a one-hour-old write time and skips
        ' everything.
        If Not File.Exists(strFile) Then
            bolOut = True
        Else
            datWork = DateAdd(DateInterval.Day, -1, Now)
            If File.GetLastWriteTime(strFile) < datWork Then
                bolOut = True
            End If
        End If
        If bolOut Then
            wInfSys = New pinfSys
            strWork = ""
            ' The return code is not checked. If the settings file is missing or unreadable,
            ' wInfSys keeps its defaults, and LogFileDays stays 0.
            pRetVal = pGetSaveSystemInfo(eGet.eGet, wInfSys, strWork)

            If wInfSys.LogFileDays = 0 Then
                wInfSys.LogFileDays = 14
            End If

            ' strMsg starts with a heading and a timestamp. Each DelPath2File call below appends
            ' its own result line to it through its ByRef argument.
            strMsg = "■ログフォルダファイル削除" & vbCrLf & _
                      Format(Now, "yyyy/MM/dd HH:mm:ss")

            ' Each folder is trimmed independently, so a failure in one still lets the others run.
            ' DelPath2File adds one day to a non-zero count, so the 14 set above removes files
            ' older than 15 days.
            Call DelPath2File(pGetPath2LogApp, wInfSys.LogFileDays, strMsg)
            Call DelPath2File(pGetPath2LogErr, wInfSys.LogFileDays, strMsg)
            Call DelPath2File(pGetPath2LogTrn, wInfSys.LogFileDays, strMsg)
            Call DelPath2File(pGetPath2SerchlogBackUp, wInfSys.LogFileDays, strMsg)
            ' A new close log gets a header block first. An existing one is opened for append, so
            ' each daily cleanup adds one entry.
            If Not File.Exists(strFile) Then
                F = New StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))
                Try
                    F.WriteLine("------------------------------------------------------")
                    F.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                    F.WriteLine("# Make Computer :" & pGetComputerName())
                    F.WriteLine("# App version   :" & pGetAppVersion())
                    F.WriteLine("------------------------------------------------------")
                Catch ex As Exception
                    bolErr = True
                End Try
            Else
                F = New StreamWriter(strFile, True, Encoding.GetEncoding("Shift-JIS"))
            End If
            '
            ' 情報出力
            '
            If Not bolErr Then
                ' Runs only when the header was written without error. The accumulated message and
                ' a separator form one entry, and closing the writer flushes it to disk.
                Try
                    F.WriteLine(strMsg)
                    F.WriteLine("------------------------------------------------------")
                    F.Close()
                Catch ex1 As MissingMethodException
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    '--------------------------------------------------------------------------------
    '　機能：起動ファイルの作成
    '　引数：
    '　戻値：
    '　備考：ログファイル名
    '        指定なし
    '--------------------------------------------------------------------------------
    Public Sub pAppStartFileCreate()
        ' Path of the start marker, shared with pAppStartFileChk and pAppStartFileDel so that all
        ' three act on the same file.
        Dim strFile As String = pPATH2APPROUTE & "\" & pFILE_APPSTAR
        Dim F As StreamWriter
        Dim bolErr As Boolean

        ' An existing marker is never overwritten, so its timestamp is the one from the first
        ' creation since the last delete.
        If File.Exists(strFile) Then
            Exit Sub
        End If
        F = New StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))
        Try
            F.WriteLine(Format(Now, "yyyy/MM/dd HH:mm:ss"))
            F.Close()
        Catch ex As Exception
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    '　機能：起動ファイルの有無チェック
    '　引数：
    '　戻値：
    '　備考：ログファイル名
    '        指定なし
    '--------------------------------------------------------------------------------
    Public Function pAppStartFileChk() As retCode
        ' Reports only whether the marker exists: ok when present, faile otherwise. The timestamp
        ' inside is not read.
        Dim strFile As String = pPATH2APPROUTE & "\" & pFILE_APPSTAR
        If File.Exists(strFile) Then
            Return retCode.ok
        End If
        Return retCode.faile
    End Function
    '--------------------------------------------------------------------------------
    '　機能：起動したことがわかるファイルの削除
    '　引数：
    '　戻値：
    '　備考：ログファイル名
    '        指定なし
    '--------------------------------------------------------------------------------
    Public Sub pAppStartFileDel()
        ' Removes the marker when present. A failed delete is ignored, so the marker can still
        ' exist afterwards.
        Dim strFile As String = pPATH2APPROUTE & "\" & pFILE_APPSTAR

        If File.Exists(strFile) Then
            Try
                File.Delete(strFile)
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region
#Region "画面情報読込/保存"
    '--------------------------------------------------------------------------------
    '　機能：フォームの状態により保存、読込
    '　引数：
    '　戻値：
    '　備考：Form_IniDisです.
    '--------------------------------------------------------------------------------
    Public Sub pGetSaveFormSetting(ByVal bolGet As eGet, ByVal objF As Form, Optional ByVal bolWidthHeight As Boolean = True, Optional ByVal bolSetTagName As Boolean = False)
        ' Restores or records a form's size and position in an .ini file named after the form.
        ' Reading applies only the keys it recognizes. Saving rewrites the whole file. Any error
        ' text collected along the way is shown once, in a message box at the end.
        Dim Ck As Boolean
        Dim strMsg As String = ""
        Dim wln As String = ""
        Dim nI As Integer = 0
        Dim nV As Double = 0
        Dim strFile As String = ""
        Dim strWork1 As String = ""

        ' 
        ' バックアップ用ファイル情報取得
        '   アプリケーションデータパス\フォーム名.ini 
        '
        strFile = pPATH2APPROUTE
        ' Ensures the application data root exists before the file path is built, so that a save
        ' on a fresh profile has a folder to write into.
        Call pCreatePath(strFile)
        ' With bolSetTagName, a form whose Tag holds "2" uses MainForm_2.ini instead of
        ' MainForm.ini, so several instances of one form keep separate bounds. If IsNull treats
        ' the Tag as empty, the plain name is used.
        If Not bolSetTagName Then
            strWork1 = strFile & "\" & objF.Name & ".ini"
        Else
            If IsNull(objF.Tag, True) Then
                strWork1 = strFile & "\" & objF.Name & ".ini"
            Else
                strWork1 = strFile & "\" & objF.Name & "_" & objF.Tag & ".ini"
            End If
        End If
        ' 
        ' 処理開始
        '
        If bolGet = eGet.eGet Then
            ' ************************
            '   情報の取得
            ' ************************
            If Not File.Exists(strWork1) Then Exit Sub

            Dim F As StreamReader

            Try
                ' Reads line by line until ReadLine returns Nothing. Nothing compares equal to ""
                ' in VB, so the end-of-file pass skips parsing instead of failing. Separator lines
                ' have no colon and are ignored.
                F = New StreamReader(strWork1, Encoding.GetEncoding("Shift-JIS"))
                Do
                    wln = F.ReadLine
                    If wln <> "" Then
                        ' strWork1, which held the file path, is reused here for the key including
                        ' its colon. The path is no longer needed once the reader is open.
                        nI = InStr(wln, mKEY_KUGI)
                        If nI > 0 Then
                            strWork1 = Mid(wln, 1, nI)
                            Select Case strWork1
                                Case "FORM_WIDTH:"    ' 幅
                                    If bolWidthHeight Then
                                        nV = pcNumeric(Mid(wln, nI + 1))
                                        ' A stored size is applied only when it exceeds half the
                                        ' form's current size. For a form 800 wide, a stored 300
                                        ' is ignored and a stored 500 is applied. This keeps a
                                        ' tiny saved size from shrinking the form.
                                        If nV > (objF.Width / 2) Then
                                            objF.Width = CInt(nV)
                                        End If
                                    End If
                                Case "FORM_HEITH:"    ' 高さ
                                    If bolWidthHeight Then
                                        nV = pcNumeric(Mid(wln, nI + 1))
                                        If nV > (objF.Height / 2) Then
                                            objF.Height = CInt(nV)
                                        End If
                                    End If
                                Case "FORM_TOP:"      ' 上位置
                                    nV = pcNumeric(Mid(wln, nI + 1))
                                    ' Position values are applied as stored, with no check against
                                    ' the screen bounds.
                                    objF.Top = CInt(nV)
                                Case "FORM_LEFT:"    ' 左位置
                                    nV = pcNumeric(Mid(wln, nI + 1))
                                    objF.Left = CInt(nV)
                            End Select
                        End If
                    End If
                Loop While Not wln Is Nothing
                F.Close()
            Catch ex As Exception
                strMsg = "ファイルからのデータ取得エラー"
            End Try
        Else
            ' ************************
            '   情報の保存
            ' ************************
            If File.Exists(strWork1) Then
                ' The old file is deleted before anything else. If it still exists afterwards (for
                ' example because it is locked), the routine leaves without writing or reporting.
                File.Delete(strWork1)
                If File.Exists(strWork1) Then Exit Sub
            End If

            ' 処理ができる状態で場合のみ
            If objF.WindowState <> FormWindowState.Minimized Then
                Dim F As StreamWriter
                ' Runs only when the form is not minimized, because a minimized form's bounds are
                ' not its normal ones. The delete above has already happened, so a minimized save
                ' leaves no settings file at all.
                F = New StreamWriter(strWork1, False, Encoding.GetEncoding("Shift-JIS"))
                Try
                    F.WriteLine("-------------------")
                    ' Key names, including the HEITH spelling, must match the cases in the read
                    ' branch exactly, or the value is silently skipped on the next load.
                    F.Write("FORM_WIDTH:" & objF.Width.ToString & vbCrLf)
                    F.Write("FORM_HEITH:" & objF.Height.ToString & vbCrLf)
                    F.Write("FORM_TOP:" & objF.Top.ToString & vbCrLf)
                    F.Write("FORM_LEFT:" & objF.Left.ToString & vbCrLf)
                    F.WriteLine("-------------------")
                    F.Close()
                Catch ex As MissingMethodException
                    strMsg = ex.Message
                Catch ex As Exception
                    strMsg = ex.Message
                End Try
            End If
        End If
        ' 最後にエラー表示処理
        If Not strMsg = "" Then
            ' Both the read and save paths report through this single message box. Read errors
            ' carry only a fixed text, while save errors carry the exception message.
            strMsg = "画面情報読み込み/保存に失敗しました." & vbCrLf & strMsg
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        End If
    End Sub
#End Region

    '--------------------------------------------------------------------------------
    '　機能：ドキュメントパス以下のログファイルの格納場所を取得
    '　引数：
    '　戻値：
    '　備考：
    '--------------------------------------------------------------------------------
    ' アプリケーションログ
    Public Function pGetPath2LogApp() As String
        ' Every pGetPath2 getter follows this pattern: build the path, try to create it if it is
        ' missing, swallow creation errors and return the path anyway. A caller can therefore
        ' receive a path that does not exist.
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2LOGAPP

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
    ' エラーログ
    Public Function pGetPath2LogErr() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2LOGERR

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
    ' トランザクションログ
    Public Function pGetPath2LogTrn() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2LOGTRN

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
    ' サーバー情報
    Public Function pGetPath2ServerInfo() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2SERVERINFO

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
    ' サーバー情報(バックアップ）
    Public Function pGetPath2ServerInfoBackUp() As String
        Dim strPath As String = pPATH2APPROUTE & "\" & pPATH2SERVERINFOBACKUP

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
    ' 検索ログ(バックアップ）
    Public Function pGetPath2SerchlogBackUp() As String
        ' The search-log backup folder joins its parts through pAdd_PathFile instead of a literal
        ' backslash. It is still created on demand like the others.
        Dim strPath As String = pAdd_PathFile(pPATH2APPROUTE, pPATH2LOGSERCHBACKUP)

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function

    Public Function pGetPath2TempAppLog() As String
        ' Both temp folders are built beneath pGetPath2Temp and created on demand, the same way as
        ' the folders under the application data root.
        Dim strPath As String = pAdd_PathFile(pGetPath2Temp, "Galratec\lormeVik\Log")

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
    Public Function pGetPath2TempAppStat() As String
        Dim strPath As String = pAdd_PathFile(pGetPath2Temp, "Galratec\lormeVik\Stat")

        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
            End Try
        End If
        Return strPath
    End Function
#Region "画面項目の取得/保存"
    '--------------------------------------------------------------------------------
    '　機能：サーバー情報の取得/保存
    '　引数：Get
    '　戻値：
    '  備考：サーバー情報ファイル
    '        serverinfo_サーバーID.txt
    '--------------------------------------------------------------------------------
    Public Function pGetSaveServerInfo(ByVal bolGet As eGet, ByRef infSv As pinfServer, ByRef rMsg As String) As retCode
        ' Reads or writes one server's settings file. On read, intRet becomes ok only when a
        ' SERVER_NAME line is found. On write, it becomes ok only after every line is written.
        ' rMsg carries any exception text.
        Dim intRet As retCode = retCode.faile
        Dim bolWork1 As Boolean
        Dim strWork1 As String
        Dim strWork2 As String
        Dim strWork3 As String
        Dim nI As Integer
        Dim strKey As String
        Dim strVal As String
        Dim strPath As String

        ' サーバー情報用フォルダ認識
        strPath = pGetPath2ServerInfo()

        strWork1 = ""
        strWork2 = ""
        nI = 0
        strKey = ""
        strVal = ""
        bolWork1 = False
        rMsg = ""
        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
                rMsg = "サーバー情報、フォルダ作成に失敗しました." & vbCrLf & ex.Message & vbCrLf & "のエラーがありました."
                Return retCode.faile
            End Try
        End If
        '
        ' サーバーIDによるファイル名の確定
        '
        If IsNull(infSv.filename, True) Then
            ' The file name is fixed before the read resets infSv, so a supplied filename is still
            ' used for this call even though the new structure clears that field.
            strWork1 = strPath & "\" & pFILE_HEADER_SERVERINFO & infSv.ServerId & ".txt"
        Else
            strWork1 = infSv.filename
        End If
        '
        ' サーバー情報の取得
        '
        If bolGet = eGet.eGet Then
            ' ************************
            '   情報の取得
            ' ************************
            If Not File.Exists(strWork1) Then Return intRet

            ' The whole structure is replaced before parsing, so fields left over from the
            ' caller's value cannot leak into the result. Missing keys end up as Nothing, False or
            ' 0.
            infSv = New pinfServer

            Dim F As StreamReader

            Try
                F = New StreamReader(strWork1, Encoding.GetEncoding("Shift-JIS"))
                Do
                    strWork2 = F.ReadLine
                    If strWork2 <> "" Then
                        nI = InStr(strWork2, ":")
                        If nI > 0 Then
                            strKey = Mid(strWork2, 1, nI)
                            strVal = Mid(strWork2, nI + 1)

                            ' Boolean parsing is case-insensitive but accepts only TRUE. Anything
                            ' else, including an empty value, reads as False. The flag is computed
                            ' for every line but used only by the Checked cases.
                            If UCase(strVal) = "TRUE" Then
                                bolWork1 = True
                            Else
                                bolWork1 = False
                            End If
                            Select Case strKey
                                Case "SERVER_ID:"                       ' サーバーID
                                    infSv.ServerId = strVal
                                Case "SERVER_NAME:"                     ' サーバー名
                                    infSv.ServerName = strVal
                                    ' Only SERVER_NAME marks the read as successful. A file that
                                    ' holds every other key but lacks a name still returns faile,
                                    ' even though the structure is filled.
                                    intRet = retCode.ok
                                Case "SYSTEMNAME:"                        ' システム名
                                    infSv.SystemName = strVal
                                Case "SERVER_PART:"                     ' 役割
                                    infSv.Yakuwari = strVal
                                Case "SERVER_ADDRESS:"                  ' アドレス
                                    infSv.Addr = strVal
                                Case "FILESHARE_CHECHKED:"              ' ファイル共有設定
                                    infSv.FileShare.Checked = bolWork1
                                Case "FILESHARE_SHARE:"                 ' ファイル共有設定
                                    infSv.FileShare.Share = strVal
                                Case "FTP_CHECHKED:"                    ' FTP使用設定
                                    infSv.Ftp.Checked = bolWork1
                                Case "FTP_USER:"                     ' FTPユーザー
                                    infSv.Ftp.User = strVal
                                Case "FTP_PASS:"                     ' FTPパス
                                    infSv.Ftp.Pass = strVal
                                Case "HTTP_CHECKED:"                    ' HTTP使用設定
                                    infSv.Http.Checked = bolWork1
                                Case "HTTP_ADDR:"                     ' HTTPパス
                                    infSv.Http.http = strVal
                                Case "ORACLE_CHECKED:"                  ' ORACLE設定
                                    infSv.Oracle.Checked = bolWork1
                                Case "ORACLE_USER:"                  ' ORACLEユーザー
                                    infSv.Oracle.User = strVal
                                Case "ORACLE_PASS:"                  ' ORACLEパス
                                    infSv.Oracle.Pass = strVal
                                Case "ORACLE_DATASOURCE:"             ' 接続先DATASOURCE
                                    infSv.Oracle.ConnectDb = strVal
                                Case "PING_CHECKED:"                    ' PING設定
                                    infSv.Ping.Checked = bolWork1
                                Case "POP3_CHECKED:"                  ' POP3設定
                                    infSv.Pop3.Checked = bolWork1
                                Case "POP3_USER:"                     ' POP3ユーザー
                                    infSv.Pop3.User = strVal
                                Case "POP3_PASS:"                     ' POP3パス
                                    infSv.Pop3.Pass = strVal
                                Case "POP3_PORT:"                     ' POP3ポート
                                    ' The port goes through pcNumeric and CInt, so the stored text
                                    ' must convert to a number within Integer range.
                                    infSv.Pop3.Port = CInt(pcNumeric(strVal))
                                Case "SQLSERVER_CHECKED:"                   ' SQL-Server設定
                                    infSv.SqlServer.Checked = bolWork1
                                Case "SQLSERVER_USER:"                  ' SQLSERVERユーザー
                                    infSv.SqlServer.User = strVal
                                Case "SQLSERVER_PASS:"                  ' SQLSERVERパス
                                    infSv.SqlServer.Pass = strVal
                                Case "SQLSERVER_CONNECTDB:"             ' 接続先データベース
                                    infSv.SqlServer.ConnectDb = strVal
                                Case "MAKE_DATE:"                       ' 作成日
                                    infSv.MakeDate = strVal
                                Case "UP_DATE:"                         ' 更新日
                                    infSv.UpDate = strVal

                                Case "STOP_WATCH:"                        ' 停止
                                    infSv.StopWatch.Checked = bolWork1
                                Case "OUTOF_ON:"                    ' 停止設定チェック
                                    infSv.OutOfOn.Checked = bolWork1
                                Case "OUTOF_TIME_FROM:"                    ' 停止時間帯開始
                                    infSv.OutOfTimeFrom = strVal
                                Case "OUTOF_TIME_TO:"                    ' 停止時間帯終了
                                    infSv.OutOfTimeTo = strVal
                                Case "OUTOF_WEEK_MON:"                    ' 停止曜日月曜日
                                    infSv.OutOfWeekMon.Checked = bolWork1
                                Case "OUTOF_WEEK_TUES:"                    ' 停止曜日火曜日
                                    infSv.OutOfWeekTues.Checked = bolWork1
                                Case "OUTOF_WEEK_WEDNES:"                    ' 停止曜日，水曜日
                                    infSv.OutOfWeekWednes.Checked = bolWork1
                                Case "OUTOF_WEEK_THURS:"                    ' 停止曜日，木曜日
                                    infSv.OutOfWeekThurs.Checked = bolWork1
                                Case "OUTOF_WEEK_FRI:"                    ' 停止曜日，金曜日
                                    infSv.OutOfWeekFri.Checked = bolWork1
                                Case "OUTOF_WEEK_SATUR:"                    ' 停止曜日
                                    infSv.OutOfWeekSatur.Checked = bolWork1
                                Case "OUTOF_WEEK_SUN:"                    ' 停止曜日
                                    infSv.OutOfWeekSun.Checked = bolWork1
                                Case "OUTOF_FILESHARE_CHECHKED:" ' ファイル共有設定
                                    infSv.OutOfFileShare.Checked = bolWork1
                                Case "OUTOF_FTP_CHECHKED:" ' FTP使用設定
                                    infSv.OutOfFtp.Checked = bolWork1
                                Case "OUTOF_HTTP_CHECKED:" ' HTTP使用設定
                                    infSv.OutOfHttp.Checked = bolWork1
                                Case "OUTOF_ORACLE_CHECKED:" ' ORACLE設定
                                    infSv.OutOfOracle.Checked = bolWork1
                                Case "OUTOF_PING_CHECKED:" ' PING設定
                                    infSv.OutOfPing.Checked = bolWork1
                                Case "OUTOF_POP3_CHECKED:" ' POP3設定
                                    infSv.OutOfPop3.Checked = bolWork1
                                Case "OUTOF_SQLSERVER_CHECKED:" ' SQL-Server設定
                                    infSv.OutOfSqlServer.Checked = bolWork1
                            End Select
                        End If
                    End If
                Loop While Not strWork2 Is Nothing
                F.Close()
            Catch ex As Exception
                rMsg = "ファイルからのデータ取得エラー" & vbCrLf & ex.Message & "のエラーがありました."
            End Try
        Else
            ' ************************
            '   情報の保存
            ' ************************
            If File.Exists(strWork1) Then
                ' The file is deleted first and rewritten from scratch. If the delete does not
                ' take effect, the function leaves without writing and without setting rMsg.
                File.Delete(strWork1)
                If File.Exists(strWork1) Then Exit Function
            End If

            Dim F As StreamWriter
            ' The header lines written here start with "#" or dashes. The reader ignores them
            ' because they match no key.
            F = New StreamWriter(strWork1, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                F.WriteLine("------------------------------------------------------")
                F.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                F.WriteLine("# Make Computer:" & pGetComputerName())
                F.WriteLine("------------------------------------------------------")

                ' ToString is called on each string field, so every one must be set (an empty
                ' string is fine) before saving. A Nothing field throws, the write stops partway
                ' and rMsg receives the message.
                F.Write("SERVER_ID:" & infSv.ServerId.ToString & vbCrLf)
                F.Write("SERVER_NAME:" & infSv.ServerName.ToString & vbCrLf)
                F.Write("SYSTEMNAME:" & infSv.SystemName.ToString & vbCrLf)
                F.Write("SERVER_PART:" & infSv.Yakuwari.ToString & vbCrLf)
                F.Write("SERVER_ADDRESS:" & infSv.Addr.ToString & vbCrLf)
                F.Write("FILESHARE_CHECHKED:" & infSv.FileShare.Checked.ToString & vbCrLf)
                F.Write("FILESHARE_SHARE:" & infSv.FileShare.Share.ToString & vbCrLf)
                F.Write("FTP_CHECHKED:" & infSv.Ftp.Checked.ToString & vbCrLf)
                F.Write("FTP_USER:" & infSv.Ftp.User.ToString & vbCrLf)
                F.Write("FTP_PASS:" & infSv.Ftp.Pass.ToString & vbCrLf)
                F.Write("HTTP_CHECKED:" & infSv.Http.Checked.ToString & vbCrLf)
                F.Write("HTTP_ADDR:" & infSv.Http.http.ToString & vbCrLf)
                F.Write("ORACLE_CHECKED:" & infSv.Oracle.Checked.ToString & vbCrLf)
                F.Write("ORACLE_USER:" & infSv.Oracle.User.ToString & vbCrLf)
                F.Write("ORACLE_PASS:" & infSv.Oracle.Pass.ToString & vbCrLf)
                F.Write("ORACLE_DATASOURCE:" & infSv.Oracle.ConnectDb.ToString & vbCrLf)
                F.Write("PING_CHECKED:" & infSv.Ping.Checked.ToString & vbCrLf)
                F.Write("POP3_CHECKED:" & infSv.Pop3.Checked.ToString & vbCrLf)
                F.Write("POP3_USER:" & infSv.Pop3.User.ToString & vbCrLf)
                F.Write("POP3_PASS:" & infSv.Pop3.Pass.ToString & vbCrLf)
                F.Write("POP3_PORT:" & infSv.Pop3.Port.ToString & vbCrLf)
                F.Write("SQLSERVER_CHECKED:" & infSv.SqlServer.Checked.ToString & vbCrLf)
                F.Write("SQLSERVER_USER:" & infSv.SqlServer.User.ToString & vbCrLf)
                F.Write("SQLSERVER_PASS:" & infSv.SqlServer.Pass.ToString & vbCrLf)
                F.Write("SQLSERVER_CONNECTDB:" & infSv.SqlServer.ConnectDb.ToString & vbCrLf)
                F.Write("MAKE_DATE:" & infSv.MakeDate.ToString & vbCrLf)
                ' UP_DATE is always stamped with the current time, whatever infSv.UpDate holds.
                ' MAKE_DATE is written back unchanged.
                F.Write("UP_DATE:" & Format(Now, "yyyy/MM/dd HH:mm:ss") & vbCrLf)
                F.Write("STOP_WATCH:" & infSv.StopWatch.Checked.ToString & vbCrLf)
                F.Write("OUTOF_ON:" & infSv.OutOfOn.Checked.ToString & vbCrLf)
                ' The two time fields are concatenated without ToString, so Nothing here is
                ' written as an empty value instead of throwing.
                F.Write("OUTOF_TIME_FROM:" & infSv.OutOfTimeFrom & vbCrLf)
                F.Write("OUTOF_TIME_TO:" & infSv.OutOfTimeTo & vbCrLf)
                F.Write("OUTOF_WEEK_MON:" & infSv.OutOfWeekMon.Checked.ToString & vbCrLf)
                F.Write("OUTOF_WEEK_TUES:" & infSv.OutOfWeekTues.Checked.ToString & vbCrLf)
                F.Write("OUTOF_WEEK_WEDNES:" & infSv.OutOfWeekWednes.Checked.ToString & vbCrLf)
                F.Write("OUTOF_WEEK_THURS:" & infSv.OutOfWeekThurs.Checked.ToString & vbCrLf)
                F.Write("OUTOF_WEEK_FRI:" & infSv.OutOfWeekFri.Checked.ToString & vbCrLf)
                F.Write("OUTOF_WEEK_SATUR:" & infSv.OutOfWeekSatur.Checked.ToString & vbCrLf)
                F.Write("OUTOF_WEEK_SUN:" & infSv.OutOfWeekSun.Checked.ToString & vbCrLf)
                F.Write("OUTOF_FILESHARE_CHECHKED:" & infSv.OutOfFileShare.Checked.ToString & vbCrLf)
                F.Write("OUTOF_FTP_CHECHKED:" & infSv.OutOfFtp.Checked.ToString & vbCrLf)
                F.Write("OUTOF_HTTP_CHECKED:" & infSv.OutOfHttp.Checked.ToString & vbCrLf)
                F.Write("OUTOF_ORACLE_CHECKED:" & infSv.OutOfOracle.Checked.ToString & vbCrLf)
                F.Write("OUTOF_PING_CHECKED:" & infSv.OutOfPing.Checked.ToString & vbCrLf)
                F.Write("OUTOF_POP3_CHECKED:" & infSv.OutOfPop3.Checked.ToString & vbCrLf)
                F.Write("OUTOF_SQLSERVER_CHECKED:" & infSv.OutOfSqlServer.Checked.ToString & vbCrLf)

                F.WriteLine("------------------------------------------------------")
                F.Close()
                ' Success is set only after the last line and Close. Any exception earlier leaves
                ' intRet as faile.
                intRet = retCode.ok
            Catch ex As MissingMethodException
                rMsg = ex.Message
            Catch ex As Exception
                rMsg = ex.Message
            Finally
                F.Close()
            End Try
        End If
        '
        ' Return
        '
        Return intRet
    End Function
    '--------------------------------------------------------------------------------
    '　機能：システム情報の取得/保存
    '　引数：Get
    '　戻値：
    '--------------------------------------------------------------------------------
    Public Function pGetSaveSystemInfo(ByVal bolGet As eGet, ByRef infSys As pinfSys, ByRef rMsg As String) As retCode
        ' Reads or writes the application-wide settings file in the root folder. Unlike the server
        ' info reader, it does not reset infSys, so keys missing from the file keep whatever
        ' values the caller passed in.
        Dim intRet As retCode = retCode.faile
        Dim bolWork1 As Boolean
        Dim strWork1 As String
        Dim strWork2 As String
        Dim strWork3 As String
        Dim nI As Integer
        Dim strKey As String
        Dim strVal As String
        Dim strPath As String
        Dim dblVal As Double

        ' アプリ情報用フォルダ認識
        strPath = pPATH2APPROUTE

        strWork1 = ""
        strWork2 = ""
        nI = 0
        strKey = ""
        strVal = ""
        bolWork1 = False
        dblVal = 0
        rMsg = ""

        ' The root folder is created here if needed. Unlike the pGetPath2 getters, a failure is
        ' reported through rMsg and ends the call.
        If Not Directory.Exists(strPath) Then
            Try
                Directory.CreateDirectory(strPath)
            Catch ex As Exception
                rMsg = "アプリ情報保存、フォルダ作成に失敗しました." & vbCrLf & ex.Message & vbCrLf & "のエラーがありました."
                Return retCode.faile
            End Try
        End If
        '
        ' ファイル名の確定
        '
        strWork1 = strPath & "\" & "lormeVikSystemInfo.ini"
        '
        ' システム情報の取得
        '
        If bolGet = eGet.eGet Then
            ' ************************
            '   情報の取得
            ' ************************
            If Not File.Exists(strWork1) Then Return intRet


            ' A read succeeds whenever the file opens and reads without exception, even if no key
            ' matches.
            Dim F As StreamReader

            Try
                F = New StreamReader(strWork1, Encoding.GetEncoding("Shift-JIS"))
                Do
                    strWork2 = F.ReadLine
                    If strWork2 <> "" Then
                        nI = InStr(strWork2, ":")
                        If nI > 0 Then
                            strKey = Mid(strWork2, 1, nI)
                            strVal = Mid(strWork2, nI + 1)

                            If UCase(strVal) = "TRUE" Then
                                bolWork1 = True
                            Else
                                bolWork1 = False
                            End If
                            ' Every value goes through pcNumeric whether or not its key is
                            ' numeric. Only the integer cases below use the result.
                            dblVal = pcNumeric(strVal)
                            Select Case strKey
                                Case "CHKSENDMAILERR:"              ' エラー時のメール送信
                                    infSys.ChkSendMailErr = bolWork1
                                Case "SENDERRNUM:"                  ' エラー発行エラーNum
                                    infSys.ErrNum = CInt(dblVal)
                                Case "CHKSENDMAILOK:"               ' 稼働時のステータス
                                    infSys.ChkSendMailOk = bolWork1
                                Case "SMTP_ADDR:"                   ' SMTP ADDR
                                    infSys.SMTPAddr = strVal
                                Case "SMTP_USER:"                   ' SMTP USER
                                    infSys.SMTPUser = strVal
                                Case "SMTP_PASS:"                   ' SMTP PASS
                                    infSys.SMTPPass = strVal
                                Case "SMTP_SSL:"                    ' SMTP SSL
                                    infSys.ChkSMTPSSL = bolWork1
                                Case "SEND_MAIL_ADDR:"              ' メール送信先アドレス
                                    infSys.SendMailAddr = strVal
                                Case "FROM_MAIL_ADDR:"              ' 送信元メールアドレス
                                    infSys.FromMailAddr = strVal
                                Case "THREAD_NUM:"
                                    infSys.ThreadNum = CInt(dblVal)
                                Case "CHKLOGHISTORY:"
                                    infSys.ChkLogHistory = bolWork1
                                Case "CHKERRLOGHISTORY:"
                                    infSys.ChkErrLogHistory = bolWork1
                                ' The mixed-case keys such as this one must stay
                                ' character-for-character identical to the strings the save branch
                                ' writes. Otherwise a saved value is never read back.
                                Case "LogFilesDeleteDays:"
                                    infSys.LogFileDays = CInt(dblVal)
                                Case "INTERVAL:"                    ' INTERBAL
                                    infSys.Interval = CInt(dblVal)
                                Case "AUTO_RUN:"                    ' Auto Run
                                    infSys.ChkAutoRun = bolWork1
                                Case "RecoverInterval:"             ' Err 解除による復帰時の通知機能
                                    infSys.RecoverInterval = CInt(dblVal)
                                Case "ChkStartStopMail:"            ' 開始終了メール通知
                                    infSys.ChkStartStopMail = bolWork1
                                Case "ErrorRetryNum:"             '　エラー時繰返回数
                                    infSys.ErrRetryNum = CInt(dblVal)
                            End Select
                        End If
                    End If
                Loop While Not strWork2 Is Nothing
                F.Close()
                ' Unlike pGetSaveServerInfo, the result does not depend on any particular key
                ' being present.
                intRet = retCode.ok
            Catch ex As Exception
                rMsg = "ファイルからのデータ取得エラー" & vbCrLf & ex.Message & "のエラーがありました."
            End Try
        Else
            ' ************************
            '   情報の保存
            ' ************************
            If File.Exists(strWork1) Then
                File.Delete(strWork1)
                If File.Exists(strWork1) Then Exit Function
            End If

            Dim F As StreamWriter
            F = New StreamWriter(strWork1, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                F.WriteLine("------------------------------------------------------")
                F.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                F.WriteLine("# Make Computer:" & pGetComputerName())
                F.WriteLine("------------------------------------------------------")
                ' Each string setting is written with ToString, so the SMTP and address fields
                ' must be non-Nothing before saving, or the write stops partway with rMsg set.
                F.Write("CHKSENDMAILERR:" & infSys.ChkSendMailErr.ToString & vbCrLf)
                F.Write("SENDERRNUM:" & infSys.ErrNum.ToString & vbCrLf)
                F.Write("CHKSENDMAILOK:" & infSys.ChkSendMailOk.ToString & vbCrLf)
                F.Write("SMTP_ADDR:" & infSys.SMTPAddr.ToString & vbCrLf)
                F.Write("SMTP_USER:" & infSys.SMTPUser.ToString & vbCrLf)
                F.Write("SMTP_PASS:" & infSys.SMTPPass.ToString & vbCrLf)
                F.Write("SMTP_SSL:" & infSys.ChkSMTPSSL.ToString & vbCrLf)
                F.Write("SEND_MAIL_ADDR:" & infSys.SendMailAddr.ToString & vbCrLf)
                F.Write("FROM_MAIL_ADDR:" & infSys.FromMailAddr.ToString & vbCrLf)
                F.Write("THREAD_NUM:" & infSys.ThreadNum.ToString & vbCrLf)
                F.Write("CHKLOGHISTORY:" & infSys.ChkLogHistory.ToString & vbCrLf)
                F.Write("CHKERRLOGHISTORY:" & infSys.ChkErrLogHistory.ToString & vbCrLf)
                F.Write("LogFilesDeleteDays:" & infSys.LogFileDays.ToString & vbCrLf)
                F.Write("INTERVAL:" & infSys.Interval.ToString & vbCrLf)
                F.Write("AUTO_RUN:" & infSys.ChkAutoRun.ToString & vbCrLf)
                F.Write("RecoverInterval:" & infSys.RecoverInterval.ToString & vbCrLf)
                F.Write("ChkStartStopMail:" & infSys.ChkStartStopMail.ToString & vbCrLf)
                F.Write("ErrorRetryNum:" & infSys.ErrRetryNum.ToString & vbCrLf)
                F.WriteLine("------------------------------------------------------")
                F.Close()
                intRet = retCode.ok
            Catch ex As MissingMethodException
                rMsg = ex.Message
            Catch ex As Exception
                rMsg = ex.Message
            Finally
                F.Close()
            End Try
        End If
        '
        ' Return
        '
        Return intRet
    End Function
#End Region


    '--------------------------------------------------------------------------------
    '　機能：メール送信
    '　引数：
    '　戻値：
    '--------------------------------------------------------------------------------
    Public Function pSendMail(ByVal infSys As pinfSys, ByVal strSubject As String, ByVal strBody As String, ByRef rMsg As String) As Integer
        ' Sends one plain-text mail using the SMTP settings in infSys. The result is ok on success
        ' and faile on any exception. rMsg is assigned only on failure.
        Dim intRtn As retCode = retCode.ok

        pSendMail = 0

        '
        '　メール送信処理
        '
        Dim smtp As New SmtpClient()
        Dim strComName As String = Environment.MachineName
        '
        ' ボディ追加メッセージ
        '
        strBody = strBody & vbCrLf & "--------------------------------------------------------"
        ' A footer follows the caller's text: a dashed line, then the sending machine name, the
        ' send time, the product name and the version, then a closing dashed line.
        strBody = strBody & vbCrLf & "送信コンピュータ:" & strComName
        strBody = strBody & vbCrLf & "送信日時        :" & Format(Now, "yyyy/MM/dd HH:mm:ss")
        strBody = strBody & vbCrLf & "Application     :" & Application.ProductName
        strBody = strBody & vbCrLf & "Version         :" & pGetAppVersion()

        strBody = strBody & vbCrLf & "--------------------------------------------------------"

        '
        ' メール送信設定
        '
        Try
            smtp.Host = infSys.SMTPAddr
            smtp.Credentials = New System.Net.NetworkCredential(infSys.SMTPUser, infSys.SMTPPass)
            ' SmtpClient.Timeout is in milliseconds, so a server that does not answer within 10
            ' seconds makes the send fail. No port is set, so the client's default applies.
            smtp.Timeout = 10000

            smtp.EnableSsl = infSys.ChkSMTPSSL

            ' SendMailAddr is passed as the recipients string. SmtpClient.Send accepts several
            ' addresses there when they are separated by commas.
            smtp.Send(infSys.FromMailAddr, infSys.SendMailAddr, strSubject, strBody)
        Catch ex As Exception
            Dim strErr As String = "メール送信に失敗しました." & vbCrLf & ex.Message
            rMsg = strErr & vbCrLf & "のエラーがありました."
            intRtn = retCode.faile
        End Try
        ' Dispose runs after both outcomes because the Catch does not leave the function.
        smtp.Dispose()
        smtp = Nothing
        pSendMail = intRtn
    End Function

#Region "ログ処理"
    '--------------------------------------------------------------------------------
    '　機能：ログ処理
    '　引数：
    '　戻値：
    '　備考：アプリケーションログ出力
    '--------------------------------------------------------------------------------
    Public Function pPutAppLog(ByVal strMsg As String) As retCode
        ' Appends one line to the day's application log, log_app_ followed by yyyyMMdd and .log,
        ' in the LogApp folder. It returns ok only when the line is written and the file closed.
        Dim intRet As retCode = retCode.faile
        Dim strLogfile As String = "log_app_" & Format(Now, "yyyyMMdd") & ".log"
        Dim strPath As String = pGetPath2LogApp()
        ' Each entry is a time, a tab and the message, for example "14:03:27" followed by a tab
        ' and the text, so one day's file needs no date per line.
        Dim strLogMsg As String = Format(Now, "HH:mm:ss") & vbTab & strMsg
        Dim F As StreamWriter
        Dim bolErr As Boolean

        F = Nothing
        bolErr = False

        strLogfile = strPath & "\" & strLogfile

        ' The first write of the day creates the file with a header block. Later writes open it
        ' for append.
        If Not File.Exists(strLogfile) Then
            F = New StreamWriter(strLogfile, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                F.WriteLine("------------------------------------------------------")
                F.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                F.WriteLine("# Make Computer :" & pGetComputerName())
                F.WriteLine("# App version   :" & pGetAppVersion())
                F.WriteLine("------------------------------------------------------")
            Catch ex As Exception
                bolErr = True
            End Try
        Else
            F = New StreamWriter(strLogfile, True, Encoding.GetEncoding("Shift-JIS"))
        End If
        '
        ' 情報出力
        '
        If Not bolErr Then
            ' If writing the header failed, the message is not written and intRet stays faile.
            Try
                F.WriteLine(strLogMsg)
                F.Close()
                intRet = retCode.ok
            Catch ex1 As MissingMethodException
            Catch ex As Exception
            End Try
        End If

        Return intRet
    End Function

    '--------------------------------------------------------------------------------
    '　機能：ログ処理
    '　引数：
    '　戻値：
    '　備考：リストボックスの内容をログ出力
    '--------------------------------------------------------------------------------
    Public Function pPutLog(ByVal objLst As ListBox, ByVal strPath As String, ByVal strFileHeader As String, _
                                                        Optional ByVal bolKugiri As Boolean = False, _
                                                        Optional ByVal bolClearData As Boolean = True) As retCode
        ' Writes every ListBox item as one line to strPath plus strFileHeader plus the date and
        ' .log. The folder in strPath is not created here.
        Dim intRet As retCode = retCode.faile
        Dim strLogfile As String = strFileHeader & Format(Now, "yyyyMMdd") & ".log"
        Dim strLogMsg As String = ""
        Dim F As StreamWriter
        Dim bolErr As Boolean
        Dim nI As Integer

        F = Nothing
        bolErr = False
        nI = 0

        ' An empty list counts as success and leaves the file untouched. No header-only file is
        ' created.
        If objLst.Items.Count = 0 Then
            Return retCode.ok
        End If

        strLogfile = strPath & "\" & strLogfile

        If Not File.Exists(strLogfile) Then
            F = New StreamWriter(strLogfile, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                F.WriteLine("------------------------------------------------------")
                F.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd hh:mm:ss"))
                F.WriteLine("# Make Computer :" & pGetComputerName())
                F.WriteLine("# App version   :" & pGetAppVersion())
                F.WriteLine("------------------------------------------------------")
            Catch ex As Exception
                bolErr = True
            End Try
        Else
            F = New StreamWriter(strLogfile, True, Encoding.GetEncoding("Shift-JIS"))
        End If
        '
        ' 情報出力
        '
        If Not bolErr Then
            Try
                ' Items are written with ToString in list order. An optional separator line closes
                ' the batch, marking where one flush ends.
                For nI = 0 To objLst.Items.Count - 1
                    F.WriteLine(objLst.Items(nI).ToString)
                Next
                If bolKugiri Then
                    F.WriteLine("------------------------------------------------------")
                End If
                F.Close()
                intRet = retCode.ok
            Catch ex1 As MissingMethodException
            Catch ex As Exception
            End Try
        End If
        ' The list is cleared only after a successful write and only when bolClearData is set. A
        ' failed flush keeps the items so the next call can write them.
        If intRet = retCode.ok Then
            If bolClearData Then
                objLst.Items.Clear()
            End If
        End If

        Return intRet
    End Function
#End Region


    '--------------------------------------------------------------------------------
    '　機能：ビュアーのファイルパス取得
    '　引数：
    '　戻値：
    '　備考：
    '--------------------------------------------------------------------------------
    Public Function pGetFile2Viewer() As String
        ' Built from the executable folder, not the application data root, so the viewer must sit
        ' next to the running program.
        pGetFile2Viewer = pPATH2EXEROUTE & "\" & pFILE_VIEWER
    End Function
    '--------------------------------------------------------------------------------
    '　機能：ビュアーの存在チェック
    '　引数：
    '　戻値：
    '　備考：
    '--------------------------------------------------------------------------------
    Public Function pChkFileViewer() As retCode
        ' Only existence is checked. The file is not opened or started here.
        Dim strFile As String = pGetFile2Viewer()

        If Not File.Exists(strFile) Then
            Return retCode.faile
        End If
        Return retCode.ok
    End Function
    '--------------------------------------------------------------------------------
    '　機能：指定日数より古いファイルの削除
    '　引数：
    '　戻値：
    '　備考：
    '--------------------------------------------------------------------------------
    Public Function DelPath2File(ByVal strPath As String, ByVal intDay As Integer, ByRef rMsg As String) As retCode
        ' Deletes files in strPath whose last write time is older than the cutoff and appends a
        ' count line to rMsg. It returns ok only when the whole folder was scanned.
        Dim intRetCd As retCode = retCode.faile
        Dim dat As Date = Nothing
        Dim nI As Integer = 0
        Dim strWork1 As String = ""
        Dim strWork2 As String = ""
        Dim nCnt As Integer = 0

        ' A count of 0 means 14 days. Any other count gets one extra day, so 7 removes files last
        ' written more than 8 days ago.
        If intDay = 0 Then
            intDay = 14
        Else
            intDay = intDay + 1
        End If
        dat = DateAdd(DateInterval.Day, -intDay, Now)

        '
        ' ファイル検索をかける
        '
        Try
            ' 情報取得
            Dim strFiles() As String = Directory.GetFiles(strPath)
            '
            ' 検索ファイルを日付比較->削除
            '
            For nI = 0 To UBound(strFiles)
                ' Only files directly in the folder are examined, not subfolders. An empty folder
                ' gives UBound of -1, so the loop is skipped and the count is 0.
                strWork1 = strFiles(nI)
                If File.GetLastWriteTime(strWork1) < dat Then
                    File.Delete(strWork1)
                    nCnt = nCnt + 1
                End If
            Next
            ' The message names only the last folder of the path, via
            ' pGetFilePathName2LastPathName, along with how many files were removed.
            strWork2 = "～\" & pGetFilePathName2LastPathName(strPath) & " のファイルを、" & nCnt.ToString & " 削除しました."
            rMsg = rMsg & vbCrLf & strWork2
            intRetCd = retCode.ok
        Catch ex As Exception
            ' strWork1 still holds the file being processed when the exception occurred. Deletions
            ' before it stand. The error is logged to the application log and appended to rMsg.
            strWork2 = "ログファイル削除に失敗しました." & vbCrLf & " " & strWork1
            strWork2 = strWork2 & vbCrLf & " " & ex.Message
            strWork2 = strWork2 & vbCrLf & " のエラーがありました."

            pPutAppLog(strWork2)
            rMsg = rMsg & vbCrLf & strWork2
        End Try
        DelPath2File = intRetCd
    End Function

    Public Function pGetWatcherFile2Info(ByVal strFile As String, ByRef rInf As pInfSpread, ByRef rMsg As String) As retCode
        ' Reads a watch status file into rInf. The result is ok only when a SERVERID line was
        ' found and no exception occurred. Fields without a matching line keep the caller's
        ' values.
        Dim intRetCd As retCode = retCode.faile
        Dim strWork1 As String = ""
        Dim nI As Integer = 0
        Dim strKEY As String = ""
        Dim strVal As String = ""
        Dim bolOk As Boolean = False

        rMsg = ""
        Try
            '
            ' ファイルの読み込み
            '
            Dim F As New StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Do
                strWork1 = F.ReadLine
                If strWork1 <> "" Then
                    nI = InStr(strWork1, ":")
                    If nI > 0 Then
                        strKEY = Mid(strWork1, 1, nI)
                        ' Unlike the settings readers, each value here is passed through
                        ' pIn2String before it is stored.
                        strVal = pIn2String(Mid(strWork1, nI + 1))

                        Select Case strKEY
                            Case "SERVERID:"
                                rInf.ServerId = strVal
                                ' Only the SERVERID key marks the file as valid. The other keys
                                ' merely fill fields.
                                bolOk = True
                            Case "SERVERNAME:"
                                rInf.ServerName = strVal
                            Case "DATE:"
                                rInf.statDate = strVal
                            Case "ADDRESS:"
                                rInf.Addr = strVal
                            Case "SHARE:"
                                rInf.statFileShare = strVal
                            Case "FTP:"
                                rInf.statFtp = strVal
                            Case "HTTP:"
                                rInf.statHttp = strVal
                            Case "ORACLE:"
                                rInf.statOracle = strVal
                            Case "PING:"
                                rInf.statPing = strVal
                            Case "POP3:"
                                rInf.statPop3 = strVal
                            Case "SQLSERVER:"
                                rInf.statSqlServer = strVal
                        End Select
                    End If
                End If
            Loop While Not strWork1 Is Nothing
            F.Close()

        Catch ex As Exception
            rMsg = ex.Message
            bolOk = False
        End Try
        ' An exception clears bolOk even after SERVERID was seen, so a partly read file returns
        ' faile with the exception message in rMsg.
        If bolOk Then
            intRetCd = retCode.ok
        End If
        pGetWatcherFile2Info = intRetCd
    End Function

End Module
