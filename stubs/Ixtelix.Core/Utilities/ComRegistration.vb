' Stand-in for the maker's Ixtelix.Utilities library: the registry entries that make a COM-visible UserControl an ActiveX control.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

Namespace Ixtelix.Utilities

    ''' <summary>
    ''' Marks the method that gives the .reg text of a class, as ComRegisterFunction marks the one
    ''' that registers it.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method, Inherited:=False, AllowMultiple:=False)>
    Public NotInheritable Class ComRegFileGenFunctionAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' Adds to the class key HKCR\CLSID\{guid} that regasm wrote the keys an ActiveX container
    ''' looks for: Control, MiscStatus, ToolboxBitmap32, TypeLib and Version.
    ''' </summary>
    Public NotInheritable Class ComRegistration

        ''' <summary>
        ''' OLEMISC_RECOMPOSEONRESIZE, _CANTLINKINSIDE, _INSIDEOUT, _ACTIVATEWHENVISIBLE and
        ''' _SETCLIENTSITEFIRST.
        ''' </summary>
        Private Const MiscStatusFlags As String = "131457"

        Private Sub New()
        End Sub

        Public Shared Sub RegisterControl(ByVal t As Type, ByVal bitmapId As String)
            Using classKey As RegistryKey = Registry.ClassesRoot.CreateSubKey(ClassKeyName(t))
                For Each entry As KeyValuePair(Of String, String) In Entries(t, t.Assembly.Location, bitmapId)
                    Using subKey As RegistryKey = classKey.CreateSubKey(entry.Key)
                        If entry.Value IsNot Nothing Then subKey.SetValue("", entry.Value)
                    End Using
                Next
            End Using
        End Sub

        Public Shared Sub UnregisterControl(ByVal t As Type)
            Registry.ClassesRoot.DeleteSubKeyTree(ClassKeyName(t), False)
        End Sub

        ''' <summary>
        ''' The same entries as RegisterControl, as .reg file text. The assembly path is
        ''' customCodeBasePath when given.
        ''' </summary>
        Public Shared Function RegFileGenControl(ByVal t As Type, ByVal customCodeBasePath As String, ByVal bitmapId As String) As String
            Dim path As String = If(String.IsNullOrEmpty(customCodeBasePath), t.Assembly.Location, customCodeBasePath)
            Dim text As New StringBuilder()
            For Each entry As KeyValuePair(Of String, String) In Entries(t, path, bitmapId)
                text.AppendLine()
                text.AppendLine("[HKEY_CLASSES_ROOT\" & ClassKeyName(t) & "\" & entry.Key & "]")
                If entry.Value IsNot Nothing Then text.AppendLine("@=""" & entry.Value.Replace("\", "\\").Replace("""", "\""") & """")
            Next
            Return text.ToString()
        End Function

        Private Shared Function ClassKeyName(ByVal t As Type) As String
            Return "CLSID\" & t.GUID.ToString("B").ToUpperInvariant()
        End Function

        ''' <summary>
        ''' Subkey and default value of each entry, in the order they are written; Nothing is an
        ''' empty key.
        ''' </summary>
        Private Shared Function Entries(ByVal t As Type, ByVal assemblyPath As String, ByVal bitmapId As String) As List(Of KeyValuePair(Of String, String))
            Dim version As Version = t.Assembly.GetName().Version
            Dim list As New List(Of KeyValuePair(Of String, String))
            list.Add(New KeyValuePair(Of String, String)("Control", Nothing))
            list.Add(New KeyValuePair(Of String, String)("MiscStatus", "0"))
            list.Add(New KeyValuePair(Of String, String)("MiscStatus\1", MiscStatusFlags))
            list.Add(New KeyValuePair(Of String, String)("ToolboxBitmap32", assemblyPath & ", " & bitmapId))
            list.Add(New KeyValuePair(Of String, String)("TypeLib", Marshal.GetTypeLibGuidForAssembly(t.Assembly).ToString("B").ToUpperInvariant()))
            list.Add(New KeyValuePair(Of String, String)("Version", version.Major & "." & version.Minor))
            Return list
        End Function

    End Class

End Namespace
