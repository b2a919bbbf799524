' Converts raw device samples into decoded data points and exports them. Each sample passes
' through Convert, which unpacks the display mode, pressure, UEGO status bits and the packed alarm
' and reset timer words. Convert calls ComputeThreshold to read the lambda limits for that
' sample's pressure off the calibration's piecewise-linear curve. Converted points build up in
' m_DataPoints in arrival order, fed by either Add overload or by FromHEX reading a binary file.
' ToSTF, ToCSV and the chart properties all read that same list and treat each index as one 50 ms
' sample. Conversion uses the calibration passed at Add time, so limits already stored do not
' follow a later calibration change.
Imports GALRILOR.Emerald4

Public Class CDataLog

    '------------------------------------------------------------------------------------
    ' Constants   
    Const m_RESET_TIMER_SCALER As Single = 10.0
    ''' <summary>
    ''' Convert multiplies each count in the packed alarm and reset timer fields by these scalers,
    ''' so a raw count of 50 becomes 500.
    ''' </summary>
    Const m_ALARM_TIMER_SCALER As Single = 10.0
    Const m_INTERNAL_LOG_RATE As Integer = 20

    '------------------------------------------------------------------------------------
    Private Enum eAlarmSource
        ''' <summary>
        ''' Values come from the top three bits of ResetTimerFlags, so raw values 5 to 7 can also
        ''' appear; they have no name here but still set AlarmOnFlag. ToSTF writes this same
        ''' name-to-number list into the log notes, so keep the two in step.
        ''' </summary>
        NoSource = 0
        LowAFR = 1
        HighAFR = 2
        UEGOSensor = 3
        AlarmTest = 4
    End Enum

    '------------------------------------------------------------------------------------
    Private Enum eThresholdLevel
        ''' <summary>
        ''' Selects which calibration curve ComputeThreshold evaluates: LowerLimit or UpperLimit,
        ''' each with its own slope and intercept tables.
        ''' </summary>
        Low = 0
        High = 1
    End Enum

    '------------------------------------------------------------------------------------
    Private Structure m_DataPoint
        ''' <summary>
        ''' Lambda is clamped. The limits are in lambda: AFRMode 0 stores them as AFR and
        ''' ComputeThreshold divides them by 14.7, while AFRMode 1 stores them as lambda.
        ''' </summary>
        Dim Lambda As Single
        ''' <summary>
        ''' Raw pressure as the device sent it: positive readings are PSIg, zero or negative
        ''' readings are inHg of vacuum. Convert derives the next three fields from it.
        ''' </summary>
        Dim Pressure_PSIg_InHg As Single
        Dim Pressure_PSIg As Single
        Dim Pressure_BAR As Single
        Dim Pressure_InHg As Single
        Dim RevPerMinute As Single
        ''' <summary>
        ''' The timer fields already include the scalers, while the limit fields below hold
        ''' calibration values, so ToSTF can plot each counter against its limit.
        ''' </summary>
        Dim AlarmTimer As Integer
        Dim CalibrationChanged As Integer
        Dim LoggingStarted As Integer
        Dim ResetTimer As Integer
        Dim AlarmOnFlag As Integer
        Dim AlarmSource As eAlarmSource
        ''' <summary>
        ''' Taken from the sample's DisplayMode bits, while the limits in this record are computed
        ''' with the calibration's own AFRMode and PressureMode.
        ''' </summary>
        Dim AFRMode As Integer
        Dim PressureMode As Integer
        ''' <summary>
        ''' Each UEGO field is 0 or 1, one bit of the sample's UEGOStatus.
        ''' </summary>
        Dim UEGO_Ready As Integer
        Dim UEGO_LowVoltageError As Integer
        Dim UEGO_CJ125Error As Integer
        Dim UEGO_SensorHeatingUp As Integer
        Dim UEGO_HeaterOpenError As Integer
        Dim UEGO_HeaterTimeOutError As Integer
        Dim UEGO_HeaterShortError As Integer
        Dim UEGO_HeaterOvertempError As Integer
        Dim LowerLimit As Single
        Dim UpperLimit As Single
        ''' <summary>
        ''' AlarmDelayTime is copied from GuardTime; AlarmResetTime is the calibration value times
        ''' 1000.
        ''' </summary>
        Dim AlarmDelayTime As Integer
        Dim AlarmResetTime As Integer

    End Structure

    '------------------------------------------------------------------------------------
    Private m_DataPoints As New ArrayList

    '------------------------------------------------------------------------------------
    ' Standard methods 
    Private Function Convert(ByVal PP As CWidebandEthanolBoost.PointPair, ByVal Calibration As CWidebandEthanolBoost.sDeviceConfigurationData) As m_DataPoint

        ' Builds one record per sample and touches no stored state; the Add methods append the
        ' result to the list.
        Dim DP As New m_DataPoint
        ' AFRMode is bits 0-1 and PressureMode is bits 2-3 of DisplayMode. For DisplayMode 6,
        ' AFRMode is 6 And 3 = 2 and PressureMode is (6 And 12) >> 2 = 1.
        DP.AFRMode = PP.DisplayMode And 3
        DP.PressureMode = (PP.DisplayMode And 12) >> 2

        ' Clamping the lambda value as it is clamped in the benchmark software
        If PP.Lambda > 1.2244897959183674 Then PP.Lambda = 1.2244898F
        If PP.Lambda < 0.5782312925170068 Then PP.Lambda = 0.5782313F

        DP.Lambda = PP.Lambda
        DP.Pressure_PSIg_InHg = PP.Pressure

        ' check to see if condition handles PSIg / BAR vs mmHg / inHg
        If DP.Pressure_PSIg_InHg > 0 Then
            DP.Pressure_PSIg = DP.Pressure_PSIg_InHg
        Else
            ' Non-positive raw values are inHg, and dividing by 2.036 gives PSIg, so -10 inHg
            ' becomes about -4.91 PSIg.
            DP.Pressure_PSIg = DP.Pressure_PSIg_InHg / 2.036
        End If

        ' calculate all four once you have PSIg
        DP.Pressure_BAR = DP.Pressure_PSIg / 14.5037738007
        ' Bar and inHg both follow from PSIg: 10 PSIg gives about 0.689 bar and 20.36 inHg, and
        ' -4.91 PSIg maps back to -10 inHg.
        DP.Pressure_InHg = DP.Pressure_PSIg * 2.036

        ' Pressure in the calibration's unit, which is the unit the breakpoint tables use. It
        ' stays 0 if Calibration.PressureMode is outside 0 to 3.
        Dim REQD_Pressure As Single
        ' check PressureMode to QSort
        If Calibration.PressureMode = 0 Then ' if psi
            ' PSI mode passes the raw value through unchanged, so a vacuum reading stays in inHg
            ' here.
            REQD_Pressure = DP.Pressure_PSIg_InHg

        ElseIf Calibration.PressureMode = 1 Then ' if bar
            REQD_Pressure = DP.Pressure_BAR

        ElseIf Calibration.PressureMode = 2 Then ' if VACInHg
            ' The vacuum modes pin any boost reading to 0, so only readings below atmosphere move
            ' along those curves.
            If DP.Pressure_InHg > 0 Then
                REQD_Pressure = 0
            Else
                REQD_Pressure = DP.Pressure_InHg
            End If

        ElseIf Calibration.PressureMode = 3 Then ' if VACBar
            If DP.Pressure_BAR > 0 Then
                REQD_Pressure = 0
            Else
                REQD_Pressure = DP.Pressure_BAR
            End If

        End If


        ' Later code does not read this as a speed: the exports split it into a low byte (ethanol
        ' content) and a second byte (fuel temperature).
        DP.RevPerMinute = PP.RevPerMinute


        ' Masking one bit and dividing by its weight gives 0 or 1. For a status of &H12,
        ' LowVoltageError and HeaterOpenError are 1 and the rest are 0.
        DP.UEGO_Ready = CUShort((PP.UEGOStatus And &H1) / 1)
        DP.UEGO_HeaterOpenError = CUShort((PP.UEGOStatus And &H10) / 16)
        DP.UEGO_CJ125Error = CUShort((PP.UEGOStatus And &H4) / 4)
        DP.UEGO_SensorHeatingUp = CUShort((PP.UEGOStatus And &H8) / 8)
        DP.UEGO_LowVoltageError = CUShort((PP.UEGOStatus And &H2) / 2)
        DP.UEGO_HeaterTimeOutError = CUShort((PP.UEGOStatus And &H20) / 32)
        DP.UEGO_HeaterShortError = CUShort((PP.UEGOStatus And &H40) / 64)
        DP.UEGO_HeaterOvertempError = CUShort((PP.UEGOStatus And &H80) / 128)


        ' Bits 0-13 hold the alarm delay count, bit 14 the calibration-changed flag and bit 15 the
        ' logging-started flag. For &H8032, AlarmTimer is 50 * 10 = 500 and LoggingStarted is 1.
        DP.AlarmTimer = CInt(CSng(PP.AlarmTimerFlags And &H3FFFI) * m_ALARM_TIMER_SCALER)

        DP.CalibrationChanged = CUShort((PP.AlarmTimerFlags And &H4000I) / &H4000)

        DP.LoggingStarted = CUShort((PP.AlarmTimerFlags And &H8000I) / &H8000)

        ' Bits 0-12 hold the reset count and bits 13-15 the alarm source. For &H4064, ResetTimer
        ' is 100 * 10 = 1000 and AlarmSource is &H4000 / &H2000 = 2, which is HighAFR.
        DP.ResetTimer = CInt(CSng(PP.ResetTimerFlags And &H1FFFI) * m_RESET_TIMER_SCALER)


        DP.AlarmSource = CType(CUShort((PP.ResetTimerFlags And &HE000) / &H2000), eAlarmSource)

        If DP.AlarmSource <> eAlarmSource.NoSource Then
            DP.AlarmOnFlag = 1
        Else
            DP.AlarmOnFlag = 0
        End If

        ' Both limits are evaluated at the same calibration-unit pressure. ComputeThreshold
        ' returns Object, hence the CSng.
        DP.LowerLimit = CSng(ComputeThreshold(REQD_Pressure, eThresholdLevel.Low, Calibration))
        DP.UpperLimit = CSng(ComputeThreshold(REQD_Pressure, eThresholdLevel.High, Calibration))

        DP.AlarmDelayTime = CInt(Calibration.GuardTime)
        ' Scaled by 1000, so 2.5 becomes 2500, matching the ms scale of the reset counter channel
        ' in ToSTF.
        DP.AlarmResetTime = CInt(Calibration.AlarmResetTime * 1000)

        Return DP

    End Function


    '------------------------------------------------------------------------------------
    Private Function ComputeThreshold(ByVal Pressure As Single, ByVal LowHigh As eThresholdLevel, ByVal Calibration As CWidebandEthanolBoost.sDeviceConfigurationData)
        ' Evaluates a piecewise-linear limit curve. It finds the segment X0 whose breakpoints
        ' bracket the pressure and returns slope(X0) * Pressure + intercept(X0), or the first or
        ' last stored limit when the pressure falls outside the breakpoints. It is declared
        ' without an As clause, so it returns Object.
        Dim X0 As Integer = 0
        ' This default table applies only when Calibration.PressureMode is outside 0 to 3;
        ' otherwise the calibration's table for that unit replaces it. The segment search below
        ' assumes ascending breakpoints.
        Dim XBreakpoints() As Single = New Single() {-8, -4, 0, 4, 8, 12, 16, 20, 24, 28, 32}
        Dim xValue As Single
        Dim yValue As Single

        ' A NaN pressure skips the curve and returns 8 for both limits, divided by 14.7 in AFRMode
        ' 0 (about 0.544). This path returns early, so the division at the end is not applied a
        ' second time.
        If Double.IsNaN(Pressure) Then
            yValue = 8
            If Calibration.AFRMode = 0 Then
                yValue = yValue / 14.7
            End If
            Return yValue
        Else


            If Calibration.PressureMode = 0 Then
                XBreakpoints = Calibration.BreakpointsPSIg_InHg

            ElseIf Calibration.PressureMode = 1 Then
                XBreakpoints = Calibration.BreakpointsBAR

            ElseIf Calibration.PressureMode = 2 Then
                XBreakpoints = Calibration.BreakpointsVACInHg
            ElseIf Calibration.PressureMode = 3 Then
                XBreakpoints = Calibration.BreakpointsVACBar
            End If

            ' Stops at the first X0 with XBreakpoints(X0) <= Pressure < XBreakpoints(X0 + 1); with
            ' the default table, 10 falls in segment 4 (8 to 12). A pressure equal to
            ' XBreakpoints(10) matches no half-open segment, so it gets segment 9, the last of an
            ' 11-point table. With no match, X0 ends at the upper bound, and the out-of-range
            ' branches below do not use it.
            For X0 = 0 To XBreakpoints.GetUpperBound(0)
                If X0 = XBreakpoints.GetUpperBound(0) Then
                    Exit For
                ElseIf (Pressure >= XBreakpoints(X0) And Pressure < XBreakpoints(X0 + 1)) Then
                    Exit For
                ElseIf Pressure = XBreakpoints(10) Then
                    X0 = 9
                    Exit For
                End If
            Next X0

            ' Outside the breakpoint range the curve is flat at its end values; for example, below
            ' -8 on the default table the first LowerLimit entry is used.
            If LowHigh = eThresholdLevel.Low Then
                If Pressure < XBreakpoints(XBreakpoints.GetLowerBound(0)) Then
                    yValue = Calibration.LowerLimit(Calibration.LowerLimit.GetLowerBound(0))
                ElseIf Pressure > XBreakpoints(XBreakpoints.GetUpperBound(0)) Then
                    yValue = Calibration.LowerLimit(Calibration.LowerLimit.GetUpperBound(0))
                Else
                    yValue = Calibration.LowerLimitSlope(X0) * Pressure + Calibration.LowerLimitIntercept(X0)
                End If
            Else
                If Pressure < XBreakpoints(XBreakpoints.GetLowerBound(0)) Then
                    yValue = Calibration.UpperLimit(Calibration.UpperLimit.GetLowerBound(0))
                ElseIf Pressure > XBreakpoints(XBreakpoints.GetUpperBound(0)) Then
                    yValue = Calibration.UpperLimit(Calibration.UpperLimit.GetUpperBound(0))
                Else
                    yValue = Calibration.UpperLimitSlope(X0) * Pressure + Calibration.UpperLimitIntercept(X0)
                End If
            End If
        End If

        ' In AFRMode 0 the calibration limits are AFR, and dividing by 14.7 gives lambda: an AFR
        ' of 11.76 becomes 0.8.
        If Calibration.AFRMode = 0 Then
            yValue = yValue / 14.7
        End If

        Return yValue
    End Function

    ''' <summary>
    ''' Converts the sample with this calibration and appends it, so later reads find it at index
    ''' Count - 1.
    ''' </summary>
    Public Sub Add(ByVal PP As CWidebandEthanolBoost.PointPair, ByVal Calibration As CWidebandEthanolBoost.sDeviceConfigurationData)
        m_DataPoints.Add(Convert(PP, Calibration))
    End Sub

    ''' <summary>
    ''' Each element uses the same calibration and is appended in array order; an empty array adds
    ''' nothing.
    ''' </summary>
    Public Sub Add(ByVal PPArray As CWidebandEthanolBoost.PointPair(), ByVal Calibration As CWidebandEthanolBoost.sDeviceConfigurationData)
        For X0 As Integer = 0 To PPArray.GetUpperBound(0)
            m_DataPoints.Add(Convert(PPArray(X0), Calibration))
        Next X0
    End Sub

    ''' <summary>
    ''' Reads fixed 8-byte records from a binary file and appends each one through Add, all with one
    ''' calibration. The file is opened outside the Try, so a missing or locked file throws to the
    ''' caller instead of showing a message.
    ''' </summary>
    Public Sub FromHEX(ByVal FilePath As String, ByVal Calibration As CWidebandEthanolBoost.sDeviceConfigurationData)

        Dim FileStream As System.IO.FileStream = New System.IO.FileStream(FilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim pp As CWidebandEthanolBoost.PointPair
        Dim BinaryReader As System.IO.BinaryReader = New System.IO.BinaryReader(FileStream)

        Try
            ' Each record is four UInt16 values, 8 bytes. The loop ends only when a read throws,
            ' so a trailing partial record is dropped. Any other exception ends it with its own
            ' message.
            While True
                pp.Pressure = BinaryReader.ReadUInt16()
                pp.Lambda = BinaryReader.ReadUInt16
                pp.AlarmTimerFlags = BinaryReader.ReadUInt16
                pp.ResetTimerFlags = BinaryReader.ReadUInt16
                Me.Add(pp, Calibration)
            End While

        Catch ex As System.IO.EndOfStreamException
            ' Reaching the end of the file is the normal way out of the loop, and it still shows a
            ' message box.
            MsgBox("end of file")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Closing the reader also closes the underlying FileStream; both Catch blocks handle their
        ' exceptions, so this line runs however the loop ended.
        BinaryReader.Close()

    End Sub

    ''' <summary>
    ''' Builds one STFLog from the stored points, with one array per channel indexed by sample, and
    ''' writes it to FilePath. Any exception is shown in a message box and reported as False.
    ''' </summary>
    Public Function ToSTF(ByVal FilePath As String, ByVal Calibration As CWidebandEthanolBoost.sDeviceConfigurationData) As Boolean

        Try

            '----------------------------------------------------------------------------
            Dim AlarmResetData As Single()
            Dim AlarmResetLimitData As Single()
            Dim AlarmDelayData As Single()
            Dim AlarmDelayLimitData As Single()

            Dim AlarmSourceData As Byte()
            Dim AlarmStateData As Byte()
            Dim CalibrationChangedData As Byte()
            Dim LoggingStartedData As Byte()

            Dim EthanolContentData As Single()
            Dim FuelTempData As Single()
            Dim LambdaData As Single()
            Dim PressureData As Single()

            Dim UEGOReadyData As Byte()
            Dim UEGOLowVoltageErrorData As Byte()
            Dim UEGO_CJ125ErrorData As Byte()
            Dim UEGO_SensorHeatingUpData As Byte()
            Dim UEGO_HeaterOpenErrorData As Byte()
            Dim UEGO_HeaterTimeoutErrorData As Byte()
            Dim UEGO_HeaterShortedErrorData As Byte()
            Dim UEGO_HeaterOverheatErrorData As Byte()

            Dim LowerLimitData As Single()
            Dim UpperLimitData As Single()

            '----------------------------------------------------------------------------
            Dim DP As m_DataPoint
            Dim X0 As Integer
            Dim Notes As String

            Dim STFLog As STFLog

            Dim LastMarkMS As UInteger
            Dim Mark As STFMark

            '----------------------------------------------------------------------------
            ' Get the largest X0 value
            LastMarkMS = 0
            ' Upper index for the ReDim calls. With no points it is -1, which gives zero-length
            ' arrays and a loop that never runs.
            X0 = m_DataPoints.Count - 1

            '----------------------------------------------------------------------------
            ReDim PressureData(X0)
            ReDim LowerLimitData(X0)
            ReDim LambdaData(X0)
            ReDim EthanolContentData(X0)
            ReDim FuelTempData(X0)
            ReDim UpperLimitData(X0)

            ReDim AlarmDelayData(X0)
            ReDim AlarmResetData(X0)
            ReDim AlarmDelayLimitData(X0)
            ReDim AlarmResetLimitData(X0)

            ReDim UEGOReadyData(X0)
            ReDim UEGOLowVoltageErrorData(X0)
            ReDim UEGO_CJ125ErrorData(X0)
            ReDim UEGO_SensorHeatingUpData(X0)
            ReDim UEGO_HeaterOverheatErrorData(X0)
            ReDim UEGO_HeaterOpenErrorData(X0)
            ReDim UEGO_HeaterTimeoutErrorData(X0)
            ReDim UEGO_HeaterShortedErrorData(X0)

            ReDim AlarmStateData(X0)
            ReDim AlarmSourceData(X0)
            ReDim CalibrationChangedData(X0)
            ReDim LoggingStartedData(X0)

            STFLog = New STFLog

            '----------------------------------------------------------------------------
            For X0 = 0 To m_DataPoints.Count - 1

                DP = CType(m_DataPoints(X0), m_DataPoint)

                PressureData(X0) = DP.Pressure_PSIg
                ' Lambda and both limits are scaled by 14.7 to AFR whatever the AFRMode, to match
                ' the AFR Gasoline unit of those channels.
                LambdaData(X0) = CSng(DP.Lambda * 14.7)
                ' RevPerMinute is split into packed bytes: 6741 (&H1A55) gives an ethanol content
                ' of 85 and a fuel temperature of 26.
                EthanolContentData(X0) = CLng(DP.RevPerMinute) And 255
                FuelTempData(X0) = CSng((CLng(DP.RevPerMinute) And &HFF00L) / &H100)

                UEGOReadyData(X0) = CByte(DP.UEGO_Ready)
                UEGOLowVoltageErrorData(X0) = CByte(DP.UEGO_LowVoltageError)
                UEGO_CJ125ErrorData(X0) = CByte(DP.UEGO_CJ125Error)
                UEGO_SensorHeatingUpData(X0) = CByte(DP.UEGO_SensorHeatingUp)
                UEGO_HeaterOpenErrorData(X0) = CByte(DP.UEGO_HeaterOpenError)
                UEGO_HeaterTimeoutErrorData(X0) = CByte(DP.UEGO_HeaterTimeOutError)
                UEGO_HeaterShortedErrorData(X0) = CByte(DP.UEGO_HeaterShortError)
                UEGO_HeaterOverheatErrorData(X0) = CByte(DP.UEGO_HeaterOvertempError)

                LowerLimitData(X0) = CSng(DP.LowerLimit * 14.7)
                UpperLimitData(X0) = CSng(DP.UpperLimit * 14.7)

                If DP.AlarmSource <> eAlarmSource.NoSource Then
                    AlarmStateData(X0) = 1
                Else
                    AlarmStateData(X0) = 0
                End If

                AlarmSourceData(X0) = CByte(DP.AlarmSource)
                CalibrationChangedData(X0) = CByte(DP.CalibrationChanged)
                LoggingStartedData(X0) = CByte(DP.LoggingStarted)

                ' Each flagged sample sits at X0 * 50 ms, and LastMarkMS moves on even when no
                ' mark is added, so a run of flagged samples 50 ms apart adds only its first mark.
                ' Samples 10 to 12 give 500, 550 and 600 ms: only 500 differs by more than 50. A
                ' flagged sample 0 sits at 0 ms, the starting LastMarkMS, so it adds no mark.
                If DP.LoggingStarted <> 0 Then
                    Mark = New STFMark(STFMarkType.User, CType(X0 * 50.0, UInteger))
                    If Math.Abs(CType((Mark.Milliseconds - LastMarkMS), Long)) > 50 Then STFLog.Marks.Add(Mark)
                    LastMarkMS = Mark.Milliseconds
                End If

                ' Counters and their calibration limits go onto matching ms channels so they can
                ' be compared directly.
                AlarmDelayData(X0) = DP.AlarmTimer
                AlarmResetData(X0) = DP.ResetTimer
                AlarmDelayLimitData(X0) = DP.AlarmDelayTime
                AlarmResetLimitData(X0) = DP.AlarmResetTime

            Next X0


            ' Every channel is declared at 50 Hz, matching the 50 ms spacing used for marks and
            ' the 0.05 s step in ToCSV. The last two arguments set each channel's display range.
            STFLog.Channels.Add(STFChannel.Create(Of Single)("Ethanol Content", STFLoggingRates.Hz50, "fraction:%", EthanolContentData, STFMinMaxMode.Custom, 0, 100))

            STFLog.Channels.Add(STFChannel.Create(Of Single)("Fuel Temp", STFLoggingRates.Hz50, "temperature:C", FuelTempData, STFMinMaxMode.Custom, -40, 125))
            STFLog.Channels.Add(STFChannel.Create(Of Single)("Manifold Pressure", STFLoggingRates.Hz50, "pressure:psi", PressureData, STFMinMaxMode.Custom, -12, 30))
            STFLog.Channels.Add(STFChannel.Create(Of Single)("AFR", STFLoggingRates.Hz50, "afr:AFR Gasoline", LambdaData, STFMinMaxMode.Custom, 8, 18))


            STFLog.Channels.Add(STFChannel.Create(Of Single)("AFR Upper Limit", STFLoggingRates.Hz50, "afr:AFR Gasoline", UpperLimitData, STFMinMaxMode.Custom, 8, 18))
            STFLog.Channels.Add(STFChannel.Create(Of Single)("AFR Lower Limit", STFLoggingRates.Hz50, "afr:AFR Gasoline", LowerLimitData, STFMinMaxMode.Custom, 8, 18))


            STFLog.Channels.Add(STFChannel.Create(Of Single)("Alarm Delay Counter", STFLoggingRates.Hz50, "time:ms", AlarmDelayData, STFMinMaxMode.Custom, 0, 1000))
            STFLog.Channels.Add(STFChannel.Create(Of Single)("Alarm Delay Limit", STFLoggingRates.Hz50, "time:ms", AlarmDelayLimitData, STFMinMaxMode.Custom, 0, 1000))
            STFLog.Channels.Add(STFChannel.Create(Of Single)("Alarm Reset Counter", STFLoggingRates.Hz50, "time:ms", AlarmResetData, STFMinMaxMode.Custom, 0, 10000))
            STFLog.Channels.Add(STFChannel.Create(Of Single)("Alarm Reset Limit", STFLoggingRates.Hz50, "time:ms", AlarmResetLimitData, STFMinMaxMode.Custom, 0, 10000))

            STFLog.Channels.Add(STFChannel.Create(Of Byte)("Calibration Changed", STFLoggingRates.Hz50, String.Empty, CalibrationChangedData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("Alarm Status", STFLoggingRates.Hz50, String.Empty, AlarmStateData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("Alarm Source", STFLoggingRates.Hz50, String.Empty, AlarmSourceData, STFMinMaxMode.Custom, 0, 5))

            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Ready", STFLoggingRates.Hz50, String.Empty, UEGOReadyData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Low Voltage Error", STFLoggingRates.Hz50, String.Empty, UEGOLowVoltageErrorData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Controller Error", STFLoggingRates.Hz50, String.Empty, UEGO_CJ125ErrorData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Heating Up", STFLoggingRates.Hz50, String.Empty, UEGO_SensorHeatingUpData, STFMinMaxMode.Custom, 0, 5))

            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Heater Open Error", STFLoggingRates.Hz50, String.Empty, UEGO_HeaterOpenErrorData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Heater Timeout", STFLoggingRates.Hz50, String.Empty, UEGO_HeaterTimeoutErrorData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Heater Shorted", STFLoggingRates.Hz50, String.Empty, UEGO_HeaterShortedErrorData, STFMinMaxMode.Custom, 0, 5))
            STFLog.Channels.Add(STFChannel.Create(Of Byte)("UEGO Heater Overheat", STFLoggingRates.Hz50, String.Empty, UEGO_HeaterOverheatErrorData, STFMinMaxMode.Custom, 0, 5))


            ' Readers of the file get the meaning of the Alarm Source numbers from these notes.
            Notes = "Alarm Source:" & vbNewLine & _
                    "NoSource = 0," & vbNewLine & _
                    "LowAFR = 1," & vbNewLine & _
                    "HighAFR = 2," & vbNewLine & _
                    "UEGOSensor = 3," & vbNewLine & _
                    "AlarmTest = 4"

            STFLog.Notes = Notes
            STFLog.WriteToFile(FilePath)
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes one row per stored point, oldest first, with lambda values rather than the AFR values
    ''' ToSTF writes. Any exception, including failure to create the file, returns False without a
    ''' message.
    ''' </summary>
    Public Function ToCSV(ByVal FilePath As String) As Boolean
        Try

            Dim DP As m_DataPoint

            Dim FileStream As New System.IO.FileStream(FilePath, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Dim StreamWriter As New System.IO.StreamWriter(FileStream)
            StreamWriter.WriteLine("Time (s),Pressure (inHg/PSIg),Lower Limit (Lambda),Lambda,Upper Limit (Lambda),Ethanol %,Fuel Temp,Alarm Status,Alarm Source,Calibration Changed,Logging Started,Alarm Delay Counter (ms),Alarm Reset Counter (ms),Alarm Delay Limit (ms),Alarm Reset Limit (s)")

            Dim Time As Single = 0

            For Each DP In m_DataPoints
                ' Pressure is the raw PSIg/inHg value rounded to a whole number by CInt. The
                ' ethanol and fuel temperature columns use the same byte split as ToSTF.
                StreamWriter.WriteLine(Time.ToString("F3") & "," & CInt(DP.Pressure_PSIg_InHg).ToString & "," & DP.LowerLimit.ToString & "," & DP.Lambda.ToString & "," & DP.UpperLimit.ToString & "," & (CLng(DP.RevPerMinute) And 255).ToString & "," & ((CLng(DP.RevPerMinute) And &HFF00L) / &H100).ToString & "," & DP.AlarmOnFlag.ToString & "," & CInt(DP.AlarmSource).ToString & "," & DP.CalibrationChanged.ToString & "," & DP.LoggingStarted.ToString & "," & DP.AlarmTimer.ToString & "," & DP.ResetTimer.ToString & "," & DP.AlarmDelayTime.ToString & "," & DP.AlarmResetTime.ToString)
                ' Time builds up in a Single at 0.05 s per row and is printed to three decimals.
                Time = Time + 0.05
            Next

            StreamWriter.Close()

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Drops all points; after this the chart properties return empty arrays and the exports write
    ''' no samples.
    ''' </summary>
    Public Sub Clear()
        m_DataPoints.Clear()
    End Sub

    '------------------------------------------------------------------------------------
    ' Properties for chart bindings
    Public ReadOnly Property Count() As Integer
        Get
            ' Number of stored samples; each chart property returns at most this many values.
            Return m_DataPoints.Count
        End Get
    End Property


    ''' <summary>
    ''' This is the Default property, so indexing the object with a number returns it. It returns
    ''' the newest MaxPoints raw pressures, oldest first, or all of them when MaxPoints is at least
    ''' Count. With 500 points and MaxPoints 100, Start is 400 and indices 400 to 499 are copied.
    ''' </summary>
    Default Public ReadOnly Property Pressure_PSIgInHg(ByVal MaxPoints As Integer) As Array
        Get
            Dim X0 As Integer = 0
            Dim DP As m_DataPoint
            Dim Start As Integer = 0

            Dim PressureArray As Single()

            If MaxPoints >= m_DataPoints.Count Then
                ReDim PressureArray(m_DataPoints.Count - 1)
                Start = 0
            Else
                ReDim PressureArray(MaxPoints - 1)
                Start = m_DataPoints.Count - MaxPoints
            End If

            For X0 = 0 To PressureArray.GetUpperBound(0)
                DP = CType(m_DataPoints(Start), m_DataPoint)
                PressureArray(X0) = DP.Pressure_PSIg_InHg
                Start += 1
            Next

            Return PressureArray

        End Get
    End Property

    ''' <summary>
    ''' Same windowing as the default property, but it copies the derived bar value.
    ''' </summary>
    Public ReadOnly Property Pressure_BAR(ByVal MaxPoints As Integer) As Array
        Get
            Dim X0 As Integer = 0
            Dim DP As m_DataPoint
            Dim Start As Integer = 0

            Dim PressureArray As Single()

            If MaxPoints >= m_DataPoints.Count Then
                ReDim PressureArray(m_DataPoints.Count - 1)
                Start = 0
            Else
                ReDim PressureArray(MaxPoints - 1)
                Start = m_DataPoints.Count - MaxPoints
            End If

            For X0 = 0 To PressureArray.GetUpperBound(0)
                DP = CType(m_DataPoints(Start), m_DataPoint)
                PressureArray(X0) = DP.Pressure_BAR
                Start += 1
            Next

            Return PressureArray

        End Get
    End Property


    ''' <summary>
    ''' Lambda values after the clamp in Convert, so they stay between about 0.578 and 1.224.
    ''' </summary>
    Public ReadOnly Property Lambda(ByVal MaxPoints As Integer) As Array
        Get
            Dim X0 As Integer = 0
            Dim DP As m_DataPoint
            Dim Start As Integer = 0
            Dim LambdaArray As Single()

            If MaxPoints >= m_DataPoints.Count Then
                ReDim LambdaArray(m_DataPoints.Count - 1)
                Start = 0
            Else
                ReDim LambdaArray(MaxPoints - 1)
                Start = m_DataPoints.Count - MaxPoints
            End If

            For X0 = 0 To LambdaArray.GetUpperBound(0)
                DP = CType(m_DataPoints(Start), m_DataPoint)
                LambdaArray(X0) = DP.Lambda
                Start += 1
            Next

            Return LambdaArray

        End Get
    End Property

    ''' <summary>
    ''' Same window of points with lambda scaled by 14.7, so the clamp range becomes about 8.5 to 18
    ''' AFR.
    ''' </summary>
    Public ReadOnly Property AFR(ByVal MaxPoints As Integer) As Array
        Get
            Dim X0 As Integer = 0
            Dim DP As m_DataPoint
            Dim Start As Integer = 0
            Dim AFRArray As Single()

            If MaxPoints >= m_DataPoints.Count Then
                ReDim AFRArray(m_DataPoints.Count - 1)
                Start = 0
            Else
                ReDim AFRArray(MaxPoints - 1)
                Start = m_DataPoints.Count - MaxPoints
            End If

            For X0 = 0 To AFRArray.GetUpperBound(0)
                DP = CType(m_DataPoints(Start), m_DataPoint)
                AFRArray(X0) = CSng(DP.Lambda * 14.7)
                Start += 1
            Next

            Return AFRArray

        End Get
    End Property

End Class
