' Lets the user pick, edit, save and delete booking filters held in a Filters list reached through
' FiltersBindingSource, and run the selected one through FilterManager.Instance. DataSource and
' DataMember pass straight through to that binding source, and its position decides CurrentFilter,
' which is also handed to FilterBindingSource. The first list entry acts as a working filter that
' Clear and Save wipe and Delete never removes. Each button that filters disables the host form
' behind a wait cursor and undoes that in Finally, then raises CountUpdate so the host can refresh
' its counts. The handlers assume DataSource has been set so that Filters resolves to a non-empty
' list.
Imports System.ComponentModel
Imports System.Windows.Forms

<ComplexBindingProperties("DataSource", "DataMember")> _
Public Class CtrlBookingsFilter
    Inherits Windows.Forms.UserControl
    Implements ISupportInitialize

    ''' <summary>
    ''' Holds the blank filter created by New until Save fills and adds it; Cancel, Save and Delete
    ''' all reset it to Nothing, so Save adds a filter only after New.
    ''' </summary>
    Private newFilter As Filter = Nothing

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        TextTranslation.GetLabelsMessages.FileNameSuffix = ""
        TextTranslation.GetLabelsMessages.ProductNumber = 21
    End Sub


    <Editor("System.Windows.Forms.Design.DataSourceListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"), _
       AttributeProvider(GetType(IListSource)), _
       RefreshProperties(RefreshProperties.Repaint)> _
    Public Property DataSource() As Object
        Get
            Return FiltersBindingSource.DataSource
        End Get
        Set(value As Object)

            ' Object.Equals also handles Nothing on either side, so assigning the same source
            ' again (or Nothing twice) raises no DataSourceChanged.
            If Not Object.Equals(FiltersBindingSource.DataSource, value) Then
                FiltersBindingSource.DataSource = value

                OnDataSourceChanged()
            End If
        End Set
    End Property

    <Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"), _
         DefaultValue("")> _
    Public Property DataMember() As String
        Get
            Return FiltersBindingSource.DataMember
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and "" as equal, so switching between them
            ' neither changes the member nor raises DataMemberChanged.
            If FiltersBindingSource.DataMember <> value Then
                FiltersBindingSource.DataMember = value
                OnDataMemberChanged()
            End If
        End Set
    End Property

    <Browsable(False), _
         Bindable(False), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Private ReadOnly Property Filters() As Filters
        Get
            If FiltersBindingSource Is Nothing Then Return Nothing
            If FiltersBindingSource.DataSource Is Nothing Then Return Nothing
            If FiltersBindingSource.List Is Nothing Then Return Nothing
            Dim bs As BindingSource = FiltersBindingSource
            ' Follows chained binding sources: while a list is itself a BindingSource it steps
            ' into that one, until it reaches a Filters list; any other list type gives Nothing.
            While Not TypeOf bs.List Is Filters
                If Not TypeOf bs.List Is BindingSource Then Return Nothing
                bs = DirectCast(bs.List, BindingSource)
            End While
            If Not TypeOf bs.List Is Filters Then Return Nothing
            Return DirectCast(bs.List, Filters)
        End Get
    End Property

    <Browsable(False), _
         Bindable(False), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CurrentFilter() As Filter
        Get
            If FiltersBindingSource Is Nothing Then Return Nothing
            If FiltersBindingSource.DataSource Is Nothing Then Return Nothing
            ' Returns Nothing instead of throwing: an empty list has Position -1, a position past
            ' the end fails the next check, and a current item that is not a Filter fails the type
            ' check.
            If FiltersBindingSource.Position < 0 Then Return Nothing
            If FiltersBindingSource.List.Count - 1 < FiltersBindingSource.Position Then Return Nothing
            If FiltersBindingSource.Current Is Nothing Then Return Nothing
            If Not TypeOf FiltersBindingSource.Current Is Filter Then Return Nothing
            Return DirectCast(FiltersBindingSource.Current, Filter)
        End Get
    End Property

    <Browsable(False), _
         Bindable(False), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
         DefaultValue(0)> _
    Public Property Position() As Integer
        Get
            Return FiltersBindingSource.Position
        End Get
        Set(value As Integer)
            FiltersBindingSource.Position = value
        End Set
    End Property

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ' The Finally block restores the cursor and re-enables the form even if filtering throws,
        ' and CountUpdate is raised in both cases.
        System.Windows.Forms.Application.UseWaitCursor = True
        FindForm.Cursor = Cursors.WaitCursor
        FindForm.Enabled = False
        Try
            ' ResetFilter is raised before the working filter's parameters are cleared, so
            ' handlers run while the old values are still in place.
            OnResetFilter()

            ' Needs Filters to resolve and hold at least one entry; otherwise this indexing fails.
            Filters(0).ClearFilterParams()

            FiltersBindingSource.Position = 0
            FilterManager.Instance.Filter(Filters(0), True)
            If Not FilterManager.Instance.CurrentDgv Is Nothing Then FilterManager.Instance.CurrentDgv.DataSource = FilterManager.Instance.FilteredBookings
        Finally
            OnCountUpdate()
            FindForm.Enabled = True
            FindForm.Cursor = Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
        End Try
    End Sub

    Private Sub ClearTextBoxes()
        txtDateFrom.Clear()
        txtDateTo.Clear()
        txtDescription.Clear()
        txtDocFrom.Clear()
        txtDocTo.Clear()
        txtIdFrom.Clear()
        txtIdTo.Clear()
        txtKarFrom.Clear()
        txtKarTo.Clear()
        txtKstFrom.Clear()
        txtKstTo.Clear()
        txtTotalFrom.Clear()
        txtTotalTo.Clear()
    End Sub

    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        System.Windows.Forms.Application.UseWaitCursor = True
        FindForm.Cursor = Cursors.WaitCursor
        FindForm.Enabled = False
        Try
            ' Unlike Filter, this passes False and leaves the grid's data source unchanged.
            FilterManager.Instance.Filter(CurrentFilter, False)
        Finally
            OnCountUpdate()
            FindForm.Enabled = True
            FindForm.Cursor = Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
        End Try
    End Sub

    Private Sub cmdFilter_Click(sender As Object, e As EventArgs) Handles cmdFilter.Click
        System.Windows.Forms.Application.UseWaitCursor = True
        FindForm.Cursor = Cursors.WaitCursor
        FindForm.Enabled = False
        Try
            FilterManager.Instance.Filter(CurrentFilter, True)
            ' The grid is rebound only when both the result list and a current grid exist.
            If Not FilterManager.Instance.ResBookings Is Nothing AndAlso Not FilterManager.Instance.CurrentDgv Is Nothing Then FilterManager.Instance.CurrentDgv.DataSource = FilterManager.Instance.ResBookings
        Finally
            OnCountUpdate()
            FindForm.Enabled = True
            FindForm.Cursor = Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
        End Try
    End Sub

    Public Sub OnHideFilter()
        RaiseEvent HideFilter(Me, EventArgs.Empty)
    End Sub

    Protected Sub OnResetFilter()
        RaiseEvent ResetFilter(Me, EventArgs.Empty)
    End Sub

    Private Sub cmdHide_Click(sender As Object, e As EventArgs) Handles cmdHide.Click
        OnHideFilter()
    End Sub


    ''' <summary>
    ''' Keeps FilterBindingSource on the selected filter; when the position is invalid it receives
    ''' Nothing through CurrentFilter.
    ''' </summary>
    Private Sub FiltersBindingSource_PositionChanged(sender As Object, e As EventArgs) Handles FiltersBindingSource.PositionChanged
        FilterBindingSource.DataSource = CurrentFilter
    End Sub

    ''' <summary>
    ''' Shows the naming box and the Save, Cancel and Delete buttons, and creates the empty filter
    ''' that Save will fill.
    ''' </summary>
    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        cmdCancel.Visible = True
        cmdSave.Visible = True
        cmdDelete.Visible = True
        txtNewFilterName.Visible = True
        txtNewFilterName.Focus()
        newFilter = New Filter
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        txtNewFilterName.Visible = False
        txtNewFilterName.Clear()
        cmdCancel.Visible = False
        cmdSave.Visible = False
        cmdDelete.Visible = False
        newFilter = Nothing
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If Not newFilter Is Nothing Then
            ' Copies every criterion from the selected filter into the new one, so CurrentFilter
            ' must not be Nothing at this point.
            newFilter.DocumentNumberFrom = CurrentFilter.DocumentNumberFrom
            newFilter.DocumentNumberTo = CurrentFilter.DocumentNumberTo
            newFilter.DateFrom = CurrentFilter.DateFrom
            newFilter.DateTo = CurrentFilter.DateTo
            newFilter.CostTypeFrom = CurrentFilter.CostTypeFrom
            newFilter.CostTypeTo = CurrentFilter.CostTypeTo
            newFilter.TotalFrom = CurrentFilter.TotalFrom
            newFilter.TotalTo = CurrentFilter.TotalTo
            newFilter.BookingText = CurrentFilter.BookingText
            newFilter.MergeIdFrom = CurrentFilter.MergeIdFrom
            newFilter.MergeIdTo = CurrentFilter.MergeIdTo
            newFilter.CostProfitCenterMethodFrom = CurrentFilter.CostProfitCenterMethodFrom
            newFilter.CostProfitCenterMethodTo = CurrentFilter.CostProfitCenterMethodTo
            newFilter.Name = txtNewFilterName.Text

            ' The working entry is cleared before the new filter is added, so its criteria survive
            ' only in the new named copy.
            Filters(0).ClearFilterParams()

            FiltersBindingSource.Add(newFilter)
            ' Selects the new entry: with two filters before Add, the new one is at index 2 and
            ' Position becomes 2, which also rebinds FilterBindingSource.
            FiltersBindingSource.Position = Filters.IndexOf(Filters.Last)
        End If

        ' Runs even without New, so Save on its own clears the working filter and persists the
        ' list.
        Filters.First.ClearFilterParams()

        ' Starts at 1 to skip the working entry; an error only shows a message and does not stop
        ' the save below.
        For i As Integer = 1 To Filters.Count - 1
            If Filters(i).HasErrors Then
                MessageBox.Show(String.Format("Filter {0} has error {1}", Filters(i).Name, Filters(i).Error))
            End If
        Next

        Filters.Save(False)

        txtNewFilterName.Visible = False
        txtNewFilterName.Clear()
        cmdCancel.Visible = False
        newFilter = Nothing
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        ' The working entry is protected by reference comparison; any other selected filter is
        ' removed and the list saved at once.
        If CurrentFilter IsNot Filters.First Then
            Filters.Remove(CurrentFilter)
            Filters.Save(False)
        End If
        txtNewFilterName.Visible = False
        txtNewFilterName.Clear()
        cmdCancel.Visible = False
        newFilter = Nothing
        ' Moving to 0 selects the working filter again and, through PositionChanged, rebinds the
        ' edit fields.
        FiltersBindingSource.Position = 0
    End Sub

    Public Sub SetAcceptCancelButtons()
        ' Pressing Enter in the host form then runs the Select button.
        FindForm.AcceptButton = cmdSelect
    End Sub

    Protected Sub OnCountUpdate()
        RaiseEvent CountUpdate(Me, EventArgs.Empty)
    End Sub

    Public Event CountUpdate As EventHandler
    Public Event ResetFilter As EventHandler
    Public Event HideFilter As EventHandler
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
    ''' Forwarding to the binding source lets designer-generated setup defer its binding work until
    ''' EndInit.
    ''' </summary>
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        CType(FiltersBindingSource, ISupportInitialize).BeginInit()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        CType(FiltersBindingSource, ISupportInitialize).EndInit()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Select Case ComboBox1.SelectedIndex
            ' No selection (-1) leaves the Save and Delete buttons as they are.
            Case Is = -1

            ' Index 0 hides Save and Delete; any other index shows them.
            Case Is = 0
                cmdSave.Visible = False
                cmdDelete.Visible = False
            Case Else
                cmdSave.Visible = True
                cmdDelete.Visible = True

        End Select

    End Sub
End Class
