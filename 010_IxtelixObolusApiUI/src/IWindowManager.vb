' A COM-visible contract for opening license, client and business-year windows against a shared
' Application.
Imports System.Runtime.InteropServices
<ComVisible(True)>
<Guid("F276C819-2509-4050-A98F-11CA80739B73")>
Public Interface IWindowManager
    Property App As Application
    Function OpenActivatedModulesWindow(Optional ByVal adminMode As Boolean = False) As String
    Sub OpenLicenseInformationWindow()
    Sub OpenClientWindow()
    Sub OpenBusinessYearsWindow()
End Interface
