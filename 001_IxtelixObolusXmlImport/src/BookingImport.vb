''' <summary>
''' One CollectiveInformation ("CI") or SingleInformation ("SI") of an Entry, as ReadXml reads it
''' from the file. The values stay text until the booking is written.
''' </summary>
Friend Class BookingImport
    Public Property IdTransaction As Integer
    Public Property TypeBookingImport As String = ""
    Public Property BalanceType As String = ""
    Public Property DocumentDate As String = ""
    Public Property Total As String = ""
    Public Property CostTypeId As String = ""
    Public Property CostCenterId As String = ""
    Public Property Text1 As String = ""
    Public Property Text2 As String = ""
    Public Property DocumentNumber As String = ""
    Public Property CreationDate As String = ""
    Public Property LastChangedUserName As String = ""
End Class
