Imports System.Runtime.InteropServices
''' <summary>
''' Visible to COM under the fixed GUID below, so COM clients can reach these members through this
''' interface.
''' </summary>
<ComVisible(True)>
<Guid("E4009F6E-9D62-4713-A715-FEB5794A1C43")>
Public Interface IBookingsFormManager
    Property App As Application
    Sub OpenFormBookings(ByVal handle As Integer)
    Sub CloseFormBookings()
    Sub SetFocus()
    Sub EnableDisable(ByVal value As Boolean)
    Sub ResetBindingSources()
    Sub OpenDocCol()
End Interface
