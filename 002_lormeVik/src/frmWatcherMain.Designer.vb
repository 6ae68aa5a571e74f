<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWatcherMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWatcherMain))
    Me.lstLog = New System.Windows.Forms.ListBox()
    Me.Spread = New System.Windows.Forms.DataGridView()
    Me.objPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.objPopUpEdit = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenu = New System.Windows.Forms.MenuStrip()
    Me.objMenuTop1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuServerAdd = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuServerEdit = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuServerIMPEXP = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuKUGI1 = New System.Windows.Forms.ToolStripSeparator()
    Me.objMenuServerDel = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuKUGI2 = New System.Windows.Forms.ToolStripSeparator()
    Me.objMenuOpenAppFolder = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuViewer = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuKUGI3 = New System.Windows.Forms.ToolStripSeparator()
    Me.objMenuMin = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuEnd = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuTop2 = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuKanshi = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuAutoRun = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuSystem = New System.Windows.Forms.ToolStripMenuItem()
    Me.objMenuStartUp = New System.Windows.Forms.ToolStripMenuItem()
    Me.lblTime = New System.Windows.Forms.Label()
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.CmdStart = New System.Windows.Forms.Button()
    Me.CmdTest = New System.Windows.Forms.Button()
    Me.LstErr = New System.Windows.Forms.ListBox()
    Me.objStatus = New System.Windows.Forms.StatusStrip()
    Me.objStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.lblNextTime = New System.Windows.Forms.Label()
    Me.lblRun = New System.Windows.Forms.Label()
    Me.lblNum = New System.Windows.Forms.Label()
    Me.lblSpreadNum = New System.Windows.Forms.Label()
    Me.lblThreadNum = New System.Windows.Forms.Label()
    Me.lblRecoverTime = New System.Windows.Forms.Label()
    Me.lblMessage = New System.Windows.Forms.Label()
    Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.lblSendOk = New System.Windows.Forms.Label()
    Me.lblSendErr = New System.Windows.Forms.Label()
    Me.lblPrevTime = New System.Windows.Forms.Label()
    Me.lblIntervalMinute = New System.Windows.Forms.Label()
    CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.objPopUp.SuspendLayout()
    Me.objMenu.SuspendLayout()
    Me.objStatus.SuspendLayout()
    Me.SuspendLayout()
    '
    'lstLog
    '
    Me.lstLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.lstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lstLog.FormattingEnabled = True
    Me.lstLog.Location = New System.Drawing.Point(5, 281)
    Me.lstLog.Name = "lstLog"
    Me.lstLog.Size = New System.Drawing.Size(454, 121)
    Me.lstLog.TabIndex = 0
    '
    'Spread
    '
    Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.Spread.ContextMenuStrip = Me.objPopUp
    Me.Spread.Location = New System.Drawing.Point(5, 28)
    Me.Spread.Name = "Spread"
    Me.Spread.RowTemplate.Height = 21
    Me.Spread.Size = New System.Drawing.Size(964, 247)
    Me.Spread.TabIndex = 1
    '
    'objPopUp
    '
    Me.objPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objPopUpEdit})
    Me.objPopUp.Name = "objPopUp"
    Me.objPopUp.Size = New System.Drawing.Size(159, 26)
    '
    'objPopUpEdit
    '
    Me.objPopUpEdit.Name = "objPopUpEdit"
    Me.objPopUpEdit.Size = New System.Drawing.Size(158, 22)
    Me.objPopUpEdit.Text = "サーバー設定変更"
    '
    'objMenu
    '
    Me.objMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuTop1, Me.objMenuTop2})
    Me.objMenu.Location = New System.Drawing.Point(0, 0)
    Me.objMenu.Name = "objMenu"
    Me.objMenu.Size = New System.Drawing.Size(974, 24)
    Me.objMenu.TabIndex = 2
    Me.objMenu.Text = "MenuStrip1"
    '
    'objMenuTop1
    '
    Me.objMenuTop1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuServerAdd, Me.objMenuServerEdit, Me.objMenuServerIMPEXP, Me.objMenuKUGI1, Me.objMenuServerDel, Me.objMenuKUGI2, Me.objMenuOpenAppFolder, Me.objMenuViewer, Me.objMenuKUGI3, Me.objMenuMin, Me.objMenuEnd})
    Me.objMenuTop1.Name = "objMenuTop1"
    Me.objMenuTop1.Size = New System.Drawing.Size(43, 20)
    Me.objMenuTop1.Text = "編集"
    '
    'objMenuServerAdd
    '
    Me.objMenuServerAdd.Name = "objMenuServerAdd"
    Me.objMenuServerAdd.Size = New System.Drawing.Size(235, 22)
    Me.objMenuServerAdd.Text = "監視対象サーバー情報の追加"
    '
    'objMenuServerEdit
    '
    Me.objMenuServerEdit.Name = "objMenuServerEdit"
    Me.objMenuServerEdit.Size = New System.Drawing.Size(235, 22)
    Me.objMenuServerEdit.Text = "監視対象サーバー情報の変更"
    '
    'objMenuServerIMPEXP
    '
    Me.objMenuServerIMPEXP.Name = "objMenuServerIMPEXP"
    Me.objMenuServerIMPEXP.Size = New System.Drawing.Size(235, 22)
    Me.objMenuServerIMPEXP.Text = "監視定義のインポート・エクスポート"
    '
    'objMenuKUGI1
    '
    Me.objMenuKUGI1.Name = "objMenuKUGI1"
    Me.objMenuKUGI1.Size = New System.Drawing.Size(232, 6)
    '
    'objMenuServerDel
    '
    Me.objMenuServerDel.Name = "objMenuServerDel"
    Me.objMenuServerDel.Size = New System.Drawing.Size(235, 22)
    Me.objMenuServerDel.Text = "監視対象サーバー情報の削除"
    '
    'objMenuKUGI2
    '
    Me.objMenuKUGI2.Name = "objMenuKUGI2"
    Me.objMenuKUGI2.Size = New System.Drawing.Size(232, 6)
    '
    'objMenuOpenAppFolder
    '
    Me.objMenuOpenAppFolder.Name = "objMenuOpenAppFolder"
    Me.objMenuOpenAppFolder.Size = New System.Drawing.Size(235, 22)
    Me.objMenuOpenAppFolder.Text = "アプリフォルダを開く"
    '
    'objMenuViewer
    '
    Me.objMenuViewer.Name = "objMenuViewer"
    Me.objMenuViewer.Size = New System.Drawing.Size(235, 22)
    Me.objMenuViewer.Text = "ログ・ビューア"
    '
    'objMenuKUGI3
    '
    Me.objMenuKUGI3.Name = "objMenuKUGI3"
    Me.objMenuKUGI3.Size = New System.Drawing.Size(232, 6)
    '
    'objMenuMin
    '
    Me.objMenuMin.Name = "objMenuMin"
    Me.objMenuMin.Size = New System.Drawing.Size(235, 22)
    Me.objMenuMin.Text = "最小化"
    '
    'objMenuEnd
    '
    Me.objMenuEnd.Name = "objMenuEnd"
    Me.objMenuEnd.Size = New System.Drawing.Size(235, 22)
    Me.objMenuEnd.Text = "終了"
    '
    'objMenuTop2
    '
    Me.objMenuTop2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuKanshi, Me.objMenuAutoRun, Me.objMenuSystem, Me.objMenuStartUp})
    Me.objMenuTop2.Name = "objMenuTop2"
    Me.objMenuTop2.Size = New System.Drawing.Size(43, 20)
    Me.objMenuTop2.Text = "監視"
    '
    'objMenuKanshi
    '
    Me.objMenuKanshi.Name = "objMenuKanshi"
    Me.objMenuKanshi.Size = New System.Drawing.Size(186, 22)
    Me.objMenuKanshi.Text = "監視開始"
    '
    'objMenuAutoRun
    '
    Me.objMenuAutoRun.Name = "objMenuAutoRun"
    Me.objMenuAutoRun.Size = New System.Drawing.Size(186, 22)
    Me.objMenuAutoRun.Text = "起動時に自動実行する"
    '
    'objMenuSystem
    '
    Me.objMenuSystem.Name = "objMenuSystem"
    Me.objMenuSystem.Size = New System.Drawing.Size(186, 22)
    Me.objMenuSystem.Text = "環境設定"
    '
    'objMenuStartUp
    '
    Me.objMenuStartUp.CheckOnClick = True
    Me.objMenuStartUp.Name = "objMenuStartUp"
    Me.objMenuStartUp.Size = New System.Drawing.Size(186, 22)
    Me.objMenuStartUp.Text = "スタートアップに登録"
    '
    'lblTime
    '
    Me.lblTime.BackColor = System.Drawing.Color.Navy
    Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblTime.ForeColor = System.Drawing.Color.White
    Me.lblTime.Location = New System.Drawing.Point(180, 3)
    Me.lblTime.Name = "lblTime"
    Me.lblTime.Size = New System.Drawing.Size(65, 19)
    Me.lblTime.TabIndex = 3
    Me.lblTime.Text = "hh:mm"
    Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblTime, "現在時刻")
    '
    'Timer1
    '
    Me.Timer1.Enabled = True
    Me.Timer1.Interval = 500
    '
    'CmdStart
    '
    Me.CmdStart.Location = New System.Drawing.Point(643, 3)
    Me.CmdStart.Name = "CmdStart"
    Me.CmdStart.Size = New System.Drawing.Size(75, 19)
    Me.CmdStart.TabIndex = 4
    Me.CmdStart.Text = "手動処理"
    Me.CmdStart.UseVisualStyleBackColor = True
    '
    'CmdTest
    '
    Me.CmdTest.Location = New System.Drawing.Point(724, 3)
    Me.CmdTest.Name = "CmdTest"
    Me.CmdTest.Size = New System.Drawing.Size(75, 19)
    Me.CmdTest.TabIndex = 5
    Me.CmdTest.Text = "テスト"
    Me.CmdTest.UseVisualStyleBackColor = True
    Me.CmdTest.Visible = False
    '
    'LstErr
    '
    Me.LstErr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.LstErr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.LstErr.FormattingEnabled = True
    Me.LstErr.Location = New System.Drawing.Point(465, 281)
    Me.LstErr.Name = "LstErr"
    Me.LstErr.Size = New System.Drawing.Size(504, 121)
    Me.LstErr.TabIndex = 6
    '
    'objStatus
    '
    Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objStatusLabel})
    Me.objStatus.Location = New System.Drawing.Point(0, 409)
    Me.objStatus.Name = "objStatus"
    Me.objStatus.Size = New System.Drawing.Size(974, 22)
    Me.objStatus.TabIndex = 7
    Me.objStatus.Text = "StatusStrip1"
    '
    'objStatusLabel
    '
    Me.objStatusLabel.Name = "objStatusLabel"
    Me.objStatusLabel.Size = New System.Drawing.Size(17, 17)
    Me.objStatusLabel.Text = "--"
    '
    'lblNextTime
    '
    Me.lblNextTime.BackColor = System.Drawing.Color.Green
    Me.lblNextTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblNextTime.ForeColor = System.Drawing.Color.White
    Me.lblNextTime.Location = New System.Drawing.Point(251, 3)
    Me.lblNextTime.Name = "lblNextTime"
    Me.lblNextTime.Size = New System.Drawing.Size(66, 19)
    Me.lblNextTime.TabIndex = 8
    Me.lblNextTime.Text = "hh:mm"
    Me.lblNextTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblNextTime, "次回調査時刻")
    '
    'lblRun
    '
    Me.lblRun.BackColor = System.Drawing.Color.Blue
    Me.lblRun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblRun.ForeColor = System.Drawing.Color.White
    Me.lblRun.Location = New System.Drawing.Point(323, 3)
    Me.lblRun.Name = "lblRun"
    Me.lblRun.Size = New System.Drawing.Size(66, 19)
    Me.lblRun.TabIndex = 9
    Me.lblRun.Text = "監視中"
    Me.lblRun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblRun, "監視状態を示す")
    '
    'lblNum
    '
    Me.lblNum.BackColor = System.Drawing.Color.Blue
    Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblNum.ForeColor = System.Drawing.Color.White
    Me.lblNum.Location = New System.Drawing.Point(395, 3)
    Me.lblNum.Name = "lblNum"
    Me.lblNum.Size = New System.Drawing.Size(27, 19)
    Me.lblNum.TabIndex = 10
    Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblNum, "NG連続送信回数")
    Me.lblNum.Visible = False
    '
    'lblSpreadNum
    '
    Me.lblSpreadNum.BackColor = System.Drawing.Color.Navy
    Me.lblSpreadNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblSpreadNum.ForeColor = System.Drawing.Color.White
    Me.lblSpreadNum.Location = New System.Drawing.Point(121, 3)
    Me.lblSpreadNum.Name = "lblSpreadNum"
    Me.lblSpreadNum.Size = New System.Drawing.Size(26, 19)
    Me.lblSpreadNum.TabIndex = 11
    Me.lblSpreadNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblSpreadNum, "監視対象件数")
    '
    'lblThreadNum
    '
    Me.lblThreadNum.BackColor = System.Drawing.Color.Navy
    Me.lblThreadNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblThreadNum.ForeColor = System.Drawing.Color.White
    Me.lblThreadNum.Location = New System.Drawing.Point(150, 3)
    Me.lblThreadNum.Name = "lblThreadNum"
    Me.lblThreadNum.Size = New System.Drawing.Size(27, 19)
    Me.lblThreadNum.TabIndex = 12
    Me.lblThreadNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblThreadNum, "スレッド数")
    '
    'lblRecoverTime
    '
    Me.lblRecoverTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.lblRecoverTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblRecoverTime.ForeColor = System.Drawing.Color.White
    Me.lblRecoverTime.Location = New System.Drawing.Point(428, 3)
    Me.lblRecoverTime.Name = "lblRecoverTime"
    Me.lblRecoverTime.Size = New System.Drawing.Size(66, 19)
    Me.lblRecoverTime.TabIndex = 13
    Me.lblRecoverTime.Text = "hh:mm"
    Me.lblRecoverTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblRecoverTime, "監視開始、回復時間")
    Me.lblRecoverTime.Visible = False
    '
    'lblMessage
    '
    Me.lblMessage.BackColor = System.Drawing.Color.Yellow
    Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblMessage.ForeColor = System.Drawing.Color.Blue
    Me.lblMessage.Location = New System.Drawing.Point(121, 181)
    Me.lblMessage.Name = "lblMessage"
    Me.lblMessage.Size = New System.Drawing.Size(516, 43)
    Me.lblMessage.TabIndex = 14
    Me.lblMessage.Text = "終了処理中です...."
    Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblMessage.Visible = False
    '
    'lblSendOk
    '
    Me.lblSendOk.BackColor = System.Drawing.Color.Yellow
    Me.lblSendOk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblSendOk.ForeColor = System.Drawing.Color.Blue
    Me.lblSendOk.Location = New System.Drawing.Point(571, 3)
    Me.lblSendOk.Name = "lblSendOk"
    Me.lblSendOk.Size = New System.Drawing.Size(66, 19)
    Me.lblSendOk.TabIndex = 15
    Me.lblSendOk.Text = "回復通知"
    Me.lblSendOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblSendOk, "回復通知をメール送信する")
    Me.lblSendOk.Visible = False
    '
    'lblSendErr
    '
    Me.lblSendErr.BackColor = System.Drawing.Color.Yellow
    Me.lblSendErr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblSendErr.ForeColor = System.Drawing.Color.Blue
    Me.lblSendErr.Location = New System.Drawing.Point(500, 3)
    Me.lblSendErr.Name = "lblSendErr"
    Me.lblSendErr.Size = New System.Drawing.Size(66, 19)
    Me.lblSendErr.TabIndex = 16
    Me.lblSendErr.Text = "エラー通知"
    Me.lblSendErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblSendErr, "エラー通知をメール送信する")
    Me.lblSendErr.Visible = False
    '
    'lblPrevTime
    '
    Me.lblPrevTime.BackColor = System.Drawing.Color.Red
    Me.lblPrevTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblPrevTime.ForeColor = System.Drawing.Color.White
    Me.lblPrevTime.Location = New System.Drawing.Point(455, 206)
    Me.lblPrevTime.Name = "lblPrevTime"
    Me.lblPrevTime.Size = New System.Drawing.Size(65, 19)
    Me.lblPrevTime.TabIndex = 17
    Me.lblPrevTime.Text = "hh:mm"
    Me.lblPrevTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblPrevTime, "現在時刻")
    Me.lblPrevTime.Visible = False
    '
    'lblIntervalMinute
    '
    Me.lblIntervalMinute.BackColor = System.Drawing.Color.Navy
    Me.lblIntervalMinute.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblIntervalMinute.ForeColor = System.Drawing.Color.White
    Me.lblIntervalMinute.Location = New System.Drawing.Point(93, 3)
    Me.lblIntervalMinute.Name = "lblIntervalMinute"
    Me.lblIntervalMinute.Size = New System.Drawing.Size(26, 19)
    Me.lblIntervalMinute.TabIndex = 18
    Me.lblIntervalMinute.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.objToolTip.SetToolTip(Me.lblIntervalMinute, "処理間隔(分)")
    '
    'frmWatcherMain
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(974, 431)
    Me.Controls.Add(Me.lblIntervalMinute)
    Me.Controls.Add(Me.lblPrevTime)
    Me.Controls.Add(Me.lblSendErr)
    Me.Controls.Add(Me.lblSendOk)
    Me.Controls.Add(Me.lblRecoverTime)
    Me.Controls.Add(Me.lblMessage)
    Me.Controls.Add(Me.lblThreadNum)
    Me.Controls.Add(Me.lblSpreadNum)
    Me.Controls.Add(Me.lblNum)
    Me.Controls.Add(Me.lblRun)
    Me.Controls.Add(Me.lblNextTime)
    Me.Controls.Add(Me.objStatus)
    Me.Controls.Add(Me.LstErr)
    Me.Controls.Add(Me.CmdTest)
    Me.Controls.Add(Me.CmdStart)
    Me.Controls.Add(Me.lblTime)
    Me.Controls.Add(Me.Spread)
    Me.Controls.Add(Me.lstLog)
    Me.Controls.Add(Me.objMenu)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MainMenuStrip = Me.objMenu
    Me.Name = "frmWatcherMain"
    Me.Text = "lormeVik"
    CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
    Me.objPopUp.ResumeLayout(False)
    Me.objMenu.ResumeLayout(False)
    Me.objMenu.PerformLayout()
    Me.objStatus.ResumeLayout(False)
    Me.objStatus.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents lstLog As System.Windows.Forms.ListBox
  Friend WithEvents Spread As System.Windows.Forms.DataGridView
  Friend WithEvents objMenu As System.Windows.Forms.MenuStrip
  Friend WithEvents objMenuTop1 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuServerAdd As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuServerEdit As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuMin As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuEnd As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuTop2 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuKanshi As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblTime As System.Windows.Forms.Label
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents CmdStart As System.Windows.Forms.Button
  Friend WithEvents CmdTest As System.Windows.Forms.Button
  Friend WithEvents LstErr As System.Windows.Forms.ListBox
  Friend WithEvents objStatus As System.Windows.Forms.StatusStrip
  Friend WithEvents objStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents objMenuSystem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblNextTime As System.Windows.Forms.Label
  Friend WithEvents lblRun As System.Windows.Forms.Label
  Friend WithEvents lblNum As System.Windows.Forms.Label
  Friend WithEvents lblSpreadNum As System.Windows.Forms.Label
  Friend WithEvents lblThreadNum As System.Windows.Forms.Label
  Friend WithEvents objMenuAutoRun As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblRecoverTime As System.Windows.Forms.Label
  Friend WithEvents objPopUp As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents objPopUpEdit As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuServerDel As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuKUGI1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents objMenuKUGI2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents objMenuViewer As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuKUGI3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents lblMessage As System.Windows.Forms.Label
  Friend WithEvents objMenuOpenAppFolder As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
  Friend WithEvents lblSendOk As System.Windows.Forms.Label
  Friend WithEvents lblSendErr As System.Windows.Forms.Label
  Friend WithEvents objMenuStartUp As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents objMenuServerIMPEXP As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblPrevTime As System.Windows.Forms.Label
  Friend WithEvents lblIntervalMinute As System.Windows.Forms.Label

End Class
