' Exposes the Obolus Fibu connection to COM clients through IObolusInterface, handing every
' operation to a FibuHandlerUI that is built from the application object. Initialize must run
' first: it needs a selected business year, reads the Fibu type and creates the handler. It also
' sets the validState flag that the other operations check before doing anything. Booking imports
' run with a wait cursor and leave a German summary in InfoText. A successful import stamps the
' business year's LastDateImportBookings and saves it, and the next limited import starts from
' that value.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports Ixtelix.Obolus.Api
Imports Ixtelix.ThirdParty.PreInterface


	
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IObolusInterface))>
<ProgId("Obolus.ObolusFibuInterface")>
<Guid("3F9F870D-9A55-4534-9747-6F1ECBCC7F6E")>
Public Class ObolusInterface
	Implements IObolusInterface

	''' <summary>
	''' Only Initialize sets this. It is True once a business year is selected, even when
	''' FibuIsReady is False. While it is False, every operation returns at once, and functions
	''' return False or 0.
	''' </summary>
	Private validState As Boolean
	Private _fibuType As Integer

	Private _app As Api.Application
	Private _infoText As String
	Private _fibuUI As FibuHandlerUI
	
	''' <summary>
	''' COM creates the object through this constructor, so App must be assigned through the
	''' interface property before Initialize runs, because Initialize reads _app directly.
	''' </summary>
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal app As Api.Application)
		_app = app
		Initialize()
	End Sub
	
	Public ReadOnly Property App As Api.Application
		Get
			Return _app
		End Get
	End Property
	
	Private Property Iobolus_App As Object Implements IObolusInterface.App
		Get
			Return _app
		End Get
		Set(ByVal value As Object)
			' A value that is not an Api.Application is stored as Nothing.
			_app = TryCast(value, Api.Application)
		End Set
	End Property

	Public ReadOnly Property InfoText As String Implements IObolusInterface.InfoText
		Get
			If _infoText Is Nothing Then
				_infoText = ""
			End If
			Return _infoText
		End Get
	End Property

	Public Function Initialize() As Boolean Implements IObolusInterface.Initialize
		' Without a business year there is nothing to import into, so the object stays invalid and
		' no handler is created.
		If _app.SelectedBusinessYear Is Nothing Then
			MessageBox.Show("Kein OBOLUS Gjahr ausgewählt", "Fehler", MessageBoxButton.OK)
			validState = False
			Return False
		End If
		
		_fibuType = CInt(_app.GetFibuType())
		_fibuUI = New FibuHandlerUI(_app, _fibuType)
		' In WPF, Mouse.OverrideCursor applies to the whole application, so setting Arrow replaces
		' any override cursor that is still active.
		System.Windows.Input.Mouse.OverrideCursor = System.Windows.Input.Cursors.Arrow
		validState = True
		' validState is already True here, so the connection setup methods still work when this
		' returns False and can be used to make the Fibu ready.
		Return _fibuUI.FibuIsReady()
	End Function
	
	Public Sub SetupBaseConnection() Implements IObolusInterface.SetupBaseConnection
		If Not validState Then Return
		_fibuUI.SetupBaseConnection()
	End Sub

	Public Sub SetupConnection() Implements IObolusInterface.SetupConnection
		If Not validState Then Return
		_fibuUI.SetupManGjahr()
	End Sub
	
	Public Sub OpenConnectionManager() Implements IObolusInterface.OpenConnectionManager
		If Not validState Then Return
		_fibuUI.OpenConnectionManger()
	End Sub
	
	Public Sub ImportAccounts() Implements IObolusInterface.ImportAccounts
		If Not validState Then Return
		_fibuUI.OpenImportPoolAccDialog()
	End Sub

	Public Function ImportBuchungen(ByVal optAllBookings As Boolean) As Boolean Implements IObolusInterface.ImportBuchungen
		If Not validState Then Return False
		If Not _fibuUI.FibuIsReady() Then
			MessageBox.Show("Kein Fibu Mandant ausgewählt", "Fehler beim Importieren", MessageBoxButton.OK, MessageBoxImage.Warning)
			Return False
		End If
		Return ImportBookings(optAllBookings)
	End Function
	 	
	Private Function ImportBookings(ByVal optAllBookings As Boolean) As Boolean
		BasicUtility.ActivateWaitCursor()
		_infoText = ""

		Dim useLimit As Boolean = False
		Dim result As Integer() = Nothing
		' With the all-bookings option no date range is passed. Otherwise only changes from the
		' last import date up to today are requested, and three counters come back.
		If optAllBookings Then
			result = _fibuUI.ImportBuchungen()
		Else
			result = _fibuUI.ImportBuchungen(_fibuUI.App.SelectedBusinessYear.LastDateImportBookings, DateTime.Today)
			useLimit = True
		End If

		' On failure the info text stays empty and LastDateImportBookings is left unchanged, so
		' the next limited import covers the same range again.
		If result Is Nothing Then
			BasicUtility.DeactivateWaitCursor()
			Return False
		End If

		Dim newCount = result(0)
		Dim existingCount = result(1)
		Dim text As String
		' In limited mode, a result of {5, 2, 1} reports 5 imported, 2 updated and 1 deleted. In
		' full mode, {5, 0} produces only the short single-line message.
		If useLimit Then
			text = BasicUtility.FormatString("{0} Buchungen importiert.\n{1} Buchungen aktualisiert.\n{2} Buchungen gelöscht.", result(0), result(1), result(2))
		Else
			If existingCount = 0 Then
				text = $"{newCount} Buchungen importiert."
			Else
				text = BasicUtility.FormatString("{0} Buchungen importiert. \n{1} Buchungen schon vorhanden.", newCount, existingCount)
			End If
		End If

		_infoText = text
		' The stamp is written only after a successful import and saved right away, so it becomes
		' the lower bound for the next limited import.
		_fibuUI.App.SelectedBusinessYear.LastDateImportBookings = DateTime.Now
		_fibuUI.App.SelectedBusinessYear.Save(False)
		BasicUtility.DeactivateWaitCursor()
		Return True
	End Function
	
	Public Function ImportKontenplan() As Integer Implements IObolusInterface.ImportKontenplan
		If Not validState Then Return 0
		If Not _fibuUI.FibuIsReady() Then
			MessageBox.Show("Kein Fibu Mandant ausgewählt", "Fehler beim Importieren", MessageBoxButton.OK, MessageBoxImage.Warning)
			Return 0
		End If
		Return _fibuUI.OpenKontoplanDialog()
	End Function

	''' <summary>
	''' Sendet das Budget des Designs mit der gegebenen ID an die Fibu.
	''' </summary>
	Public Sub ExportBudget(ByVal designId As Integer) Implements IObolusInterface.ExportBudget
		If Not validState Then
			Return
		End If
		' Unlike the invalid-state case, which returns silently, a missing application or design
		' raises an exception to the COM caller.
		If App Is Nothing Then
			Throw New InvalidOperationException("App-Objekt nicht angegeben.")
		End If
		Dim design = App.Designs.ItemById(designId)
		If design Is Nothing Then
			Throw New InvalidOperationException($"Design mit der ID ""{designId}"" konnte nicht gefunden werden.")
		End If
		_fibuUI.ExportBudget(design.BudgetData)
	End Sub
	
End Class
