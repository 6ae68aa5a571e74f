Imports System.Data.SqlClient
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInfoServer
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class bind to the control's events with a Handles clause,
    ''' and Friend makes it reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents chkPassDisplay As CheckBox
    Friend WithEvents cmbVM As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtHostName As TextBox
    Friend WithEvents Label45 As Label
    Friend WithEvents CmdConnPOP As Button
    ''' <summary>
    ''' The port boxes are TextBoxes, so their values are strings and must be parsed before any
    ''' numeric use.
    ''' </summary>
    Friend WithEvents TxtMySQLPort As TextBox
    Friend WithEvents TxtSQLServerPort As TextBox
    Friend WithEvents TxtOraclePort As TextBox
    Friend WithEvents TxtPostgrePort As TextBox
    Friend WithEvents CmdConnPostgre As Button
    Friend WithEvents TxtPostgreUser As TextBox
    Friend WithEvents TxtPostgrePass As TextBox
    Friend WithEvents TxtPostgreConnectDB As TextBox
    Friend WithEvents chkPostgre As CheckBox
    Friend WithEvents ChkOutOfPostgre As CheckBox
    Friend WithEvents ChkOutOfDisk As CheckBox
    Friend WithEvents CmdConnNetShare As Button
    Friend WithEvents Label35 As Label
    Friend WithEvents lblOK_SNMP As Label

    ''' <summary>
    ''' A Const is fixed at compile time and needs no instance.
    ''' </summary>
    Const mWIDTH_MIN As Int32 = 580

End Class
