Option Strict Off
Option Explicit On

Imports Npgsql

Module basPostgreSQL

    ''' <summary>
    ''' Opens rConnection with the host, port, user, password and database in infDb. On failure the
    ''' error is added to rMsgList and, when bolMsg is True, shown in a message box.
    ''' </summary>
    Public Function pNPGDbConnection(infDb As basComm.pinfDbSetting, ByRef rConnection As NpgsqlConnection, _
                                     ByRef rMsgList As List(Of String), Optional bolMsg As Boolean = False) As basComm.eRetCode
        Dim objBuilder As New NpgsqlConnectionStringBuilder
        Dim strMsg As String = ""

        If rMsgList Is Nothing Then rMsgList = New List(Of String)
        Try
            objBuilder.Host = infDb.strHostName
            objBuilder.Port = CInt(infDb.lngPort)
            objBuilder.Username = infDb.strUserName
            objBuilder.Password = infDb.strPassword
            objBuilder.Database = infDb.strDBname
            If rConnection Is Nothing Then rConnection = New NpgsqlConnection()
            rConnection.ConnectionString = objBuilder.ConnectionString
            rConnection.Open()
            Return basComm.eRetCode.ok
        Catch ex As Exception
            strMsg = "Postgre.データベースに接続できませんでした."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            rMsgList.Add(strMsg)
            If bolMsg = True Then MsgBox(strMsg, MsgBoxStyle.Exclamation, "確認")
            Return basComm.eRetCode.failed
        End Try
    End Function

End Module
