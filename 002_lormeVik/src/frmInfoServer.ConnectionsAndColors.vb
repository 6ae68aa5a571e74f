' Tests whether the server described on this form answers over Oracle, SQL Server, FTP and SNMP,
' colours its check boxes by state, and opens a colour picker for a label. The Oracle, SQL Server
' and FTP tests read their settings from the form's text boxes. While they run they show a wait
' cursor and call basCommForm.pEnabledCommandButton to disable the command buttons, then restore
' both and report failure in a message box. All four tests return a basComm.eRetCode. The shared
' ReceiveData and SendData overloads move text over a NetworkStream, each shorter overload filling
' in a default and passing on to the fullest one.
Imports Oracle.ManagedDataAccess.Client

Partial Public Class frmInfoServer
    Inherits System.Windows.Forms.Form

#Region "プロパティー"

#End Region

#Region "Functionｸﾞﾙｰﾌﾟ"

#Region "DBへの接続"
    ''' <summary>
    ''' Opens the Oracle database named in TxtOracleDataSource with the user and password boxes, and
    ''' returns ok only when the connection opens and a one-row test query runs. A failure at any
    ''' stage sets blnErr and leaves its text in strMessage; the return stays failed.
    ''' </summary>
    Private Function LogOnOracle() As basComm.eRetCode
        LogOnOracle = basComm.eRetCode.failed
        Dim dbProviderFactory As System.Data.Common.DbProviderFactory = Nothing
        Dim dbConnectionStringBuilder As System.Data.Common.DbConnectionStringBuilder = Nothing
        Dim strMessage As String = ""
        ' blnErr gates every later stage, so once a step fails, the steps after it are skipped.
        Dim blnErr As Boolean = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        basCommForm.pEnabledCommandButton(Me, False, False, True)

        Try
            ' The provider is looked up by its invariant name through DbProviderFactories, so it
            ' must be registered with the runtime. A lookup failure is only recorded here and is
            ' reported near the end.
            dbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("Oracle.DataAccess.Client")
        Catch ex As Exception
            strMessage = "Oracle初期化に失敗しました."
            strMessage = strMessage & vbNewLine & " " & ex.Message
            strMessage = strMessage & vbNewLine & "Oracleクライアントが正しくインストールされていないようです."
            blnErr = True
        End Try
        If blnErr = False Then
            Try
                dbConnectionStringBuilder = dbProviderFactory.CreateConnectionStringBuilder()
            Catch ex As Exception
                strMessage = "Oracle初期化に失敗しました."
                strMessage = strMessage & vbNewLine & " " & ex.Message
                strMessage = strMessage & vbNewLine & "Oracleクライアントが正しくインストールされていないようです."
                MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                blnErr = True
            End Try

            If blnErr = False Then
                ' The box values are copied as typed and nothing is checked before Open, so empty
                ' or wrong values surface as an exception from Open and land in the catch below.
                dbConnectionStringBuilder("Data Source") = TxtOracleDataSource.Text
                dbConnectionStringBuilder("User ID") = TxtOracleUser.Text
                dbConnectionStringBuilder("Password") = TxtOraclePass.Text
                ' The connection and the command come from the same factory, so both belong to the
                ' provider found above.
                Dim dbConnection As System.Data.Common.DbConnection = dbProviderFactory.CreateConnection()
                Dim dbCommand As System.Data.Common.DbCommand = dbProviderFactory.CreateCommand()
                Try
                    'DB接続
                    dbConnection.ConnectionString = dbConnectionStringBuilder.ConnectionString
                    dbConnection.Open()
                    dbCommand.Connection = dbConnection

                    dbCommand.CommandType = CommandType.Text
                    ' dual holds one row in Oracle, so this query proves the session works without
                    ' touching application tables; the value read is not used.
                    dbCommand.CommandText = "SELECT sysdate FROM dual"
                    Dim dbDataReader As System.Data.Common.DbDataReader = dbCommand.ExecuteReader()
                    If dbDataReader.Read() Then

                    End If
                    dbDataReader.Close()
                    dbCommand.Dispose()
                    dbConnection.Close()
                    ' Reached only if Open and ExecuteReader both succeeded; an exception anywhere
                    ' above skips this, so the result stays failed.
                    LogOnOracle = basComm.eRetCode.ok

                Catch ex As Exception
                    strMessage = "Oracle初期化に失敗しました."
                    strMessage = strMessage & vbNewLine & " " & ex.Message
                    strMessage = strMessage & vbNewLine & "Oracleクライアントが正しくインストールされていないようです."
                    blnErr = True
                Finally
                    ' Runs on success and failure alike, so the connection is released even when
                    ' Open threw.
                    dbConnection.Dispose()
                    dbConnection = Nothing
                End Try
            End If
            dbConnectionStringBuilder.Clear()
            dbConnectionStringBuilder = Nothing
        End If

        If dbProviderFactory IsNot Nothing Then
            dbProviderFactory.CreateConnection.Dispose()
        End If
        dbProviderFactory = Nothing
        GC.Collect()

        ' The stored message is shown after cleanup but before the cursor and buttons are
        ' restored.
        If blnErr = True Then
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Re-enables the command buttons that were disabled at the start, passing True where the
        ' start passed False.
        basCommForm.pEnabledCommandButton(Me, True, False, True)
    End Function
    ''' <summary>
    ''' Checks that SQL Server accepts a login by running the sp_spaceused system procedure on the
    ''' database named in TxtSQLServerConnectDB. ok means the procedure ran, whatever rows it
    ''' returned.
    ''' </summary>
    Private Function TestSQLServer() As basComm.eRetCode
        TestSQLServer = basComm.eRetCode.failed

        Dim strConnect As String = ""
        Dim objDBConnect As SqlClient.SqlConnection = Nothing
        Dim objDBCommand As SqlClient.SqlCommand = Nothing
        Dim objDBDataReader As SqlClient.SqlDataReader = Nothing
        Dim strSQL As String = ""
        Dim strMessage As String = ""
        Dim blnOK As Boolean = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        basCommForm.pEnabledCommandButton(Me, False, False, True)

        Dim strServerName As String = ""
        ' basComm.IsNull decides whether the IP box counts as empty. When it does, the display
        ' name is used as the host, so either field may carry the server address.
        If basComm.IsNull(Me.TxtIpAddr.Text, True) = True Then
            strServerName = Me.TxtDisplayName.Text
        Else
            strServerName = Me.TxtIpAddr.Text
        End If
        ' The port text is converted with basComm.pIn2Number and cast to Int32 before being placed
        ' after the host, separated by a comma.
        strConnect = SQLServerCreateDBConnectString(strServerName, Me.TxtSQLServerConnectDB.Text,
                                                    Me.TxtSQLServerUser.Text, Me.TxtSQLServerPass.Text, CType(basComm.pIn2Number(Me.TxtSQLServerPort.Text), Int32))
        Try
            ' Constructing SqlConnection parses the connection string, so a malformed string fails
            ' here, before any network traffic.
            objDBConnect = New SqlClient.SqlConnection(strConnect)
            blnOK = True
        Catch ex As Exception
            strMessage = "SQLServer.接続に失敗しました."
            strMessage = strMessage & vbNewLine & " " & ex.Message
            strMessage = strMessage & vbNewLine & "のエラーがありました."
            blnOK = False
        End Try

        If blnOK = True Then
            'コマンドの作成
            Try
                objDBCommand = objDBConnect.CreateCommand
                strSQL = "sp_spaceused"
                objDBCommand.CommandText = strSQL

                ' The connection is opened only after the command is prepared. Open and
                ' ExecuteReader share this Try, so login errors and query errors both give the
                ' command-failure message.
                objDBConnect.Open()
                objDBDataReader = objDBCommand.ExecuteReader()
                If objDBDataReader.Read Then
                Else
                End If
                ' The Read result is ignored; success only requires that ExecuteReader returned.
                TestSQLServer = basComm.eRetCode.ok
            Catch ex As Exception
                strMessage = "SQLServer.コマンド実行に失敗しました."
                strMessage = strMessage & vbNewLine & " " & ex.Message
                strMessage = strMessage & vbNewLine & "のエラーがありました."
                blnOK = False
            Finally

                ' The reader is non-Nothing only when ExecuteReader succeeded. So if Open or
                ' ExecuteReader throws, this block disposes only the connection.
                If Not IsNothing(objDBDataReader) Then
                    objDBDataReader.Close()
                    objDBCommand.Dispose()
                    objDBConnect.Close()
                    objDBDataReader = Nothing
                    objDBCommand = Nothing
                End If
                objDBConnect.Dispose()
            End Try
        End If

        ' blnOK is False after either the construction failure or the command failure, and
        ' strMessage holds the text of whichever happened.
        If blnOK = False Then
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        basCommForm.pEnabledCommandButton(Me, True, False, True)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Function
#Region "SQL文作成関数"
    ''' <summary>
    ''' Builds a SQL Server connection string that uses SQL authentication. For server "srv01",
    ''' database "master", login "app", password "pw" and port 1433, the result is "Initial Catalog
    ''' =master;Data Source = srv01,1433;Integrated Security = False;User ID=app;Password='pw'". The
    ''' password is wrapped in single quotes; the other values are inserted unquoted.
    ''' </summary>
    Private Function SQLServerCreateDBConnectString(strServerName As String, strDbName As String, strLogIn As String, strPassword As String,
                                                   intPort As Int32) As String
        '//■DB接続文字列を作成する
        Dim strConnectString As String = ""

        strConnectString = "Initial Catalog =" & strDbName
        strConnectString = strConnectString & ";Data Source = " & strServerName & "," & intPort.ToString
        strConnectString = strConnectString & ";Integrated Security = False"
        strConnectString = strConnectString & ";User ID=" & strLogIn
        strConnectString = strConnectString & ";Password='" & strPassword & "'"

        SQLServerCreateDBConnectString = strConnectString
    End Function
