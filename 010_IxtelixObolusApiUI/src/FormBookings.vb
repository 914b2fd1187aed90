''' <summary>
''' Bookings window that passes UI actions on as events, each carrying this window's own handle so
''' listeners can tell which bookings window raised it. The overridable On... methods, reachable
''' from this assembly and from subclasses, are the only places these events are raised. The form
''' itself handles only closing, Escape on an open filter, and clearing the wait cursor.
''' </summary>
Public Class FormBookings

    ''' <summary>
    ''' Wird gefeuert, wenn das Dokumentieren von der UI aus angestossen wurde
    ''' </summary>
    ''' <remarks></remarks>
    Public Event JournalizeClick(ByVal handle As Int32)
    Public Event ImportClick(ByVal handle As Int32)
    Public Event HistoryClick(ByVal handle As Int32)
    Public Event AllDistributedClick(ByVal handle As Int32)
    Public Event FibuClick(ByVal handle As Int32)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Icon = HelpFunc.GetWindowIcon

    End Sub

    Protected Friend Overridable Sub OnJournalizeClick()
        RaiseEvent JournalizeClick(Me.Handle.ToInt32)
    End Sub

    Protected Friend Overridable Sub OnImportClick()
        RaiseEvent ImportClick(Me.Handle.ToInt32)
    End Sub

    Protected Friend Overridable Sub OnHistoryClick()
        RaiseEvent HistoryClick(Me.Handle.ToInt32)
    End Sub

    Protected Friend Overridable Sub OnAllDistributedClick()
        RaiseEvent AllDistributedClick(Me.Handle.ToInt32)
    End Sub

    Protected Friend Overridable Sub OnFibuClick()
        RaiseEvent FibuClick(Me.Handle.ToInt32)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub FormBookings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape is acted on only while the filter inside the bookings control is visible; any
        ' other key, or Escape with the filter hidden, does nothing here.
        If Me.CtrlBookings1.CtrlBookingsButtonsTable1.CtrlFilter1.Visible Then
            If e.KeyCode = Keys.Escape Then
                ' Hides the filter form
                Me.CtrlBookings1.CtrlBookingsButtonsTable1.CtrlFilter1.OnHideFilter()
            End If
        End If
    End Sub

    Private Sub FormBookings_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Shown fires once, on first display, so clearing the application-wide wait cursor here
        ' stops one set while the form was opening from lingering.
        System.Windows.Forms.Application.UseWaitCursor = False
    End Sub
End Class
