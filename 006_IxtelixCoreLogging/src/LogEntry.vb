''' <summary>
''' ILogEntry is the read-only view of a log entry that LogEntry implements. Text and creation time
''' are fixed at construction, while number, level and exception can still be changed through the
''' Friend setters inside the assembly. GetFormattedText renders these fields as one line, with any
''' exception text following.
''' </summary>
Public Interface ILogEntry
    ReadOnly Property Number As Integer
    ReadOnly Property LogLevel As LogLevel
    ReadOnly Property Time As Date
    ReadOnly Property Text As String
    ReadOnly Property Exception As Exception
    Function GetFormattedText(forSummary As Boolean) As String
End Interface

Public Class LogEntry
    Implements ILogEntry

    ''' <summary>
    ''' Stays 0 until SetNumber is called, so an unnumbered entry prints as 00000.
    ''' </summary>
    Private _Number As Integer
    Private _LogLevel As LogLevel
    ''' <summary>
    ''' Captured at construction, not when the entry is formatted.
    ''' </summary>
    Private ReadOnly _Time As Date = Date.Now
    Private ReadOnly _Text As String
    Private _Exception As Exception

    Public Sub New(text As String)
        Me.New(LogLevel.INFO, text, Nothing)
    End Sub
    Public Sub New(level As LogLevel, text As String, ex As Exception)
        _LogLevel = level
        ' Nothing becomes an empty string, so Text is never Nothing.
        _Text = If(text, "")
        _Exception = ex
    End Sub

    Public ReadOnly Property Number As Integer Implements ILogEntry.Number
        Get
            Return _Number
        End Get
    End Property
    Public ReadOnly Property LogLevel As LogLevel Implements ILogEntry.LogLevel
        Get
            Return _LogLevel
        End Get
    End Property
    Public ReadOnly Property Time As Date Implements ILogEntry.Time
        Get
            Return _Time
        End Get
    End Property
    Public ReadOnly Property Text As String Implements ILogEntry.Text
        Get
            Return _Text
        End Get
    End Property
    Public ReadOnly Property Exception As Exception Implements ILogEntry.Exception
        Get
            Return _Exception
        End Get
    End Property

    Friend Sub SetNumber(number As Integer)
        _Number = number
    End Sub
    Friend Sub SetLogLevel(level As LogLevel)
        _LogLevel = level
    End Sub
    Friend Sub SetException(ex As Exception)
        _Exception = ex
    End Sub

    ''' <summary>
    ''' The log line: number, time, level and text. In the summary the level stands in the
    ''' block's header, so it is left out there. An exception follows on its own lines.
    ''' </summary>
    Public Function GetFormattedText(forSummary As Boolean) As String Implements ILogEntry.GetFormattedText
        Dim result As String
        If forSummary Then
            ' D5 pads the number to five digits, so 42 gives 00042; larger numbers are not cut.
            result = $"{_Number:D5} {_Time:G} {_Text}"
        Else
            ' The level name is left-aligned in ten columns; a longer name is not cut and pushes
            ' the text right.
            result = $"{_Number:D5} {_Time:G} {SimpleLoggerBase.GetLogLevelName(_LogLevel),-10} {_Text}"
        End If
        If _Exception IsNot Nothing Then
            result &= vbNewLine & _Exception.ToString()
        End If
        Return result
    End Function
End Class
