' Adds user-facing entry points on top of FibuHandler. The setup methods let the denormalizer
' collect settings and then persist them through the inherited write methods. The windows receive
' this handler so they can call the import methods themselves.
Imports Ixtelix.ThirdParty

Public Class FibuHandlerUI
	Inherits FibuHandler
	Public Sub New(app As Api.Application, fibuType As Integer)
		MyBase.New(app, fibuType)
	End Sub

	''' <summary>
	''' The denormalizer's setup result is written straight into the application settings.
	''' </summary>
	Public Sub SetupBaseConnection()
		Denormalizer.SetupBaseConnection()
		WriteBaseConnection()
	End Sub

	Public Sub SetupManGjahr()
		' Writes both the base and the advanced connection, but only when the denormalizer setup
		' returns True.
		If Denormalizer.SetupManGjahr() Then WriteConnection()
	End Sub

	Public Sub OpenConnectionManger()
		Dim window As New FibuConnectionManagerWindow()
		window.Initialize(Me)
		window.Show()
	End Sub

	''' <summary>
	''' Imports cost centers before accounts, without activating either. If either import returns
	''' Nothing, it ends silently after switching off the wait cursor.
	''' </summary>
	Public Sub OpenImportPoolAccDialog()
		PreInterface.BasicUtility.ActivateWaitCursor()

		App.Accounts.Requery()
		Dim statusKst As Integer() = ImportKostenstellen()
		If statusKst Is Nothing Then
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Exit Sub
		End If

		Dim statusKto As Integer() = ImportKontos()
		If statusKto Is Nothing Then
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Exit Sub
		End If

		Dim message As String

		message = PreInterface.BasicUtility.FormatString("Konten: importiert {0} aktualisiert {1} \nKostenstellen: importiert {2} aktualisiert {3}",
			New Object() {statusKto(0), statusKto(1), statusKst(0), statusKst(1)})

		PreInterface.BasicUtility.DeactivateWaitCursor()
		System.Windows.MessageBox.Show(message, "Importstatus", System.Windows.MessageBoxButton.OK)
	End Sub

	Public Function OpenImportBuchungenDialog() As Integer
		Dim iBuchungsDialog As New ImportBookingsWindow()
		iBuchungsDialog.FibuHandler = Me

		' Returns 0 when the dialog is cancelled or closed without a result. Otherwise it returns
		' 1, or 2 when the user chose ToDistribute.
		If iBuchungsDialog.ShowDialog().GetValueOrDefault() Then
			If iBuchungsDialog.ToDistribute Then Return 2
			Return 1
		End If

		Return 0
	End Function

	Public Function OpenKontoplanDialog() As Integer
		Dim kontenPlanDialog As New KontenplanForm()
		kontenPlanDialog.FibuHandler = Me

		' Returns the Id of the design the dialog created, or 0 when the dialog is not confirmed.
		If kontenPlanDialog.ShowDialog().GetValueOrDefault() Then Return kontenPlanDialog.NewDesignId

		Return 0
	End Function
End Class
