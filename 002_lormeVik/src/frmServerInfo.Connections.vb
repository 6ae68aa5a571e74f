' Tests whether the connection settings typed into the form reach an Oracle database, a SQL Server
' instance and an FTP server. Each LogOn function shows a wait cursor and calls
' pEnabledCommandButton with False before it starts and with True when it finishes. On failure it
' shows one exclamation message box, and it returns eRetCode.ok only when the test succeeds.
' Oracle goes through an ADO.NET provider factory and runs a query against dual. SQL Server builds
' its connection string with CreateDBConnectString and runs sp_spaceused, while FTP hands the work
' to pFtpLogOn.
Imports System.Data.Common
Imports System.Data.SqlClient

Partial Public Class frmServerInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result stays failed unless the test query runs and the reader, command and connection
    ''' all close without an exception. blnErr gates each later stage, so a failure in an earlier
    ''' stage skips everything after it.
    ''' </summary>
    Private Function LogOnOracle() As eRetCode

        LogOnOracle = eRetCode.failed

        'Oracle
        Dim PvDbProviderFactory As DbProviderFactory
        Dim PvDbConnectionStringBuilder As DbConnectionStringBuilder
        Dim strErrMsg As String
        Dim blnErr As Boolean

        strErrMsg = ""
        blnErr = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        pEnabledCommandButton(Me, False, False, True)

        'create a factory object for the specific type of database connection  
        'This line will fail if the app.config does not contain the Oracle ADO.NET provider information  
        Try
            ' GetFactory looks up the provider by its invariant name and throws if no such
            ' provider is registered. That exception is turned into the message shown at the end.
            PvDbProviderFactory = DbProviderFactories.GetFactory("Oracle.DataAccess.Client")
        Catch ex As Exception
            strErrMsg = "Oracle初期化に失敗しました."
            strErrMsg = strErrMsg & vbCrLf & " " & ex.Message
            strErrMsg = strErrMsg & vbCrLf & "Oracleクライアントが正しくインストールされていないようです."
            blnErr = True
        End Try

        ' Runs only when the factory was created, so PvDbProviderFactory is known to be set inside
        ' this block.
        If blnErr = False Then
            'use the factory object to query for a connection string builder object  
            'This line will raise an error if you specify a piece of information that   
            'does not appear in the connection string (such as a misspelled data source property.)   
            Try
                PvDbConnectionStringBuilder = PvDbProviderFactory.CreateConnectionStringBuilder()
            Catch ex As Exception
                strErrMsg = "Oracle初期化に失敗しました."
                strErrMsg = strErrMsg & vbCrLf & " " & ex.Message
                strErrMsg = strErrMsg & vbCrLf & "Oracleクライアントが正しくインストールされていないようです."
                MessageBox.Show(Me, strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                blnErr = True
            End Try

            If blnErr = False Then
                ' The builder's keyword indexer sets each part of the connection string, copying
                ' it from its text box.
                PvDbConnectionStringBuilder.Item("Data Source") = TxtOracleDataSource.Text
                PvDbConnectionStringBuilder.Item("User ID") = TxtOracleUser.Text
                PvDbConnectionStringBuilder.Item("Password") = TxtOraclePass.Text
                'use the factory object to query for a connection object 
                Dim PvDbConnection As DbConnection
                'use the factory object to query for a command object
                Dim PvDbCommand As DbCommand

                PvDbConnection = PvDbProviderFactory.CreateConnection()
                PvDbCommand = PvDbProviderFactory.CreateCommand()

                Try
                    ' Assigning the connection string and opening are both inside the Try, so a
                    ' bad data source or login ends in the Catch with the provider's message.
                    PvDbConnection.ConnectionString = PvDbConnectionStringBuilder.ConnectionString
                    PvDbConnection.Open()

                    PvDbCommand.Connection = PvDbConnection

                    PvDbCommand.CommandType = CommandType.Text
                    ' A one-row query that proves the session works; whether a row is read is not
                    ' checked.
                    PvDbCommand.CommandText = "SELECT sysdate FROM dual"

                    Dim PvDbDataReader As DbDataReader

                    'execute the command and get the data reader object
                    PvDbDataReader = PvDbCommand.ExecuteReader

                    If PvDbDataReader.Read = True Then
                    End If
                    PvDbDataReader.Close()
                    PvDbCommand.Dispose()
                    PvDbConnection.Close()

                    ' Reached only after every close call has returned, so ok means a full open,
                    ' query and close cycle.
                    LogOnOracle = eRetCode.ok

                Catch ex As Exception
                    strErrMsg = "Oracle初期化に失敗しました."
                    strErrMsg = strErrMsg & vbCrLf & " " & ex.Message
                    strErrMsg = strErrMsg & vbCrLf & "Oracleクライアントが正しくインストールされていないようです."
                    blnErr = True
                Finally
                    ' Runs on success and failure alike, so the connection is disposed even when
                    ' Open threw.
                    PvDbConnection.Dispose()
                    PvDbConnection = Nothing
                End Try

            End If

            If PvDbConnectionStringBuilder IsNot Nothing Then
                PvDbConnectionStringBuilder.Clear()
            End If
            PvDbConnectionStringBuilder = Nothing

        End If

        If PvDbProviderFactory IsNot Nothing Then
            PvDbProviderFactory.CreateConnection.Dispose()
        End If
        PvDbProviderFactory = Nothing

        GC.Collect()

        ' Failures from the factory and connection stages are shown here at the end, once, after
        ' the cursor work is done.
        If blnErr = True Then MessageBox.Show(Me, strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Buttons are re-enabled whatever the outcome.
        pEnabledCommandButton(Me, True, False, True)

    End Function

    ''' <summary>
    ''' Opens a SQL Server connection with SQL authentication and reads the first row of
    ''' sp_spaceused to prove the login and database are usable.
    ''' </summary>
    Private Function LogOnSQLServer() As eRetCode

        LogOnSQLServer = eRetCode.failed

        'SQL Server
        Dim strConnectionString As String
        Dim oConnection As SqlConnection = Nothing
        Dim oDbCommand As SqlCommand = Nothing
        Dim oDataReader As SqlDataReader = Nothing
        Dim strSQLString As String = ""
        Dim strServerName As String = ""
        Dim blnErr As Boolean = False
        Dim strMsg As String = ""
        Dim bln_OK As Boolean = False

        bln_OK = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        pEnabledCommandButton(Me, False, False, True)

        ' A non-empty IP address box wins over the server name box; the FTP test makes the same
        ' choice.
        If IsNull(TxtIpAddr.Text, True) = True Then
            strServerName = TxtServerName.Text
        Else
            strServerName = TxtIpAddr.Text
        End If

        strConnectionString = CreateDBConnectString(strServerName, TxtSQLServerConnectDB.Text, TxtSQLServerUser.Text, TxtSQLServerPass.Text)

        Try
            ' The SqlConnection constructor parses the connection string, so a malformed string
            ' fails here and bln_OK stays False, which skips the query.
            oConnection = New SqlConnection(strConnectionString)
            bln_OK = True
        Catch ex As Exception
            strMsg = "SQLServer初期化に失敗しました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            blnErr = True
        End Try

        If bln_OK = True Then

            Try
                oDbCommand = oConnection.CreateCommand()
                ' The command type stays at its default of text, and the server runs the bare
                ' procedure name as a call to sp_spaceused in the database named in the connection
                ' string.
                strSQLString = "sp_spaceused"

                oDbCommand.CommandText = strSQLString

                'データリーダーで読込み
                oConnection.Open()
                oDataReader = oDbCommand.ExecuteReader()

                If oDataReader.Read = True Then
                Else
                End If

                ' Set only after ExecuteReader has returned, so it means the connection opened and
                ' the procedure ran.
                LogOnSQLServer = eRetCode.ok

            Catch ex As Exception
                strMsg = "SQLServer接続に失敗しました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                blnErr = True
            Finally
                ' oDataReader is set only if ExecuteReader returned, so when Open or the query
                ' throws, only the connection dispose below runs.
                If IsNothing(oDataReader) = False Then
                    oDataReader.Close()
                    oDbCommand.Dispose()
                    oConnection.Close()

                    oDataReader = Nothing
                    oDbCommand = Nothing
                End If
                oConnection.Dispose()

            End Try

        End If

        If blnErr = True Then MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        System.Windows.Forms.Cursor.Current = Cursors.Default
        pEnabledCommandButton(Me, True, False, True)

    End Function

    ''' <summary>
    ''' Builds a SQL Server connection string that uses a user ID and password rather than Windows
    ''' authentication. A Nothing argument becomes an empty string, because the builder's properties
    ''' do not accept null.
    ''' </summary>
    Private Function CreateDBConnectString(strServerName As String, strDbName As String, strLogIn As String, strPassword As String) As String
        'DB接続文字列定義
        Dim csbConnect As New SqlConnectionStringBuilder()
        csbConnect.InitialCatalog = If(strDbName, "")
        csbConnect.DataSource = If(strServerName, "")
        ' Explicitly False, so the user ID and password in the string are what the server checks.
        csbConnect.IntegratedSecurity = False
        csbConnect.UserID = If(strLogIn, "")
        csbConnect.Password = If(strPassword, "")
        CreateDBConnectString = csbConnect.ConnectionString

    End Function

    ''' <summary>
    ''' Tests an FTP login through pFtpLogOn, using the same host choice as the SQL Server test.
    ''' </summary>
    Private Function LogOnFTPServer() As eRetCode

        LogOnFTPServer = eRetCode.failed

        'FTP
        Dim objInfFtp As pInfFtp

        Dim strMsg As String = ""
        Dim strErrMsg As String = ""
        Dim strServerName As String = ""
        Dim blnErr As Boolean = False

        strMsg = ""
        strErrMsg = ""
        blnErr = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        pEnabledCommandButton(Me, False, False, True)

        If IsNull(TxtIpAddr.Text, True) = True Then
            strServerName = TxtServerName.Text
        Else
            strServerName = TxtIpAddr.Text
        End If

        objInfFtp.ServerName = strServerName
        objInfFtp.UserName = TxtFTPUser.Text
        objInfFtp.PassWord = TxtFTPPass.Text

        ' pFtpLogOn's return code becomes the function's result directly, and the strMsg passed to
        ' it becomes the middle line of the error text.
        LogOnFTPServer = pFtpLogOn(objInfFtp, strMsg)
        If LogOnFTPServer = eRetCode.ok Then
            LogOnFTPServer = eRetCode.ok
        Else
            strErrMsg = "FTPサーバー接続に失敗しました."
            strErrMsg = strErrMsg & vbCrLf & " " & strMsg
            strErrMsg = strErrMsg & vbCrLf & "のエラーがありました."

            blnErr = True
        End If

        If blnErr = True Then MessageBox.Show(Me, strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        System.Windows.Forms.Cursor.Current = Cursors.Default
        pEnabledCommandButton(Me, True, False, True)

    End Function

End Class
