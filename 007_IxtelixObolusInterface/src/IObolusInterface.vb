''' <summary>
''' Exposes to COM, under a fixed interface GUID, the members for importing bookings and the
''' Kontenplan, exporting a budget and setting up connections, with App typed as Object for
''' late-bound callers.
''' </summary>
<Runtime.InteropServices.Guid("0DACCE74-868E-4A39-8996-F6B6EB22D93C")>
<Runtime.InteropServices.ComVisible(True)>
Public Interface IObolusInterface
   ReadOnly Property InfoText As String

   Function ImportBuchungen(optAllBookings As Boolean) As Boolean
   Function ImportKontenplan() As Integer
   Sub ExportBudget(designId As Integer)

   Property App As Object
   Sub SetupBaseConnection()
   Sub SetupConnection()
   Sub OpenConnectionManager()
   Sub ImportAccounts()
   Function Initialize() As Boolean
End Interface
