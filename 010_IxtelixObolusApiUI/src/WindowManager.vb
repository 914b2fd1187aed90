' Opens WPF windows on behalf of COM callers, and every window takes its data from the Application
' assigned to App. App must therefore be set before any Open method is called. The
' activated-modules window is modal and returns a module code. The license window is modeless and
' single-instance. Each opened window is kept in a field so that Dispose can close it.
Imports System.Runtime.InteropServices
Imports System.Windows
<ComVisible(True)>
<Guid("3158AD76-69CA-4B2B-A96C-0D4554D06D69")>
<ProgId("Obolus.WindowManager")>
<ClassInterfaceAttribute(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IWindowManager))>
Public Class WindowManager
    Implements IWindowManager, IDisposable

    ''' <summary>
    ''' These hold the windows opened by the methods below, and Dispose closes whichever are still
    ''' non-null.
    ''' </summary>
    Private activatedModulesWin As Window
    Private licenseInformationWin As Window
    Private clientWin As Window
    Private busYearWin As Window

    Property App As Application Implements IWindowManager.App

#Region "Method"
    ''' <summary>
    ''' This blocks until the dialog closes. It returns an empty string on Cancel and otherwise
    ''' returns App.GetActivatedModuleCode; adminMode is passed through to the view model.
    ''' </summary>
    Public Function OpenActivatedModulesWindow(Optional ByVal adminMode As Boolean = False) As String Implements IWindowManager.OpenActivatedModulesWindow
        activatedModulesWin = New Ixtelix.LicenseCheckManager.ActivatedLicensesWindow

                Dim ViewModel As New Ixtelix.LicenseCheckManager.ActivatedLicensesViewModel(App.ActivableModules,
                                                                             App.LicCheckManager,
                                                                             App.LicReaderManager,
                                                                             adminMode, App.IsViewOnly, False)
        activatedModulesWin.DataContext = ViewModel
        activatedModulesWin.ShowDialog()

        Dim moduleCode As String
        ' For example, closing with Cancel returns "" without consulting App.
        If ViewModel.DialogResult = Ixtelix.LicenseCheckManager.ActivatedLicensesDialogResult.Cancel Then
            moduleCode = ""
        Else
            moduleCode = App.GetActivatedModuleCode
        End If

        Return moduleCode
    End Function
    Public Sub OpenLicenseInformationWindow() Implements IWindowManager.OpenLicenseInformationWindow
        ' If the window is already open, a second call does nothing; the field is cleared only by
        ' the Closed handler.
        If licenseInformationWin Is Nothing Then
            licenseInformationWin = New Ixtelix.LicReader.LicenseDetailsWindow
            licenseInformationWin.DataContext = App.LicReaderManager


            ' This handler resets the field when the user closes the window, so the next call
            ' creates a fresh one.
            AddHandler licenseInformationWin.Closed, AddressOf RemoveLicenseInformationWindowReference
            licenseInformationWin.Show()
        End If
    End Sub
    ''' <summary>
    ''' Runs on Closed. It drops the DataContext and detaches itself so the closed window no longer
    ''' links back to this manager. It then clears the field so reopening is allowed.
    ''' </summary>
    Private Sub RemoveLicenseInformationWindowReference(ByVal sender As Object, ByVal e As EventArgs)
        Dim wnd As Window = TryCast(sender, Window)
        If wnd IsNot Nothing Then
            If wnd.DataContext IsNot Nothing Then
                wnd.DataContext = Nothing
            End If
            RemoveHandler wnd.Closed, AddressOf RemoveLicenseInformationWindowReference
            licenseInformationWin = Nothing
            wnd = Nothing
        End If
    End Sub

    Public Sub OpenClientWindow() Implements IWindowManager.OpenClientWindow
        ' Each call stores whatever OpenWindow returns, replacing any earlier reference, so
        ' Dispose closes only the latest one.
        clientWin = Ixtelix.Common.UI.WindowManager.OpenWindow(Of Ixtelix.Common.UI.WindowClient)(
            (New Ixtelix.Common.UI.ViewModelClient(App)), False, "", Nothing, True)
    End Sub

    Public Sub OpenBusinessYearsWindow() Implements IWindowManager.OpenBusinessYearsWindow
        busYearWin = Ixtelix.Common.UI.WindowManager.OpenWindow(Of Ixtelix.Common.UI.WindowBusinessYears)(
            (New Ixtelix.Common.UI.ViewModelBusinessYear(App)), False, "", Nothing, True)
    End Sub

#End Region


#Region "IDisposable Support"
    Private disposedValue As Boolean ' Zur Erkennung redundanter Aufrufe.
    ''' <summary>
    ''' Windows are closed only when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If activatedModulesWin IsNot Nothing Then
                    activatedModulesWin.Close()
                    activatedModulesWin = Nothing
                End If
                If licenseInformationWin IsNot Nothing Then
                    ' Close raises Closed, so the handler also detaches itself and clears this
                    ' field.
                    licenseInformationWin.Close()
                    licenseInformationWin = Nothing
                End If
                If clientWin IsNot Nothing Then
                    clientWin.Close()
                    clientWin = Nothing
                End If
                If busYearWin IsNot Nothing Then
                    busYearWin.Close()
                    busYearWin = Nothing
                End If
            End If

        End If
        ' This is set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub


#End Region
End Class
