Partial Public Class frmInfoServer
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms

    Public pServerid As String = ""
    Dim mActiveForm As Boolean = False
    Dim mGetData2Run As Boolean = False
    Dim mbolStop As Boolean = False
    Dim mbolEvents As Boolean = False
    ' SNMP test passed (lblOK_SNMP.Visible reads False while the out-of-hours panel hides PanBase).
    Dim mbolOKSNMP As Boolean = False
    
    Public pLeft As Integer = 0
    Public pTop As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Limpiar los recursos que se estén usando.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form dispose even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, never from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    
End Class
