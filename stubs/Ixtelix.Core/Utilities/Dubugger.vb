' Stand-in for the maker's Ixtelix.Utilities library: trace output of the BAB computation.
Imports System
Imports System.Diagnostics
Imports System.Globalization

Namespace Ixtelix.Utilities

    ''' <summary>
    ''' Writes timed trace lines to the listeners of System.Diagnostics.Trace.
    ''' </summary>
    Public NotInheritable Class Dubugger

        Private Sub New()
        End Sub

        Public Shared Sub Write(ByVal message As String)
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff", CultureInfo.InvariantCulture) & " " & message)
        End Sub

        Public Shared Sub Write(ByVal ex As Exception)
            If ex Is Nothing Then Return
            Write(ex.ToString())
        End Sub

    End Class

End Namespace
