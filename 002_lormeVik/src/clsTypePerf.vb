' Measures a remote server's total CPU usage. pGetTypePerfProcessorCPU authenticates to the
' server's C$ share, writes and runs a batch file that calls typeperf for ten samples into a
' timestamped log, then passes that log to pAnalyzeTypePerfLogCPU. The parser fills the caller's
' clsWatcher.pUserPass with connect status, message, maximum, average and, when requested, every
' sample. Both methods share the counter path in mMSG_CPU. The batch path is used twice:
' NetUseDelete first runs a net use cleanup through it, then the typeperf batch overwrites it.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class clsTypePerf
    ''' <summary>
    ''' The percent sign is doubled because this path is written into a batch file, where %% yields
    ''' a single %. The analyzer turns it back to match the header that typeperf prints.
    ''' </summary>
    Private mMSG_CPU As String = "\Processor(_Total)\%% Processor Time"

#Region "WNetAddConnection2API"
    ''' <summary>
    ''' Laid out field for field as the Win32 NETRESOURCE structure and passed by reference to the
    ''' ANSI WNetAddConnection2A, so field order and types must not change.
    ''' </summary>
    Private Structure NETRESOURCE
        Public dwScope As Integer
        Public dwType As Integer
        Public dwDisplayType As Integer
        Public dwUsage As Integer
        Public lpLocalName As String
        Public lpRemoteName As String
        Public lpComment As String
        Public lpProvider As String
    End Structure

    Private Declare Ansi Function WNetAddConnection2 Lib "mpr.dll" Alias "WNetAddConnection2A" (ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As IntPtr) As IntPtr
