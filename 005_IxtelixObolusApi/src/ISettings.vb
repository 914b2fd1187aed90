Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Einstellungen. / Tabelle: Settings
''' </summary>
<ComVisible(True)>
<Guid("0CBA572E-5E6D-435F-AAF0-A784EBEAF740")>
<Description("Tabelle: Settings")>
Public Interface ISettings

    ''' <summary>
    ''' Item is indexed by position and returns the class Setting. This interface has no lookup by
    ''' name.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As Setting
    ReadOnly Property Count As Integer
    Sub Add(ByVal setting As Setting)
    Sub Remove(ByVal setting As Setting)
    Sub Requery()
    ''' <summary>
    ''' Save reports its outcome as a Boolean.
    ''' </summary>
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
