''' <summary>
''' The device options dialog: OK uploads the configuration to the device.
''' </summary>
Public Class frmOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button

    Public Sub New()
        Dim lblOptions As New Label()
        Me.OK_Button = New Button()
        Me.Cancel_Button = New Button()
        lblOptions.SetBounds(12, 12, 300, 40)
        lblOptions.Text = "OK writes the present configuration to the device."
        Me.OK_Button.SetBounds(156, 60, 75, 23)
        Me.OK_Button.Text = "OK"
        ' With DialogResult set, a click closes a dialog shown by ShowDialog and hands OK back to
        ' the caller; nothing in this class writes to the device itself.
        Me.OK_Button.DialogResult = DialogResult.OK
        Me.Cancel_Button.SetBounds(237, 60, 75, 23)
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {lblOptions, Me.OK_Button, Me.Cancel_Button})
        ' AcceptButton and CancelButton map the Enter key to OK and the Esc key to Cancel.
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New Size(324, 95)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Options"
    End Sub

End Class
