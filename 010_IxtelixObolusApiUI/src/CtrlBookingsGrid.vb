Imports System.ComponentModel

''' <summary>
''' One of the two booking grids of CtrlBookings, under a title that shows the number of rows.
''' Column 11 holds the booking's Key: FilterManager finds the rows of found bookings by it. A
''' double click shows the booking's details.
''' </summary>
Public Class CtrlBookingsGrid
    Implements ISupportInitialize

    Private _dataSource As BindingSource
    Private _title As String = ""

    ''' <summary>
    ''' A cell was clicked: the grid becomes the one that search and delete act on.
    ''' </summary>
    Public Event CellClicked(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' The user changed the width of a column; the other grid follows it.
    ''' </summary>
    Public Event ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property DataSource As BindingSource
        Get
            Return _dataSource
        End Get
        Set(value As BindingSource)
            _dataSource = value
            dgvBookings.DataSource = value
        End Set
    End Property

    ''' <summary>
    ''' The grid was entered or clicked last.
    ''' </summary>
    <DefaultValue(False)>
    Public Property IsSelected As Boolean

    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            _title = If(value, "")
            UpdateCount()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TitleBold As Boolean
        Get
            Return lblTitle.Font.Bold
        End Get
        Set(value As Boolean)
            If value <> lblTitle.Font.Bold Then lblTitle.Font = New Font(Font, If(value, FontStyle.Bold, FontStyle.Regular))
        End Set
    End Property

    ''' <summary>
    ''' Shows the number of rows, and of the selected ones when there are any, behind the title.
    ''' </summary>
    Public Sub UpdateCount()
        Dim selected As Integer = dgvBookings.SelectedRows.Count
        If selected > 0 Then
            lblTitle.Text = String.Format("{0} ({1}/{2})", _title, selected, dgvBookings.Rows.Count)
        Else
            lblTitle.Text = String.Format("{0} ({1})", _title, dgvBookings.Rows.Count)
        End If
    End Sub

    Public Sub SetColWidth(ByVal index As Integer, ByVal width As Integer)
        If index >= 0 AndAlso index < dgvBookings.Columns.Count AndAlso dgvBookings.Columns(index).Width <> width Then dgvBookings.Columns(index).Width = width
    End Sub

    Private Sub dgvBookings_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBookings.CellClick
        RaiseEvent CellClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub dgvBookings_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvBookings.ColumnWidthChanged
        RaiseEvent ColumnWidthChanged(Me, e)
    End Sub

    Private Sub dgvBookings_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvBookings.DataBindingComplete
        UpdateCount()
    End Sub

    Private Sub dgvBookings_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBookings.CellDoubleClick
        If e.RowIndex < 0 Then Return
        Dim booking As Booking = TryCast(dgvBookings.Rows(e.RowIndex).DataBoundItem, Booking)
        If booking Is Nothing Then Return
        Using details As New FormBookingDetails()
            details.CtrlBookingDetails1.BookingBindingSource.DataSource = booking
            details.ShowDialog(FindForm())
        End Using
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        CType(dgvBookings, ISupportInitialize).BeginInit()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        CType(dgvBookings, ISupportInitialize).EndInit()
    End Sub

End Class
