''' <summary>
''' Lets the user pick lblActiveColor's fore and back colours. OK copies them to
''' basServerWatcher.pobjColorFore/pobjColorBack; Cancel leaves those unchanged.
''' </summary>
Public Class frmColor

    Private Sub cmdFore_Click(sender As Object, e As EventArgs) Handles cmdFore.Click
        Using dlg As New ColorDialog
            ' The dialog opens on the current colour and only OK changes the label; shared fields
            ' change only in cmdOK_Click.
            dlg.Color = lblActiveColor.ForeColor
            If dlg.ShowDialog(Me) = DialogResult.OK Then lblActiveColor.ForeColor = dlg.Color
        End Using
    End Sub

    Private Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        Using dlg As New ColorDialog
            dlg.Color = lblActiveColor.BackColor
            If dlg.ShowDialog(Me) = DialogResult.OK Then lblActiveColor.BackColor = dlg.Color
        End Using
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' The label is the working copy; its colours reach the shared fields only here.
        basServerWatcher.pobjColorFore = lblActiveColor.ForeColor
        basServerWatcher.pobjColorBack = lblActiveColor.BackColor
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Closes without copying, so colours picked in the dialogs are dropped.
        Me.Close()
    End Sub

End Class
