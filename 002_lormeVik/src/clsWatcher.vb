' Runs a set of health checks against one server, retries them while they keep failing, and writes
' the results to a log file. The caller fills pinfSv and then calls pStartWatcher. pStartWatcher
' writes a start marker file and runs every check enabled in the settings in passes, covering
' ping, POP3, HTTP, FTP, file share, Oracle, SQL Server, MySQL, SMTP and CPU. Each check function
' returns an eStat and appends failure text to a minfErr passed ByRef through AddErrMsg.
' pStartWatcher compares the message count before and after a pass to decide whether to retry.
' When the loop ends, PutLog writes the .log file and its .end marker, and only then is the start
' marker deleted.
Imports System.IO
Imports System.Net.Sockets
Imports System.Data.Common

Public Class clsWatcher

    ''' <summary>
    ''' Holds the failure messages of one watcher run. intErrCnt is the index of the last filled
    ''' slot, so -1 means no messages while ErrMsg still has one unused element.
    ''' </summary>
    Private Structure minfErr
        Dim ErrMsg() As String
        Dim intErrCnt As Integer
    End Structure

    ''' <summary>
    ''' Holds the outcome of one watcher run: one eStat per check, the start and end times, and the
    ''' number of extra passes. PutLog prints it.
    ''' </summary>
    Private Structure minfStat
        Dim stDate As DateTime
        Dim endDate As DateTime
        Dim FileShare As eStat
        Dim Ftp As eStat
        Dim Http As eStat
        Dim Oracle As eStat
        Dim Ping As eStat
        Dim Pop3 As eStat
        Dim SqlServer As eStat
        Dim SMTP As eStat
        Dim MySql As eStat
        Dim EventLog As eStat
        Dim CPU As eStat
        Dim ErrRetryCount As Integer
    End Structure

    '  ユーザー情報用構造体
    Public Structure pUserPass
        ''' <summary>
        ''' Settings for one kind of check. Checked turns that check on, and the other fields are
        ''' read only by the checks that need them.
        ''' </summary>
        Public Checked As Boolean
        Public User As String
        Public Pass As String
        ''' <summary>
        ''' Holds the database name for SQL Server and MySQL and the data source for Oracle.
        ''' </summary>
        Public ConnectDb As String
        Public Share As String
        ''' <summary>
        ''' A Port of 0 equals Nothing for an Integer, so POP3 falls back to 110 and MySQL to 3306.
        ''' </summary>
        Public Port As Integer
        Public http As String
        Public SSL As Boolean
        Public Num As Integer
        Public rConnect As Integer
        Public rMsg As String

        Public bolSetCPUInfo As Boolean
        Public strIp As String
        Public Community As String
        Public intRecCount As Integer
        Public sgnCPUMax As Single
        Public sgnCPUAvg As Single
        Public datCPUDateTime() As Date
        Public sgnCPU() As Single
    End Structure

    ''' <summary>
    ''' Describes one monitored server. IpAddr and ServerName give the host, and each pUserPass
    ''' field configures one check.
    ''' </summary>
    Public Structure pinfServer
        Public ServerId As String
        Public ServerName As String
        Public Yakuwari As String
        Public IpAddr As String
        Public FileShare As pUserPass
        Public Ftp As pUserPass
        Public Http As pUserPass
        Public Oracle As pUserPass
        Public Ping As pUserPass
        Public Pop3 As pUserPass
        Public SqlServer As pUserPass
        Public MySql As pUserPass
        Public SMTP As pUserPass
        Public EventLog As pUserPass
        Public CPU As pUserPass
        Public MakeDate As String
        Public UpDate As String
        Public StopWatch As pUserPass

        Public filename As String

        Public intRetryNum As Integer
        ''' <summary>
        ''' When False, a pass runs no check at all, so the first pass adds no message and the loop
        ''' ends at once.
        ''' </summary>
        Public bolTrunStart As Boolean
    End Structure

    ''' <summary>
    ''' ToString of these members gives the words "no", "ok" and "ng" in the log. "no" means the
    ''' check was not run.
    ''' </summary>
    Public Enum eStat
        no = 0
        ok = 1
        ng = 9
    End Enum

    ''' <summary>
    ''' Every network timeout below is a third of this value in milliseconds: 60 * 1000 / 3 = 20000
    ''' ms.
    ''' </summary>
    Public pintResponseTimeSecond As Integer = 60
    ''' <summary>
    ''' Decodes the HTTP response body in HttpConnect.
    ''' </summary>
    Dim ENCODER As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

    ''' <summary>
    ''' Raised at the start of pStartWatcher and lowered at its end, so it counts the runs still in
    ''' progress on this instance.
    ''' </summary>
    Public pIntThreadCount As Integer
    ''' <summary>
    ''' Only ever raised. It numbers the start marker files, so 7 gives "start_007_...".
    ''' </summary>
    Public pIntAllCount As Integer

    ''' <summary>
    ''' Read only after a pass that added errors. Setting it stops further retries, but the current
    ''' pass still finishes and the log is still written.
    ''' </summary>
    Public pbolExit As Boolean

    ''' <summary>
    ''' Input for pStartWatcher. It is read once at entry, so changes made later do not affect a run
    ''' already started.
    ''' </summary>
    Public pinfSv As pinfServer


    ''' <summary>
    ''' サーバー監視処理
    ''' </summary>
    Public Sub pStartWatcher()
        ' infSv receives a copy of the pinfSv structure, so the checks work on a snapshot of the
        ' settings.
        Dim infSv As pinfServer = Nothing
        Dim infStat As minfStat = Nothing
        Dim infErr As minfErr = Nothing
        Dim strPath As String = pGetPath2TempAppStat()
        Dim strStartFile As String = ""
        Dim intRetryCount As Integer = 0
        ' Holds the error count from before the current pass. A pass that leaves the count
        ' unchanged is treated as clean.
        Dim intErrCntPass As Integer = -1

        ' Both counters change without a lock.
        pIntThreadCount += 1
        pIntAllCount += 1
        '### スレッド起動ファイル 書き込み
        infSv = pinfSv

        ' endDate is overwritten after the loop. It is set here so the structure is complete from
        ' the start.
        infStat.stDate = Now
        infStat.endDate = Now
        ' Every status starts as "no". Only a check that actually runs replaces it with ok or ng.
        infStat.FileShare = eStat.no
        infStat.Ftp = eStat.no
        infStat.Http = eStat.no
        infStat.Oracle = eStat.no
        infStat.Ping = eStat.no
        infStat.Pop3 = eStat.no
        infStat.SqlServer = eStat.no
        infStat.MySql = eStat.no
        infStat.SMTP = eStat.no
        infStat.EventLog = eStat.no
        infStat.CPU = eStat.no

        ' -1 with a one-element array is the empty state that AddErrMsg expects before its first
        ' call.
        infErr.intErrCnt = -1
        ReDim infErr.ErrMsg(0)

        ' Builds the marker name from the folder, "start_", the zero-padded run number, the
        ' sanitized server name and a 14-digit timestamp.
        strStartFile = strPath & "\start_" & Format(pIntAllCount, "000") & "_" & pReplaceNGAscii(infSv.ServerName, False, ".") & "_" & Format(Now, "yyyyMMddHHmmss") & ".txt"

        ' The start marker exists from here until after the log is written, so its presence shows
        ' that this server's run has not finished.
        Call PutLog2StartFile(strStartFile)

        Do While 1
            ' The count taken here is compared after the pass to see whether any check failed.
            intErrCntPass = infErr.intErrCnt
            Try

                ' The checks run in this order within each pass. Each one overwrites its status
                ' from the previous pass, so the log shows the result of the last pass.
                If infSv.bolTrunStart = True Then
                    If infSv.Ping.Checked = True Then
                        infStat.Ping = SendPing(infSv, infErr)
                    End If
                    If infSv.Pop3.Checked = True Then
                        infStat.Pop3 = ReceiveMail(infSv, infErr)
                    End If
                    If infSv.Http.Checked = True Then
                        infStat.Http = HttpConnect(infSv, infErr)
                    End If
                    If infSv.Ftp.Checked = True Then
                        infStat.Ftp = LogOnFTPServer(infSv, infErr)
                    End If
                    If infSv.FileShare.Checked = True Then
                        infStat.FileShare = ChkFileShare(infSv, infErr)
                    End If

                    If infSv.Oracle.Checked = True Then
                        ' Oracle is checked through the managed ODP driver. LogOnOracle and
                        ' LogOnOracleOLEDB are other ways to run the same query.
                        infStat.Oracle = LogOnOracleODP(infSv, infErr)
                    End If

                    If infSv.SqlServer.Checked = True Then
                        infStat.SqlServer = LogOnSQLServer(infSv, infErr)
                    End If
                    If infSv.MySql.Checked = True Then

                        infStat.MySql = MySQLConnect(infSv, infErr)
                    End If
                    If infSv.SMTP.Checked = True Then
                        infStat.SMTP = SMTPConnect(infSv, infErr)
                    End If
                    If infSv.CPU.Checked = True Then
                        infStat.CPU = TypePerfCPU(infSv, infErr)
                    End If
                End If

            Catch ex As Exception
            End Try

            ' infErr is never reset between passes, so the log keeps the messages of every pass. A
            ' pass that adds no message ends the loop, so a clean pass exits at once. If
            ' bolTrunStart is False, no check runs, so the log shows every status as "no".
            If infErr.intErrCnt = intErrCntPass Then
                Exit Do
            End If
            intRetryCount += 1
            If pbolExit = True Then
                Exit Do
            End If
            ' intRetryCount is raised before this test, so intRetryNum is the total number of
            ' passes. For example, 3 allows at most three passes, and 0 or 1 allows exactly one.
            If infSv.intRetryNum <= intRetryCount Then
                Exit Do
            End If
            ' This counts only the extra passes. With intRetryNum = 3 and failures every time,
            ' ERROR_RETRYCOUNT is logged as 2.
            infStat.ErrRetryCount = infStat.ErrRetryCount + 1
            System.Threading.Thread.Sleep(100)
        Loop
        ' The end time is taken after the last pass, so the retry sleeps count toward the
        ' duration.
        infStat.endDate = Now
        ' The log and its .end marker are written before the start marker is removed, so a log is
        ' never missing while no start file is present.
        Call PutLog(infSv, infStat, infErr)
        System.Threading.Thread.Sleep(100)
        Call DelLog2StartFile(strStartFile)

        ' Runs only after the log is written, so a count of zero means every started run on this
        ' instance has logged.
        pIntThreadCount -= 1
    End Sub


    ''' <summary>
    ''' SMTP接続チェック
    ''' </summary>
    Private Function SMTPConnect(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks SMTP by sending a test mail through pSendMail with the server's IpAddr, User,
        ' Pass, Port and SSL settings. The result is ok unless pSendMail returns eRetCode.failed.
        Dim infMail As pinfSys = Nothing
        Dim rtnValue As eStat = eStat.ng
        Dim strMsg As String = "TestMail"

        infMail.SMTPAddr = infSv.IpAddr
        infMail.SMTPUser = infSv.SMTP.User
        infMail.SMTPPass = infSv.SMTP.Pass
        infMail.SMTPPort = infSv.SMTP.Port
        infMail.ChkSMTPSSL = infSv.SMTP.SSL
        infMail.SendMailAddr = "test@gmail.com"
        infMail.FromMailAddr = "test@gmail.com"

        ' The last argument is the 20000 ms timeout when pintResponseTimeSecond is 60. strMsg
        ' starts as "TestMail" and goes into the error text below.
        pRetVal = basServerWatcher.pSendMail(infMail, "テストメール", "テストメールです.", strMsg, pintResponseTimeSecond * 1000 / 3)
        If pRetVal = eRetCode.failed Then
            Call AddErrMsg("SMTPConnect:" & strMsg & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "Mail Server:" & infSv.IpAddr, rErr)

        Else
            rtnValue = eStat.ok
        End If

        Return rtnValue

    End Function


    ''' <summary>
    ''' POP3接続チェック
    ''' </summary>
    Private Function ReceiveMail(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks POP3 by logging in and running STAT and QUIT over a raw TCP connection. The
        ' result is ok only when every reply arrives without "-ERR".
        Dim rtnValue As eStat = eStat.ng
        Dim data As String = ""
        Dim stream As NetworkStream
        Dim popPort As Integer = 110
        Dim strMailServer As String = ""
        Dim COMMAND As String
        Dim cnt As Integer = -1
        Dim i As Integer = 0

        ' The host is ServerName when the HTTP check is enabled or IpAddr is empty. Otherwise it
        ' is IpAddr.
        If infSv.Http.Checked = True Then
            strMailServer = infSv.ServerName
        Else
            If infSv.IpAddr = "" Then
                strMailServer = infSv.ServerName
            Else
                strMailServer = infSv.IpAddr
            End If
        End If
        If infSv.Pop3.Port <> Nothing Then
            popPort = infSv.Pop3.Port
        End If

        Dim tcp As TcpClient = New TcpClient()
        ' Each Read or Write that waits longer than this throws, and the Catch below turns that
        ' into ng with a message.
        tcp.ReceiveTimeout = pintResponseTimeSecond * 1000 / 3
        tcp.SendTimeout = pintResponseTimeSecond * 1000 / 3

        Try
            tcp.Connect(strMailServer, popPort)
            stream = tcp.GetStream()

            data = ReceiveData(stream)


            ' ReceiveData returns this marker after 100000 reads without a complete reply. The
            ' check then stays ng without adding any message.
            If data <> "ERR@ERR@ERR@ERR" Then

                ' ReceiveData throws on a reply starting with "-ERR", so a rejected user name or
                ' password ends up in the Catch.
                COMMAND = "USER " & infSv.Pop3.User & vbCrLf
                SendData(stream, COMMAND)

                data = ReceiveData(stream)

                COMMAND = "PASS " & infSv.Pop3.Pass & vbCrLf
                SendData(stream, COMMAND)

                data = ReceiveData(stream)

                SendData(stream, "STAT" & vbCrLf)

                data = ReceiveData(stream)
                ' A STAT reply such as "+OK 3 1200" splits on spaces, and field 1 gives cnt = 3. A
                ' reply with no space throws IndexOutOfRangeException and the check becomes ng.
                cnt = Integer.Parse(data.Split(" "c)(1))
                COMMAND = "QUIT" & vbCrLf
                SendData(stream, COMMAND)

                data = ReceiveData(stream)

                rtnValue = eStat.ok
            End If
        Catch ex As Exception
            ' Each failure here adds two messages: the exception text and the host that was tried.
            Call AddErrMsg("ConnectMailServerError:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "Address:" & strMailServer, rErr)
        Finally
            ' Closes the connection on success and failure alike.
            tcp.Close()
        End Try

        Return rtnValue

    End Function


    ''' <summary>
    ''' HTTP接続チェック
    ''' </summary>
    Private Function HttpConnect(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks HTTP by requesting the URL and reading the whole body. WebRequest throws for
        ' error status codes such as 404 or 500, so ok means a success response was fully read.
        Dim rtnValue As eStat = eStat.ng
        Dim wreq As System.Net.WebRequest = Nothing
        Dim wres As System.Net.WebResponse = Nothing
        Dim st As System.IO.Stream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim strHttp As String = ""
        Dim strAddr As String = ""

        ' A URL in Http.http takes priority. An empty one falls back to http:// and the IpAddr.
        If IsNull(infSv.Http.http, True) = True Then
            strAddr = "http://" & infSv.IpAddr
        Else
            strAddr = infSv.Http.http
        End If

        ' Any "https" in the URL, in any letter case, enables TLS 1.0, 1.1 and 1.2.
        ' ServicePointManager is process-wide, so this also affects other requests in the process.
        If strAddr.ToLower.IndexOf("https") = -1 Then
        Else
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        End If
        Try
            'Requestオブジェクトの作成
            wreq = System.Net.WebRequest.Create(strAddr)

            'サーバーからの応答を受信するためのResponseオブジェクトを取得
            wres = wreq.GetResponse()

            '応答データを受信するためのStreamを取得
            st = wres.GetResponseStream()

            'テキストデータを受信する
            'StreamReaderを作成
            sr = New System.IO.StreamReader(st, ENCODER)
            '内容を読み取る
            strHttp = sr.ReadToEnd()
            sr.Close()
            st.Close()

            ' The body in strHttp is not inspected. Reaching this line is the whole test.
            rtnValue = eStat.ok
        Catch ex As Exception
            Call AddErrMsg("HTTPConnectError:" & ex.Message & "のエラーがありました.", rErr)
            ' The error text shows IpAddr, not the URL that was actually requested.
            Call AddErrMsg(vbTab + "Address:" & infSv.IpAddr, rErr)
        Finally
            If wres IsNot Nothing Then wres.Close()
            sr = Nothing
            st = Nothing
        End Try

        Return rtnValue
    End Function


    ''' <summary>
    ''' サーバー共有アクセス処理
    ''' </summary>
    Private Function ChkFileShare(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks a file share by listing the files in the folder given by FileShare.Share. An
        ' empty folder still counts as ok.
        Dim rtnValue As eStat = eStat.ng
        Dim strShare As String = infSv.FileShare.Share
        Try
            ' An empty path, a missing folder or a denied access throws, and the check becomes ng
            ' with the exception text.
            Dim files As String() = System.IO.Directory.GetFiles(strShare)
            rtnValue = eStat.ok
        Catch ex As Exception
            Call AddErrMsg("ChkFileShareError:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "FileShare:" & strShare, rErr)
        End Try

        Return rtnValue
    End Function


    ''' <summary>
    ''' Ping送信処理
    ''' </summary>
    Private Function SendPing(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks reachability with a single ICMP echo that uses the Ping class's default timeout.
        Dim rtnValue As eStat = eStat.ng
        Dim myPing As New System.Net.NetworkInformation.Ping()
        Dim reply As System.Net.NetworkInformation.PingReply
        Dim strAddr As String = ""

        If infSv.Http.Checked = 3 Then
            strAddr = infSv.ServerName
        Else
            If infSv.IpAddr = "" Then
                strAddr = infSv.ServerName
            Else
                strAddr = infSv.IpAddr
            End If
        End If
        Try
            ' A host name that cannot be resolved throws PingException, which the Catch turns into
            ' ng.
            reply = myPing.Send(strAddr)
            ' A reply such as TimedOut does not throw, so it gets its own generic message here.
            If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                rtnValue = eStat.ok
            Else
                'ping失敗した場合の処理
                Call AddErrMsg("PingError:通信エラーがありました.", rErr)
                Call AddErrMsg(vbTab + "Address:" & strAddr, rErr)
            End If
        Catch ex As Exception
            Call AddErrMsg("PingError:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "Address:" & strAddr, rErr)
        End Try

        Return rtnValue
    End Function


    ''' <summary>
    ''' ***************************************************************************
    ''' * ＤＢ接続文字列生成処理
    ''' ***************************************************************************
    ''' </summary>
    ''' <param name="strServerName"></param>
    ''' <param name="strDbName"></param>
    ''' <param name="strLogIn"></param>
    ''' <param name="strPassword"></param>
    Private Function CreateDBConnectString(ByVal strServerName As String, _
                                           ByVal strDbName As String, _
                                           ByVal strLogIn As String, _
                                           ByVal strPassword As String) As String

        ' 作業用DB接続文字列
        Dim strDbString As String

        ' For ("srv", "db", "u", "p") this returns "Initial Catalog =db;Data Source
        ' =srv;Integrated Security = False;User ID=u;Password='p'". The quotes keep a semicolon
        ' inside the password from splitting the string.
        strDbString = "Initial Catalog =" & strDbName & _
                               ";Data Source =" & strServerName & _
                               ";Integrated Security = False" & _
                               ";User ID=" & strLogIn & _
                               ";Password='" & strPassword & "'"
        Return strDbString

    End Function

    ''' <summary>
    ''' SQL-Server データベースにアクセスするための関数.
    ''' </summary>
    ''' <returns>
    ''' 処理の結果.
    ''' </returns>
    Private Function LogOnSQLServer(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks SQL Server with SQL authentication by opening a connection and running
        ' sp_spaceused. The result is ok once the reader is returned, whether or not it has rows.
        Dim rtnValue As eStat = eStat.ng

        Dim pSQLCnt As String = ""
        Dim pocnnCnt As SqlClient.SqlConnection = Nothing
        Dim pomdCnt As SqlClient.SqlCommand = Nothing
        Dim porcdCnt As SqlClient.SqlDataReader = Nothing
        Dim strSQL As String = ""
        Dim strServer As String = ""
        Dim bolCnnt As Boolean = False

        ' データベースに接続するための処理
        If infSv.IpAddr = "" Then
            strServer = infSv.ServerName
        Else
            strServer = infSv.IpAddr
        End If
        ' The host is IpAddr, or ServerName when IpAddr is empty.
        pSQLCnt = CreateDBConnectString(strServer, infSv.SqlServer.ConnectDb, infSv.SqlServer.User, infSv.SqlServer.Pass)

        Try
            ' The constructor parses the connection string, so a malformed one fails here. The
            ' logged copy masks the password with "*****".
            pocnnCnt = New SqlClient.SqlConnection _
                             (
                                 pSQLCnt
                             )
            bolCnnt = True
        Catch ex As Exception
            Call AddErrMsg("LogOnSQLServer:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "Connect:" & CreateDBConnectString(strServer, infSv.SqlServer.ConnectDb, infSv.SqlServer.User, "*****"), rErr)
        End Try

        If bolCnnt = True Then


            Try
                ' コマンドオブジェクトの生成
                pomdCnt = pocnnCnt.CreateCommand()
                ' The text holds only a procedure name, which SQL Server runs as a batch under the
                ' default CommandType.Text.
                strSQL = "sp_spaceused"
                pomdCnt.CommandText = strSQL

                ' コネクションの実行
                pocnnCnt.Open()
                ' データリーダーの取得
                porcdCnt = pomdCnt.ExecuteReader()
                ' データの読み取り
                If porcdCnt.Read = True Then
                Else
                End If
                ' A failed Open or query skips this line and leaves the result at ng.
                rtnValue = eStat.ok
            Catch ex As Exception
                Call AddErrMsg("LogOnSQLServer:" & ex.Message & "のエラーがありました.", rErr)
                Call AddErrMsg(vbTab + "Sql:" & strSQL, rErr)
            Finally
                ' A reader exists only if the query ran, so after a failed Open only the
                ' connection is disposed.
                If IsNothing(porcdCnt) = False Then
                    porcdCnt.Close()
                    pomdCnt.Dispose()
                    pocnnCnt.Close()
                    porcdCnt = Nothing
                    pomdCnt = Nothing
                End If
                pocnnCnt.Dispose()
            End Try
        End If
        Return rtnValue
    End Function


    ''' <summary>
    ''' FTPサーバーログオン処理
    ''' </summary>
    Private Function LogOnFTPServer(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks FTP by logging on through pFtpLogOn with the same host choice as ReceiveMail. The
        ' result is ok only when pFtpLogOn returns eRetCode.ok.
        Dim RetCode As eRetCode = eRetCode.failed
        Dim rtnValue As eStat = eStat.ng
        Dim infFtp As pInfFtp = Nothing
        Dim rMsg As String = ""
        Dim strFTP As String = ""
        If infSv.Http.Checked = True Then
            strFTP = infSv.ServerName
        Else
            If infSv.IpAddr = "" Then
                strFTP = infSv.ServerName
            Else
                strFTP = infSv.IpAddr
            End If
        End If

        infFtp.ServerName = strFTP
        infFtp.UserName = infSv.Ftp.User
        infFtp.PassWord = infSv.Ftp.Pass

        ' rMsg goes into the error text when the logon fails.
        RetCode = pFtpLogOn(infFtp, rMsg)
        If RetCode = eRetCode.ok Then
            rtnValue = eStat.ok
        Else
            Call AddErrMsg("LogOnFTPServer:" & rMsg & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "FTPServer:" & strFTP, rErr)
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' オラクル データベースにアクセスするための関数.
    ''' </summary>
    ''' <returns>
    ''' 処理の結果.
    ''' </returns>
    Private Function LogOnOracle(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks Oracle through a provider factory looked up by its invariant name, then runs
        ' "SELECT sysdate FROM dual". The result is ok once the query has been read to the end.
        Dim rtnValue As eStat = eStat.ng
        Dim dbpf As DbProviderFactory = Nothing
        Dim csb As DbConnectionStringBuilder = Nothing

        'ConnectStringを生成するための処理.
        Try
            ' GetFactory throws when that provider is not registered, and the function then
            ' returns ng at once.
            dbpf = DbProviderFactories.GetFactory("Oracle.DataAccess.Client")
        Catch ex As Exception
            Call AddErrMsg("LogOnOracle:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)
            Return eStat.ng
        End Try

        Try
            csb = dbpf.CreateConnectionStringBuilder()
        Catch ex As Exception
            Call AddErrMsg("LogOnOracle:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)
            Return eStat.ng
        End Try

        ' The builder quotes each value as needed, unlike the concatenated strings in the other
        ' Oracle checks.
        csb("Data Source") = infSv.Oracle.ConnectDb
        csb("User ID") = infSv.Oracle.User
        csb("Password") = infSv.Oracle.Pass

        Dim cnn As DbConnection = dbpf.CreateConnection()
        Dim cmd As DbCommand = dbpf.CreateCommand()

        Try
            cnn.ConnectionString = csb.ConnectionString()

            cnn.Open()
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "SELECT sysdate FROM dual"

            Dim dr As DbDataReader = cmd.ExecuteReader()
            While dr.Read()
            End While
            dr.Close()
            cmd.Dispose()

            cnn.Close()
            rtnValue = eStat.ok
        Catch ex As Exception
            Call AddErrMsg("LogOnOracle:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)

        Finally
            ' Disposes the connection on both paths. The data reader and command are cleaned up
            ' only on success.
            cnn.Dispose()
            cnn = Nothing
        End Try

        csb.Clear()
        csb = Nothing

        dbpf.CreateConnection().Dispose()
        dbpf = Nothing

        System.GC.Collect()

        Return rtnValue
    End Function

    Private Function LogOnOracleODP(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks Oracle through the managed ODP.NET driver with the same query. The result becomes
        ' ok only when at least one row is read.
        Dim rtnValue As eStat = eStat.ng
        Dim cnnOraODP As New Oracle.ManagedDataAccess.Client.OracleConnection
        Dim cmdOraODP As New Oracle.ManagedDataAccess.Client.OracleCommand
        Dim dr As Oracle.ManagedDataAccess.Client.OracleDataReader = Nothing
        Dim strConnect As String = ""

        ' For User "u", Pass "p" and ConnectDb "db" this gives "User Id=u;Password=p; Data
        ' Source=db;".
        strConnect = "User Id=" & infSv.Oracle.User & ";Password=" & infSv.Oracle.Pass & "; Data Source=" & infSv.Oracle.ConnectDb & ";"

        Try
            cnnOraODP.ConnectionString = strConnect

            cmdOraODP.Connection = cnnOraODP

            cnnOraODP.Open()

            Application.DoEvents()

            Try
                cmdOraODP.Connection = cnnOraODP
                cmdOraODP.CommandType = CommandType.Text
                cmdOraODP.CommandText = "SELECT sysdate FROM dual"

                dr = cmdOraODP.ExecuteReader()

                ' Dual returns one row, so a successful query sets ok exactly once.
                While dr.Read()
                    rtnValue = eStat.ok
                End While

                dr.Close()
                cmdOraODP.Dispose()

            Catch ex As Exception
                Call AddErrMsg("LogOnOracleODP:" & ex.Message & "のエラーがありました.", rErr)
                Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)
            End Try
            ' A query failure is handled in the inner Catch, so the connection is still closed and
            ' disposed. An Open failure goes straight to the outer Catch.
            cnnOraODP.Close()

            cnnOraODP.Dispose()
            cnnOraODP = Nothing

        Catch ex As Exception
            Call AddErrMsg("LogOnOracleODP:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)
        End Try

        Return rtnValue
    End Function

    Private Function LogOnOracleOLEDB(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        ' Checks Oracle through the OraOLEDB provider with the same query. The result is ok when
        ' the first Read succeeds, and errors are logged under the name LogOnOracle.
        Dim rtnValue As eStat = eStat.ng
        Dim cnnOraODP As OleDb.OleDbConnection = Nothing
        Dim cmdOraODP As New OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim strConnect As String = ""

        cnnOraODP = New OleDb.OleDbConnection
        strConnect = "Provider=OraOLEDB.Oracle.1;Persist Security Info=True;Data Source=" & infSv.Oracle.ConnectDb & ";User ID=" & infSv.Oracle.User & ";Password=" & infSv.Oracle.Pass & ";"

        Try
            cnnOraODP.ConnectionString = strConnect
            cnnOraODP.Open()

            Application.DoEvents()


            Try
                cmdOraODP.Connection = cnnOraODP
                cmdOraODP.CommandType = CommandType.Text
                cmdOraODP.CommandText = "SELECT sysdate FROM dual"

                dr = cmdOraODP.ExecuteReader()

                ' A query that returns no row leaves the result at ng without adding a message.
                If dr.Read() = True Then
                    rtnValue = eStat.ok
                End If

                dr.Close()
                cmdOraODP.Dispose()

            Catch ex As Exception
                Call AddErrMsg("LogOnOracle:" & ex.Message & "のエラーがありました.", rErr)
                Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)
            End Try

            cnnOraODP.Close()
            cnnOraODP.Dispose()
            cnnOraODP = Nothing

        Catch ex As Exception
            Call AddErrMsg("LogOnOracle:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "DataSource:" & infSv.Oracle.ConnectDb, rErr)
        End Try

        Return rtnValue
    End Function

    ''' <summary>
    ''' サーバーのCPU使用率を取得
    ''' </summary>
    Private Function TypePerfCPU(infSv As pinfServer, ByRef infErr As minfErr) As eStat
        ' Checks CPU by asking clsTypePerf for processor usage on IpAddr with the CPU credentials.
        ' This check adds only one message on failure.
        Dim rtnValue As eStat = eStat.ng
        Dim bolCon As Boolean = False

        Dim oclsTypePerf As New clsTypePerf
        Dim infSrv As pUserPass = Nothing

        ' Only User, Pass and Num are copied. The other pUserPass fields of infSv.CPU are not
        ' passed on.
        infSrv.User = infSv.CPU.User
        infSrv.Pass = infSv.CPU.Pass
        infSrv.Num = infSv.CPU.Num
        ' The error text below reads rMsg from infSrv after this call.
        bolCon = oclsTypePerf.pGetTypePerfProcessorCPU(infSv.IpAddr, infSrv)

        If bolCon = False Then
            rtnValue = eStat.ng
            Call AddErrMsg("TypePerfCPU:" & infSrv.rMsg & "のエラーがありました.", infErr)
        Else
            rtnValue = eStat.ok
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' Reads one server reply into a MemoryStream chunk by chunk, returns the decoded text, and
    ''' throws ApplicationException when the reply starts with "-ERR".
    ''' </summary>
    Private Shared Function ReceiveData(ByVal stream As NetworkStream, ByVal multiLines As Boolean, ByVal bufferSize As Integer, ByVal enc As System.Text.Encoding) As String
        Dim buff As Byte() = New Byte(bufferSize - 1) {}
        Dim readSize As Integer
        Dim data As String = ""
        Dim ms As New System.IO.MemoryStream()
        Dim cnt As Double = 0

        Do
            ' Blocks until data arrives or ReceiveTimeout expires. A timeout throws IOException to
            ' the caller.
            readSize = stream.Read(buff, 0, buff.Length)
            ms.Write(buff, 0, readSize)

            ' The whole buffer is decoded again after each read, so a multi-byte character split
            ' across two chunks is decoded correctly once its second half arrives.
            data = enc.GetString(ms.ToArray())
            cnt += 1
            ' Caps the loop. If the peer closes the connection, Read keeps returning 0 and the
            ' loop ends here with the marker text after 100000 empty reads.
            If cnt > 100000 Then
                data = "ERR@ERR@ERR@ERR"
                Exit Do
            End If
            ' The reply is judged complete only when nothing more is waiting on the stream.
            If Not (stream.DataAvailable) Then

                ' In single-line mode the reply ends at CRLF. In multi-line mode it ends at CRLF
                ' "." CRLF, or at CRLF when it starts with "-ERR". Otherwise the loop keeps
                ' reading.
                If ((multiLines) AndAlso Not (data.StartsWith("-ERR"))) OrElse data.EndsWith(vbCrLf) Then

                    If ((multiLines) AndAlso Not (data.StartsWith("-ERR")) AndAlso Not (data.EndsWith(vbCrLf & "." & vbCrLf))) Then
                        Continue Do
                    End If

                    Exit Do

                End If
            End If
        Loop

        ms.Close()

        ' The marker text "ERR@ERR@ERR@ERR" does not start with "-ERR", so it is returned instead
        ' of thrown.
        If data.StartsWith("-ERR") Then
            Throw New ApplicationException("Received Error")
        End If

        Console.Write("S: " + data)
        Return data
    End Function

    Private Shared Function ReceiveData(ByVal stream As NetworkStream, ByVal multiLines As Boolean, ByVal bufferSize As Integer) As String
        ' Adds the default encoding, code page 50220.
        Return ReceiveData(stream, multiLines, bufferSize, System.Text.Encoding.GetEncoding(50220))
    End Function

    Private Shared Function ReceiveData(ByVal stream As NetworkStream, ByVal multiLines As Boolean) As String
        ' Adds the default buffer size of 256 bytes.
        Return ReceiveData(stream, multiLines, 256)
    End Function

    Private Shared Function ReceiveData(ByVal stream As NetworkStream) As String
        ' Single-line mode, which is what every POP3 command in ReceiveMail uses.
        Return ReceiveData(stream, False)
    End Function

    Private Shared Sub SendData(ByVal stream As NetworkStream, ByVal msg As String, ByVal enc As System.Text.Encoding)
        ' Writes the whole encoded message in one call and echoes it to the console with a "C: "
        ' prefix.
        Dim buff As Byte() = enc.GetBytes(msg)

        stream.Write(buff, 0, buff.Length)

        Console.Write("C: " + msg)
    End Sub

    Private Shared Sub SendData(ByVal stream As NetworkStream, ByVal msg As String)
        ' ASCII encoding turns any non-ASCII character in a user name or password into '?'.
        SendData(stream, msg, System.Text.Encoding.ASCII)
    End Sub

#Region "log"


    ''' <summary>
    ''' Writes the run result to "&lt;server&gt;_&lt;id&gt;_&lt;timestamp&gt;.log" in the log
    ''' folder. After a fully successful write it creates a matching ".end" marker containing "-".
    ''' </summary>
    Private Sub PutLog(infSv As pinfServer, ByVal infStat As minfStat, ByVal infErr As minfErr)
        Dim strPath As String = pGetPath2TempAppLog()
        ' ServerName goes through pReplaceNGAscii so it can be used in a file name.
        Dim strApp As String = pReplaceNGAscii(infSv.ServerName, False, ".") & "_" & infSv.ServerId & "_" & Format(Now, "yyyyMMddHHmmss") & ".log"
        Dim bolErr As Boolean = False
        Dim bolOpen As Boolean = False
        Dim ostrmWrt As StreamWriter = Nothing
        Dim intCnt As Integer = 0

        strApp = strPath & "\" & strApp

        ' A file with the same name is replaced. A failed delete is ignored, and the StreamWriter
        ' below overwrites the file anyway.
        If System.IO.File.Exists(strApp) Then
            Try
                System.IO.File.Delete(strApp)
            Catch ex As Exception
            End Try
        End If

        Try
            ' Opening with append False truncates the file. Any failure to open sets bolErr, and
            ' then no .end marker is written.
            ostrmWrt = New StreamWriter(strApp, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

            bolOpen = True
        Catch ex As Exception
            bolErr = True
        End Try

        If bolOpen = True Then
            'エラーがなかった場合の処理
            Try
                ostrmWrt.WriteLine("----------------------------------------------------------------")
                ostrmWrt.WriteLine("# File Create:" & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                ostrmWrt.WriteLine("# Start Time :" & Format$(infStat.stDate, "yyyy/MM/dd HH:mm:ss"))
                ostrmWrt.WriteLine("# End Time   :" & Format$(infStat.endDate, "yyyy/MM/dd HH:mm:ss"))
                ostrmWrt.WriteLine(vbCrLf)

                ostrmWrt.WriteLine("DATE:" & Format(Now(), "yyyy/MM/dd HH:mm"))
                ostrmWrt.WriteLine("SERVERID:" & infSv.ServerId.ToString)
                ostrmWrt.WriteLine("SERVERNAME:" & infSv.ServerName.ToString)
                ostrmWrt.WriteLine("ADDRESS:" & infSv.IpAddr.ToString)

                ' The START line prints bolTrunStart, so "False" there explains why every status
                ' reads "no".
                ostrmWrt.WriteLine("SHARE:" & infStat.FileShare.ToString)
                ostrmWrt.WriteLine("START:" & infSv.bolTrunStart.ToString)
                ostrmWrt.WriteLine("FTP:" & infStat.Ftp.ToString)
                ostrmWrt.WriteLine("HTTP:" & infStat.Http.ToString)
                ostrmWrt.WriteLine("ORACLE:" & infStat.Oracle.ToString)
                ostrmWrt.WriteLine("PING:" & infStat.Ping.ToString)
                ostrmWrt.WriteLine("POP3:" & infStat.Pop3.ToString)
                ostrmWrt.WriteLine("SQLSERVER:" & infStat.SqlServer.ToString)
                ostrmWrt.WriteLine("MYSQL:" & infStat.MySql.ToString)
                ostrmWrt.WriteLine("SMTP:" & infStat.SMTP.ToString)
                ostrmWrt.WriteLine("CPU:" & infStat.CPU.ToString)
                ostrmWrt.WriteLine("")

                ostrmWrt.WriteLine("ERROR_RETRYCOUNT:" & infStat.ErrRetryCount.ToString)

                ostrmWrt.WriteLine("----------------------------------------------------------------")

                ' Prints every message from index 0 to intErrCnt. Messages from earlier passes are
                ' included.
                If infErr.intErrCnt > -1 Then
                    For intCnt = 0 To infErr.intErrCnt
                        ostrmWrt.WriteLine(infErr.ErrMsg(intCnt))
                    Next
                End If

            Catch mex As MissingMethodException
                bolErr = True
            Catch ex As Exception
                bolErr = True
            End Try
            Try
                ostrmWrt.Close()
            Catch ex As Exception
                bolErr = True
            End Try
            ostrmWrt.Dispose()
        End If

        ' The .end file is created only if the .log was opened, written and closed with no
        ' exception.
        If bolErr = False Then
            strApp = strApp & ".end"
            Try
                ostrmWrt = New StreamWriter(strApp, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                bolOpen = True
            Catch ex As Exception
                bolErr = True
            End Try
            If bolOpen = True Then
                Try
                    ostrmWrt.WriteLine("-")
                Catch ex As Exception
                End Try
                Try
                    ostrmWrt.Close()
                Catch ex As Exception
                    bolErr = True
                End Try
                ostrmWrt.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' エラーメッセージを記録していくクラスのメソッド.
    ''' </summary>
    Private Sub AddErrMsg(ByVal strMsg As String, ByRef infErr As minfErr)
        ' First call: intErrCnt goes from -1 to 0, and the message is stored in slot 0. After n
        ' calls, intErrCnt is n - 1 and ErrMsg holds n entries.
        infErr.intErrCnt += 1
        ReDim Preserve infErr.ErrMsg(infErr.intErrCnt)
        infErr.ErrMsg(infErr.intErrCnt) = strMsg
    End Sub

    ''' <summary>
    ''' スレッド起動ファイルの作成
    ''' </summary>
    ''' <param name="strfile"></param>
    Private Sub PutLog2StartFile(ByVal strfile As String)

        Dim ostrmWrt As StreamWriter = Nothing
        Dim bolOpen As Boolean = False
        Dim bolErr As Boolean = False

        Try
            ' Append mode creates the file if it is missing and adds one "-" line. Open or write
            ' errors are ignored, so the run goes on without a marker.
            ostrmWrt = New StreamWriter(strfile, True, System.Text.Encoding.GetEncoding("Shift-JIS")) '追記
            bolOpen = True
        Catch ex As Exception
            bolErr = True
        End Try

        If bolOpen = True Then
            Try
                ostrmWrt.WriteLine("-")
            Catch ex As Exception
            End Try

            Try
                ostrmWrt.Close()
            Catch ex As Exception
                bolErr = True
            End Try
            ostrmWrt.Dispose()
        End If


    End Sub

    Private Sub DelLog2StartFile(ByVal strfile As String)
        ' A failed delete is ignored, and the start marker then stays behind.
        If System.IO.File.Exists(strfile) Then
            Try
                System.IO.File.Delete(strfile)
            Catch ex As Exception
            End Try
        End If

    End Sub

#End Region

    Private Function MySQLConnect(infSv As pinfServer, ByRef rErr As minfErr) As eStat
        Dim rtnValue As eStat = eStat.ng
        ' Checks MySQL by opening and closing a connection to IpAddr with the configured database.
        ' No query is run.
        Dim csbr = New MySql.Data.MySqlClient.MySqlConnectionStringBuilder()
        Dim cnnMYSQL As New MySql.Data.MySqlClient.MySqlConnection
        Dim strConnect As String = Nothing
        Dim strMsg As String = ""

        csbr.Server = infSv.IpAddr
        csbr.UserID = infSv.MySql.User
        csbr.Password = infSv.MySql.Pass
        csbr.Database = infSv.MySql.ConnectDb
        ' infSv was passed ByVal, so this default of 3306 changes only the local copy and not the
        ' caller's settings.
        If infSv.MySql.Port = Nothing Then
            infSv.MySql.Port = 3306
        End If
        csbr.Port = infSv.MySql.Port

        Try
            cnnMYSQL = New MySql.Data.MySqlClient.MySqlConnection
            strConnect = csbr.ToString()
            cnnMYSQL.ConnectionString = strConnect
            ' Reaching the next line after Open is the whole test, and its result is ok.
            cnnMYSQL.Open()
            rtnValue = eStat.ok
            cnnMYSQL.Close()
        Catch ex As Exception
            Call AddErrMsg("LogOnMySQL:" & ex.Message & "のエラーがありました.", rErr)
            Call AddErrMsg(vbTab + "DataSource:" & infSv.MySql.ConnectDb, rErr)
        End Try

        cnnMYSQL.Dispose()

        Return rtnValue
    End Function
End Class
