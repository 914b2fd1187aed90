''' <summary>
''' The texts of the log files.
''' </summary>
Friend Module LoggerStrings
    ''' <summary>
    ''' Display names for each log level. As read-only auto properties, they are set once when the
    ''' module initializes.
    ''' </summary>
    Public ReadOnly Property LogLevelNameTrace As String = "Trace"
    Public ReadOnly Property LogLevelNameInfo As String = "Info"
    Public ReadOnly Property LogLevelNameWarning As String = "Warnung"
    Public ReadOnly Property LogLevelNameError As String = "Fehler"
    Public ReadOnly Property LogLevelNameFatal As String = "Schwerer Fehler"
    Public ReadOnly Property LogLevelNameDebug As String = "Debug"
    Public ReadOnly Property LogLevelNameUnknown As String = "Unbekannt"
    ''' <summary>
    ''' A label text, not a counter.
    ''' </summary>
    Public ReadOnly Property Count As String = "Anzahl"
End Module
