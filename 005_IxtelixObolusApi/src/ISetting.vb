Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Einstellung. / Tabelle: Settings
''' </summary>
<ComVisible(True)>
<Guid("4305E55B-D2BB-44F6-A458-22CBD363A8A0")>
Public Interface ISetting

    ''' <summary>
    ''' Key can only be read.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: set_key")>
    ReadOnly Property Key As String
    ''' <summary>
    ''' The property named Id holds the setting's name column.
    ''' </summary>
    <DisplayName("Name"), Description("Feld: set_name")>
    Property Id As String
    ''' <summary>
    ''' Value is a String for every setting, so numeric and flag settings are stored as text.
    ''' </summary>
    <DisplayName("Value"), Description("Feld: set_value")>
    Property Value As String

End Interface
