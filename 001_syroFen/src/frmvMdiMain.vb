Imports System.IO

Public Class frmvMdiMain

	Private Sub frmvMdiMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim inf As basServerWatcher.pinfServer = Nothing
		Dim strMsg As String = ""

		' Restores saved form settings; FormClosing saves them back with eSave.
		Call basServerWatcher.pGetSaveFormSetting(basServerWatcher.eGet.eGet, Me)

		'サーバー名
		LstServerName.Items.Clear()
		' Sits at index 0, ahead of every server name.
		LstServerName.Items.Add("<すべて>")
		For Each strFile As String In Directory.GetFiles(basServerWatcher.pGetPath2ServerInfo(), basServerWatcher.pFILE_HEADER_SERVERINFO & "*.txt")
			' Reset each pass so no field from the previous file carries over into this read.
			inf = Nothing
			inf.filename = strFile
			' Files that fail to load are skipped and strMsg is never shown.
			If basServerWatcher.pGetSaveServerInfo(basServerWatcher.eGet.eGet, inf, strMsg) <> basComm.retCode.faile Then
				LstServerName.Items.Add(inf.ServerName)
			End If
		Next

		Dim objLog As New frmvLog
		objLog.MdiParent = Me
		objLog.Show()
	End Sub

	Private Sub frmvMdiMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Call basServerWatcher.pGetSaveFormSetting(basServerWatcher.eGet.eSave, Me)
	End Sub
End Class
