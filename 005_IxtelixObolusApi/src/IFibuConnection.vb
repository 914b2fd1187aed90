Option Explicit On

Imports System.ComponentModel

''' <summary>
''' There is no Guid or ComVisible here. Id and Directory are both writable, and Port is a
''' String.
''' </summary>
<Description("Tabelle: (def_ext)")>
Public Interface IFibuConnection
    Property Client As Client
    Property Id As Int32
    Property Directory As Int32
    Property Type As Fields.FibuConnection.FibuTypes
    Property Name As String
    Property Owner As String
    Property Server As String
    Property Colname As String
    Property Colpw As String
    Property Port As String

End Interface
