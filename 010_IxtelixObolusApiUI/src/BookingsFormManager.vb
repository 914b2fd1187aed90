Imports System.Runtime.InteropServices
Imports Ixtelix.Utilities

''' <summary>
''' Opens the bookings window (FormBookings) on App.Bookings for the host and hands the window's
''' button clicks and its closing on to the host as the events of IBookingsFormEvents. One window
''' at a time: opening it again brings it to the front. OpenDocCol opens the collective voucher.
''' </summary>
<ComVisible(True)>
<Guid("505C1555-562D-43E1-9C38-EC5DD448A653")>
<ProgId("Obolus.BookingsFormManager")>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBookingsFormManager))>
<ComSourceInterfaces(GetType(IBookingsFormEvents))>
Public Class BookingsFormManager
    Implements IBookingsFormManager, IDisposable

    Private WithEvents _form As FormBookings

    Public Event JournalizeClick As JournalizeClick
    Public Event ImportClick As ImportClick
    Public Event HistoryClick As HistoryClick
    Public Event AllDistributedClick As AllDistributedClick
    Public Event FibuClick As FibuClick
    Public Event FormClosed()

    Public Property App As Application Implements IBookingsFormManager.App

    ''' <summary>
    ''' Shows the window over the host's window (handle; without one of this process the window
    ''' has no owner); App must be set.
    ''' </summary>
    Public Sub OpenFormBookings(ByVal handle As Integer) Implements IBookingsFormManager.OpenFormBookings
        If _form IsNot Nothing Then
            _form.Activate()
            Return
        End If
        System.Windows.Forms.Application.UseWaitCursor = True
        _form = New FormBookings()
        _form.CtrlBookings1.CtrlBookingsButtonsTable1.App = App
        _form.CtrlBookings1.CtrlBookingsButtonsTable1.FormParent = _form
        _form.CtrlBookings1.DataSource = App.Bookings
        Dim owner As New WindowWrapper(handle)
        If owner.Handle = IntPtr.Zero Then _form.Show() Else _form.Show(owner)
    End Sub

    Public Sub CloseFormBookings() Implements IBookingsFormManager.CloseFormBookings
        If _form IsNot Nothing Then _form.Close()
    End Sub

    Public Sub SetFocus() Implements IBookingsFormManager.SetFocus
        If _form IsNot Nothing Then _form.Activate()
    End Sub

    Public Sub EnableDisable(ByVal value As Boolean) Implements IBookingsFormManager.EnableDisable
        If _form IsNot Nothing Then _form.Enabled = value
    End Sub

    ''' <summary>
    ''' The host changed bookings: both grids are filled again.
    ''' </summary>
    Public Sub ResetBindingSources() Implements IBookingsFormManager.ResetBindingSources
        If _form IsNot Nothing Then _form.CtrlBookings1.OnBookingsChanged()
    End Sub

    ''' <summary>
    ''' The collective voucher on App.Bookings, as a dialog; a new voucher gets the number after
    ''' the highest one of its type.
    ''' </summary>
    Public Sub OpenDocCol() Implements IBookingsFormManager.OpenDocCol
        Using frm As New FormDocumentCollection()
            frm.CtrlDocumentCollection1.RecommendedDocNum = NextDocumentNumber(BookingTypes.Import)
            frm.CtrlDocumentCollection1.RecommendedDocNumManual = NextDocumentNumber(BookingTypes.Accrual)
            frm.CtrlDocumentCollection1.DataSource = App.Bookings
            frm.ShowDialog(_form)
        End Using
        ResetBindingSources()
    End Sub

    Private Function NextDocumentNumber(ByVal type As BookingTypes) As Integer
        Return App.Bookings.Where(Function(b) b.Type = type).Select(Function(b) b.DocumentNumber).DefaultIfEmpty(0).Max() + 1
    End Function

    ''' <summary>
    ''' Closes the window if it is open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseFormBookings()
    End Sub

    Private Sub _form_JournalizeClick(handle As Integer) Handles _form.JournalizeClick
        RaiseEvent JournalizeClick(handle)
    End Sub

    Private Sub _form_ImportClick(handle As Integer) Handles _form.ImportClick
        RaiseEvent ImportClick(handle)
    End Sub

    Private Sub _form_HistoryClick(handle As Integer) Handles _form.HistoryClick
        RaiseEvent HistoryClick(handle)
    End Sub

    Private Sub _form_AllDistributedClick(handle As Integer) Handles _form.AllDistributedClick
        RaiseEvent AllDistributedClick(handle)
    End Sub

    Private Sub _form_FibuClick(handle As Integer) Handles _form.FibuClick
        RaiseEvent FibuClick(handle)
    End Sub

    Private Sub _form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _form.FormClosed
        _form = Nothing
        RaiseEvent FormClosed()
    End Sub

End Class
