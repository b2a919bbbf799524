Imports GALRILOR.USB.Wideband

''' <summary>
''' The Wideband Ethanol Boost device package: it holds the gauge's data and moves it over USB as
''' records of named values, one per field of the structures below.
''' </summary>
Public Class CWidebandEthanolBoost
    Implements IDevice

    ''' <summary>
    ''' DeviceType returns this member for every instance, so it is the only value callers can see
    ''' from this class.
    ''' </summary>
    Public Enum eDeviceType
        WidebandEthanolBoost
    End Enum

    ' Preset LED colours: red, green, blue, display intensity
    Public Shared RGB_RED() As Byte = {255, 0, 0, 200}
    ''' <summary>
    ''' These presets are Shared arrays that are not ReadOnly, so a change to one element is seen by
    ''' every user of that preset.
    ''' </summary>
    Public Shared RGB_CIVICWHITE() As Byte = {255, 255, 255, 200}
    Public Shared RGB_DODGEWHITE() As Byte = {200, 220, 255, 200}
    Public Shared RGB_GMTEAL() As Byte = {0, 160, 160, 200}
    Public Shared RGB_FORDGREEN() As Byte = {0, 200, 60, 200}
    Public Shared RGB_BLUE() As Byte = {0, 0, 255, 200}
    Public Shared RGB_ORANGE() As Byte = {255, 120, 0, 200}

    ''' <summary>
    ''' ToRecord and FromRecord find fields by reflection, so each field name here is also the key
    ''' of its values in a gauge record. In a LoggedData record, each key holds one value per point.
    ''' </summary>
    Public Structure PointPair
        Dim Lambda As Single
        Dim Pressure As Single
        Dim DisplayMode As Integer
        Dim RevPerMinute As Single
        Dim UEGOStatus As Integer
        Dim AlarmTimerFlags As Integer
        Dim ResetTimerFlags As Integer
    End Structure

    ''' <summary>
    ''' Every field, scalar or array, travels as a list of Single under its own name. FromRecord
    ''' never resizes an array, so the lengths set in New are the lengths that are sent and
    ''' received.
    ''' </summary>
    Public Structure sDeviceConfigurationData
        Dim MajorVersion As Byte
        Dim MinorVersion As Byte
        Dim GuardTime As UInt16
        Dim AlarmResetTime As UInt16
        Dim LSInvert As Byte
        Dim RPMPulsesPerRev As UInt16
        Dim PressureMode As Byte
        Dim AFRMode As Byte
        Dim LowerLimit() As Single
        Dim UpperLimit() As Single
        Dim LowerLimitSlope() As Single
        Dim LowerLimitIntercept() As Single
        Dim UpperLimitSlope() As Single
        Dim UpperLimitIntercept() As Single
        Dim BreakpointsPSIg_InHg() As Single
        Dim BreakpointsBAR() As Single
        Dim BreakpointsVACInHg() As Single
        Dim BreakpointsVACBar() As Single
    End Structure

    ''' <summary>
    ''' A Boolean leaves as CSng makes it, -1 for True and 0 for False. It comes back True for any
    ''' nonzero value, through ToFieldType.
    ''' </summary>
    Public Structure sGaugeConfigurationData
        Dim DimmerInvert As Byte
        Dim AlarmFlashSpeed As Byte
        Dim AlarmFlashType As Byte
        Dim DisplayOption As Byte
        Dim BarGraphOption As Byte
        Dim PreRedEnable As Boolean
        Dim PreOrgEnable As Boolean
        Dim PostRedEnable As Boolean
        Dim postOrgEnable As Boolean
        Dim BarGraphLED() As Byte
        Dim BarGraphChanged As Byte
    End Structure

    ''' <summary>
    ''' Enum fields are rebuilt by ToFieldType with Enum.ToObject. A received SystemStatus of 2.0
    ''' becomes eSystemState.AlarmTriggered.
    ''' </summary>
    Public Structure sPeriodicData
        Dim AFR As Single
        Dim Lambda As Single
        Dim Pressure_BAR As Single
        Dim Pressure_PSIg_InHg As Single
        Dim RPM As Integer
        Dim PointsLogged As Integer
        Dim SystemStatus As eSystemState
        Dim AlarmSource As eAlarmSource
        Dim AlarmPressure As Single
        Dim AlarmAFR As Single
        Dim AlarmRPM As Integer
    End Structure

    ''' <summary>
    ''' Write passes PointPairs itself to ToRecord, so the record keys are the PointPair field names
    ''' rather than this wrapper's field name.
    ''' </summary>
    Public Structure sLoggedData
        Dim PointPairs() As PointPair
    End Structure

    ''' <summary>
    ''' FromRecord writes into the arrays already held by these structures. The arrays inside
    ''' DeviceConfigurationData and GaugeConfigurationData therefore stay the same objects across a
    ''' receive.
    ''' </summary>
    Public DeviceConfigurationData As sDeviceConfigurationData
    Public GaugeConfigurationData As sGaugeConfigurationData
    Public PeriodicData As sPeriodicData
    Public LoggedData As sLoggedData
    Public DataLog As New CDataLog

    ''' <summary>
    ''' The gauge is a single shared instance, the same one CCommsManager watches for attach and
    ''' remove.
    ''' </summary>
    Private ReadOnly m_Gauge As SimulatedGauge = SimulatedGauge.Instance
    Private m_IsConnected As Boolean
    ''' <summary>
    ''' The version stays empty until SetVersion is called.
    ''' </summary>
    Private m_Version As String = ""

    Public Event StatusChanged() Implements IDevice.StatusChanged
    Public Event MessageReceived(ByVal MessageID As System.Enum, ByVal oMessage As Object) Implements IDevice.MessageReceived

    ''' <summary>
    ''' FromRecord reads the Length of each array field, so every array must exist before the first
    ''' configuration arrives.
    ''' </summary>
    Public Sub New()
        With DeviceConfigurationData
            ' The limit arrays hold eleven values, indices 0 to 10, one per breakpoint. The slope
            ' and intercept arrays hold ten, one per gap between neighbouring breakpoints.
            .LowerLimit = New Single(10) {}
            .UpperLimit = New Single(10) {}
            .LowerLimitSlope = New Single(9) {}
            .LowerLimitIntercept = New Single(9) {}
            .UpperLimitSlope = New Single(9) {}
            .UpperLimitIntercept = New Single(9) {}
            .BreakpointsPSIg_InHg = New Single(10) {}
            .BreakpointsBAR = New Single(10) {}
            .BreakpointsVACInHg = New Single(10) {}
            .BreakpointsVACBar = New Single(10) {}
        End With
        ' This gives twenty-six entries, indices 0 to 25.
        GaugeConfigurationData.BarGraphLED = New Byte(25) {}
        ' An empty array means a LoggedData write before any download sends each PointPair field
        ' with an empty value list.
        LoggedData.PointPairs = New PointPair() {}
    End Sub

    Public ReadOnly Property Name() As String Implements IDevice.Name
        Get
            Return "Wideband Ethanol Boost"
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements IDevice.Version
        Get
            Return m_Version
        End Get
    End Property

    Public Sub SetVersion(ByVal Version As String)
        m_Version = Version
    End Sub

    Public ReadOnly Property DeviceType() As System.Enum Implements IDevice.DeviceType
        Get
            Return eDeviceType.WidebandEthanolBoost
        End Get
    End Property

    Public ReadOnly Property IsConnected() As Boolean Implements IDevice.IsConnected
        Get
            Return m_IsConnected
        End Get
    End Property

    Public Property TxMessages() As SDTxMessages = New SDTxMessages Implements IDevice.TxMessages
    Public Property RxMessages() As SDRxMessages = New SDRxMessages Implements IDevice.RxMessages

    ''' <summary>
    ''' The Received handler is attached only when Open succeeds. CCommsManager calls Connect only
    ''' while IsConnected is False.
    ''' </summary>
    Public Function Connect() As Boolean Implements IDevice.Connect
        m_IsConnected = m_Gauge.Open()
        If m_IsConnected Then AddHandler m_Gauge.Received, AddressOf m_Gauge_Received
        Return m_IsConnected
    End Function

    ''' <summary>
    ''' Removing a handler that was never added does nothing, so this also runs cleanly after a
    ''' failed Connect.
    ''' </summary>
    Public Sub Disconnect() Implements IDevice.Disconnect
        RemoveHandler m_Gauge.Received, AddressOf m_Gauge_Received
        m_Gauge.Close()
        m_IsConnected = False
    End Sub

    ''' <summary>
    ''' Sends one message. Messages that carry data take it from this object's structures.
    ''' </summary>
    Public Sub Write(ByVal MessageID As System.Enum) Implements IDevice.Write
        ' Request messages carry no data, so Record stays Nothing and Send receives Nothing.
        Dim Record As Dictionary(Of String, Single()) = Nothing
        Select Case CType(MessageID, SDTxMessages.eTxMessageID)
            Case SDTxMessages.eTxMessageID.DeviceConfigurationData
                Record = ToRecord(DeviceConfigurationData)
            Case SDTxMessages.eTxMessageID.GaugeConfigurationData
                Record = ToRecord(GaugeConfigurationData)
            Case SDTxMessages.eTxMessageID.LoggedData
                Record = ToRecord(LoggedData.PointPairs)
        End Select
        If m_IsConnected Then m_Gauge.Send(CType(MessageID, SDTxMessages.eTxMessageID), Record)
    End Sub

    ''' <summary>
    ''' This runs on whichever thread the gauge raises Received. The form's handler marshals its
    ''' work to the UI thread with Invoke.
    ''' </summary>
    Private Sub m_Gauge_Received(ByVal MessageID As SDRxMessages.eRxMessageID, ByVal Record As Dictionary(Of String, Single()))
        Select Case MessageID
            Case SDRxMessages.eRxMessageID.PeriodicData
                ' Fields missing from the record keep their current values, because FromRecord
                ' skips keys it does not find.
                PeriodicData = FromRecord(Record, PeriodicData)
            Case SDRxMessages.eRxMessageID.DeviceConfigurationData
                DeviceConfigurationData = FromRecord(Record, DeviceConfigurationData)
            Case SDRxMessages.eRxMessageID.GaugeConfigurationData
                GaugeConfigurationData = FromRecord(Record, GaugeConfigurationData)
            Case SDRxMessages.eRxMessageID.LoggedData
                ' The point count comes from the first value array, so every field's array must be
                ' at least that long. Example: Lambda {14.7, 13.2} gives two points, and point 1
                ' takes Lambda 13.2.
                Dim PointPairs(Record.Values.First.Length - 1) As PointPair
                For index As Integer = 0 To PointPairs.GetUpperBound(0)
                    PointPairs(index) = FromRecord(Record, PointPairs(index), index)
                Next
                LoggedData.PointPairs = PointPairs
        End Select
        ' The event is raised after the structures are updated, so listeners read the new data.
        ' The raw record goes out as oMessage.
        RaiseEvent MessageReceived(MessageID, Record)
    End Sub

    ''' <summary>
    ''' One entry per public field: a number becomes one value, an array its values in order, and
    ''' an array of structures one value per element for each of their fields.
    ''' </summary>
    Private Shared Function ToRecord(ByVal Data As Object) As Dictionary(Of String, Single())
        Dim Record As New Dictionary(Of String, Single())
        ' A single structure is wrapped in a one-item array, so the same loop handles one
        ' structure or many.
        Dim Items As Array = If(TypeOf Data Is Array, CType(Data, Array), New Object() {Data})
        Dim ElementType As Type = If(TypeOf Data Is Array, Data.GetType.GetElementType, Data.GetType)
        For Each Field As Reflection.FieldInfo In ElementType.GetFields
            Dim Values As New List(Of Single)
            For Each Item As Object In Items
                Dim Value As Object = Field.GetValue(Item)
                If TypeOf Value Is Array Then
                    ' Example: LowerLimit yields its eleven values in index order under the key
                    ' "LowerLimit". MajorVersion yields one value.
                    For Each Element As Object In CType(Value, Array)
                        Values.Add(CSng(Element))
                    Next
                Else
                    Values.Add(CSng(Value))
                End If
            Next
            ' For an array of three PointPairs, "Lambda" holds three values in element order.
            Record(Field.Name) = Values.ToArray
        Next
        Return Record
    End Function

    ''' <summary>
    ''' Fills the fields named in the record, arrays element by element in place. Index picks the
    ''' value for one element of an array of structures.
    ''' </summary>
    Private Shared Function FromRecord(Of T As Structure)(ByVal Record As Dictionary(Of String, Single()), ByVal Data As T, Optional ByVal Index As Integer = 0) As T
        ' The struct is boxed so that Field.SetValue changes the box. Calling SetValue on an
        ' unboxed value would only change a copy.
        Dim Boxed As ValueType = Data
        For Each Field As Reflection.FieldInfo In GetType(T).GetFields
            If Not Record.ContainsKey(Field.Name) Then Continue For
            Dim Values As Single() = Record(Field.Name)
            If Field.FieldType.IsArray Then
                Dim Target As Array = CType(Field.GetValue(Boxed), Array)
                ' Extra incoming values are ignored and missing ones leave the old values. Eight
                ' values for LowerLimit leave indices 8 to 10 unchanged.
                For Element As Integer = 0 To Math.Min(Target.Length, Values.Length) - 1
                    Target.SetValue(ToFieldType(Values(Element), Field.FieldType.GetElementType), Element)
                Next
            Else
                ' Index picks a value only for scalar fields. Array fields always start from
                ' element 0.
                Field.SetValue(Boxed, ToFieldType(Values(Index), Field.FieldType))
            End If
        Next
        Return CType(Boxed, T)
    End Function

    Private Shared Function ToFieldType(ByVal Value As Single, ByVal FieldType As Type) As Object
        ' CInt rounds to the nearest integer, with ties going to the even one, so 1.0 maps to
        ' eSystemState.Armed.
        If FieldType.IsEnum Then Return [Enum].ToObject(FieldType, CInt(Value))
        If FieldType Is GetType(Boolean) Then Return Value <> 0
        ' For integral fields, Convert rounds and throws OverflowException outside the type's
        ' range, for example 300 for a Byte field.
        Return System.Convert.ChangeType(Value, FieldType)
    End Function

End Class

''' <summary>
''' These are carried as 0, 1 and 2 in the SystemStatus value of a periodic record.
''' </summary>
Public Enum eSystemState
    Disarmed
    Armed
    AlarmTriggered
End Enum

''' <summary>
''' Enum.ToObject does not validate, so a received value outside 0 to 4 becomes an eAlarmSource with
''' no name.
''' </summary>
Public Enum eAlarmSource
    NoAlarm = 0
    LowAFR = 1
    HighAFR = 2
    UEGOSensor = 3
    AlarmTest = 4
End Enum
