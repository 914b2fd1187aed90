' Exposes to COM the outcome of one import run: start and end times, a title, two result texts and
' a success flag.
Imports System.Runtime.InteropServices

<ComVisible(True)>
<Guid("8d114221-f6f1-4d22-8485-9ba1e479041c")>
Public Interface IImportTaskResult
    Property StartTime As Date
    Property EndTime As Date
    Property Title As String
    Property SuccessfullyText As String
    Property NotImportedText As String
    Property IsSuccessfully As Boolean
End Interface
