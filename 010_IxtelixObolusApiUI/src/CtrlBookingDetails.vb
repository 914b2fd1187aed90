Imports Ixtelix.Obolus.Api

''' -----------------------------------------------------------------------------
''' Project	 : Ixtelix.Obolus.Api.UI
''' Class	 : CtrlBookingDetails
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Mit Hilfe des Controls können Informationen zu einer Buchung angezeigt werden.
''' </summary>
''' <remarks>
''' Mit dem PropertieBrowser können keine ObservableCollection-Member wie die
''' Verteilung oder Merge-Dateien angezeigt werden. daher ist ein eigenen Control nötig.
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class CtrlBookingDetails

    ''' <summary>
    ''' EnumType is set after InitializeComponent, because InitializeComponent resets it to Nothing
    ''' on both editors.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        EnumEditor2.EnumType = GetType(BalanceTypes)
        ' EnumEditor2 is bound to BalanceType and EnumEditor1 to Type; each enum type must match
        ' its binding.
        EnumEditor1.EnumType = GetType(BookingTypes)
    End Sub

End Class
