Imports System.Runtime.InteropServices

''' <summary>
''' Outcome of one import run, handed to the host through XmlImportFormManager.TaskResult.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
Public Class ImportTaskResult
    Implements IImportTaskResult

    ''' <summary>
    ''' Plain auto-properties with no checks or defaults: until set, the two Date values read as
    ''' Date.MinValue, the three texts as Nothing and IsSuccessfully as False, and that is what the
    ''' host sees for anything left unfilled.
    ''' </summary>
    Public Property StartTime As Date Implements IImportTaskResult.StartTime
    Public Property EndTime As Date Implements IImportTaskResult.EndTime
    Public Property Title As String Implements IImportTaskResult.Title
    Public Property SuccessfullyText As String Implements IImportTaskResult.SuccessfullyText
    Public Property NotImportedText As String Implements IImportTaskResult.NotImportedText
    Public Property IsSuccessfully As Boolean Implements IImportTaskResult.IsSuccessfully
End Class
