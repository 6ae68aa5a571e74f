''' <summary>
''' Opens every event log on the machine named by strServerIp and walks through all their entries
''' without reading them. Returns True when the walk completes; any exception shows a message box
''' and returns False.
''' </summary>
Public Class clsEventLog

    ''' <summary>
    ''' イベントログ取得
    ''' </summary>
    ''' <param name="strServerIp"></param>
    ''' <param name="rEvents"></param>
    ''' <returns></returns>
    Public Function pGetEventLog(ByVal strServerIp As String, ByVal rEvents() As String) As Boolean
        Dim bolRtn As Boolean = False
        Dim ELogs() As EventLog = Nothing
        Dim strMsg As String = ""


        Try
            ' strServerIp is used as a machine name, where "." means the local computer.
            ELogs = EventLog.GetEventLogs(strServerIp)

            For Each ELog As EventLog In ELogs
                For Each ELogEntry As EventLogEntry In ELog.Entries
                Next
            Next
            bolRtn = True

        Catch ex As Exception
            strMsg = "pGetEventLogで処理エラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(strMsg)

        End Try

        Return bolRtn

    End Function

End Class
