Partial Public Class frmInfoServer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empty means a new server, which gets a yyyyMMddHHmmss id on first activation.
    ''' </summary>
    Public pServerid As String = ""
    ''' <summary>
    ''' Set by the first Activated or Shown after Load, so setup runs once per load.
    ''' </summary>
    Dim mActiveForm As Boolean = False
    Dim mGetData2Run As Boolean = False
    Dim mbolStop As Boolean = False
    ''' <summary>
    ''' True while a button handler runs; clicks arriving meanwhile are dropped.
    ''' </summary>
    Dim mbolEvents As Boolean = False
    ' SNMP test passed (lblOK_SNMP.Visible reads False while the out-of-hours panel hides PanBase).
    Dim mbolOKSNMP As Boolean = False
    
    ''' <summary>
    ''' The form opens 25 pixels right of and below pLeft and pTop.
    ''' </summary>
    Public pLeft As Integer = 0
    Public pTop As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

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
    
End Class
