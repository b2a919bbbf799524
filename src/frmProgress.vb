''' <summary>
''' Shows the progress of a log download; Cancel asks for the download to stop.
''' </summary>
Public Class frmProgress
    Inherits System.Windows.Forms.Form

    Public Event CancelDownloadRequest()

    Friend WithEvents prgDownload As ProgressBar
    Friend WithEvents cmdCancel As Button

    Public Sub New()
        Me.prgDownload = New ProgressBar()
        Me.cmdCancel = New Button()
        Me.prgDownload.SetBounds(12, 12, 320, 23)
        Me.cmdCancel.SetBounds(257, 45, 75, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.Controls.AddRange(New Control() {Me.prgDownload, Me.cmdCancel})
        Me.ClientSize = New Size(344, 80)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        ' With the control box off, the title bar has no close button, which leaves Cancel as the
        ' way out on the form itself.
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Downloading Log"
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' Cancel only raises the event and does not close the form, so the subscriber must stop
        ' the download and close the dialog.
        RaiseEvent CancelDownloadRequest()
    End Sub

End Class
