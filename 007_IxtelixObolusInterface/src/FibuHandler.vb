' Connects the host application to an external accounting system through a QueryDenormalizer
' chosen by the fibu type. Connection settings go both ways. Reading takes the application
' settings, plus the first connection of the selected business year, and passes them to the
' denormalizer. Writing takes the denormalizer's current settings back into the application
' settings and into a new business-year connection. The import methods fetch accounts, cost
' centers and bookings from the denormalizer and merge them into the application's collections
' with change events suspended, then save. ImportKontenplan combines both account imports with a
' new design built from the results.
Imports System.ComponentModel
Imports Ixtelix.Data
Imports Ixtelix.ThirdParty
Imports Ixtelix.ThirdParty.PreInterface
Imports Ixtelix.ThirdParty.FibuInterface

''' <summary>
'''     Handles the communication with the active FibuSystem.
''' </summary>
Public Class FibuHandler
	''' <summary>
	''' Fixed at construction; every call to the external system goes through this instance.
	''' </summary>
	Private ReadOnly _denormalizer As QueryDenormalizer
	Private ReadOnly _app As Api.Application

	''' <summary>
	''' The connection is read at once. A fibu type other than FibuMirus makes ReadBaseConnection
	''' throw NotImplementedException, so construction fails. A False result, such as blank
	''' settings, is ignored here.
	''' </summary>
	Public Sub New(app As Api.Application, fibuType As Integer)
		If app Is Nothing Then Throw New ArgumentNullException(NameOf(app))
		_app = app

		_denormalizer = New QueryDenormalizer(fibuType)

		ReadConnection()
	End Sub

	Public ReadOnly Property App As Api.Application
		Get
			Return _app
		End Get
	End Property

	Protected ReadOnly Property Denormalizer As QueryDenormalizer
		Get
			Return _denormalizer
		End Get
	End Property

	''' <summary>
	''' The advanced connection is only tried after the base read succeeds. False is returned as
	''' soon as either read fails.
	''' </summary>
	Public Function ReadConnection() As Boolean
		If Not ReadBaseConnection() Then Return False
		Return ReadAdvancedConnection()
	End Function

	Public Sub WriteConnection()
		WriteBaseConnection()

		WriteAdvancedConnection()
	End Sub

	Public Function ReadBaseConnection() As Boolean
		Select Case Denormalizer.FibuType
			Case FibuEnum.FibuMirus
				Dim fibuCon As Api.FibuConnection = New Api.FibuConnection()
				If Not ReadBaseConnectionMirus(fibuCon) Then Return False

				' Passes True here, while ReadAdvancedConnection passes False for its
				' business-year connection.
				Denormalizer.SendConnectionSettingsToFibu(fibuCon, True)

				Return True
			Case Else
				Throw New NotImplementedException()
		End Select
	End Function

	''' <summary>
	''' Fills the given connection from three global setting keys. If any of them is null or
	''' whitespace, it returns False and leaves the connection unchanged. The Or operators evaluate
	''' all three checks.
	''' </summary>
	Private Function ReadBaseConnectionMirus(fibuCon As Api.FibuConnection) As Boolean
		If fibuCon Is Nothing Then Return False

		App.DeleteOldMirusSettings()

		Dim url As String = App.Settings.GetValue("mirus_url", 0, 0, Nothing)
		Dim usn As String = App.Settings.GetValue("mirus_username", 0, 0, Nothing)
		Dim psw As String = App.Settings.GetValue("mirus_password", 0, 0, Nothing)

		If String.IsNullOrWhiteSpace(url) _
			Or String.IsNullOrWhiteSpace(usn) _
			Or String.IsNullOrWhiteSpace(psw) Then Return False

		With fibuCon
			.WebserviceUrl = url
			.Username = usn
			.Password = psw

			' A connection that is not new, such as the business-year connection from
			' ReadAdvancedConnection, is saved with the overwritten values. The fresh object built
			' in ReadBaseConnection stays unsaved.
			If Not .IsNew Then .Save(False)
		End With

		Return True
	End Function

	''' <summary>
	''' Mirrors ReadBaseConnectionMirus. It takes the denormalizer's current connection and stores
	''' it under the same three keys, then saves the settings.
	''' </summary>
	Public Sub WriteBaseConnection()
		Select Case Denormalizer.FibuType
			Case FibuEnum.FibuMirus
				Dim fibuCon As Api.FibuConnection = Denormalizer.GetNewConnectionSettings()

				App.Settings.AddOrUpdateValue("mirus_url", 0, 0, fibuCon.WebserviceUrl)
				App.Settings.AddOrUpdateValue("mirus_username", 0, 0, fibuCon.Username)
				App.Settings.AddOrUpdateValue("mirus_password", 0, 0, fibuCon.Password)

				App.Settings.Save(False)
			Case Else
				Throw New NotImplementedException()
		End Select
	End Sub

	Public Function ReadAdvancedConnection() As Boolean
		' Without any business-year connection this returns False. Otherwise the global settings
		' overwrite that connection's URL, username and password before it is sent.
		Dim con As Api.FibuConnection = _app.SelectedBusinessYear.FibuConnections.FirstOrDefault()
		If con Is Nothing Then Return False
		If Not ReadBaseConnectionMirus(con) Then Return False

		Denormalizer.SendConnectionSettingsToFibu(con, False)

		Return True
	End Function

	''' <summary>
	''' Does nothing until the denormalizer reports ready. Each call adds another connection to the
	''' business year, while ReadAdvancedConnection only uses the one FirstOrDefault returns.
	''' </summary>
	Public Sub WriteAdvancedConnection()
		If Not FibuIsReady() Then Exit Sub

		Dim newCon As Api.FibuConnection = _app.SelectedBusinessYear.FibuConnections.AddNew()
		Denormalizer.GetNewConnectionSettings(newCon)
		_app.SelectedBusinessYear.FibuConnections.Save(False)
	End Sub

	Public Function FibuIsReady() As Boolean
		Return Denormalizer.FibuIsReady()
	End Function

	Public Function GetNrKreise() As IEnumerable(Of NNrRange)
		Return Denormalizer.GetNrKreise()
	End Function

	Public Function GetPerioden() As IEnumerable(Of NPeriod)
		Return Denormalizer.GetPerioden()
	End Function

	''' <summary>
	''' Needs an existing node with id "kst", otherwise it throws. It adds an HKST group beneath it
	''' and one cost-center account node per entry, using that entry's Id and Name.
	''' </summary>
	Private Sub AppendKostenstellenplan(newDesign As Api.Design, kostenstellen As IEnumerable(Of Api.Account))
		Dim kstRoot = newDesign.FindNodeById("kst")
		If kstRoot Is Nothing Then Throw New InvalidOperationException("kst-Node nicht gefunden.")

		Dim hKstRoot = Api.Design.CreateNode(newDesign, "HKST", "Hauptkostenstellen", kstRoot, Api.DesignNodeTypes.Group, Api.DesignNodeSubTypes.CostCenter)

		For Each kostenstelle In kostenstellen
			Api.Design.CreateNode(newDesign, kostenstelle.Id, kostenstelle.Name, hKstRoot, Api.DesignNodeTypes.Account, Api.DesignNodeSubTypes.CostCenter)
		Next
	End Sub

	Public Function ImportKontos(Optional activate As Boolean = False) As Integer()
		Dim kontos = Denormalizer.GetKontos()

		Return ImportAccount(kontos, _app.Accounts, activate)
	End Function

	Public Function ImportKostenstellen(Optional activate As Boolean = False) As Integer()
		Dim kostenstellen = Denormalizer.GetKostenstellen()

		Return ImportAccount(kostenstellen, _app.Accounts, activate)
	End Function

	''' <summary>
	''' The ByRef list lets ImportKontenplan reuse the fetched cost centers for the design nodes.
	''' When the denormalizer yields Nothing, the caller's list is left as it was.
	''' </summary>
	Private Function ImportKostenstellen(ByRef kostenstellen As List(Of Api.Account), Optional activate As Boolean = False) As Integer()
		Dim newKostenstellen = Denormalizer.GetKostenstellen()
		If newKostenstellen Is Nothing Then Return Nothing

		kostenstellen = newKostenstellen.ToList()

		Return ImportAccount(kostenstellen, _app.Accounts, activate)
	End Function

	''' <summary>
	''' Merges rows by identity and returns {inserted, updated}. Range checking only applies when
	''' the manager has account ranges defined. Rows that fail it are skipped and counted nowhere.
	''' For example, 10 rows with 3 out of range and 4 already present give {3, 4}.
	''' </summary>
	Private Function ImportAccount(importData As IEnumerable(Of Api.Account), ByRef obolusData As Api.Accounts, activate As Boolean) As Integer()
		If importData Is Nothing Then Return Nothing

		Dim insertedCount As Integer = 0
		Dim updatedCount As Integer = 0

		obolusData.RaiseListChangedEvents = False

		Dim accountRanges = obolusData.Manager.AccountRanges
		Dim validateAccountRanges As Boolean = accountRanges.Count > 0

		Dim validRange As Boolean
		For Each row In importData
			If validateAccountRanges Then
				validRange = accountRanges.CheckAccountRange(row)
			Else
				validRange = True
			End If

			If validRange Then
				If obolusData.Contains(row) Then
					' Existing accounts only get Expense, Revenue, Name, SourceId and optionally
					' IsActive. Category, Type and the other fields keep their stored values.
					Dim dbRow = obolusData.ItemById(row.Id)

					dbRow.RaiseChangeEvents = False

					dbRow.Expense = row.Expense
					dbRow.Revenue = row.Revenue
					dbRow.Name = row.Name
					dbRow.SourceId = row.SourceId
					If activate Then dbRow.IsActive = True

					dbRow.EndEdit()
					dbRow.RaiseChangeEvents = True

					updatedCount += 1
				Else
					' New accounts copy the full field set. With activate, IsActive is forced to
					' True over the imported value.
					Dim dbRow = obolusData.AddNew()

					dbRow.Id = row.Id

					dbRow.RaiseChangeEvents = False

					dbRow.Expense = row.Expense
					dbRow.Revenue = row.Revenue
					dbRow.Name = row.Name
					dbRow.Category = row.Category
					dbRow.Description = row.Description
					dbRow.Type = row.Type
					dbRow.SubType = row.SubType
					dbRow.IsActive = row.IsActive
					dbRow.TransferCode = row.TransferCode
					dbRow.SourceId = row.SourceId
					If activate Then dbRow.IsActive = True

					dbRow.RaiseChangeEvents = True

					dbRow.EndEdit()

					insertedCount += 1
				End If
			End If
		Next

		obolusData.Save(False)
		obolusData.RaiseListChangedEvents = True

		ImportAccount = New Integer() {insertedCount, updatedCount}
	End Function

	''' <summary>
	''' Full reload: the FIBU rows are deleted, then every fetched booking is bulk-added. Returns
	''' {added, ignored}, where ignored is the fetched count minus the added count.
	''' </summary>
	Public Function ImportBuchungen() As Integer()
		Dim buchungen = Denormalizer.GetBuchungen(_app.Accounts)
		Dim ignoredCount As Integer = 0
		Dim addedCount As Integer = 0

		If buchungen Is Nothing Then
			' Only this early exit switches the wait cursor off. The success path leaves it as it
			' is.
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Return Nothing
		End If

		_app.Bookings.RaiseListChangedEvents = False

		_app.Bookings.DeleteFibuRows()

		_app.Bookings.BeginBulkImport()
		For Each buchung As Api.Booking In buchungen
			_app.Bookings.Add(buchung)

			addedCount += 1
		Next
		_app.Bookings.EndBulkImport(False)

		_app.Bookings.Save(False)
		_app.Bookings.RaiseListChangedEvents = True
		_app.Bookings.Refresh()

		ignoredCount = buchungen.Count - addedCount

		Return New Integer() {addedCount, ignoredCount}
	End Function

	''' <summary>
	''' Incremental sync for a mutation-date window. Bookings are matched on SourceId plus
	''' DocumentIndex and inserted or updated. Then the denormalizer's delete list is applied by
	''' Key. Returns {inserted, updated, deleted}.
	''' </summary>
	Public Function ImportBuchungen(mutDateFrom As Date, mutDateTo As Date) As Integer()
		Dim buchungen = Denormalizer.GetBuchungen(_app.Accounts, mutDateFrom, mutDateTo)
		If buchungen Is Nothing Then
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Return Nothing
		End If

		_app.Bookings.RaiseListChangedEvents = False

		' Property descriptors are fetched once and reused for every updated booking.
		Dim prpsCol As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(Api.Booking))

		Dim countInsertedBookings As Integer = 0
		Dim countUpdatedBookings As Integer = 0
		For Each srcBooking In buchungen
			Dim trgBooking = _app.Bookings.FindBySrcIdAndDocumentIndex(srcBooking.SourceId, srcBooking.DocumentIndex)

			If trgBooking Is Nothing Then
				_app.Bookings.Add(srcBooking)
				countInsertedBookings += 1
			Else
				trgBooking.RaiseChangeEvents = False

				UpdateProperties(prpsCol, srcBooking, trgBooking)
				' Set after the property copy, so every updated booking ends up with Distributed
				' False whatever the source held.
				trgBooking.Distributed = False

				trgBooking.RaiseChangeEvents = True

				countUpdatedBookings += 1
			End If
		Next

		_app.Bookings.Save(False)

		' Called after the first save, so the delete query sees the bookings just inserted or
		' updated. If it yields Nothing, the method returns Nothing even though those changes are
		' already saved.
		Dim delBookings = Denormalizer.GetDelBuchungen(_app.Bookings, mutDateFrom, mutDateTo)
		If delBookings Is Nothing Then
			_app.Bookings.RaiseListChangedEvents = True
			_app.Bookings.Refresh()
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Return Nothing
		End If

		Dim countDeletedBookings As Integer = 0
		For Each delBooking As Api.Booking In delBookings
			Dim trgBooking As Api.Booking = _app.Bookings.ItemByKey(delBooking.Key)

			' Keys not found in the collection are skipped and not counted.
			If Not trgBooking Is Nothing Then
				trgBooking.Delete()
				countDeletedBookings += 1
			End If
		Next

		_app.Bookings.Save(False)
		_app.Bookings.RaiseListChangedEvents = True
		_app.Bookings.Refresh()

		ImportBuchungen = New Integer() {countInsertedBookings, countUpdatedBookings, countDeletedBookings}
	End Function

	''' <summary>
	''' Copies each property that IsPrpValid allows from source to target through its descriptor.
	''' </summary>
	Private Sub UpdateProperties(prps As PropertyDescriptorCollection, srcBooking As Api.Booking, trgBooking As Api.Booking)
		If prps Is Nothing Then Throw New ArgumentNullException(NameOf(prps))
		If srcBooking Is Nothing Then Throw New ArgumentNullException(NameOf(srcBooking))
		If trgBooking Is Nothing Then Throw New ArgumentNullException(NameOf(trgBooking))

		For Each prp As PropertyDescriptor In prps
			If Not IsPrpValid(prp) Then Continue For
			prp.SetValue(trgBooking, prp.GetValue(srcBooking))
		Next
	End Sub

	''' <summary>
	''' Rejects read-only properties and the names Key, Id, IdAsStr, Method, CostProfitCenter and
	''' CostType, compared case-insensitively. The target keeps its own values for these.
	''' </summary>
	Private Function IsPrpValid(prp As PropertyDescriptor) As Boolean
		If prp Is Nothing Then Throw New ArgumentNullException(NameOf(prp))

		If Not prp.IsReadOnly _
			And Not String.Equals("Key", prp.Name, StringComparison.InvariantCultureIgnoreCase) _
			And Not String.Equals("Id", prp.Name, StringComparison.InvariantCultureIgnoreCase) _
			And Not String.Equals("IdAsStr", prp.Name, StringComparison.InvariantCultureIgnoreCase) _
			And Not String.Equals("Method", prp.Name, StringComparison.InvariantCultureIgnoreCase) _
			And Not String.Equals("CostProfitCenter", prp.Name, StringComparison.InvariantCultureIgnoreCase) _
			And Not String.Equals("CostType", prp.Name, StringComparison.InvariantCultureIgnoreCase) Then Return True

		Return False
	End Function

	''' <summary>
	''' Imports cost centers first, then accounts, both activated. If either returns Nothing, the
	''' result is 0. Otherwise it creates and saves the design before the denormalizer appends the
	''' account plan. Then it adds the cost-center nodes from the captured list, saves the design
	''' and its nodes, and returns the design's Id.
	''' </summary>
	Public Function ImportKontenplan(name As String, typ As Api.DesignType) As Integer
		PreInterface.BasicUtility.ActivateWaitCursor()
		_app.Accounts.Requery()

		Dim kostenstellen As New List(Of Api.Account)
		If ImportKostenstellen(kostenstellen, True) Is Nothing Then
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Return 0
		End If

		If ImportKontos(True) Is Nothing Then
			PreInterface.BasicUtility.DeactivateWaitCursor()
			Return 0
		End If

		Dim design As New Api.Design With {
			.Name = name,
			.Type = typ,
			.CreateEAGroupDef = _app.GetGroupEA()
		}
		_app.Designs.Add(design)
		design.Save(False)

		Denormalizer.AppendKontenplan(design)

		AppendKostenstellenplan(design, kostenstellen)

		design.Save(False)
		design.Nodes.Save(False)

		' The EA group update only runs when the application's GetGroupEA flag was set on the
		' design.
		If design.CreateEAGroupDef Then design.UpdateGroupEA()

		Return design.Id
	End Function

	Public Sub ExportBudget(budData As Api.BudgetData)
		Denormalizer.SendBudget(budData)
	End Sub
End Class
