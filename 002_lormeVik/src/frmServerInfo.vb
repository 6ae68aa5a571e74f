Imports Oracle.ManagedDataAccess.Client

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmServerInfo
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Friend WithEvents ChkOutOfWeekMoAllTime As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' WithEvents lets any method whose Handles clause names one of these fields receive that
    ''' control's events, so renaming a field also means renaming it in those clauses.
    ''' </summary>
    Friend WithEvents ChkOutOfCPU As System.Windows.Forms.CheckBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtCPUNum As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Declared without New, so the field holds Nothing until a Button is assigned, and member
    ''' access before then throws.
    ''' </summary>
    Friend WithEvents CmdCPU As System.Windows.Forms.Button
    Friend WithEvents ChkCPU As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCPUUser As System.Windows.Forms.TextBox
    Friend WithEvents TxtCPUPass As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents lblCPUOK As System.Windows.Forms.Label

    '起動時にデータ取得するかどうか
    Private Const mWIDTH_MIN As Integer = 529

End Class