#End Region
#End Region

#Region "FTPへの接続"
    ''' <summary>
    ''' Tries an FTP login to the form's server with the FTP user and password boxes by delegating
    ''' to basFTP.pFtpLogOn. On failure, the text left in strMessage after the call is wrapped into
    ''' the message box.
    ''' </summary>
    Private Function LogOnFTPServer() As basComm.eRetCode
        LogOnFTPServer = basComm.eRetCode.failed
        Dim info As New basFTP.pInfFtp
        Dim strMessage As String = ""
        Dim strErrMessage As String = ""
        Dim strServerName As String = ""
        Dim blnErr As Boolean = False

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        basCommForm.pEnabledCommandButton(Me, False, False, True)

        If basComm.IsNull(Me.TxtIpAddr.Text, True) = True Then
            strServerName = Me.TxtDisplayName.Text
        Else
            strServerName = Me.TxtIpAddr.Text
        End If
        ' pInfFtp carries the host and credentials to pFtpLogOn; the host follows the same
        ' IP-or-display-name choice as the SQL Server test.
        info.ServerName = strServerName
        info.UserName = Me.TxtFTPUser.Text
        info.PassWord = Me.TxtFTPPass.Text

        ' The code from pFtpLogOn is assigned directly, so any code other than ok is passed back
        ' to the caller unchanged.
        LogOnFTPServer = basFTP.pFtpLogOn(info, strMessage)
        If LogOnFTPServer = basComm.eRetCode.ok Then

            LogOnFTPServer = basComm.eRetCode.ok
        Else
            strErrMessage = "FTPサーバー接続に失敗しました."
            strErrMessage = strErrMessage & vbNewLine & " " & strMessage
            strErrMessage = strErrMessage & vbNewLine & "のエラーがありました."
            blnErr = True
        End If

        If blnErr = True Then
            MessageBox.Show(Me, strErrMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        basCommForm.pEnabledCommandButton(Me, True, False, True)
    End Function
#End Region

#End Region

#Region "Handle"

    ''' <summary>
    ''' Each CheckedChanged handler in this region follows one pattern: a checked box is painted
    ''' LightGreen and an unchecked box takes the form's current BackColor, so after each change the
    ''' colour matches the Checked state.
    ''' </summary>
    Private Sub ChkOutOfWeekAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekAll.CheckedChanged
        If Me.ChkOutOfWeekAll.Checked = False Then
            Me.ChkOutOfWeekAll.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekAll.BackColor = Color.LightGreen
        End If

    End Sub

    Private Sub ChkOutOfWeekMo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekMo.CheckedChanged
        If Me.ChkOutOfWeekMo.Checked = False Then
            Me.ChkOutOfWeekMo.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekMo.BackColor = Color.LightGreen
        End If

    End Sub

    Private Sub ChkOutOfWeekTu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekTu.CheckedChanged
        If Me.ChkOutOfWeekTu.Checked = False Then
            Me.ChkOutOfWeekTu.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekTu.BackColor = Color.LightGreen
        End If

    End Sub


    Private Sub ChkOutOfWeekWe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekWe.CheckedChanged
        If Me.ChkOutOfWeekWe.Checked = False Then
            Me.ChkOutOfWeekWe.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekWe.BackColor = Color.LightGreen
        End If

    End Sub

    Private Sub ChkOutOfWeekTh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekTh.CheckedChanged
        If Me.ChkOutOfWeekTh.Checked = False Then
            Me.ChkOutOfWeekTh.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekTh.BackColor = Color.LightGreen
        End If

    End Sub

    Private Sub ChkOutOfWeekFr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekFr.CheckedChanged
        If Me.ChkOutOfWeekFr.Checked = False Then
            Me.ChkOutOfWeekFr.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekFr.BackColor = Color.LightGreen
        End If

    End Sub

    Private Sub ChkOutOfWeekSa_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekSa.CheckedChanged
        If Me.ChkOutOfWeekSa.Checked = False Then
            Me.ChkOutOfWeekSa.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekSa.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekSu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutOfWeekSu.CheckedChanged
        If Me.ChkOutOfWeekSu.Checked = False Then
            Me.ChkOutOfWeekSu.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekSu.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' The AllTime boxes use the same colouring, keyed only to their own state; none of these
    ''' handlers changes another control.
    ''' </summary>
    Private Sub ChkOutOfWeekMoAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekMoAllTime.CheckedChanged
        If Me.ChkOutOfWeekMoAllTime.Checked = False Then
            Me.ChkOutOfWeekMoAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekMoAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekTuAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekTuAllTime.CheckedChanged
        If Me.ChkOutOfWeekTuAllTime.Checked = False Then
            Me.ChkOutOfWeekTuAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekTuAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekWeAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekWeAllTime.CheckedChanged
        If Me.ChkOutOfWeekWeAllTime.Checked = False Then
            Me.ChkOutOfWeekWeAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekWeAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekThAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekThAllTime.CheckedChanged
        If Me.ChkOutOfWeekThAllTime.Checked = False Then
            Me.ChkOutOfWeekThAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekThAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekFrAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekFrAllTime.CheckedChanged
        If Me.ChkOutOfWeekFrAllTime.Checked = False Then
            Me.ChkOutOfWeekFrAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekFrAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekSaAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekSaAllTime.CheckedChanged
        If Me.ChkOutOfWeekSaAllTime.Checked = False Then
            Me.ChkOutOfWeekSaAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekSaAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfWeekSuAllTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfWeekSuAllTime.CheckedChanged
        If Me.ChkOutOfWeekSuAllTime.Checked = False Then
            Me.ChkOutOfWeekSuAllTime.BackColor = Me.BackColor
        Else
            Me.ChkOutOfWeekSuAllTime.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfFileShare_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfFileShare.CheckedChanged
        If Me.ChkOutOfFileShare.Checked = False Then
            Me.ChkOutOfFileShare.BackColor = Me.BackColor
        Else
            Me.ChkOutOfFileShare.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfFTP_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfFTP.CheckedChanged
        If Me.ChkOutOfFTP.Checked = False Then
            Me.ChkOutOfFTP.BackColor = Me.BackColor
        Else
            Me.ChkOutOfFTP.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfHTTP_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfHTTP.CheckedChanged
        If Me.ChkOutOfHTTP.Checked = False Then
            Me.ChkOutOfHTTP.BackColor = Me.BackColor
        Else
            Me.ChkOutOfHTTP.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfPING_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfPING.CheckedChanged
        If Me.ChkOutOfPING.Checked = False Then
            Me.ChkOutOfPING.BackColor = Me.BackColor
        Else
            Me.ChkOutOfPING.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfRDP_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfRDP.CheckedChanged
        If Me.ChkOutOfRDP.Checked = False Then
            Me.ChkOutOfRDP.BackColor = Me.BackColor
        Else
            Me.ChkOutOfRDP.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfPOP3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfPOP3.CheckedChanged
        If Me.ChkOutOfPOP3.Checked = False Then
            Me.ChkOutOfPOP3.BackColor = Me.BackColor
        Else
            Me.ChkOutOfPOP3.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfSMTP_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfSMTP.CheckedChanged
        If Me.ChkOutOfSMTP.Checked = False Then
            Me.ChkOutOfSMTP.BackColor = Me.BackColor
        Else
            Me.ChkOutOfSMTP.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfOracle_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfOracle.CheckedChanged
        If Me.ChkOutOfOracle.Checked = False Then
            Me.ChkOutOfOracle.BackColor = Me.BackColor
        Else
            Me.ChkOutOfOracle.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfSQLServer_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfSQLServer.CheckedChanged
        If Me.ChkOutOfSQLServer.Checked = False Then
            Me.ChkOutOfSQLServer.BackColor = Me.BackColor
        Else
            Me.ChkOutOfSQLServer.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfMySQL_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfMySQL.CheckedChanged
        If Me.ChkOutOfMySQL.Checked = False Then
            Me.ChkOutOfMySQL.BackColor = Me.BackColor
        Else
            Me.ChkOutOfMySQL.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfPostgre_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfPostgre.CheckedChanged
        If Me.ChkOutOfPostgre.Checked = False Then
            Me.ChkOutOfPostgre.BackColor = Me.BackColor
        Else
            Me.ChkOutOfPostgre.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfEventLog_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfEventLog.CheckedChanged
        If Me.ChkOutOfEventLog.Checked = False Then
            Me.ChkOutOfEventLog.BackColor = Me.BackColor
        Else
            Me.ChkOutOfEventLog.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfCPU_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfCPU.CheckedChanged
        If Me.ChkOutOfCPU.Checked = False Then
            Me.ChkOutOfCPU.BackColor = Me.BackColor
        Else
            Me.ChkOutOfCPU.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkOutOfDisk_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutOfDisk.CheckedChanged
        If Me.ChkOutOfDisk.Checked = False Then
            Me.ChkOutOfDisk.BackColor = Me.BackColor
        Else
            Me.ChkOutOfDisk.BackColor = Color.LightGreen
        End If
    End Sub

    Private Sub ChkStopWatch_CheckedChanged(sender As Object, e As EventArgs) Handles ChkStopWatch.CheckedChanged
        If Me.ChkStopWatch.Checked = False Then
            Me.ChkStopWatch.BackColor = Me.BackColor
        Else
            Me.ChkStopWatch.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Only the box colour changes here; this handler does not alter how the password boxes display
    ''' their text.
    ''' </summary>
    Private Sub chkPassDisplay_CheckedChanged(sender As Object, e As EventArgs) Handles chkPassDisplay.CheckedChanged
        If Me.chkPassDisplay.Checked = False Then
            Me.chkPassDisplay.BackColor = Me.BackColor
        Else
            Me.chkPassDisplay.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Opens frmColor modally to edit the label's colours, exchanging them through the shared
    ''' basServerWatcher.pobjColorFore and pobjColorBack fields. The fields are primed with the
    ''' current colours before the dialog opens, so if the dialog leaves them unchanged, the label
    ''' keeps its colours.
    ''' </summary>
    Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
        Dim frm As New frmColor
        basServerWatcher.pobjColorFore = lblColor.ForeColor
        basServerWatcher.pobjColorBack = lblColor.BackColor
        frm.lblActiveColor.ForeColor = lblColor.ForeColor
        frm.lblActiveColor.BackColor = lblColor.BackColor

        ' This form is hidden while the modal dialog is up and shown again once it closes.
        Me.Visible = False
        frm.ShowDialog()
        frm.Dispose()

        ' Read back after the dialog is disposed, so the values come from the shared fields, not
        ' from the dialog's controls.
        Me.lblColor.ForeColor = basServerWatcher.pobjColorFore
        Me.lblColor.BackColor = basServerWatcher.pobjColorBack
        Me.Visible = True
        ' DoEvents lets the form repaint after becoming visible, before Activate and Focus return
        ' input to it.
        Application.DoEvents()
        Me.Activate()
        Me.Focus()
    End Sub


