<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmColor
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblActiveColor = New System.Windows.Forms.Label()
        Me.cmdFore = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblActiveColor
        '
        Me.lblActiveColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblActiveColor.Location = New System.Drawing.Point(12, 12)
        Me.lblActiveColor.Name = "lblActiveColor"
        Me.lblActiveColor.Size = New System.Drawing.Size(260, 40)
        Me.lblActiveColor.TabIndex = 0
        Me.lblActiveColor.Text = "Server"
        Me.lblActiveColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdFore
        '
        Me.cmdFore.Location = New System.Drawing.Point(12, 64)
        Me.cmdFore.Name = "cmdFore"
        Me.cmdFore.Size = New System.Drawing.Size(125, 28)
        Me.cmdFore.TabIndex = 1
        Me.cmdFore.Text = "文字色..."
        Me.cmdFore.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(147, 64)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(125, 28)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "背景色..."
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(12, 104)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(125, 28)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(147, 104)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 28)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmColor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(284, 144)
        Me.Controls.Add(Me.lblActiveColor)
        Me.Controls.Add(Me.cmdFore)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "色設定"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblActiveColor As System.Windows.Forms.Label
    Friend WithEvents cmdFore As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
