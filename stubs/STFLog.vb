' Stand-in for the GALRILOR.Emerald4 STF log writer: holds channels, marks and notes and writes them
' to a plain text file (UTF-8, lines end with LF, numbers in invariant culture):
'
'   STF-TEXT 1                              format name and version
'   CHANNELS <count>                        then per channel:
'   CHANNEL <name>
'   RATE <samples per second>               e.g. 50 for Hz50
'   UNITS <units>                           may be empty
'   MINMAX <Auto|Custom> <min> <max>
'   TYPE <element type name>                e.g. Single, Byte
'   SAMPLES <count>                         then one sample per line
'   END
'   MARKS <count>                           then one line per mark: <type> <milliseconds>
'   NOTES <line count>                      then the note lines as they are
'
' Name and units are the rest of their line, with "\" written as "\\", CR as "\r" and LF as "\n".
' Single and Double samples are written with the round-trip format "R".
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace GALRILOR.Emerald4

    Public Enum STFMarkType
        User
    End Enum

    Public Enum STFLoggingRates
        Hz1 = 1
        Hz10 = 10
        Hz20 = 20
        Hz50 = 50
        Hz100 = 100
    End Enum

    Public Enum STFMinMaxMode
        Auto
        Custom
    End Enum

    Public Class STFMark
        Public Sub New(type As STFMarkType, milliseconds As UInteger)
            MarkType = type
            Me.Milliseconds = milliseconds
        End Sub

        Public ReadOnly Property MarkType As STFMarkType
        Public ReadOnly Property Milliseconds As UInteger
    End Class

    Public Class STFChannel
        Private Sub New(name As String, rate As STFLoggingRates, units As String, data As Array, elementType As Type,
                        minMaxMode As STFMinMaxMode, min As Double, max As Double)
            Me.Name = name : Me.Rate = rate : Me.Units = units : Me.Data = data : Me.ElementType = elementType
            Me.MinMaxMode = minMaxMode : Me.Min = min : Me.Max = max
        End Sub

        Public Shared Function Create(Of T)(name As String, rate As STFLoggingRates, units As String, data As T(),
                                            minMaxMode As STFMinMaxMode, min As Double, max As Double) As STFChannel
            If data Is Nothing Then Throw New ArgumentNullException(NameOf(data))
            Return New STFChannel(name, rate, units, CType(data.Clone(), T()), GetType(T), minMaxMode, min, max)
        End Function

        Public ReadOnly Property Name As String
        Public ReadOnly Property Rate As STFLoggingRates
        Public ReadOnly Property Units As String
        Public ReadOnly Property MinMaxMode As STFMinMaxMode
        Public ReadOnly Property Min As Double
        Public ReadOnly Property Max As Double
        ''' <summary>The samples, a copy of the array given to Create; ElementType is its T.</summary>
        Public ReadOnly Property Data As Array
        Public ReadOnly Property ElementType As Type
    End Class

    Public Class STFLog
        Public ReadOnly Property Channels As New List(Of STFChannel)
        Public ReadOnly Property Marks As New List(Of STFMark)
        Public Property Notes As String = String.Empty

        ''' <summary>Writes the layout described at the top of this file; I/O errors are thrown.</summary>
        Public Sub WriteToFile(path As String)
            Dim inv = CultureInfo.InvariantCulture
            Using w As New StreamWriter(path, False, New UTF8Encoding(False))
                w.NewLine = vbLf
                w.WriteLine("STF-TEXT 1")
                w.WriteLine("CHANNELS " & Channels.Count.ToString(inv))
                For Each c In Channels
                    w.WriteLine("CHANNEL " & Escape(c.Name))
                    w.WriteLine("RATE " & CInt(c.Rate).ToString(inv))
                    w.WriteLine("UNITS " & Escape(c.Units))
                    w.WriteLine("MINMAX " & c.MinMaxMode.ToString() & " " & c.Min.ToString("R", inv) & " " & c.Max.ToString("R", inv))
                    w.WriteLine("TYPE " & c.ElementType.Name)
                    w.WriteLine("SAMPLES " & c.Data.Length.ToString(inv))
                    For Each v As Object In c.Data
                        w.WriteLine(FormatSample(v, inv))
                    Next
                    w.WriteLine("END")
                Next
                w.WriteLine("MARKS " & Marks.Count.ToString(inv))
                For Each m In Marks
                    w.WriteLine(m.MarkType.ToString() & " " & m.Milliseconds.ToString(inv))
                Next
                Dim lines = If(String.IsNullOrEmpty(Notes), New String() {}, Notes.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10)))
                w.WriteLine("NOTES " & lines.Length.ToString(inv))
                For Each line In lines
                    w.WriteLine(line)
                Next
            End Using
        End Sub

        Private Shared Function FormatSample(v As Object, inv As CultureInfo) As String
            If TypeOf v Is Single Then Return DirectCast(v, Single).ToString("R", inv)
            If TypeOf v Is Double Then Return DirectCast(v, Double).ToString("R", inv)
            Return Convert.ToString(v, inv)
        End Function

        Private Shared Function Escape(s As String) As String
            If s Is Nothing Then Return String.Empty
            Return s.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function
    End Class

End Namespace
