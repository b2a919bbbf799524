Imports System.Threading
Imports GALRILOR.USB.Wideband

''' <summary>
''' Device management: watches for the gauge being attached or removed, connects and disconnects
''' the device package, and runs the comms thread that writes each queued message to it.
''' MessageReceived and StatusChanged are raised off the UI thread.
''' </summary>
Public Class CCommsManager

    Public Event MessageReceived(ByVal MessageID As System.Enum, ByVal oMessage As Object)
    Public Event StatusChanged()

    Private WithEvents m_ActiveDevice As CWidebandEthanolBoost
    Private WithEvents m_Gauge As SimulatedGauge = SimulatedGauge.Instance
    Private ReadOnly m_TxQueue As New Queue(Of SDTxMessages.eTxMessageID)
    Private ReadOnly m_Thread As Thread

    Public Sub New()
        m_ActiveDevice = New CWidebandEthanolBoost
        m_Thread = New Thread(AddressOf CommsThread)
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    Public ReadOnly Property ActiveDevice() As IDevice
        Get
            Return m_ActiveDevice
        End Get
    End Property

    Public Sub QueueTxMessage(ByVal MessageID As SDTxMessages.eTxMessageID)
        SyncLock m_TxQueue
            m_TxQueue.Enqueue(MessageID)
            Monitor.Pulse(m_TxQueue)
        End SyncLock
    End Sub

    Private Sub CommsThread()
        Do
            Dim MessageID As SDTxMessages.eTxMessageID
            SyncLock m_TxQueue
                While m_TxQueue.Count = 0
                    Monitor.Wait(m_TxQueue)
                End While
                MessageID = m_TxQueue.Dequeue
            End SyncLock
            If m_ActiveDevice.IsConnected Then m_ActiveDevice.Write(MessageID)
        Loop
    End Sub

    ''' <summary>
    ''' Called once the window is up: a gauge that is already plugged in is connected as if it had
    ''' just been attached.
    ''' </summary>
    Public Sub Start()
        If m_Gauge.PluggedIn Then m_Gauge_Attached()
    End Sub

    ''' <summary>
    ''' Stops watching the gauge and lets it go, when the program closes.
    ''' </summary>
    Public Sub Close()
        m_Gauge = Nothing
        If m_ActiveDevice.IsConnected Then m_ActiveDevice.Disconnect()
    End Sub

    Private Sub m_Gauge_Attached() Handles m_Gauge.Attached
        If Not m_ActiveDevice.IsConnected AndAlso m_ActiveDevice.Connect() Then RaiseEvent StatusChanged()
    End Sub

    Private Sub m_Gauge_Removed() Handles m_Gauge.Removed
        If m_ActiveDevice.IsConnected Then
            m_ActiveDevice.Disconnect()
            RaiseEvent StatusChanged()
        End If
    End Sub

    Private Sub m_ActiveDevice_MessageReceived(ByVal MessageID As System.Enum, ByVal oMessage As Object) Handles m_ActiveDevice.MessageReceived
        RaiseEvent MessageReceived(MessageID, oMessage)
    End Sub

End Class
