''' <summary>
''' Clears a chart series; ClearData has the write-debug delegate's form so it can be invoked on
''' the UI thread in its place.
''' </summary>
Public Class clsClearGraph

    Public Graph As Steema.TeeChart.Styles.Series

    Public Sub ClearData(ByVal Message As String, ByVal DisplayMsgbox As Boolean)
        Graph.Clear()
        If DisplayMsgbox Then MsgBox(Message)
    End Sub

End Class
