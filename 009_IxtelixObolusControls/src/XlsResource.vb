' Keeps one shared, lazily created instance that holds texts added by key. A lookup returns the
' added text when one exists and otherwise falls back to ResMngr for the resource of the same
' name. Add overwrites an existing key instead of failing on duplicates.
Imports System.Runtime.InteropServices

''' <summary>
''' Provides texts by key, falling back to the global string resources.
''' </summary>
''' <remarks></remarks>
<ComVisible(True),
ClassInterface(ClassInterfaceType.None),
ComDefaultInterface(GetType(IXlsResources)),
Guid("0075D18D-C1CF-4530-B0D3-3D0AA5C53F79")>
Public Class XlsResource
    Implements IXlsResources

    Private Shared _instance As XlsResource

    ''' <summary>
    ''' Only texts passed to Add live here, and the default string comparer makes keys
    ''' case-sensitive.
    ''' </summary>
    Private textDictionary As New Dictionary(Of String, String)

    ''' <summary>
    ''' Private, so GetInstance is the only way to get an object.
    ''' </summary>
    Private Sub New()
    End Sub

    Default ReadOnly Property Item(key As String) As String
        Get
            If textDictionary.ContainsKey(key) Then Return textDictionary(key) Else Return ResMngr.Get(key)
        End Get
    End Property

    Private Shared syncRoot As New Object

    Public Shared Function GetInstance() As XlsResource
        ' The lock lets concurrent first calls create just one instance.
        SyncLock syncRoot
            If _instance Is Nothing Then
                _instance = New XlsResource
            End If
        End SyncLock
        Return _instance
    End Function

    Public Sub Add(key As String, value As String) Implements IXlsResources.Add
        If textDictionary.ContainsKey(key) Then
            textDictionary(key) = value
        Else
            textDictionary.Add(key, value)
        End If
    End Sub

End Class
