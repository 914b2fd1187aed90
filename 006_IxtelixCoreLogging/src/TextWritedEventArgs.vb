''' <summary>
''' Handler signature for receiving a written LogEntry wrapped in TextWritedEventArgs.
''' </summary>
Public Delegate Sub TextWritedEventHandler(sender As Object, e As TextWritedEventArgs)

Public Class TextWritedEventArgs
    Inherits EventArgs

    Public Sub New(logEntry As LogEntry)
        Me.LogEntry = logEntry
    End Sub

    Public ReadOnly Property LogEntry As LogEntry
End Class
