Imports System.ComponentModel
Imports Ixtelix.Core

''' <summary>
''' Collective voucher ("Sammelbeleg"): the bookings of one document, chosen by booking type and
''' document number, with the current booking's fields to edit, new and deleted lines, the
''' voucher's balance and saving. DataSource holds all bookings, FilteredDataSource those of the
''' document; a new voucher starts at RecommendedDocNumManual (accruals, entered by hand) or
''' RecommendedDocNum (import bookings).
''' </summary>
<ComplexBindingProperties("DataSource", "DataMember")>
Public Class CtrlDocumentCollection
    Implements ISupportInitialize

    Private _recommendedDocNum As Integer
    Private _recommendedDocNumManual As Integer
    ''' <summary>
    ''' Set only while SetDocNum changes the type, so the combo's change handler does not first
    ''' propose a number and show that document.
    ''' </summary>
    Private _settingType As Boolean

    Public Sub New()
        InitializeComponent()
        EnumBalanceType.EnumType = GetType(BalanceTypes)
        ComboBox1.DisplayMember = "Name"
        ComboBox1.ValueMember = "Value"
        ' Each item's Value is a BookingTypes value, which SelectedType casts back; the label text
        ' is looked up with a fallback.
        ComboBox1.DataSource = New List(Of CboItem) From {
            New CboItem(BookingTypes.Accrual, TextTranslation.GetLabelsMessages.GetLabel(402, 15, "Abgrenzung")),
            New CboItem(BookingTypes.Import, TextTranslation.GetLabelsMessages.GetLabel(402, 14, "Import"))}
    End Sub

#Region "Properties"

    <AttributeProvider(GetType(IListSource)), RefreshProperties(RefreshProperties.Repaint)>
    Public Property DataSource As Object
        Get
            Return BookingsBindingSource.DataSource
        End Get
        Set(value As Object)
            ' Setting the same source again returns early, so the account lists are not rebuilt
            ' and the typed number is not replaced.
            If Object.Equals(BookingsBindingSource.DataSource, value) Then Return
            BookingsBindingSource.DataSource = value
            If Bookings IsNot Nothing Then
                cboCostType.DisplayMember = "CboDisplayMember"
                ' Both account lists come from the Manager of the bound bookings: cost types in
                ' one, cost and profit centres in the other.
                cboCostType.DataSource = Bookings.Manager.Accounts.FilterByAccountTypes(AccountTypes.CostType)
                cboCostCenter.DisplayMember = "CboDisplayMember"
                cboCostCenter.DataSource = Bookings.Manager.Accounts.FilterByAccountTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter)
                ' A new source restarts at the proposed number for the type now selected.
                ProposeDocNum()
            End If
        End Set
    End Property

    <AttributeProvider(GetType(IListSource)), RefreshProperties(RefreshProperties.Repaint)>
    Public Property FilteredDataSource As Object
        Get
            Return FilteredBindingSource.DataSource
        End Get
        Set(value As Object)
            FilteredBindingSource.DataSource = value
        End Set
    End Property

    ''' <summary>
    ''' Number offered for a new import voucher.
    ''' </summary>
    <DefaultValue(0)>
    Public Property RecommendedDocNum As Integer
        Get
            Return _recommendedDocNum
        End Get
        Set(value As Integer)
            _recommendedDocNum = value
        End Set
    End Property

    ''' <summary>
    ''' Number offered for a new voucher of accruals, which are entered by hand.
    ''' </summary>
    <DefaultValue(0)>
    Public Property RecommendedDocNumManual As Integer
        Get
            Return _recommendedDocNumManual
        End Get
        Set(value As Integer)
            _recommendedDocNumManual = value
        End Set
    End Property

    Private ReadOnly Property Bookings As Bookings
        Get
            Return TryCast(BookingsBindingSource.DataSource, Bookings)
        End Get
    End Property

    Private ReadOnly Property FilteredBookings As Bookings
        Get
            Return TryCast(FilteredBindingSource.DataSource, Bookings)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CurrentFilteredBooking As Booking
        Get
            ' Guards the position of -1 that an empty list has, so Current is only read for an
            ' existing line.
            If FilteredBindingSource.Position < 0 OrElse FilteredBindingSource.Position >= FilteredBindingSource.Count Then Return Nothing
            Return TryCast(FilteredBindingSource.Current, Booking)
        End Get
    End Property

    Private ReadOnly Property SelectedType As BookingTypes
        Get
            ' Before the combo has a selection, no type is chosen and the filter in ShowDocument
            ' uses None.
            If ComboBox1.SelectedValue Is Nothing Then Return BookingTypes.None
            Return CType(ComboBox1.SelectedValue, BookingTypes)
        End Get
    End Property

    Private ReadOnly Property DocNum As Integer
        Get
            Dim value As Integer
            ' TryParse leaves 0 on empty or non-numeric text, so such text selects document number
            ' 0.
            Integer.TryParse(txtDocNum.Text, value)
            Return value
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Shows the document of the type with the number.
    ''' </summary>
    Public Sub SetDocNum(ByVal docNum As Integer, ByVal type As BookingTypes)
        _settingType = True
        Try
            ComboBox1.SelectedValue = type
        Finally
            _settingType = False
        End Try
        txtDocNum.Text = docNum.ToString()
        ShowDocument()
    End Sub

    Private Sub ProposeDocNum()
        ' For example, accruals with RecommendedDocNumManual 0 leave the box empty, and
        ' ShowDocument then shows the bookings of number 0.
        Dim proposed As Integer = If(SelectedType = BookingTypes.Accrual, RecommendedDocNumManual, RecommendedDocNum)
        txtDocNum.Text = If(proposed > 0, proposed.ToString(), "")
        ShowDocument()
    End Sub

    Private Sub ShowDocument()
        If Bookings Is Nothing Then Return
        Dim type As BookingTypes = SelectedType
        Dim number As Integer = DocNum
        ' Each call replaces the filtered source with a new Bookings of the entries whose type and
        ' number match now.
        FilteredDataSource = New Bookings(Bookings.Manager, (From b In Bookings Where b.Type = type AndAlso b.DocumentNumber = number), Nothing, Bookings)
        ' With no line, the edit fields are bound to the Booking type instead of an item, so their
        ' bindings keep the properties while showing nothing.
        BookingBindingSource.DataSource = If(CurrentFilteredBooking, CObj(GetType(Booking)))
        UpdateSum()
    End Sub

    ''' <summary>
    ''' The balance of the voucher: debits less credits.
    ''' </summary>
    Private Sub UpdateSum()
        ' The balance comes from GetSumTotal of the first line; an empty voucher shows 0,
        ' formatted with two decimals in the current culture.
        Dim first As Booking = If(FilteredBookings Is Nothing, Nothing, FilteredBookings.FirstOrDefault())
        lblSum.Text = String.Format("Saldo: {0:N2}", If(first Is Nothing, 0, first.GetSumTotal()))
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        CType(BookingsBindingSource, ISupportInitialize).BeginInit()
        CType(FilteredBindingSource, ISupportInitialize).BeginInit()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        CType(BookingsBindingSource, ISupportInitialize).EndInit()
        CType(FilteredBindingSource, ISupportInitialize).EndInit()
    End Sub

#End Region

#Region "Event handlers"

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not _settingType Then ProposeDocNum()
    End Sub

    ''' <summary>
    ''' Validated runs once the box loses focus with valid text, so the document switches only after
    ''' the number is complete.
    ''' </summary>
    Private Sub txtDocNum_Validated(sender As Object, e As EventArgs) Handles txtDocNum.Validated
        ShowDocument()
    End Sub

    Private Sub FilteredBindingSource_CurrentChanged(sender As Object, e As EventArgs) Handles FilteredBindingSource.CurrentChanged
        ' Same fallback as in ShowDocument, for moving between lines.
        BookingBindingSource.DataSource = If(CurrentFilteredBooking, CObj(GetType(Booking)))
    End Sub

    ''' <summary>
    ''' The account boxes show the accounts of the booking being edited.
    ''' </summary>
    Private Sub BookingBindingSource_DataSourceChanged(sender As Object, e As EventArgs) Handles BookingBindingSource.DataSourceChanged
        Dim booking As Booking = TryCast(BookingBindingSource.DataSource, Booking)
        ' Setting SelectedItem to Nothing clears the boxes when no booking is being edited.
        cboCostType.SelectedItem = If(booking Is Nothing, Nothing, booking.CostType)
        cboCostCenter.SelectedItem = If(booking Is Nothing, Nothing, booking.CostProfitCenter)
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted is raised only by the user, so loading a booking's accounts in
    ''' DataSourceChanged does not write them back.
    ''' </summary>
    Private Sub cboCostType_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboCostType.SelectionChangeCommitted
        Dim booking As Booking = TryCast(BookingBindingSource.DataSource, Booking)
        If booking IsNot Nothing Then booking.CostType = TryCast(cboCostType.SelectedItem, Account)
    End Sub

    Private Sub cboCostCenter_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboCostCenter.SelectionChangeCommitted
        Dim booking As Booking = TryCast(BookingBindingSource.DataSource, Booking)
        If booking IsNot Nothing Then booking.CostProfitCenter = TryCast(cboCostCenter.SelectedItem, Account)
    End Sub

    Private Sub FilteredBindingSource_ListChanged(sender As Object, e As ListChangedEventArgs) Handles FilteredBindingSource.ListChanged
        ' Adding, removing or changing a line recomputes the balance.
        UpdateSum()
    End Sub

    ''' <summary>
    ''' A new line of the voucher: its type and number, a debit, the date of the line before (or
    ''' today).
    ''' </summary>
    Private Sub cmdNewLine_Click(sender As Object, e As EventArgs) Handles cmdNewLine.Click
        If FilteredBookings Is Nothing Then Return
        ' Read before the Add, so LastOrDefault is the line before the new one and not the new
        ' line itself.
        Dim previous As Booking = FilteredBookings.LastOrDefault()
        Dim line As New Booking()
        FilteredBookings.Add(line)
        line.Type = SelectedType
        line.DocumentNumber = DocNum
        line.BalanceType = BalanceTypes.Debit
        line.DocumentDate = If(previous Is Nothing, Date.Today, previous.DocumentDate)
        ' The position moves to the new line and the edit fields are bound to it directly.
        FilteredBindingSource.Position = FilteredBindingSource.IndexOf(line)
        BookingBindingSource.DataSource = line
    End Sub

    Private Sub cmdDeleteLine_Click(sender As Object, e As EventArgs) Handles cmdDeleteLine.Click
        If CurrentFilteredBooking IsNot Nothing Then FilteredBindingSource.Remove(CurrentFilteredBooking)
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If Bookings Is Nothing Then Return
        ' Validate pushes the focused control's pending value through its handlers and bindings
        ' before the lines are read.
        Validate()
        ' A new line's period is the date entered for it.
        For Each line As Booking In FilteredBookings.Where(Function(b) b.IsNew)
            line.PeriodDate = line.DocumentDate
        Next
        ' On success the voucher is rebuilt from the saved list; on failure the edits stay and the
        ' first error is shown.
        If Bookings.Save(False) Then
            ShowDocument()
        Else
            MessageBox.Show(Bookings.FirstError)
        End If
    End Sub

    ''' <summary>
    ''' The list of the bookings created last; a double click there opens that booking's voucher
    ''' here.
    ''' </summary>
    Private Sub cmdLastBookings_Click(sender As Object, e As EventArgs) Handles cmdLastBookings.Click
        If Bookings Is Nothing Then Return
        Using frm As New FormLastCreatedBookings()
            ' Bookings not yet distributed, newest first.
            Dim last As New Bookings(Bookings.Manager, (From b In Bookings Where Not b.Distributed Order By b.CreationDate Descending), Nothing, Bookings)
            With frm.CtrlLastCreatedBookings1
                .App = Bookings.Manager
                .DefaultBookings = last
                ' The grid shows the lines of the type chosen in the form's type box, while
                ' DefaultBookings keeps the whole list.
                .DataSource = New Bookings(Bookings.Manager, (From b In last Where Object.Equals(b.Type, .EnumType1.EnumValue)), Nothing, last)
                ' The link back lets the list reach this control for the voucher it opens.
                .CtrlDocumentCollection = Me
            End With
            ' The form is modal and is disposed when it closes.
            frm.ShowDialog(FindForm())
        End Using
    End Sub

#End Region

End Class
