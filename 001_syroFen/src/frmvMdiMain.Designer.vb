<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmvMdiMain
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.objToolBarLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.LstServerName = New System.Windows.Forms.ListBox
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objToolBarLabel})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'objToolBarLabel
        '
        Me.objToolBarLabel.Name = "objToolBarLabel"
        '
        'LstServerName
        '
        Me.LstServerName.Name = "LstServerName"
        Me.LstServerName.Visible = False
        '
        'frmvMdiMain
        '
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.LstServerName)
        Me.Controls.Add(Me.StatusStrip1)
        Me.IsMdiContainer = True
        Me.Name = "frmvMdiMain"
        Me.Text = "syroFen"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents objToolBarLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LstServerName As System.Windows.Forms.ListBox
End Class
