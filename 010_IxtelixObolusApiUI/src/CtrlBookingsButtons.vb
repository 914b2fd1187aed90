Imports System.ComponentModel

''' <summary>
''' The button bar of CtrlBookings: the three booking-type check boxes that narrow both grids
''' (FilterManager.Type1 to Type3: Fibu, accrual, import bookings), the search panel
''' (CtrlBookingsFilter), deleting the selected bookings, exporting and importing a filter, and the
''' buttons whose work the host does (FormBookings' click events).
''' </summary>
Public Class CtrlBookingsButtons

    Private _app As Application

    Public Event SearchVisibilityChanged As EventHandler
    Public Event HideFilter As EventHandler
    Public Event ResetFilter As EventHandler
    Public Event CountUpdate As EventHandler
    Public Event DeleteBooking As EventHandler

    Public Sub New()
        InitializeComponent()
        SetFilterTypes()
    End Sub

    ''' <summary>
    ''' The application whose saved filters the search panel offers. The first filter is the
    ''' panel's working entry, so a client without filters gets one.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property App As Application
        Get
            Return _app
        End Get
        Set(value As Application)
            _app = value
            If _app Is Nothing Then
                CtrlFilter1.DataSource = GetType(Filters)
            Else
                If _app.Filters.Count = 0 Then _app.Filters.AddNew()
                CtrlFilter1.DataSource = _app.Filters
            End If
        End Set
    End Property

    ''' <summary>
    ''' The form whose click events the host handles.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FormParent As FormBookings

    Private Sub SetFilterTypes()
        FilterManager.Instance.Type1 = chkFibuBookings.Checked
        FilterManager.Instance.Type2 = chkAbgrenzengen.Checked
        FilterManager.Instance.Type3 = chkImportBookings.Checked
    End Sub

    Private Sub chkTypes_CheckedChanged(sender As Object, e As EventArgs) Handles chkFibuBookings.CheckedChanged, chkAbgrenzengen.CheckedChanged, chkImportBookings.CheckedChanged
        SetFilterTypes()
        FilterManager.Instance.FilterByType(chkFibuBookings.Checked, chkAbgrenzengen.Checked, chkImportBookings.Checked)
        RaiseEvent CountUpdate(Me, EventArgs.Empty)
    End Sub

    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        If CtrlFilter1.Visible Then
            CtrlFilter1.OnHideFilter()
        Else
            CtrlFilter1.Visible = True
            CtrlFilter1.SetAcceptCancelButtons()
            RaiseEvent SearchVisibilityChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        FilterManager.Instance.DeleteSelectedBooking()
        RaiseEvent DeleteBooking(Me, EventArgs.Empty)
    End Sub

    Private Sub cmdSaveFilter_Click(sender As Object, e As EventArgs) Handles cmdSaveFilter.Click
        If CtrlFilter1.CurrentFilter IsNot Nothing Then FilterManager.Instance.Save(CtrlFilter1.CurrentFilter)
    End Sub

    ''' <summary>
    ''' A filter read from a file marks its bookings in the current grid, as Search does.
    ''' </summary>
    Private Sub cmdLoadFilter_Click(sender As Object, e As EventArgs) Handles cmdLoadFilter.Click
        Dim loaded As Filter = FilterManager.Instance.Load()
        If loaded Is Nothing Then Return
        FilterManager.Instance.Filter(loaded, False)
        RaiseEvent CountUpdate(Me, EventArgs.Empty)
    End Sub

    Private Sub CtrlFilter1_HideFilter(sender As Object, e As EventArgs) Handles CtrlFilter1.HideFilter
        RaiseEvent HideFilter(Me, e)
    End Sub

    Private Sub CtrlFilter1_ResetFilter(sender As Object, e As EventArgs) Handles CtrlFilter1.ResetFilter
        RaiseEvent ResetFilter(Me, e)
    End Sub

    Private Sub CtrlFilter1_CountUpdate(sender As Object, e As EventArgs) Handles CtrlFilter1.CountUpdate
        RaiseEvent CountUpdate(Me, e)
    End Sub

    Private Sub cmdJournalize_Click(sender As Object, e As EventArgs) Handles cmdJournalize.Click
        If FormParent IsNot Nothing Then FormParent.OnJournalizeClick()
    End Sub

    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        If FormParent IsNot Nothing Then FormParent.OnImportClick()
    End Sub

    Private Sub cmdHistory_Click(sender As Object, e As EventArgs) Handles cmdHistory.Click
        If FormParent IsNot Nothing Then FormParent.OnHistoryClick()
    End Sub

    Private Sub cmdAllDistributed_Click(sender As Object, e As EventArgs) Handles cmdAllDistributed.Click
        If FormParent IsNot Nothing Then FormParent.OnAllDistributedClick()
    End Sub

    Private Sub cmdFibu_Click(sender As Object, e As EventArgs) Handles cmdFibu.Click
        If FormParent IsNot Nothing Then FormParent.OnFibuClick()
    End Sub

End Class
