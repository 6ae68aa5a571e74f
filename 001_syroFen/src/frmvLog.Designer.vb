<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmvLog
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmvLog))
		Me.LstLog = New System.Windows.Forms.ListBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.CmbLogType = New System.Windows.Forms.ComboBox
		Me.TxtDateFrom = New System.Windows.Forms.TextBox
		Me.TxtDateTo = New System.Windows.Forms.TextBox
		Me.CmdFind = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.CmdRef = New System.Windows.Forms.Button
		Me.CmbServerName = New System.Windows.Forms.ComboBox
		Me.SuspendLayout()
		'
		'LstLog
		'
		Me.LstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.LstLog.FormattingEnabled = True
		Me.LstLog.Location = New System.Drawing.Point(0, 59)
		Me.LstLog.Name = "LstLog"
		Me.LstLog.Size = New System.Drawing.Size(545, 290)
		Me.LstLog.TabIndex = 0
		Me.LstLog.TabStop = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.Location = New System.Drawing.Point(186, 12)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(33, 13)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "期間"
		'
		'CmbLogType
		'
		Me.CmbLogType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbLogType.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.CmbLogType.FormattingEnabled = True
		Me.CmbLogType.Location = New System.Drawing.Point(0, 7)
		Me.CmbLogType.Name = "CmbLogType"
		Me.CmbLogType.Size = New System.Drawing.Size(160, 21)
		Me.CmbLogType.Sorted = True
		Me.CmbLogType.TabIndex = 2
		Me.CmbLogType.TabStop = False
		'
		'TxtDateFrom
		'
		Me.TxtDateFrom.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.TxtDateFrom.Location = New System.Drawing.Point(221, 9)
		Me.TxtDateFrom.Name = "TxtDateFrom"
		Me.TxtDateFrom.Size = New System.Drawing.Size(80, 20)
		Me.TxtDateFrom.TabIndex = 3
		'
		'TxtDateTo
		'
		Me.TxtDateTo.AcceptsReturn = True
		Me.TxtDateTo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.TxtDateTo.Location = New System.Drawing.Point(330, 9)
		Me.TxtDateTo.Name = "TxtDateTo"
		Me.TxtDateTo.Size = New System.Drawing.Size(80, 20)
		Me.TxtDateTo.TabIndex = 4
		'
		'CmdFind
		'
		Me.CmdFind.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.CmdFind.Location = New System.Drawing.Point(416, 9)
		Me.CmdFind.Name = "CmdFind"
		Me.CmdFind.Size = New System.Drawing.Size(47, 20)
		Me.CmdFind.TabIndex = 5
		Me.CmdFind.TabStop = False
		Me.CmdFind.Text = "検索"
		Me.CmdFind.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label2.Location = New System.Drawing.Point(307, 12)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(20, 13)
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "～"
		'
		'CmdRef
		'
		Me.CmdRef.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.CmdRef.Location = New System.Drawing.Point(221, 32)
		Me.CmdRef.Name = "CmdRef"
		Me.CmdRef.Size = New System.Drawing.Size(189, 20)
		Me.CmdRef.TabIndex = 7
		Me.CmdRef.TabStop = False
		Me.CmdRef.Text = "アプリケーションフォルダを開く"
		Me.CmdRef.UseVisualStyleBackColor = True
		'
		'CmbServerName
		'
		Me.CmbServerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbServerName.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.CmbServerName.FormattingEnabled = True
		Me.CmbServerName.Location = New System.Drawing.Point(0, 33)
		Me.CmbServerName.Name = "CmbServerName"
		Me.CmbServerName.Size = New System.Drawing.Size(160, 21)
		Me.CmbServerName.Sorted = True
		Me.CmbServerName.TabIndex = 8
		Me.CmbServerName.TabStop = False
		'
		'frmvLog
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(548, 373)
		Me.Controls.Add(Me.CmbServerName)
		Me.Controls.Add(Me.CmdRef)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.CmdFind)
		Me.Controls.Add(Me.TxtDateTo)
		Me.Controls.Add(Me.TxtDateFrom)
		Me.Controls.Add(Me.CmbLogType)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.LstLog)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmvLog"
		Me.Text = "Log viewer"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents LstLog As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbLogType As System.Windows.Forms.ComboBox
    Friend WithEvents TxtDateFrom As System.Windows.Forms.TextBox
    Friend WithEvents TxtDateTo As System.Windows.Forms.TextBox
    Friend WithEvents CmdFind As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents CmbServerName As System.Windows.Forms.ComboBox
End Class
