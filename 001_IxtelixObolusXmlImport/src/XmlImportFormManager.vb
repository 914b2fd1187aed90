' A COM-visible manager opens the booking or account import form modally over a host window given
' by its handle. It forwards the forms' import clicks and close events to COM subscribers and
' keeps the closed form's TaskResult. Each Start call requeries the host data, disposes any
' previous form of that kind, creates a new one that shares App, wires its handlers and then
' blocks in ShowDialog. The close, focus and enable calls act on the current form of their kind
' and do nothing when none exists. App must be set before either Start call, since both
' dereference it at once.
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Utilities
Imports System.Runtime.InteropServices

<ComVisible(True)>
<Guid("32956515-2973-4C5D-8818-427BA663E324")>
Public Interface IXmlImportFormManager
    Property App As Application
    ReadOnly Property TaskResult As ImportTaskResult
    Function StartImportBookings(handle As Int32) As Boolean
    Function StartImportAccounts(handle As Int32) As Boolean
    Sub CloseFormBookingsXmlImport()
    Sub CloseFormAccountsXmlImport()
    Sub SetFocusBookings()
    Sub SetFocusAccounts()
    Sub EnableDisableBookings(value As Boolean)
    Sub EnableDisableAccounts(value As Boolean)
End Interface

''' <summary>
''' This is the COM event source interface, dispatched through IDispatch; COM binds DispIds 1 and 2
''' by name to the class's ImportClick and FormClosed events.
''' </summary>
<ComVisible(True)>
<Guid("5A23E820-E98D-4DC3-AEFA-CC548C8D403C")>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IXmlImportFormEvents
    <DispId(1)>
    Sub ImportClick(formHandle As Integer)
    <DispId(2)>
    Sub FormClosed()
End Interface

Public Delegate Sub ImportAccountClick(formHandle As Integer)
Public Delegate Sub ImportBookingClick(formHandle As Integer)

