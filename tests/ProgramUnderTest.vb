Imports System.Threading
Imports GALRILOR.USB.Wideband

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its start does (main window, comms manager, page, simulated gauge) and
''' lets a test act on it on the UI thread and wait for what it shows. Every test shares one UI
''' thread, since Mono's forms keep to the thread they were made on.
''' </summary>
Public NotInheritable Class ProgramUnderTest
    Implements IDisposable

    Public Shared ReadOnly Gauge As SimulatedGauge = SimulatedGauge.Instance
    Private Shared ReadOnly Dispatcher As Control = StartUiThread()
    Public Window As frmConfigurationTool

    Private Shared Function StartUiThread() As Control
        Dim Ready As New ManualResetEvent(False)
        Dim Result As Control = Nothing
        Dim UiThread As New Thread(Sub()
                                       Result = New Control
                                       Result.CreateControl()
                                       Ready.Set()
                                       Application.Run()
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Ready.WaitOne()
        Return Result
    End Function

    Public Sub New()
        Dim Shown As New ManualResetEvent(False)
        OnUi(Sub()
                 Window = New frmConfigurationTool
                 AddHandler Window.Shown, Sub() Shown.Set()
                 Window.Show()
             End Sub)
        Assert.True(Shown.WaitOne(30000), "the main window did not open")
    End Sub

    ''' <summary>
    ''' Writes the gauge's configuration memory (lines as in its eeprom.txt; the rest defaults)
    ''' and plugs it in afresh, so it reads it back.
    ''' </summary>
    Public Shared Sub SetGaugeMemory(ByVal ParamArray Lines As String())
        Gauge.Unplug()
        IO.File.WriteAllLines(IO.Path.Combine(Gauge.Folder, "eeprom.txt"), Lines)
        Gauge.PlugIn()
    End Sub

    ''' <summary>The lines of the gauge's memory, read without locking it against the gauge's own writes.</summary>
    Public Shared Function GaugeMemory() As String()
        Using Reader As New IO.StreamReader(New IO.FileStream(IO.Path.Combine(Gauge.Folder, "eeprom.txt"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Return Reader.ReadToEnd.Split(ControlChars.Lf)
        End Using
    End Function

    Public ReadOnly Property Page() As UCWidebandEthanolBoost
        Get
            Return Window.ucDevice
        End Get
    End Property

    Public Function OnUi(Of T)(ByVal Read As Func(Of T)) As T
        Return CType(Dispatcher.Invoke(Read), T)
    End Function

    Public Sub OnUi(ByVal Act As Action)
        Dispatcher.Invoke(Act)
    End Sub

    ''' <summary>Starts an action on the UI thread without waiting, for one that opens a modal dialog.</summary>
    Public Sub Later(ByVal Act As Action)
        Dispatcher.BeginInvoke(Act)
    End Sub

    ''' <summary>Waits for a message box, answers it and returns its text.</summary>
    Public Function AnswerMessageBox(ByVal Answer As DialogResult) As String
        Dim Box As Form = Nothing
        WaitFor(Function()
                    Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                    Return Box IsNot Nothing
                End Function, "a message box")
        Return OnUi(Function()
                        Dim Text As String = CStr(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
                        Box.DialogResult = Answer
                        Return Text
                    End Function)
    End Function

    ''' <summary>Waits up to the given seconds for the condition, read on the UI thread.</summary>
    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), ByVal What As String, Optional ByVal Seconds As Double = 30)
        Dim Deadline As DateTime = DateTime.Now.AddSeconds(Seconds)
        While Not OnUi(Condition)
            If DateTime.Now > Deadline Then Assert.True(False, "timed out waiting for " & What)
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Lets the gauge go first and gives answers still on their way time to reach the page, so
    ''' none of them arrives at a closed window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub() Window.m_CommsManager.Close())
        Thread.Sleep(300)
        OnUi(Sub() Window.Close())
    End Sub

End Class
