Partial Class frmServerInfo
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public pServerid As String = ""

    Private mActiveForm As Boolean = False
    Private mGetData2Run As Boolean = False
    Private mbolStop As Boolean = False
    Private mbolEvents As Boolean = False
    Public pLeft As Integer = 0
    Public pTop As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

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

End Class