''' <summary>
''' Because ClassInterfaceType.None is used, COM sees only IXmlImportFormManager as the default
''' interface plus the event interface; the ProgId allows late-bound creation by name.
''' </summary>
<ComSourceInterfaces(GetType(IXmlImportFormEvents))>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("Obolus.XmlImportFormManager")>
<ComDefaultInterface(GetType(IXmlImportFormManager))>
<Guid("13C4CB77-A756-481E-B389-6B7A4EC1B967")>
Public Class XmlImportFormManager
    Implements IDisposable, IXmlImportFormManager
    Private _app As Application
    ''' <summary>
    ''' Each form field holds the last form created for that kind; it is replaced and disposed only
    ''' by the next Start call of that kind or by Dispose.
    ''' </summary>
    Private _formBookingXmlImport As FormBookingXmlImport
    Private _formAccountXmlImport As FormAccountXmlImport
    ''' <summary>
    ''' Overwritten by every Start call of either kind, after the dialog closes, so it always holds
    ''' the result of the most recent run.
    ''' </summary>
    Private _taskResult As ImportTaskResult

    ''' <summary>
    ''' ImportBookingClick and ImportAccountClick are not in the COM event interface, so only .NET
    ''' subscribers receive them.
    ''' </summary>
    Public Event ImportBookingClick As ImportBookingClick

    ''' <summary>
    ''' Raised for both kinds, after the kind-specific event; this is the click event COM clients
    ''' receive.
    ''' </summary>
    Public Event ImportClick As ImportBookingClick

    Public Event ImportAccountClick As ImportAccountClick

    Public Delegate Sub FormClosedEventHandler()
    Public Event FormClosed As FormClosedEventHandler

    Public Property App As Application Implements IXmlImportFormManager.App
        Get
            Return _app
        End Get
        Set(value As Application)
            _app = value
        End Set
    End Property

    Public ReadOnly Property TaskResult As ImportTaskResult Implements IXmlImportFormManager.TaskResult
        Get
            Return _taskResult
        End Get
    End Property

    ''' <summary>
    ''' Exposes only the booking form and is not part of the COM interface.
    ''' </summary>
    Public ReadOnly Property FormXmlImport As FormBookingXmlImport
        Get
            Return _formBookingXmlImport
        End Get
    End Property

    Public Function StartImportBookings(handle As Integer) As Boolean Implements IXmlImportFormManager.StartImportBookings

        ' The wait cursor is shown while the host requeries its bookings and the new form is
        ' built.
        Utils.SetWaitCursor()
        Me.App.Bookings.Requery()

        ' Unhooking before disposing stops the old form from raising events into this manager.
        If _formBookingXmlImport Is Nothing = False Then
            RemoveHandler _formBookingXmlImport.XmlImportBookingClick, AddressOf OnImportBookingClick
            RemoveHandler _formBookingXmlImport.FormClosed, AddressOf OnFormClosed
            _formBookingXmlImport.Dispose()
        End If

        _formBookingXmlImport = New FormBookingXmlImport()
        _formBookingXmlImport.Application = Me.App

        AddHandler _formBookingXmlImport.XmlImportBookingClick, AddressOf OnImportBookingClick
        AddHandler _formBookingXmlImport.FormClosed, AddressOf OnFormClosed

        ' ShowDialog blocks until the form closes, with the wrapped host handle as owner.
        ' TaskResult is copied in both branches, so a cancelled run also reports its result.
        If _formBookingXmlImport.ShowDialog(New WindowWrapper(handle)) = DialogResult.OK Then
            _taskResult = _formBookingXmlImport.TaskResult
            Return True
        Else
            _taskResult = _formBookingXmlImport.TaskResult
            Return False
        End If

    End Function

    Public Function StartImportAccounts(handle As Integer) As Boolean Implements IXmlImportFormManager.StartImportAccounts
        Utils.SetWaitCursor()
        Me.App.Accounts.Requery(True)

        If _formAccountXmlImport Is Nothing = False Then
            RemoveHandler _formAccountXmlImport.XmlImportAccountClick, AddressOf OnImportAccountClick
            RemoveHandler _formAccountXmlImport.FormClosed, AddressOf OnFormClosed
            _formAccountXmlImport.Dispose()
        End If

        _formAccountXmlImport = New FormAccountXmlImport()
        _formAccountXmlImport.Application = Me.App

        AddHandler _formAccountXmlImport.XmlImportAccountClick, AddressOf OnImportAccountClick
        AddHandler _formAccountXmlImport.FormClosed, AddressOf OnFormClosed
        ' Same flow as StartImportBookings in a shorter form: the dialog result is captured first,
        ' then TaskResult is stored before returning.
        Dim isOk As Boolean = _formAccountXmlImport.ShowDialog(New WindowWrapper(handle)) = DialogResult.OK
        _taskResult = _formAccountXmlImport.TaskResult
        Return isOk
    End Function

    ''' <summary>
    ''' Closing a form shown with ShowDialog ends the blocking Start call. Unless the form has set
    ''' DialogResult to OK, that call returns False. The form is hidden, not disposed, so the next
    ''' Start call or Dispose disposes it.
    ''' </summary>
    Public Sub CloseFormBookingsXmlImport() Implements IXmlImportFormManager.CloseFormBookingsXmlImport
        If _formBookingXmlImport Is Nothing = False Then
            _formBookingXmlImport.Close()
        End If
    End Sub

    Public Sub CloseFormAccountsXmlImport() Implements IXmlImportFormManager.CloseFormAccountsXmlImport
        If _formAccountXmlImport Is Nothing = False Then
            _formAccountXmlImport.Close()
        End If
    End Sub

    Public Sub SetFocusBookings() Implements IXmlImportFormManager.SetFocusBookings
        If _formBookingXmlImport Is Nothing = False Then
            _formBookingXmlImport.Focus()
        End If
    End Sub

    Public Sub SetFocusAccounts() Implements IXmlImportFormManager.SetFocusAccounts
        If _formAccountXmlImport Is Nothing = False Then
            _formAccountXmlImport.Focus()
        End If
    End Sub

    ''' <summary>
    ''' False disables input and shows the wait cursor over the form; True restores both. A COM host
    ''' can wrap its handling of ImportClick with this while the dialog is open.
    ''' </summary>
    Public Sub EnableDisableBookings(value As Boolean) Implements IXmlImportFormManager.EnableDisableBookings
        If _formBookingXmlImport Is Nothing = False Then
            _formBookingXmlImport.Enabled = value
            _formBookingXmlImport.UseWaitCursor = Not value
        End If
    End Sub

    Public Sub EnableDisableAccounts(value As Boolean) Implements IXmlImportFormManager.EnableDisableAccounts
        If _formAccountXmlImport Is Nothing = False Then
            _formAccountXmlImport.Enabled = value
            _formAccountXmlImport.UseWaitCursor = Not value
        End If
    End Sub

    ''' <summary>
    ''' The kind-specific event fires first, then the shared ImportClick; both pass on the handle
    ''' supplied by the form.
    ''' </summary>
    Protected Friend Overridable Sub OnImportBookingClick(formHandle As Integer)
        RaiseEvent ImportBookingClick(formHandle)
        RaiseEvent ImportClick(formHandle)
    End Sub

    Protected Friend Overridable Sub OnImportAccountClick(formHandle As Integer)
        RaiseEvent ImportAccountClick(formHandle)
        RaiseEvent ImportClick(formHandle)
    End Sub

    ''' <summary>
    ''' The sender is dropped, so subscribers cannot tell which kind of form closed.
    ''' </summary>
    Protected Friend Overridable Sub OnFormClosed(sender As Object, e As FormClosedEventArgs)
        RaiseEvent FormClosed()
    End Sub

    ''' <summary>
    ''' Only the disposing=True path unhooks and disposes the forms; disposedValue makes repeated
    ''' calls do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If _formBookingXmlImport Is Nothing = False Then
                    RemoveHandler _formBookingXmlImport.XmlImportBookingClick, AddressOf OnImportBookingClick
                    RemoveHandler _formBookingXmlImport.FormClosed, AddressOf OnFormClosed
                    _formBookingXmlImport.Dispose()
                End If
                If _formAccountXmlImport Is Nothing = False Then
                    RemoveHandler _formAccountXmlImport.XmlImportAccountClick, AddressOf OnImportAccountClick
                    RemoveHandler _formAccountXmlImport.FormClosed, AddressOf OnFormClosed
                    _formAccountXmlImport.Dispose()
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in "Dispose(disposing As Boolean)" weiter oben ein.
        Dispose(True)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Ermittelt, ob mehrfache Aufrufe vorhanden sind

#End Region
End Class
