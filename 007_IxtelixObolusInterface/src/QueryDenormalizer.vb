' Wraps one IQuery implementation, chosen by QueryFactory from the Fibu type passed to the
' constructor, and converts its normalized N-type results into Obolus API objects. Each read
' follows the same pattern: call the query, and on any non-Success code show the message as a
' warning box and return Nothing (or just return for Subs). On success the raw values go to a
' matching denormalizer class. Connection settings pass through ObolusConnectionNormalizer in both
' directions. SendBudget goes the other way: it turns a design's BudgetData into one NBudget per
' account row and Fibu period, then sends the list in a single ImportBudget call.
Imports System.Windows
Imports Ixtelix.Obolus.Api
Imports Ixtelix.ThirdParty.FibuInterface
Imports Ixtelix.ThirdParty.PreInterface

Public Class QueryDenormalizer

	Private Const IMPORT_FEHLER As String = "Fehler beim Importieren"
	Private ReadOnly _fibuType As FibuEnum
	Private ReadOnly _fibuQuery As IQuery
	
	Public ReadOnly Property FibuType As FibuEnum
		Get
			Return _fibuType
		End Get
	End Property

	
	Public Sub SetupBaseConnection()
		_fibuQuery.SetupBaseConnection()
	End Sub

	Public Function SetupManGjahr() As Boolean
		Return _fibuQuery.SetupManGjahr()
	End Function

	''' <summary>
	''' The integer is cast to FibuEnum without any range check, and the query instance is fixed for
	''' the object's lifetime.
	''' </summary>
	Public Sub New(ByVal fibuType As Integer)
		_fibuType = CType(fibuType, FibuEnum)
		_fibuQuery = QueryFactory.CreateQueryInstance(_fibuType)
	End Sub
	
	Public Sub SendConnectionSettingsToFibu(ByVal fibuConn As FibuConnection, ByVal baseOnly As Boolean)
		' A missing connection is ignored and nothing is sent to the query.
		If fibuConn Is Nothing Then Return
		Dim nc = New ObolusConnectionNormalizer(fibuConn)
		_fibuQuery.ReadConnectionSettings(nc.NConnection, baseOnly)
	End Sub

	Public Function GetNewConnectionSettings(ByVal fibuCon As FibuConnection) As FibuConnection
		' This overload also passes the caller's existing connection to the normalizer along with
		' the settings read from the query.
		Return New ObolusConnectionNormalizer(_fibuQuery.GetConnectionSettings(), fibuCon).ConnHolder
	End Function 

	Public Function GetNewConnectionSettings() As FibuConnection
		Return New ObolusConnectionNormalizer(_fibuQuery.GetConnectionSettings()).ConnHolder
	End Function 

	Public Function FibuIsReady() As Boolean
		Return _fibuQuery.IsReadyToQuery()
	End Function
			
	Public Function GetKontos() As IEnumerable(Of Account)
		Dim fibuRes = _fibuQuery.GetKontoList(True)
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If

		Return BasicUtility.ConvertAll(Of NAccount, Account, KontoDenormalizer)(fibuRes.Value)
	End Function

	Public Function GetKostenstellen() As IEnumerable(Of Account)
		Dim fibuRes = _fibuQuery.GetKostenstelleList()
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If

		Return BasicUtility.ConvertAll(Of NAccount, Account, KostenstelleDenormalizer)(fibuRes.Value)
	End Function
			
	Public Function GetBuchungen(ByVal accounts As Accounts) As IEnumerable(Of Booking)
		' Bookings are converted only if the period list loads too, because the converter receives
		' both the accounts and the periods.
		Dim fibuRes = _fibuQuery.GetBuchungList(True)
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If
		Dim perRes = _fibuQuery.GetPeriodeList()
		If perRes.Code <> NResponseCode.Success Then
			MessageBox.Show(perRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If
		
		Return BuchungDenormalizer.Convert(fibuRes.Value, accounts, perRes.Value.ToList())
	End Function

	Public Function GetBuchungen(ByVal accounts As Accounts, ByVal mutDateFrom As DateTime, ByVal mutDateTo As DateTime) As IEnumerable(Of Booking)
		Dim fibuRes = _fibuQuery.GetBuchungList(True, mutDateFrom, mutDateTo)
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If
		Dim perRes = _fibuQuery.GetPeriodeList()
		If perRes.Code <> NResponseCode.Success Then
			MessageBox.Show(perRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If

		Return BuchungDenormalizer.Convert(fibuRes.Value, accounts, perRes.Value.ToList())
	End Function

	''' <summary>
	''' Deleted entries from the query are matched against the given existing bookings by
	''' DelBuchungDenormalizer.
	''' </summary>
	Public Function GetDelBuchungen(bookings As Bookings, ByVal mutDateFrom As DateTime, ByVal mutDateTo As DateTime) As IEnumerable(Of Booking)
		Dim fibuRes = _fibuQuery.GetDelBuchungList(mutDateFrom, mutDateTo)
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If

		Return DelBuchungDenormalizer.Convert(fibuRes.Value, bookings)
	End Function
	
	Public Function GetPerioden() As IEnumerable(Of NPeriod)
		Dim fibuRes = _fibuQuery.GetPeriodeList()
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If
		Return fibuRes.Value
	End Function

	Public Function GetNrKreise() As IEnumerable(Of NNrRange)
		Dim fibuRes = _fibuQuery.GetNrKreisList()
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return Nothing
		End If
		Return fibuRes.Value
	End Function
	
	Public Sub AppendKontenplan(ByVal newDesign As Design)
		Dim fibuRes = _fibuQuery.GetKontenplanTree()
		If fibuRes.Code <> NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
			Return
		End If

		' If the tree cannot be read, the design is left untouched.
		Dim normalizer = New KontenplanDenormalizer(fibuRes.Value, newDesign)
		normalizer.AppendTree()
	End Sub

	Public Sub SendBudget(ByVal budgets As BudgetData)

           If budgets Is Nothing Then
               Throw New ArgumentNullException("budgets")
           End If
           ' The account list is read here so that each budget row's account number can be mapped
           ' to its Fibu Oid in GetKontoOid.
           Dim kontos = _fibuQuery.GetKontoList(True)
           If kontos.Code <> NResponseCode.Success Then
			MessageBox.Show(kontos.Message, IMPORT_FEHLER, MessageBoxButton.OK, MessageBoxImage.Warning)
               Return
           End If
           Dim kontoList As New List(Of NAccount)(kontos.Value)
           Dim periodenRes = GetPerioden()
           ' GetPerioden has already shown the warning when it returns Nothing.
           If periodenRes Is Nothing Then Return
           Dim perioden As New List(Of NPeriod)(periodenRes)
           Dim nbudgets As New List(Of NBudget)
           Dim y1, m1, y2, m2 As Integer
           m1 = budgets.BY.Beginning.Month
           y1 = budgets.BY.Beginning.Year
           m2 = budgets.BY.Ending.Month
           y2 = budgets.BY.Ending.Year

           Dim yearPeriods As List(Of NPeriod)
           ' For a business year from January to December of the same year, months 1 to 12 of that
           ' year are taken. For a year from July of year Y to June of Y+1, the second branch
           ' takes months 7 to 12 of Y and 1 to 6 of Y+1, ordered by year and then month.
           If y1 = y2 AndAlso m1 <= m2 Then
               yearPeriods = perioden.Where(Function(itm) (itm.Jahr = y1 AndAlso itm.Monat >= m1 AndAlso itm.Monat <= m2)).OrderBy(Function(itm) itm.Jahr).ThenBy(Function(itm) itm.Monat).ToList()
           Else
               yearPeriods = perioden.Where(Function(itm) (itm.Jahr = y1 AndAlso itm.Monat >= m1) OrElse (itm.Jahr = y2 AndAlso itm.Monat <= m2)).OrderBy(Function(itm) itm.Jahr).ThenBy(Function(itm) itm.Monat).ToList()
           End If

           Dim currentSort = budgets.Sort
           ' Sorting by RowId puts all values of one row next to each other, so the accId check
           ' below emits each row's periods once. The caller's sort is restored after the loop.
           budgets.Sort = "RowId"
           Dim accId As String = ""
           Dim columnIdx As Integer
           For Each bval In budgets
               ' A value whose row is no longer in the design is skipped, as GetAccountValue does.
               If bval.Row Is Nothing Then Continue For
               ' A row's values are read through GetAccountValue for every period, so only the
               ' first value of each row triggers output and the rest of that row's values are
               ' passed over.
               If accId <> bval.Row.Id Then
                   accId = bval.Row.Id
                   columnIdx = 0
                   For Each per In yearPeriods
                       ' columnIdx is the 1-based position in yearPeriods, so with the example
                       ' above column 1 is month 7. The period order must match the budget
                       ' columns.
                       columnIdx += 1
                       Dim budget As New NBudget
                       budget.OidKonto = GetKontoOid(bval.Row.Id, kontoList)
                       budget.OidPeriode = per.Oid
                       budget.Betrag = budgets.GetAccountValue(columnIdx.GetPeriodFromMonth(), bval.Row.Id)
                       budget.KontoNr = bval.Row.Id
                       ' Month and year are joined with a dot and no zero padding, so month 7
                       ' gives "7." followed by the year.
                       budget.Periode = per.Monat.ToString + "." + per.Jahr.ToString
                       nbudgets.Add(budget)
                   Next
               End If
           Next
           budgets.Sort = currentSort

           Dim fibuRes = _fibuQuery.ImportBudget(nbudgets)
           If fibuRes.Code = NResponseCode.Success Then
			MessageBox.Show(fibuRes.Message, "Budget in Fibu laden", MessageBoxButton.OK, MessageBoxImage.Information)
           Else
			MessageBox.Show(fibuRes.Message, "Budget in Fibu laden", MessageBoxButton.OK, MessageBoxImage.Warning)
           End If

       End Sub

       ''' <summary>
       ''' Matching uses a case-insensitive, current-culture comparison of the account number. A
       ''' blank number or no match returns Nothing, which for Guid is Guid.Empty.
       ''' </summary>
       Private Function GetKontoOid(ByVal accId As String, ByVal kontoList As List(Of NAccount)) As Guid
           If String.IsNullOrWhiteSpace(accId) Then Return Nothing
           Dim konto = kontoList.Where(Function(itm) String.Equals(accId, itm.Id, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault
           If konto IsNot Nothing Then
               Return konto.Oid
           End If
           Return Nothing
       End Function
   End Class
