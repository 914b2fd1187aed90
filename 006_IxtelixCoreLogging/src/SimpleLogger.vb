''' <summary>
''' The logger to use: a log file in the temp folder, named after the program.
''' </summary>
Public Class SimpleLogger
    Inherits SimpleLoggerBase

    Public Sub New()
        MyBase.New()
    End Sub
End Class
