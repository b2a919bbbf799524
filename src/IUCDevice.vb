''' <summary>
''' This is the set of operations a device user control offers to the host for configuration,
''' firmware, datalogging and logger handling.
''' </summary>
Public Interface IUCDevice

    ' Called when the device is configured for a dialog and a download of device configuration is required
    Sub DownloadConfiguration()

    ' Called when the device is configured for a dialog and an upload of device configuration is required
    Sub UploadConfiguration()

    ''' <summary>
    ''' Starts a firmware update for the device.
    ''' </summary>
    Sub UpdateFirmware()

    ' Called when the device is configured for datalogging and a request for new data is required
    Sub DownloadData()

    ' Called when the device is configured for datalogging and an upload of new data is required
    Sub UploadData()

    ''' <summary>
    ''' Opens the options dialog for the device.
    ''' </summary>
    Sub ShowOptionsDialog()

    ' Called when the device is configured as a logger and a request to clear logged data is requested
    Sub ClearLoggedData()

    ' Called when the device is configured as a logger and a request to save logged data to disk is requested
    Sub SaveLoggedData()

    ' Called when the device is configured as calibratable device when the reset to factory dialog option is selected
    Sub ResetToFactory()

End Interface
