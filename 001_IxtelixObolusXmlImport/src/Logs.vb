' Appends plain-text log entries to a file chosen by path, and each call opens and closes its own
' streams. AddLog ensures the file exists through CheckFile, then writes a block framed by
' separator lines that holds the class name, title, message and local time. AddLogCatch turns an
' exception's stack frames into a message and passes it to AddLog. AddTextToFile repeats the
' create-then-append pattern for raw content.
Imports System.IO
Imports Ixtelix.Utilities

Friend Class Logs

#Region "Metodos"
    '' 20170329
    Public Shared Sub CheckFile(pathLogFile As String)
        If Not String.IsNullOrWhiteSpace(pathLogFile) Then
            ' OpenOrCreate makes an empty file if it is missing and keeps existing content;
            ' closing at once frees the file for the later Append open.
            Dim fs1 = New FileStream(pathLogFile, FileMode.OpenOrCreate, FileAccess.ReadWrite)
            Dim writer = New StreamWriter(fs1)
            writer.Close()
            fs1.Close()
        End If
    End Sub

    '' 20170329
    Public Shared Sub AddLog(pathLogFile As String, title As String, msg As String, className As String)
        If Not String.IsNullOrWhiteSpace(pathLogFile) Then
            CheckFile(pathLogFile)
            ' Append mode requires write-only access and starts writing at the end of the file.
            Dim fs1 As New FileStream(pathLogFile, FileMode.Append, FileAccess.Write)
            Dim writer As New StreamWriter(fs1)
            writer.WriteLine($"=====================================================")
            writer.WriteLine($"ClassName: {className}")
            writer.WriteLine($"Title: {title}")
            writer.WriteLine($"Message: {msg}")
            writer.WriteLine($"Date/Time: {DateTime.Now.ToString()}")
            writer.WriteLine($"=====================================================")
            writer.Close()
            fs1.Close()
        End If

    End Sub

    '' 20170329
    Public Shared Sub AddLogCatch(pathLogFile As String, title As String, ex As Exception, className As String)
        Dim trace = New StackTrace(ex, True)
        ' Takes the last five characters of the trace text.
        Dim lineNumber = Right(trace.ToString(), 5)
        Dim textError As String = String.Empty
        Dim counter = 0
        ' Frames are numbered from 1, one line each with reflected type and method name.
        For Each frame As System.Diagnostics.StackFrame In trace.GetFrames()
            counter += 1
            textError += $"{counter} - {frame.GetMethod().ReflectedType.ToString()} {frame.GetMethod().Name}{vbCrLf}"
        Next
        Dim msg = $"Error en Linea number: {lineNumber}, {ex.Message} {vbCrLf} Metodos : {vbCrLf}{textError}"
        ' A blank path still builds the message, but AddLog writes nothing.
        AddLog(pathLogFile, title, msg, className)
    End Sub

    Public Shared Sub AddTextToFile(path As String, content As String)
        ' Only null or empty is rejected here; a whitespace path still reaches FileStream.
        If Not String.IsNullOrEmpty(path) Then
            '' Se verifica si existe el archivo y sino se crea el archivo
            Dim fs1 = New FileStream(path, FileMode.OpenOrCreate, FileAccess.ReadWrite)
            Dim writer = New StreamWriter(fs1)
            writer.Close()
            fs1.Close()

            '' Se agrega el contenido al archivo.
            Dim fs2 = New FileStream(path, FileMode.Append, FileAccess.Write)
            Dim writer2 = New StreamWriter(fs2)
            writer2.WriteLine(content)
            writer2.Close()
            fs2.Close()
        End If
    End Sub

#End Region

End Class
