' Stand-in for GALRILOR.USB: the message IDs of the Wideband Ethanol Boost gauge.
Namespace GALRILOR.USB

    Public Class SDTxMessages
        Public Enum eTxMessageID
            PeriodicDataRequest
            DeviceConfigurationDataRequest
            DeviceConfigurationData
            GaugeConfigurationDataRequest
            GaugeConfigurationData
            LoggedDataRequest
            LoggedData
            CancelDownloadRequest
            ClearLogRequest
            AlarmTestRequest
            ResetDeviceRequest
            ResetToFactoryRequest
            EnterBootloaderRequest
        End Enum
    End Class

    Public Class SDRxMessages
        Public Enum eRxMessageID
            PeriodicData
            DeviceConfigurationData
            DeviceConfigurationDataACK
            GaugeConfigurationData
            GaugeConfigurationDataACK
            LoggedData
            LoggedDataACK
            LoggedDataUploadComplete
            ClearLogACK
            EnterBootloaderACK
        End Enum
    End Class

End Namespace
