' Binds a booking list through BookingsBindingSource and splits it into two grids:
' CtrlGridBookings1 shows the undistributed bookings and CtrlGridBookings2 the distributed ones,
' each fed by its own binding source. FillDataGrids is the central rebuild step. It runs when
' binding completes, when the main list reports a Reset, after a delete, and from
' OnBookingsChanged. The enter and cell-click handlers mark one grid as the active one, both
' visually and in the shared FilterManager.Instance, which also receives the list, both grids and
' the state of the type checkboxes. Column widths are mirrored between the grids, and
' BeginInit/EndInit are passed on to all three binding sources.
Imports System.ComponentModel
Imports Ixtelix.TextTranslation.GetLabelsMessages

<ComplexBindingProperties("DataSource", "DataMember")>
Partial Public Class CtrlBookings
    Implements ISupportInitialize


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' GetLabel supplies the localized title, with the German text as the default. Grid 1 is
        ' the undistributed grid and grid 2 the distributed one; every handler below relies on
        ' that assignment.
        CtrlGridBookings1.Title = GetLabel(406, 2, "Unverteilte Buchungen")
        CtrlGridBookings2.Title = GetLabel(406, 3, "Verteilte Buchungen")

    End Sub

    <Editor("System.Windows.Forms.Design.DataSourceListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"),
        AttributeProvider(GetType(IListSource)),
        RefreshProperties(RefreshProperties.Repaint)>
    Public Property DataSource As Object
        Get
            Return BookingsBindingSource.DataSource
        End Get
        Set(value As Object)

            ' Object.Equals also copes with Nothing on either side, so reassigning the same object
            ' raises no DataSourceChanged and does not rebind.
            If Not Object.Equals(BookingsBindingSource.DataSource, value) Then

                BookingsBindingSource.DataSource = value
                OnDataSourceChanged()

            End If

        End Set
    End Property

    <Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"),
        DefaultValue("")>
    Public Property DataMember As String
        Get
            Return BookingsBindingSource.DataMember
        End Get
        Set(value As String)

            ' VB string comparison treats Nothing and "" as equal, so switching between them does
            ' not raise DataMemberChanged.
            If BookingsBindingSource.DataMember <> value Then

                BookingsBindingSource.DataMember = value
                OnDataMemberChanged()

            End If

        End Set
    End Property

    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private ReadOnly Property Bookings As Bookings
        Get

            ' Each guard returns Nothing instead of throwing, so callers only need one null check.
            If BookingsBindingSource Is Nothing Then
                Return Nothing
            End If

            If BookingsBindingSource.DataSource Is Nothing Then
                Return Nothing
            End If

            If BookingsBindingSource.List Is Nothing Then
                Return Nothing
            End If

            Dim objBindingSource As BindingSource = BookingsBindingSource

            ' When the list is itself a BindingSource, the loop descends into its List until it
            ' reaches a Bookings. For example, main source to inner BindingSource to Bookings
            ' takes two steps. A chain that ends in any other type yields Nothing.
            Do Until TypeOf objBindingSource.List Is Bookings
                If Not TypeOf objBindingSource.List Is BindingSource Then
                    Return Nothing
                End If

                objBindingSource = CType(objBindingSource.List, BindingSource)
            Loop

            If Not TypeOf objBindingSource.List Is Bookings Then
                Return Nothing
            End If

            Return CType(objBindingSource.List, Bookings)

        End Get

    End Property


    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private ReadOnly Property DistributedBookings As Bookings
        Get

            ' Same descent as the Bookings property, applied to the distributed grid's source,
            ' which FillDataGrids fills.
            If BookingsDistributedBindingSource Is Nothing Then
                Return Nothing
            End If

            If BookingsDistributedBindingSource.DataSource Is Nothing Then
                Return Nothing
            End If

            If BookingsDistributedBindingSource.List Is Nothing Then
                Return Nothing
            End If

            Dim objBindingSource As BindingSource = BookingsDistributedBindingSource

            Do Until TypeOf objBindingSource.List Is Bookings
                If Not TypeOf objBindingSource.List Is BindingSource Then
                    Return Nothing
                End If

                objBindingSource = CType(objBindingSource.List, BindingSource)
            Loop

            If Not TypeOf objBindingSource.List Is Bookings Then
                Return Nothing
            End If

            Return CType(objBindingSource.List, Bookings)

        End Get

    End Property


    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private ReadOnly Property NotDistributedBookings As Bookings
        Get

            ' Same descent again, applied to the undistributed grid's source.
            If BookingsNotDistributedBindingSource Is Nothing Then
                Return Nothing
            End If

            If BookingsNotDistributedBindingSource.DataSource Is Nothing Then
                Return Nothing
            End If

            If BookingsNotDistributedBindingSource.List Is Nothing Then
                Return Nothing
            End If

            Dim objBindingSource As BindingSource = BookingsNotDistributedBindingSource

            Do Until TypeOf objBindingSource.List Is Bookings
                If Not TypeOf objBindingSource.List Is BindingSource Then
                    Return Nothing
                End If

                objBindingSource = CType(objBindingSource.List, BindingSource)
            Loop

            If Not TypeOf objBindingSource.List Is Bookings Then
                Return Nothing
            End If

            Return CType(objBindingSource.List, Bookings)

        End Get

    End Property

    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CurrentBooking As Booking
        Get

            ' Position is -1 when the list is empty. The count check catches a position that
            ' points past the end, for example Position 3 in a list of 3 items.
            If BookingsBindingSource Is Nothing Then
                Return Nothing
            End If

            If BookingsBindingSource.DataSource Is Nothing Then
                Return Nothing
            End If

            If BookingsBindingSource.Position < 0 Then
                Return Nothing
            End If

            If (BookingsBindingSource.List.Count - 1) < BookingsBindingSource.Position Then
                Return Nothing
            End If

            If BookingsBindingSource.Current Is Nothing Then
                Return Nothing
            End If

            ' A current item that is not a Booking, such as an object of another bound type, also
            ' gives Nothing rather than a cast error.
            If TypeOf BookingsBindingSource.Current Is Booking = False Then
                Return Nothing
            End If

            Return CType(BookingsBindingSource.Current, Booking)

        End Get

    End Property

    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.DefaultValue(0)>
    Public Property Position As Integer
        Get
            ' Reads and writes go straight to the main binding source, so this position refers to
            ' the full list and not to either grid.
            Return BookingsBindingSource.Position
        End Get
        Set(value As Integer)
            BookingsBindingSource.Position = value
        End Set
    End Property


    ''' <summary>
    ''' Füllen der gebundenen DataGrids mit Buchungen
    ''' </summary>
    Private Sub FillDataGrids()
        ' The rebuild needs both a list and its Manager, because the two split lists are built
        ' with that Manager. Without them the grids keep their previous contents.
        If Bookings Is Nothing = False AndAlso Bookings.Manager Is Nothing = False Then
            System.Windows.Forms.Application.UseWaitCursor = True
            Cursor.Current = Cursors.WaitCursor

            ' The Reset that Refresh raises would call this method again.
            Bookings.RaiseListChangedEvents = False
            Bookings.Refresh()
            ' Change notifications are switched back on before the splits are built, so later
            ' edits to the list still reach the binding source.
            Bookings.RaiseListChangedEvents = True
            ' Each split is a new Bookings over the same Manager, with the main list as its last
            ' argument. The Distributed flag puts every item in exactly one of the two lists. For
            ' example, 5 bookings with 2 distributed give grid 2 two rows and grid 1 three.
            BookingsDistributedBindingSource.DataSource = New Bookings(Bookings.Manager, From itm In Bookings Where itm.Distributed, Nothing, Bookings)
            BookingsNotDistributedBindingSource.DataSource = New Bookings(Bookings.Manager, From itm In Bookings Where itm.Distributed = False, Nothing, Bookings)
            ' FilterManager is handed the rebuilt list and both grids before FilterByType runs, so
            ' the type filter applies to the freshly bound rows. The three arguments are the
            ' states of the three checkboxes on the button table.
            FilterManager.Instance.Bookings = Bookings
            FilterManager.Instance.DistributedBookingsDgv = CtrlGridBookings2.dgvBookings
            FilterManager.Instance.NonDistributedBookingsDgv = CtrlGridBookings1.dgvBookings
            FilterManager.Instance.FilterByType(CtrlBookingsButtonsTable1.chkFibuBookings.Checked, CtrlBookingsButtonsTable1.chkAbgrenzengen.Checked, CtrlBookingsButtonsTable1.chkImportBookings.Checked)
            Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
        End If
    End Sub

    ''' <summary>
    ''' Event for refreshing the datagrid
    ''' </summary>
    Private Sub BookingsBindingSource_BindingComplete(sender As Object, e As BindingCompleteEventArgs) Handles BookingsBindingSource.BindingComplete
        ' In design mode the designer would otherwise query and split data while the form is being
        ' edited.
        If Me.DesignMode = False Then
            FillDataGrids()
        End If
    End Sub

    Private Sub BookingsBindingSource_ListChanged(sender As Object, e As ListChangedEventArgs) Handles BookingsBindingSource.ListChanged
        ' Only Reset triggers a rebuild. Single-item changes such as an add or an edit do not
        ' re-split the two grids. The Reset raised by Refresh inside FillDataGrids is suppressed
        ' there, which keeps this handler from recursing.
        If Me.DesignMode = False AndAlso Bookings Is Nothing = False AndAlso Bookings.Manager Is Nothing = False AndAlso e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then

            FillDataGrids()

        End If

    End Sub

    ''' <summary>
    ''' Clearing the other grid's selection leaves selected rows in only one grid, so FilterManager
    ''' acts on the grid set as CurrentDgv.
    ''' </summary>
    Private Sub CtrlGridBookings1_Enter(sender As Object, e As EventArgs) Handles CtrlGridBookings1.Enter
        CtrlGridBookings2.dgvBookings.ClearSelection()
        FilterManager.Instance.CurrentDgv = CtrlGridBookings1.dgvBookings
        ' Unlike the Bookings property, this cast does not walk a chain of binding sources. It
        ' assumes DataSource is a Bookings itself, and CType throws for any other non-null type.
        FilterManager.Instance.Bookings = CType(Me.BookingsBindingSource.DataSource, Bookings)
        CtrlGridBookings1.IsSelected = True
        CtrlGridBookings1.TitleBold = True
        CtrlGridBookings2.TitleBold = False
        CtrlGridBookings1.BorderStyle = BorderStyle.FixedSingle
        CtrlGridBookings2.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' Mirror of the grid 1 handler with the roles of the two grids swapped.
    ''' </summary>
    Private Sub CtrlGridBookings2_Enter(sender As Object, e As EventArgs) Handles CtrlGridBookings2.Enter
        CtrlGridBookings1.dgvBookings.ClearSelection()
        FilterManager.Instance.CurrentDgv = CtrlGridBookings2.dgvBookings
        FilterManager.Instance.Bookings = CType(Me.BookingsBindingSource.DataSource, Bookings)
        CtrlGridBookings2.IsSelected = True
        CtrlGridBookings2.TitleBold = True
        CtrlGridBookings1.TitleBold = False
        CtrlGridBookings2.BorderStyle = BorderStyle.FixedSingle
        CtrlGridBookings1.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CtrlBookingsButtonsTable1_SearchVisibilityChanged(sender As Object, e As EventArgs) Handles CtrlBookingsButtonsTable1.SearchVisibilityChanged


        ' Grid 1 is checked first, so when both IsSelected flags are set, grid 1 gets the
        ' highlight.
        If CtrlGridBookings1.IsSelected = True Then
            CtrlGridBookings1.TitleBold = True
            CtrlGridBookings2.TitleBold = False
            CtrlGridBookings1.BorderStyle = BorderStyle.FixedSingle
            CtrlGridBookings2.BorderStyle = BorderStyle.None

        ElseIf CtrlGridBookings2.IsSelected = True Then
            CtrlGridBookings2.TitleBold = True
            CtrlGridBookings1.TitleBold = False
            CtrlGridBookings2.BorderStyle = BorderStyle.FixedSingle
            CtrlGridBookings1.BorderStyle = BorderStyle.None

        End If
    End Sub

    ''' <summary>
    ''' Returns the control to the state with no active grid. There is no highlight, FilterManager
    ''' has no current grid, and no rows are selected.
    ''' </summary>
    Private Sub CtrlBookingsButtonsTable1_HideFilter(sender As Object, e As EventArgs) Handles CtrlBookingsButtonsTable1.HideFilter
        CtrlGridBookings1.IsSelected = False
        CtrlGridBookings2.IsSelected = False
        CtrlGridBookings1.TitleBold = False
        CtrlGridBookings2.TitleBold = False
        CtrlGridBookings1.BorderStyle = BorderStyle.None
        CtrlGridBookings2.BorderStyle = BorderStyle.None
        CtrlBookingsButtonsTable1.CtrlFilter1.Visible = False
        FilterManager.Instance.CurrentDgv = Nothing
        'for deselect rows in dgvBookings
        CtrlGridBookings1.dgvBookings.ClearSelection()
        CtrlGridBookings2.dgvBookings.ClearSelection()
        ' FindForm needs the control to be placed on a form; clearing AcceptButton stops Enter
        ' from triggering the filter's button.
        FindForm.AcceptButton = Nothing
    End Sub

    ''' <summary>
    ''' Als selected deklarieren, um Kopie & Paste richtig einzusetzen
    ''' </summary>
    ''' <param name="sender">Unverteilte Grid</param>
    ''' <param name="e">System.Eventargs</param>
    Private Sub CtrlGridBookings1_CellClicked(sender As Object, e As EventArgs) Handles CtrlGridBookings1.CellClicked
        ' Does the same as the Enter handler but leaves the other grid's selection as it is.
        FilterManager.Instance.CurrentDgv = CtrlGridBookings1.dgvBookings
        FilterManager.Instance.Bookings = CType(BookingsBindingSource.DataSource, Bookings)
        CtrlGridBookings1.IsSelected = True
        CtrlGridBookings1.TitleBold = True
        CtrlGridBookings2.TitleBold = False
        CtrlGridBookings1.BorderStyle = BorderStyle.FixedSingle
        CtrlGridBookings2.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Als selected deklarieren, um Kopie & Paste richtig einzusetzen
    ''' </summary>
    ''' <param name="sender">Verteilte Grid</param>
    ''' <param name="e">System.Eventargs</param>
    Private Sub CtrlGridBookings2_CellClicked(sender As Object, e As EventArgs) Handles CtrlGridBookings2.CellClicked
        FilterManager.Instance.CurrentDgv = CtrlGridBookings2.dgvBookings
        FilterManager.Instance.Bookings = CType(BookingsBindingSource.DataSource, Bookings)
        CtrlGridBookings2.IsSelected = True
        CtrlGridBookings2.TitleBold = True
        CtrlGridBookings1.TitleBold = False
        CtrlGridBookings2.BorderStyle = BorderStyle.FixedSingle
        CtrlGridBookings1.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CtrlBookingsButtonsTable1_ResetFilter(sender As Object, e As EventArgs) Handles CtrlBookingsButtonsTable1.ResetFilter
        ' Only selections are cleared here; the filtering itself is left to the button table.
        CtrlGridBookings1.dgvBookings.ClearSelection()
        CtrlGridBookings2.dgvBookings.ClearSelection()

    End Sub

    Private Sub CtrlBookingsButtonsTable1_CountUpdate(sender As Object, e As EventArgs) Handles CtrlBookingsButtonsTable1.CountUpdate
        ' Both grids recount, because a filter change can alter the visible rows in either one.
        CtrlGridBookings1.UpdateCount()
        CtrlGridBookings2.UpdateCount()
    End Sub

    Private Sub CtrlBookingsButtonsTable1_DeleteBooking(sender As Object, e As EventArgs) Handles CtrlBookingsButtonsTable1.DeleteBooking
        ' Rebuilds both splits so a deleted booking disappears from whichever grid showed it.
        FillDataGrids()
    End Sub

    ''' <summary>
    ''' The Overridable On... methods let derived controls react before or instead of the event
    ''' being raised.
    ''' </summary>
    Protected Overridable Sub OnDataSourceChanged()
        RaiseEvent DataSourceChanged(Me, EventArgs.Empty)
    End Sub

    Public Event DataSourceChanged As EventHandler

    Protected Overridable Sub OnDataMemberChanged()
        RaiseEvent DataMemberChanged(Me, EventArgs.Empty)
    End Sub

    Public Event DataMemberChanged As EventHandler

    Protected Overridable Sub OnPositionChanged()
        RaiseEvent PositionChanged(Me, EventArgs.Empty)
    End Sub

    Public Event PositionChanged As EventHandler

    ''' <summary>
    ''' The grids are rebuilt before BookingsChanged is raised, so subscribers already see the new
    ''' split.
    ''' </summary>
    Public Sub OnBookingsChanged()
        FillDataGrids()
        RaiseEvent BookingsChanged(Me, EventArgs.Empty)
    End Sub

    Public Event BookingsChanged As EventHandler


    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        ' Passing the call to all three sources lets them defer binding until EndInit, so the
        ' BindingComplete-driven rebuild runs once the initialization is done.
        CType(BookingsBindingSource, ISupportInitialize).BeginInit()
        CType(BookingsDistributedBindingSource, ISupportInitialize).BeginInit()
        CType(BookingsNotDistributedBindingSource, ISupportInitialize).BeginInit()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        CType(BookingsBindingSource, ISupportInitialize).EndInit()
        CType(BookingsDistributedBindingSource, ISupportInitialize).EndInit()
        CType(BookingsNotDistributedBindingSource, ISupportInitialize).EndInit()
    End Sub

    Private Sub CtrlGridBookings1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles CtrlGridBookings1.ColumnWidthChanged
        ' Widths are matched by column index, so this relies on both grids having the same column
        ' order.
        CtrlGridBookings2.SetColWidth(e.Column.Index, e.Column.Width)
    End Sub

    Private Sub CtrlGridBookings2_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles CtrlGridBookings2.ColumnWidthChanged
        ' Mirror of the grid 1 handler, copying grid 2's width into grid 1.
        CtrlGridBookings1.SetColWidth(e.Column.Index, e.Column.Width)
    End Sub
End Class
