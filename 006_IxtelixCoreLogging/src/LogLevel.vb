''' <summary>
''' Levels of a log entry. WriteLogLevel and CreateSummary take a combination of them.
''' </summary>
<Flags>
Public Enum LogLevel
    NONE = 0
    TRACE = 1
    DEBUG = 2
    INFO = 4
    WARNING = 8
    [ERROR] = 16
    FATAL = 32
    ''' <summary>The levels written and summarized by default.</summary>
    SUMMARY = INFO Or WARNING Or [ERROR] Or FATAL
    ALL = TRACE Or DEBUG Or SUMMARY
End Enum
