' Shows a list of bookings through LastBookingsBindingSource and exposes DataSource, DataMember
' and Position so the control can act as a complex data-binding target. DefaultBookings holds the
' full set of bookings. Choosing a booking type in EnumType1 rebuilds the bound list from that
' set, keeping only bookings of that type. Double-clicking a grid row closes the host form, finds
' the booking with the row's key in the bound list, and passes its document number and type to
' CtrlDocumentCollection. App, DefaultBookings and CtrlDocumentCollection must all be assigned
' before the user filters or double-clicks.
Imports Ixtelix.TextTranslation

<System.ComponentModel.ComplexBindingProperties("DataSource", "DataMember")>
Public Class CtrlLastCreatedBookings
    Implements ComponentModel.ISupportInitialize

#Region "Declarations"
    Dim _app As Application

    ''' <summary>
    ''' Unfiltered source list; filtering builds a new Bookings from it and never changes it.
    ''' </summary>
    Dim _defaultBookings As Bookings

    Dim _ctrlDocumentCollection As CtrlDocumentCollection
#End Region

#Region "Constructors"
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        EnumType1.EnumType = GetType(BookingTypes)
        ' If this assignment raises EnumValueChanged, the handler does nothing, because
        ' DefaultBookings is still Nothing at this point.
        EnumType1.EnumValue = BookingTypes.Accrual

        ' The suffix and product number configure the label lookup, so they must be set before the
        ' label text below is fetched.
        TextTranslation.GetLabelsMessages.FileNameSuffix = ""
        TextTranslation.GetLabelsMessages.ProductNumber = 21

        ' The label reads as the first text followed by the second text in parentheses.
        lblInfo.Text = TextTranslation.GetLabelsMessages.GetLabel(35, 11, "") & "(" & TextTranslation.GetLabelsMessages.GetLabel(35, 3, "") & ")"

    End Sub
#End Region

#Region "Properties"
    Public Property CtrlDocumentCollection() As CtrlDocumentCollection
        Get
            Return _ctrlDocumentCollection
        End Get
        Set(ByVal value As CtrlDocumentCollection)
            _ctrlDocumentCollection = value
        End Set
    End Property

    Public Property App() As Application
        Get
            Return _app
        End Get
        Set(value As Application)
            _app = value
        End Set
    End Property

    Public Property DefaultBookings As Bookings
        Get
            Return _defaultBookings
        End Get
        Set(value As Bookings)
            _defaultBookings = value
        End Set
    End Property

    <System.ComponentModel.Editor("System.Windows.Forms.Design.DataSourceListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"), _
     System.ComponentModel.AttributeProvider(GetType(System.ComponentModel.IListSource)), _
     System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
    Public Property DataSource() As Object
        Get
            Return Me.LastBookingsBindingSource.DataSource
        End Get
        Set(ByVal value As Object)
            ' Object.Equals also handles Nothing on either side, and DataSourceChanged is raised
            ' only for a real change.
            If Not Object.Equals(Me.LastBookingsBindingSource.DataSource, value) Then
                Me.LastBookingsBindingSource.DataSource = value
                Me.OnDataSourceChanged()
            End If
        End Set
    End Property

    <System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"), _
     System.ComponentModel.DefaultValue("")> _
    Public Property DataMember() As String
        Get
            Return Me.LastBookingsBindingSource.DataMember
        End Get
        Set(ByVal value As String)
            ' VB string inequality treats Nothing and "" as equal, so switching between them
            ' raises no event.
            If Me.LastBookingsBindingSource.DataMember <> value Then
                Me.LastBookingsBindingSource.DataMember = value
                Me.OnDataMemberChanged()
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.Bindable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private ReadOnly Property Bookings() As Bookings
        Get
            ' Returns the Bookings list behind the binding source, or Nothing if any link in the
            ' chain is missing.
            If Me.LastBookingsBindingSource Is Nothing Then
                Return Nothing
            ElseIf Me.LastBookingsBindingSource.DataSource Is Nothing Then
                Return Nothing
            ElseIf Me.LastBookingsBindingSource.List Is Nothing Then
                Return Nothing
            Else
                Dim bs As System.Windows.Forms.BindingSource = Me.LastBookingsBindingSource
                ' Follows nested BindingSource objects through their List until one holds a
                ' Bookings. If DataSource is a Bookings directly, the loop never runs. A chain
                ' ending in any other list type returns Nothing.
                Do Until TypeOf bs.List Is Bookings
                    bs = TryCast(bs.List, System.Windows.Forms.BindingSource)
                    If bs Is Nothing Then
                        Return Nothing
                    End If
                Loop
                Return TryCast(bs.List, Bookings)
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.Bindable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CurrentBooking() As Booking
        Get
            ' Each guard returns Nothing instead of throwing. For example, an empty list has
            ' Position -1, and a position past List.Count - 1 is also rejected.
            If Me.LastBookingsBindingSource Is Nothing Then
                Return Nothing
            ElseIf Me.LastBookingsBindingSource.DataSource Is Nothing Then
                Return Nothing
            ElseIf Me.LastBookingsBindingSource.Position < 0 Then
                Return Nothing
            ElseIf (Me.LastBookingsBindingSource.List.Count - 1) < Me.LastBookingsBindingSource.Position Then
                Return Nothing
            ElseIf Me.LastBookingsBindingSource.Current Is Nothing Then
                Return Nothing
            ElseIf TypeOf Me.LastBookingsBindingSource.Current Is Booking = False Then
                Return Nothing
            Else
                Return CType(Me.LastBookingsBindingSource.Current, Booking)
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.Bindable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.DefaultValue(0)> _
    Public Property Position() As Integer
        Get
            Return Me.LastBookingsBindingSource.Position
        End Get
        Set(ByVal value As Integer)
            Me.LastBookingsBindingSource.Position = value
        End Set
    End Property
#End Region

#Region "Events"
    Public Event DataSourceChanged As EventHandler

    Public Event DataMemberChanged As EventHandler

    Public Event PositionChanged As EventHandler

    Protected Overridable Sub OnDataSourceChanged()
        RaiseEvent DataSourceChanged(Me, EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnDataMemberChanged()
        RaiseEvent DataMemberChanged(Me, EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnPositionChanged()
        RaiseEvent PositionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Only Accrual and Import rebuild the list; any other type leaves the current list bound.
    ''' Types are matched by their ToString names, so booking and enum names must agree.
    ''' </summary>
    Private Sub EnumType1_EnumValueChanged(sender As Object, e As EventArgs) Handles EnumType1.EnumValueChanged
        If DefaultBookings IsNot Nothing Then
            If EnumType1.EnumValue.ToString = BookingTypes.Accrual.ToString Then
                ' Replacing DataSource resets the grid to the filtered bookings; DefaultBookings
                ' is also passed to the new collection.
                LastBookingsBindingSource.DataSource = New Bookings(App, (From b In DefaultBookings Where b.Type.ToString = EnumType1.EnumValue.ToString), Nothing, DefaultBookings)
            ElseIf EnumType1.EnumValue.ToString = BookingTypes.Import.ToString Then
                LastBookingsBindingSource.DataSource = New Bookings(App, (From b In DefaultBookings Where b.Type.ToString = EnumType1.EnumValue.ToString), Nothing, DefaultBookings)
            End If
        End If
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Forwards initialisation batching to the binding source so that designer-set properties apply
    ''' together at EndInit.
    ''' </summary>
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        CType(Me.LastBookingsBindingSource, ComponentModel.ISupportInitialize).BeginInit()
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        CType(Me.LastBookingsBindingSource, ComponentModel.ISupportInitialize).EndInit()
    End Sub
#End Region

    Private Sub BookingsDataGridView_DoubleClick(sender As Object, e As EventArgs) Handles BookingsDataGridView.DoubleClick
        Dim docNum As Integer
        Dim bookingType As BookingTypes
        Dim b As Ixtelix.Obolus.Api.Booking

        ' The host form is closed first; the rest of the handler still runs and uses this
        ' control's fields.
        Me.FindForm.Close()

        ' Matches the first cell of the first selected row against each booking's Key. If no key
        ' matches, docNum stays 0 and bookingType keeps its default value.
        For Each b In Me.Bookings
            If BookingsDataGridView.SelectedRows(0).Cells(0).Value.ToString = b.Key Then
                docNum = b.DocumentNumber
                bookingType = b.Type
                Exit For
            End If
        Next

        ' The document is selected first; the collection's binding source is then pointed at its
        ' filtered booking.
        CtrlDocumentCollection.SetDocNum(docNum, bookingType)

        CtrlDocumentCollection.BookingBindingSource.DataSource = CtrlDocumentCollection.CurrentFilteredBooking

        ' Disabling these inputs keeps the chosen document fixed in the collection control.
        CtrlDocumentCollection.ComboBox1.Enabled = False
        CtrlDocumentCollection.txtDocNum.Enabled = False

    End Sub
End Class