#End Region

    Public Declare Function WNetCancelConnection Lib "mpr.dll" Alias "WNetCancelConnectionA" (ByVal lpName As String, Optional ByVal fForce As Boolean = False) As Boolean

    ''' <summary>
    ''' typeperfでCPU使用率(%)を取る.
    ''' </summary>
    ''' <param name="strIp"></param>
    ''' <returns></returns>
    Public Function pGetTypePerfProcessorCPU(ByVal strIp As String, ByRef rinfPerf As clsWatcher.pUserPass) As Boolean
        ' Returns True only when the log parsed and the maximum CPU did not exceed rinfPerf.Num.
        ' Failure paths leave it False, and the validation, connection, parse-error and exception
        ' paths also set rConnect to NG with a message.
        Dim bolRtn As Boolean = False
        Dim bolRtnDisconnect As Boolean = False
        Dim strPath2App As String = basServerWatcher.pGetPath2TempAppStat
        Dim strPath2Log As String = basServerWatcher.pGetPath2TempAppLog
        Dim strFileStat As String = basFile.pAdd_PathFile(strPath2App, basServerWatcher.pFILE_KEY_TYPEPERF & strIp & ".bat")
        Dim strFilePerfLog As String = basFile.pAdd_PathFile(strPath2Log, basServerWatcher.pFILE_KEY_TYPEPERF & strIp & "_" & Format(Now(), "yyyyMMddHHmmss") & ".txt")
        Dim strCommand As String = ""
        Dim intRtn As Integer = 0
        Dim strServer As String = "\\" + strIp + "\c$"
        Dim nr As New NETRESOURCE
        Dim StrFileBat As StreamWriter = Nothing

        ' Runs net use * /delete /y before connecting, which removes every existing network
        ' connection of this session.
        Call NetUseDelete(strFileStat)
        Try
            'サーバー名の確認
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strIp, ""), "^[A-Za-z0-9._:\-]*$") Then
                rinfPerf.rConnect = basServerWatcher.pINT_CONNECT_NG
                rinfPerf.rMsg = "サーバー名が不正です."
                Exit Try
            End If

            '接続設定
            nr.dwType = 0 'RESOURCETYPE_ANY
            nr.lpLocalName = Nothing
            nr.lpRemoteName = strServer
            nr.lpProvider = Nothing
            intRtn = WNetAddConnection2(nr, rinfPerf.Pass, rinfPerf.User, 8)
            ' A nonzero result means the connection failed. A short log with SERVER, ERROR and
            ' USER lines is written, and Exit Try returns False without running typeperf.
            If intRtn <> 0 Then
                StrFileBat = New StreamWriter(strFilePerfLog, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                StrFileBat.WriteLine("SERVER:" & strIp)
                StrFileBat.WriteLine("ERROR:ネットワーク接続に失敗しました.")
                StrFileBat.WriteLine("USER:" & rinfPerf.User)
                StrFileBat.Close()
                rinfPerf.rConnect = basServerWatcher.pINT_CONNECT_NG
                rinfPerf.rMsg = "接続(C$の認証)に失敗しました"
                Exit Try
            End If


            strCommand = "typeperf -sc 10 " & Chr(34) & "\\" & strIp & mMSG_CPU & Chr(34) & " >> " & strFilePerfLog
            StrFileBat = New StreamWriter(strFileStat, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            StrFileBat.WriteLine("REM typeperfによる、CPU使用率の取得")
            StrFileBat.WriteLine("")
            ' The single > creates or truncates the log, so its first line is SERVER:ip, which the
            ' analyzer reads back into rinfPerf.strIp.
            StrFileBat.WriteLine("ECHO SERVER:" & strIp & ">" & strFilePerfLog)
            StrFileBat.WriteLine("")
            StrFileBat.WriteLine(strCommand)
            StrFileBat.WriteLine("")
            StrFileBat.WriteLine("exit")
            StrFileBat.Close()


            'typeperf実行
            Dim pif As New ProcessStartInfo
            ' The batch is started directly with a hidden window. WaitForExit blocks until
            ' typeperf has taken all ten samples, so the log is complete before it is parsed and
            ' the batch is deleted.
            pif.FileName = strFileStat
            pif.WindowStyle = ProcessWindowStyle.Hidden     '非表示/起動時はコマンドボックス非表示
            Dim myProcess As Process = Process.Start(pif)
            myProcess.WaitForExit()         'プロセス終了まで待機。
            myProcess.Dispose()             'リソース解放
            Call basFile.pFileDelete(strFileStat, "")

            'typeperfの実行結果を分析する.
            bolRtn = pAnalyzeTypePerfLogCPU(strFilePerfLog, rinfPerf)

            '戻して
            bolRtnDisconnect = WNetCancelConnection(nr.lpRemoteName)

        Catch ex As Exception
            rinfPerf.rConnect = basServerWatcher.pINT_CONNECT_NG
            rinfPerf.rMsg = ex.Message
        End Try
        Return bolRtn
    End Function

    ''' <summary>
    ''' typeperfのログから最大値等を求める.
    ''' pUserPassでかえす.
    ''' </summary>
    ''' <param name="strFile"></param>
    ''' <returns></returns>
    Public Function pAnalyzeTypePerfLogCPU(ByVal strFile As String, ByRef rinfPerf As clsWatcher.pUserPass) As Boolean
        ' Scans the log line by line in three states: before the CSV header, reading samples, and
        ' after typeperf's completion message. Only two-field lines between the header and that
        ' message count as samples.
        Dim bolRtn As Boolean = False
        Dim strBuff As String = ""
        Dim intIdx2Find As Integer = 0
        Dim intIdx2Find2 As Integer = 0
        Dim strServer As String = ""
        Dim bolStartData As Boolean = False
        Dim arrData() As String = Nothing
        Dim minfCPU As minfCPU = Nothing
        Dim intRecNum As Integer = -1
        Dim i As Integer = 0
        Dim strKeyString As String = mMSG_CPU
        strKeyString = strKeyString.Replace("%%", "%")

        Dim srFileLog As StreamReader = Nothing
        Try
            srFileLog = New StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            ' ReadLine gives Nothing at end of file. Nothing compares equal to "" in Visual Basic,
            ' so that last pass does no work and the While test then ends the loop.
            Do
                strBuff = srFileLog.ReadLine()
                If strBuff <> "" Then
                    If strBuff.IndexOf("SERVER:") >= 0 Then
                        rinfPerf.strIp = strBuff.Replace("SERVER:", "")
                    Else
                        'strIp取得済
                        '測定開始待ち
                        intIdx2Find = strBuff.IndexOf(strKeyString)
                        ' Either the counter name or the "(PDH-CSV" tag marks the header line. The
                        ' header itself is never stored as a sample.
                        intIdx2Find2 = strBuff.IndexOf("(PDH-CSV")
                        If bolStartData = False Then
                            If intIdx2Find = -1 And intIdx2Find2 = -1 Then
                                'まだ.
                            Else
                                'CPUのデータ開始
                                bolStartData = True
                            End If
                        Else
                            '測定終了?
                            intIdx2Find = strBuff.IndexOf("終了しています。")
                            ' The completion message returns the parser to waiting. A later header
                            ' in the same log would start a new run whose rows are appended to the
                            ' same arrays.
                            If intIdx2Find = -1 Then
                                '測定中のデータ
                                arrData = Split(strBuff, ",")
                                ' Only lines with exactly two comma-separated fields, time and
                                ' value, are kept. Lines with another field count are skipped
                                ' without leaving data mode.
                                If arrData.Length = 2 Then
                                    minfCPU.intRowCount += 1
                                    ' intRecNum starts at -1, so the first sample lands at index 0
                                    ' and intRowCount stays intRecNum + 1. ReDim Preserve grows
                                    ' the array by one per sample and creates it on the first.
                                    intRecNum += 1
                                    ReDim Preserve minfCPU.infCPURow(intRecNum)
                                    minfCPU.infCPURow(intRecNum).strTime = arrData(0).Replace(Chr(34), "")
                                    minfCPU.infCPURow(intRecNum).strCPU = arrData(1).Replace(Chr(34), "")
                                    ' The quotes are already gone: this drops the last four
                                    ' characters (".123", the milliseconds), so a 23-character
                                    ' field becomes 19. A field shorter than four characters
                                    ' throws, and that ends the whole parse.
                                    minfCPU.infCPURow(intRecNum).strTime = minfCPU.infCPURow(intRecNum).strTime.Substring(0, minfCPU.infCPURow(intRecNum).strTime.Length - 4)
                                    ' If the trimmed text is not a date, datTime keeps its default
                                    ' DateTime value and the row is still counted.
                                    If IsDate(minfCPU.infCPURow(intRecNum).strTime) Then
                                        minfCPU.infCPURow(intRecNum).datTime = CDate(minfCPU.infCPURow(intRecNum).strTime)
                                    End If
                                    minfCPU.infCPURow(intRecNum).sgnCPU = basComm.pIn2Number(minfCPU.infCPURow(intRecNum).strCPU)
                                    If minfCPU.intRowCount = 1 Then
                                        minfCPU.datTimeSt = minfCPU.infCPURow(intRecNum).datTime
                                    End If
                                    ' sgnCPUMax starts at 0, so if every sample is 0 the maximum
                                    ' stays 0.
                                    If minfCPU.infCPURow(intRecNum).sgnCPU > minfCPU.sgnCPUMax Then
                                        minfCPU.sgnCPUMax = minfCPU.infCPURow(intRecNum).sgnCPU
                                    End If
                                    minfCPU.sgnCPUTotal += minfCPU.infCPURow(intRecNum).sgnCPU
                                End If
                            Else
                                'CPU測定終了
                                bolStartData = False
                            End If
                        End If
                    End If
                End If
            Loop While strBuff IsNot Nothing

            ' With no sample rows the result is NG and False, even though the log was read.
            If minfCPU.intRowCount = 0 Then
                rinfPerf.rConnect = basServerWatcher.pINT_CONNECT_NG
                rinfPerf.rMsg = "typeperfで取得できませんでした."
            Else
                rinfPerf.rConnect = basServerWatcher.pINT_CONNECT_OK
                ' For samples 10, 20 and 30 the average is 60 / 3 = 20.
                minfCPU.sgnCPUAvg = minfCPU.sgnCPUTotal / minfCPU.intRowCount
                ' The threshold test uses the maximum, not the average, and is strict. With Num
                ' 80, a maximum of 80 passes and 80.5 returns False, while rConnect stays OK.
                If minfCPU.sgnCPUMax > rinfPerf.Num Then
                    bolRtn = False
                    rinfPerf.rMsg = "閾値を超えました."
                    rinfPerf.rMsg += vbCrLf & " CPU使用率(最大):" & minfCPU.sgnCPUMax
                    rinfPerf.rMsg += vbCrLf & " 閾値           :" & rinfPerf.Num
                Else
                    bolRtn = True
                    rinfPerf.rMsg = "CPU使用率が取得できました."
                    rinfPerf.rMsg += vbCrLf & " CPU使用率(最大):" & minfCPU.sgnCPUMax
                    rinfPerf.rMsg += vbCrLf & " 閾値           :" & rinfPerf.Num
                End If
                If rinfPerf.bolSetCPUInfo Then

                    ' Receives the last index, not the count: ten samples give 9. The arrays below
                    ' are sized to hold indices 0 to 9.
                    rinfPerf.intRecCount = intRecNum

                    rinfPerf.sgnCPUMax = minfCPU.sgnCPUMax
                    rinfPerf.sgnCPUAvg = minfCPU.sgnCPUAvg
                    ReDim rinfPerf.sgnCPU(intRecNum)
                    ReDim rinfPerf.datCPUDateTime(intRecNum)
                    For i = 0 To intRecNum
                        rinfPerf.sgnCPU(i) = minfCPU.infCPURow(i).sgnCPU
                        rinfPerf.datCPUDateTime(i) = minfCPU.infCPURow(i).datTime
                    Next

                End If

            End If
            srFileLog.Close()

        Catch ex As Exception
            ' Any exception, including a Substring failure on a short time field or a missing log
            ' file, reports NG with the exception text and returns False.
            rinfPerf.rConnect = basServerWatcher.pINT_CONNECT_NG
            rinfPerf.rMsg = ex.Message
            If srFileLog IsNot Nothing Then srFileLog.Close()
        End Try
        Return bolRtn
    End Function
    ''' <summary>
    ''' Writes a batch containing net use * /delete /y to the given path, runs it hidden, waits for
    ''' it to finish, then deletes it. Every exception is swallowed, so a failure here never stops
    ''' the measurement that follows.
    ''' </summary>
    Private Sub NetUseDelete(ByVal strFileBat As String)

        Dim swFileBat As StreamWriter = Nothing

        Try
            swFileBat = New StreamWriter(strFileBat, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

            swFileBat.WriteLine("")
            swFileBat.WriteLine("net use * /delete /y")
            swFileBat.WriteLine("")
            swFileBat.WriteLine("exit")
            swFileBat.Close()

            Dim pif As New ProcessStartInfo
            pif.FileName = strFileBat
            pif.WindowStyle = ProcessWindowStyle.Hidden     '非表示/起動時はコマンドボックス非表示
            Dim myProcess As Process = Process.Start(pif)
            myProcess.WaitForExit()         'プロセス終了まで待機。
            myProcess.Dispose()             'リソース解放
            Call basFile.pFileDelete(strFileBat, "")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Working totals for one parse: infCPURow holds the samples and intRowCount their number. The
    ''' maximum, total and average are computed over each row's sgnCPU.
    ''' </summary>
    Private Structure minfCPU
        Public infCPURow() As minfCPURow
        Public datTimeSt As DateTime
        Public intRowCount As Integer
        Public sgnCPUMax As Single
        Public sgnCPUTotal As Single
        Public sgnCPUAvg As Single
    End Structure
    ''' <summary>
    ''' One sample: the raw time and value text from the CSV line, plus their converted forms.
    ''' </summary>
    Private Structure minfCPURow
        Public strTime As String
        Public strCPU As String
        Public datTime As DateTime
        Public sgnCPU As Single
    End Structure
End Class
