''' <summary>
''' The main window: it owns the comms manager and hosts the device page in a panel, two levels
''' below itself, and offers the page's IUCDevice operations in its menu.
''' </summary>
Public Class frmConfigurationTool
    Inherits System.Windows.Forms.Form

    Public m_CommsManager As New CCommsManager
    Friend WithEvents pnlDevice As Panel
    Friend WithEvents ucDevice As UCWidebandEthanolBoost
    Friend WithEvents mnuMain As MenuStrip

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.mnuMain = New MenuStrip()
        Me.pnlDevice = New Panel()
        Me.ucDevice = New UCWidebandEthanolBoost()
        Me.SuspendLayout()
        Me.ucDevice.Dock = DockStyle.Fill
        Me.pnlDevice.Dock = DockStyle.Fill
        Me.pnlDevice.Controls.Add(Me.ucDevice)
        Dim Device As IUCDevice = Me.ucDevice
        Dim mnuFile As New ToolStripMenuItem("&File")
        mnuFile.DropDownItems.Add("&Save Logged Data...", Nothing, Sub() Device.SaveLoggedData())
        mnuFile.DropDownItems.Add("E&xit", Nothing, Sub() Me.Close())
        Dim mnuTools As New ToolStripMenuItem("&Tools")
        mnuTools.DropDownItems.Add("&Download Configuration", Nothing, Sub() Device.DownloadConfiguration())
        mnuTools.DropDownItems.Add("&Upload Configuration", Nothing, Sub() Device.UploadConfiguration())
        mnuTools.DropDownItems.Add("Download D&ata", Nothing, Sub() Device.DownloadData())
        mnuTools.DropDownItems.Add("Upload Da&ta", Nothing, Sub() Device.UploadData())
        mnuTools.DropDownItems.Add("&Clear Logged Data", Nothing, Sub() Device.ClearLoggedData())
        mnuTools.DropDownItems.Add("&Reset To Factory", Nothing, Sub() Device.ResetToFactory())
        mnuTools.DropDownItems.Add("Update &Firmware", Nothing, Sub() Device.UpdateFirmware())
        mnuTools.DropDownItems.Add("&Options...", Nothing, Sub() Device.ShowOptionsDialog())
        Me.mnuMain.Items.AddRange(New ToolStripItem() {mnuFile, mnuTools})
        Me.Controls.Add(Me.pnlDevice)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.ClientSize = New Size(1270, 760)
        Me.Text = "ConfigurationTool - Wideband Ethanol Boost"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' Comms start only once the window is first displayed, so the menu and device page already
        ' exist when it runs.
        m_CommsManager.Start()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' This runs before the base call raises FormClosed.
        m_CommsManager.Close()
        MyBase.OnFormClosed(e)
    End Sub

End Class