#End Region

#Region "SNMP"
    ''' <summary>
    ''' Sends an SNMP v2c GetBulk request to the address in TxtIpAddr using the community in
    ''' txtCommunityNm. Returns ok when the agent replies with at least one variable binding;
    ''' nothing from the reply is kept, only the count matters.
    ''' </summary>
    Private Function GetSNMP() As basComm.eRetCode
        GetSNMP = basComm.eRetCode.failed

        Dim strServerName As String = Me.TxtIpAddr.Text.Trim
        Dim strCommunity As String = Me.txtCommunityNm.Text.Trim
        Dim strTargetOID As String = ""
        Dim value As SnmpSharpNet.Vb
        Dim strMessage As String = ""

        Dim intLength As Integer = 0
        ' IPAddress.Parse runs before the Try, so the IP box must hold a literal address; a host
        ' name or blank box throws to the caller instead of showing the message. The target uses
        ' port 161, a 2000 ms timeout and one retry.
        Dim target As SnmpSharpNet.UdpTarget = New SnmpSharpNet.UdpTarget(Net.IPAddress.Parse(strServerName), 161, 2000, 1)
        Dim param As SnmpSharpNet.AgentParameters = New SnmpSharpNet.AgentParameters(New SnmpSharpNet.OctetString(strCommunity))
        ' GetBulk exists only from SNMP v2c on, so the version must stay Ver2 for this PDU type.
        param.Version = SnmpSharpNet.SnmpVersion.Ver2

        'MIBのOID「1.3.6.1.2.1.1.1.0」をGetBulk送信
        Dim lstTargetOID As New List(Of String)
        lstTargetOID.Add("1.3.6.1.2.1.1.1.0")

        Try
            For Each strTargetOID In lstTargetOID
                Console.WriteLine("=== " & strTargetOID & " ===")

                Dim oid = New SnmpSharpNet.Oid(strTargetOID)
                ' CREATE PDU
                Dim pdu As SnmpSharpNet.Pdu = New SnmpSharpNet.Pdu(SnmpSharpNet.PduType.GetBulk)
                ' With no non-repeaters and up to 50 repetitions, the agent may return up to 50
                ' bindings that follow the requested OID in order, rather than only the one named.
                pdu.NonRepeaters = 0
                pdu.MaxRepetitions = 50
                'Set the target OID
                pdu.VbList.Add(oid)

                'SEND PACKET AND WAIT FOR RESPONSE
                Dim response As SnmpSharpNet.SnmpV2Packet = CType(target.Request(pdu, param), SnmpSharpNet.SnmpV2Packet)

                'RESPONSE CHECKING
                If response IsNot Nothing Then
                    ' Bindings are counted across every OID in the list; a Nothing response adds
                    ' nothing to the count.
                    For Each value In response.Pdu.VbList

                        intLength = intLength + 1

                    Next
                Else
                End If
            Next
            target.Close()

            ' Zero bindings in total leaves the result failed without any message; only exceptions
            ' are reported to the user.
            If intLength = 0 Then
            Else
                GetSNMP = basComm.eRetCode.ok
            End If
        Catch ex As Exception
            strMessage = "GetSNMP.でエラーがありました."
            strMessage = strMessage & vbNewLine & " " & ex.Message
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            ' The target is closed on both paths, because the Try covers the requests but not the
            ' target's creation.
            target.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads a text reply from a line-based server. Raw bytes accumulate and the whole buffer is
    ''' re-decoded after each read, so a multibyte character split across reads decodes once both
    ''' halves are present. A single-line read ends when no data is pending and the text ends in
    ''' CRLF. A multi-line read ends on CRLF "." CRLF, unless the reply starts with "-ERR", which is
    ''' then handled as single-line. For example, "+OK 2" CRLF alone keeps a multi-line read
    ''' waiting.
    ''' </summary>
    Private Shared Function ReceiveData(ByVal stream As Net.Sockets.NetworkStream, ByVal multiLines As Boolean, ByVal bufferSize As Integer, ByVal enc As System.Text.Encoding) As String
        Dim data(bufferSize - 1) As Byte
        Dim recbyte As Integer
        Dim msg As String = ""
        Dim msgStream As New IO.MemoryStream
        Dim cnt As Double = 0
        Do
            ' Read blocks until bytes arrive; a closed peer yields 0 bytes each time, which adds
            ' nothing to the buffer.
            recbyte = stream.Read(data, 0, data.Length)
            msgStream.Write(data, 0, recbyte)
            msg = enc.GetString(msgStream.ToArray)
            cnt += 1
            ' The pass counter caps the loop at 100000 reads. Past that, the reply text is
            ' replaced by a fixed marker string, which does not start with "-ERR" and so is
            ' returned rather than thrown.
            If cnt > 100000 Then
                msg = "ERR@ERR@ERR@ERR"
                Exit Do
            End If
        Loop While stream.DataAvailable OrElse Not ((multiLines AndAlso Not msg.StartsWith("-ERR")) OrElse msg.EndsWith(vbNewLine)) OrElse (multiLines AndAlso Not msg.StartsWith("-ERR") AndAlso Not msg.EndsWith(vbNewLine & "." & vbNewLine))
        msgStream.Close()
        ' A reply starting with "-ERR" becomes an ApplicationException after the memory stream is
        ' closed, so callers see server errors only as exceptions, never as a returned string.
        If msg.StartsWith("-ERR") Then
            Throw New ApplicationException("Received Error")
        End If
        ' Each reply is echoed to the console with an "S: " prefix, matching the "C: " prefix
        ' SendData uses.
        Console.Write("S: " & msg)
        Return msg
    End Function
    Private Shared Function ReceiveData(ByVal stream As Net.Sockets.NetworkStream, ByVal multiLines As Boolean, ByVal bufferSize As Integer) As String
        ' Defaults the decoding to code page 50220 through Encoding.GetEncoding.
        Return ReceiveData(stream, multiLines, bufferSize, System.Text.Encoding.GetEncoding(50220))
    End Function
    Private Shared Function ReceiveData(ByVal stream As Net.Sockets.NetworkStream, ByVal multiLines As Boolean) As String
        ' Defaults the read buffer to 256 bytes; this only limits how much each Read can take, not
        ' the reply length.
        Return ReceiveData(stream, multiLines, 256)
    End Function
    Private Shared Function ReceiveData(ByVal stream As Net.Sockets.NetworkStream) As String
        ' Single-line read, for replies that end at their first CRLF.
        Return ReceiveData(stream, False)
    End Function

#End Region

#Region "SendData"
    ''' <summary>SMTPサーバーにデータを送信する関数</summary>
    ''' <param name="stream">送信に使用するStream</param>
    ''' <param name="msg">送信する文字列</param>
    ''' <param name="enc">文字列をbyte配列に変換するのに使用するEncoding</param>
    Private Shared Sub SendData(ByVal stream As Net.Sockets.NetworkStream, ByVal msg As String, ByVal enc As System.Text.Encoding)
        ' The message is sent as given with no line ending added, so callers must include CRLF
        ' themselves.
        Dim sendBytes As Byte() = enc.GetBytes(msg)
        stream.Write(sendBytes, 0, sendBytes.Length)
        Console.Write("C: " & msg)
    End Sub
    ''' <summary>SMTPサーバーにデータを送信する関数</summary>
    ''' <param name="stream">送信に使用するStream</param>
    ''' <param name="msg">送信する文字列</param>
    Private Shared Sub SendData(ByVal stream As Net.Sockets.NetworkStream, ByVal msg As String)
        ' Encoding.ASCII turns each non-ASCII character into "?", so this overload suits only
        ' plain ASCII commands.
        SendData(stream, msg, System.Text.Encoding.ASCII)
    End Sub
#End Region

End Class
