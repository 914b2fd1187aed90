' Wraps the rows of the kos_ges table as business-year objects and a list of them, and turns a
' year's Beginning and Ending dates into period flag sets and concrete dates. BusinessYears is the
' collection: its constructors pass a filter, sort, source list or client id on to the Dal.Table
' base, and its lookups walk the loaded items by Id or Key. BusinessYear reads and writes its
' fields through GetRowValue and SetRowValue, so every value comes from the underlying row.
' GetAvailablePeriods is the base of the period logic: the max-count, validation and check methods
' compare requested flags against its result, and PeriodToDate maps one flag back to a start or
' end date inside the year.
Imports Ixtelix.Data
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' 
''' </summary>
''' <DomId>ddd241b6-983f-41a7-98f1-780ce0862c06</DomId>
<Description("Tabelle: kos_ges")> _
<DisplayName("Geschäftsjahr")> _
<GridEditable(False)> _
<EntityClassMetadata(TableName:="kos_ges", _
                     DataTableName:="BusinessYears", _
                     ConflictOption:=ConflictOption.OverwriteChanges, _
                     FilteringOnServer:=False, _
                     DefaultSort:="Beginning DESC")> _
<ComDefaultInterface(GetType(IBusinessYears))> _
<ComVisible(True)> _
<Guid("D67DBE0D-BE84-4919-9FB3-AC2E62EA4F6C")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class BusinessYears
    Inherits Obolus.Dal.Table(Of BusinessYear, Application)
    Implements IBusinessYears

#Region "Constructors"

    ''' <summary>
    ''' Forwards the manager to the base table, which does the loading; the overloads below differ
    ''' only in which filter, sort, delegate or source list they pass on.
    ''' </summary>
    Friend Sub New(ByVal manager As Application)
        MyBase.New(manager)
        'NOP
    End Sub

    Friend Sub New(ByVal manager As Application, _
                   ByVal noLoadData As Boolean)
        MyBase.New(manager, _
                   noLoadData)
        'NOP
    End Sub

    ''' <summary>
    ''' Passes Nothing as the parameter array, so only the filter expression and sort string shape
    ''' the loaded rows.
    ''' </summary>
    Friend Sub New(ByVal manager As Application, _
                   ByVal filterExpression As String, _
                   ByVal sort As String)
        MyBase.New(manager, _
                   Nothing, _
                   filterExpression, _
                   sort)
        'NOP
    End Sub

    ''' <summary>
    ''' Without an explicit sort the list is ordered by Beginning DESC, matching DefaultSort in the
    ''' class metadata, so the newest year comes first.
    ''' </summary>
    Friend Sub New(ByVal manager As Application, _
                   ByVal filterExpression As String)
        MyBase.New(manager, _
                   Nothing, _
                   filterExpression, _
                   "Beginning DESC")
        'NOP
    End Sub

    ''' <summary>
    ''' Builds the list from the getList delegate and the sourceList instead of a filter expression.
    ''' </summary>
    Friend Sub New(ByVal manager As Application, _
                   ByVal getList As Func(Of IEnumerable(Of BusinessYear)), _
                   ByVal sort As String, _
                   ByVal sourceList As BusinessYears)
        MyBase.New(manager, _
                   getList, _
                   sort, _
                   sourceList)
        'NOP
    End Sub

    ''' <summary>
    ''' Same as the previous overload, with the sort defaulting to Beginning DESC.
    ''' </summary>
    Friend Sub New(ByVal manager As Application, _
                   ByVal getList As Func(Of IEnumerable(Of BusinessYear)), _
                   ByVal sourceList As BusinessYears)
        MyBase.New(manager, _
                   getList, _
                   "Beginning DESC", _
                   sourceList)
        'NOP
    End Sub

#End Region 'Constructors

#Region "IListView Members"

    ''' <summary>
    ''' 
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine & _
              "Please use the ""Manager"" property from now on!")> _
    <Browsable(False)> _
    <[ReadOnly](True)> _
    Public Shadows ReadOnly Property Application() As Application Implements IBusinessYears.Application
        Get
            ' Returns the same object as Manager, so the interface member and Manager always give
            ' one manager.
            Return Manager
        End Get
    End Property

    ''' <summary>
    ''' The explicit interface members for Item, Count, Add, Remove, Requery, Save and GetEnumerator
    ''' only forward to the base table, so COM clients reach the base behaviour through
    ''' IBusinessYears.
    ''' </summary>
    Private ReadOnly Property IBusinessYears_Item(ByVal index As Integer) As BusinessYear Implements IBusinessYears.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property IBusinessYears_Count() As Integer Implements IBusinessYears.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Interne Methode.
    ''' Ein neues Geschäftsjahr in der Liste aufnehmen.
    ''' An internal method.
    ''' Add a new business year to the list.
    ''' </summary>
    '''<param name="businessYear"></param>
    Private Shadows Sub IBusinessYears_Add(ByVal businessYear As Api.BusinessYear) Implements IBusinessYears.Add
        MyBase.Add(businessYear)
    End Sub

    ''' <summary>
    ''' Interne Methode.
    ''' Ein Geschäftsjahr aus der Liste entfernen.
    ''' An internal method.
    ''' Remove a business year from the list.
    ''' </summary>
    '''<param name="businessYear"></param>
    Private Shadows Sub IBusinessYears_Remove(ByVal businessYear As Api.BusinessYear) Implements IBusinessYears.Remove
        MyBase.Remove(businessYear)
    End Sub

    ''' <summary>
    ''' Ein Geschäftsjahr über den Primärschlüssel suchen.
    ''' Wenn kein Eintrag gefunden wurde, wird NOTHING zurückgegeben.
    ''' Find a business year by PK.
    ''' Returns NOTHING (null in C#) if nothing is found.
    ''' </summary>
    Public Overloads Function ItemByPk(ByVal id As Integer) As Api.BusinessYear Implements IBusinessYears.ItemByPk
        Dim result As Api.BusinessYear = Nothing
        ' Skips the query on an empty list; FirstOrDefault then yields Nothing when no item has
        ' the Id, so callers must test the result. Object.Equals compares the boxed Integer
        ' values, so id 7 matches only an item whose Id is 7.
        If Count > 0 Then
            result = ( _
                     From itm In Me _
                     Where Object.Equals(itm.Id, id) _
                    ).FirstOrDefault()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Ein Geschäftsjahr über den Unique Key suchen.
    ''' Wenn kein Eintrag gefunden wurde, wird NOTHING zurückgegeben.
    ''' Find a business year by UK.
    ''' Returns NOTHING (null in C#) if nothing is found.
    ''' </summary>
    Public Overloads Function ItemByUk(ByVal id As Integer) As Api.BusinessYear Implements IBusinessYears.ItemByUk
        Dim result As Api.BusinessYear = Nothing
        If Count > 0 Then
            ' Matches on Id in the same way as ItemByPk and returns the first hit or Nothing.
            result = ( _
                     From itm In Me _
                     Where Object.Equals(itm.Id, id) _
                    ).FirstOrDefault()
        End If
        Return result
    End Function

    Private Sub IBusinessYears_Requery() Implements IBusinessYears.Requery
        Requery()
    End Sub

    Private Function IBusinessYears_Save() As Boolean Implements IBusinessYears.Save
        ' Passes False to the base Save and returns its Boolean result unchanged.
        Return Save(False)
    End Function

#End Region 'IListView Members

#Region "IFTIBusinessYear_ToString Members"

    Private Function IBusinessYears_GetEnumerator() As IEnumerator Implements IBusinessYears.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

#End Region 'IFTIBusinessYear_ToString Members

#Region "Fonctionnalités"

    ''' <summary>
    ''' Both indexer-style properties delegate to the private loops below, so an unknown key or id
    ''' yields Nothing rather than an exception.
    ''' </summary>
    Public ReadOnly Property ItemByKey(ByVal key As String) As BusinessYear Implements IBusinessYears.ItemByKey
        Get
            Return FindByKey(key)
        End Get
    End Property

    Public ReadOnly Property ItemById(ByVal id As Integer) As BusinessYear Implements IBusinessYears.ItemById
        Get
            Return FindById(id)
        End Get
    End Property

    Private Function FindByKey(ByVal key As String) As BusinessYear
        ' Blank or whitespace keys return Nothing at once; otherwise the first item whose Key
        ' equals the argument ignoring case wins, so of keys differing only in case only the first
        ' in list order is ever returned.
        If String.IsNullOrWhiteSpace(key) Then
            Return Nothing
        End If
        For Each item As BusinessYear In Me
            If item.Key IsNot Nothing AndAlso item.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Private Function FindById(ByVal id As Integer) As BusinessYear
        ' Ids of zero or below never match; since Id reads 0 when the row holds no value, a 0
        ' lookup would otherwise hit such rows.
        If id <= 0 Then
            Return Nothing
        End If
        For Each item As BusinessYear In Me
            If item.Id = id Then
                Return item
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Construction"

    Friend Sub New(ByVal manager As Application, _
                   ByVal client As Client)
        ' Loads the years of one client: the client's Id is handed to the base as the only query
        ' parameter, the filter is empty, and the years sort by Beginning and then Ending, newest
        ' first. client must not be Nothing, as its Id is read here.
        MyBase.New(manager, _
                   New Object() {client.Id}, _
                   "", _
                   "[Beginning] DESC, [Ending] DESC")
        'NOP
    End Sub

#End Region
End Class


''' <summary>
''' 
''' </summary>
''' <DomId>a47beba9-2dcd-4b8b-9975-1bfbfcd54871</DomId>
<Description("Tabelle: kos_ges")> _
<DisplayName("Geschäftsjahr")> _
<GridEditable(False)> _
<EntityClassMetadata(TableName:="kos_ges", _
                     DataTableName:="BusinessYears", _
                     ConflictOption:=ConflictOption.OverwriteChanges, _
                     FilteringOnServer:=False, _
                     DefaultSort:="Beginning DESC")> _
<ComDefaultInterface(GetType(IBusinessYear))> _
<ComVisible(True)> _
<Guid("E0ED5D91-185A-4D2B-877A-B6AE219AAAE0")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class BusinessYear
    Inherits Ixtelix.Data.DataRowObject(Of Application)
    Implements IBusinessYear, IComparable(Of BusinessYear), Ixtelix.Core.IComboBoxSource, Common.UI.IBusinessYear

#Region "Properties"

    <DisplayName("Fibuverzeichnis")> _
    <Browsable(False)> _
    Public ReadOnly Property FibuConnections() As FibuConnections
        Get
            ' Creates the FibuConnections list for this year on first access and stores it as a
            ' related object, so later reads return the stored instance instead of a new one.
            If GetRelObject(Of FibuConnections)("FibuConnections") Is Nothing Then
                SetRelObject("FibuConnections", New FibuConnections(Manager, Me))
            End If
            Return GetRelObject(Of FibuConnections)("FibuConnections")
        End Get
    End Property

    Public ReadOnly Property Key() As String Implements IBusinessYear.Key
        Get
            ' Read-only; an empty string comes back when the row has no Key value, and such an
            ' item never matches a non-blank key in FindByKey.
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property

    Public ReadOnly Property Id() As Integer Implements IBusinessYear.Id
        Get
            ' Read-only; 0 when the row has no Id, which is why the Id lookups reject non-positive
            ' ids.
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property

    Public Property Beginning() As Date Implements IBusinessYear.Beginning
        Get
            ' When the row has no Beginning, the fallback date given here is returned, so the
            ' period methods always compute on a defined value; Ending and LastDateImportBookings
            ' follow the same pattern.
            Return GetRowValue(Of Date)("Beginning", New Date(1900, 1, 1, 0, 0, 0))
        End Get
        'DateKeep
        Set(ByVal Value As Date)
            MyBase.SetRowValue(Of Date)("Beginning", Value)
        End Set
    End Property

    Public Property Ending() As Date Implements IBusinessYear.Ending
        Get
            Return GetRowValue(Of Date)("Ending", New Date(1900, 1, 1, 0, 0, 0))
        End Get
        'DateKeep
        Set(ByVal Value As Date)
            MyBase.SetRowValue(Of Date)("Ending", Value)
        End Set
    End Property

    Public Property LastDateImportBookings() As Date Implements IBusinessYear.LastDateImportBookings
        Get
            Return GetRowValue(Of Date)("LastDateImportBookings", New Date(1900, 1, 1, 0, 0, 0))
        End Get
        'DateKeep
        Set(ByVal Value As Date)
            MyBase.SetRowValue(Of Date)("LastDateImportBookings", Value)
        End Set
    End Property

    Public ReadOnly Property Application() As Application Implements IBusinessYear.Application
        Get
            Return Manager
        End Get
    End Property

    <[ReadOnly](True)> _
    <Browsable(True)> _
    Public ReadOnly Property Myself() As BusinessYear
        Get
            ' Returns the object itself, so a browsable property path can reach the whole year,
            ' whose text is Name through ToString.
            Return Me
        End Get
    End Property

#End Region

#Region "IListView Members"


    Public ReadOnly Property Name() As String Implements IBusinessYear.Name
        Get
            ' Built from both dates in the current culture's short date format, so the text
            ' changes with culture; ToString, CboDisplayMember and GetHashCode all rely on it.
            Return Beginning.ToShortDateString & " - " & Ending.ToShortDateString
        End Get
    End Property

    Public ReadOnly Property Client() As Client
        Get
            ' Returns the manager's currently selected client, not a client stored on this row, so
            ' the count properties below depend on that selection.
            Return Manager.SelectedClient
        End Get
    End Property

    Public ReadOnly Property CountOfMonths As Integer Implements IBusinessYear.CountOfMonths
        Get
            ' The month, quarter and semester counts all delegate to the client's manager with
            ' this year's two dates; Client must not be Nothing here.
            Return Client.Manager.GetCountOfMonths(Beginning, Ending)
        End Get
    End Property

    Public ReadOnly Property CountOfQuarters As Integer Implements IBusinessYear.CountOfQuarters
        Get
            Return Client.Manager.GetCountOfQuarters(Beginning, Ending)
        End Get
    End Property

    Public ReadOnly Property CountOfSemesters As Integer Implements IBusinessYear.CountOfSemesters
        Get
            Return Client.Manager.GetCountOfSemesters(Beginning, Ending)
        End Get
    End Property

    Public ReadOnly Property CboDisplayMember() As String Implements Ixtelix.Core.IComboBoxSource.CboDisplayMember
        Get
            Return ToString()
        End Get
    End Property

    Public ReadOnly Property CboValueMember() As Object Implements Ixtelix.Core.IComboBoxSource.CboValueMember
        Get
            ' Returns the object itself, so a combo box bound through IComboBoxSource yields the
            ' selected BusinessYear as its value while showing Name.
            Return Me
        End Get
    End Property

    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        ' Also raises the legacy names, so bindings to YearBeginning or YearEnding refresh when
        ' Beginning or Ending changes; the base call then raises the original name.
        Select Case propertyName
            Case "Beginning"
                OnPropertyChanged("YearBeginning")
            Case "Ending"
                OnPropertyChanged("YearEnding")
        End Select
        MyBase.OnPropertyChanged(propertyName)
    End Sub

#End Region

#Region "Construction"

    Public Sub New()
        MyBase.New()
        'NOP
    End Sub

#End Region

#Region "Functions"

    Private Shared Function GetDateAfterLastMonth(ByVal dte As Date) As Date
        Dim dt As Date = DateAdd(DateInterval.Month, 1, dte)
        Return DateSerial(Year(dt), Month(dt), 1)
    End Function

    Public Function GetAvailablePeriods(ByVal periodicity As Ixtelix.Obolus.Api.Periodicity) As Ixtelix.Obolus.Api.Periods Implements IBusinessYear.GetAvailablePeriods
        ' None yields an empty set and Year yields the single Year flag without looping; the other
        ' periodicities pick a start bit and a step in months.
        If periodicity = Api.Periodicity.None Then
            Return Periods.None
        End If

        Dim dteAktMonthStart As Date = Beginning
        Dim result As Periods = Periods.None
        Dim bitIndex As Integer = 0
        Dim monthWalk As Integer = 1

        Select Case periodicity
            Case Api.Periodicity.Monthly
                bitIndex = 0
                monthWalk = 1

            Case Api.Periodicity.Quarterly
                bitIndex = 18
                monthWalk = 3

            Case Api.Periodicity.Semester
                bitIndex = 24
                monthWalk = 6

            Case Api.Periodicity.Year
                Return Periods.Year

        End Select

        ' Sets one flag per step while the step's start is still before Ending. For a year
        ' starting on the 1st and ending on the 31st twelve months on, monthly sets bits 0 to 11,
        ' quarterly bits 18 to 21 and semester bits 24 and 25.
        Do While (dteAktMonthStart < Ending)
            ' 2 ^ bitIndex is a Double power of two converted to the flag type; flags accumulate
            ' with Or into one combined set.
            result = result Or CType(2 ^ bitIndex, Periods)
            dteAktMonthStart = dteAktMonthStart.AddMonths(monthWalk)
            bitIndex += 1
        Loop

        '-----------------------------------------------------------
        'Für monatliche Periode, die im GJ möglich sind
        '-----------------------------------------------------------
        If Beginning.Day >= (Ending.Day) And periodicity = Ixtelix.Obolus.Api.Periodicity.Monthly Then
            ' Reached when Beginning's day of month is on or after Ending's day with monthly
            ' periodicity, and adds the flag at the next bit. Starting on the 15th and ending on
            ' the 14th twelve months later, the loop sets bits 0 to 11 and this adds bit 12,
            ' giving 13 monthly flags.
            result = result Or CType(2 ^ bitIndex, Periods)
        End If
        Return result
    End Function

    Public Function GetAvailablePeriodsAsList(ByVal periodicity As Ixtelix.Obolus.Api.Periodicity) As List(Of Periods)
        ' Walks like GetAvailablePeriods but returns each flag as its own list entry in ascending
        ' bit order; Year is not short-cut here but steps twelve months from bit 27, so a
        ' twelve-month year gives one entry.
        Dim result As New List(Of Periods)
        If periodicity = Api.Periodicity.None Then
            ' None gives an empty list, not a list holding a None entry.
            Return result
        End If

        Dim dteAktMonthStart As Date = Beginning
        Dim aktPeriod As Periods = Periods.None
        Dim bitIndex As Integer = 0
        Dim monthWalk As Integer = 1

        Select Case periodicity
            Case Api.Periodicity.Monthly
                bitIndex = 0
                monthWalk = 1

            Case Api.Periodicity.Quarterly
                bitIndex = 18
                monthWalk = 3

            Case Api.Periodicity.Semester
                bitIndex = 24
                monthWalk = 6

            Case Api.Periodicity.Year
                bitIndex = 27
                monthWalk = 12

        End Select

        Do While (dteAktMonthStart < Ending)
            aktPeriod = CType(2 ^ bitIndex, Periods)
            result.Add(aktPeriod)
            dteAktMonthStart = dteAktMonthStart.AddMonths(monthWalk)
            bitIndex += 1
        Loop

        '-----------------------------------------------------------
        'Für monatliche Periode, die im GJ möglich sind
        '-----------------------------------------------------------
        If Beginning.Day >= (Ending.Day) And periodicity = Ixtelix.Obolus.Api.Periodicity.Monthly Then
            ' Adds the same extra monthly entry as GetAvailablePeriods when Beginning's day is on
            ' or after Ending's day.
            aktPeriod = CType(2 ^ bitIndex, Periods)
            result.Add(aktPeriod)
        End If

        Return result
    End Function

    Friend Function GetAvailableMaxPeriodNumber(ByVal periodicity As Ixtelix.Obolus.Api.Periodicity) As Integer
        If periodicity = Api.Periodicity.None Then
            Return 0
        End If
        ' Counts the available flags by splitting the enum text on commas and spaces; a combined
        ' set lists each flag separated by commas, the same form GetEnumName relies on.
        Dim strPeriods As String = GetAvailablePeriods(periodicity).ToString
        If String.IsNullOrWhiteSpace(strPeriods) Then
            Return 0
        Else
            Dim arrPeriods() As String = strPeriods.Split(New Char() {","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
            Return arrPeriods.Length
        End If
    End Function

    ''' <summary>
    ''' True when GetValidateBusinessYearErrMsg reports nothing; CheckOfBusinessYearPeriods uses the
    ''' same message but throws it.
    ''' </summary>
    Friend Function ValidatePeriods(ByVal periods As Api.Periods) As Boolean
        Return String.IsNullOrWhiteSpace(GetValidateBusinessYearErrMsg(periods))
    End Function

    Friend Sub CheckOfBusinessYearPeriods(ByVal periods As Periods)
        Dim errMsg As String = GetValidateBusinessYearErrMsg(periods)
        If Not String.IsNullOrWhiteSpace(errMsg) Then
            ' The message becomes an ArgumentException naming the periods parameter, so callers
            ' see the exact reason.
            Throw New ArgumentException(errMsg, "periods")
        End If
    End Sub

    Private Function GetValidateBusinessYearErrMsg(ByVal periods As Periods) As String
        ' An empty set, or one that ToArray splits into no flags, is accepted; the empty string is
        ' the valid result.
        If periods = Api.Periods.None Then
            Return ""
        End If
        If periods.ToArray().Length <= 0 Then
            Return ""
        End If
        Dim errMsg As String = ""
        '-----------------------------------------------------------------
        'Seien Sie vorsichtig, mit der Übernahme dieses Codes. Denken Sie daran wohin
        'dieser Code kopiert wird!
        '-----------------------------------------------------------------
        Dim anzPeriods As Integer = periods.ToArray().Length
        ' The available flags are computed for the periodicity derived from the requested set, so
        ' both counts cover the same kind of period.
        Dim availablePeriods As Api.Periods = GetAvailablePeriods(periods.GetPeriodicity())
        Dim anzAvailablePeriods As Integer = availablePeriods.ToArray().Length
        ' Too many flags of one kind yields a message naming the kind and the allowed maximum,
        ' e.g. 13 months against 12 available monthly flags.
        If anzPeriods > anzAvailablePeriods Then
            Select Case periods.GetPeriodicity()
                Case Periodicity.Monthly
                    errMsg = "Es wurden zuviele Monate übergeben! Erlaubt sind maximal: " & anzAvailablePeriods.ToString
                Case Periodicity.Quarterly
                    errMsg = "Es wurden zuviele Quartale übergeben! Erlaubt sind maximal: " & anzAvailablePeriods.ToString
                Case Periodicity.Semester
                    errMsg = "Es wurden zuviele Semester übergeben! Erlaubt sind maximal: " & anzAvailablePeriods.ToString
                Case Periodicity.Year
                    errMsg = "Es wurden zuviele Jahre übergeben! Erlaubt sind maximal: " & anzAvailablePeriods.ToString
                Case Else
                    errMsg = "Es konnte keine ""Periodizität"" emittelt werden!"
            End Select
        End If

        If String.IsNullOrWhiteSpace(errMsg) Then
            Dim arrPeriods() As Api.Periods = periods.ToArray()
            Dim arrAvailablePeriods() As Api.Periods = availablePeriods.ToArray()
            ' Each requested flag is compared by value with the last entry of the available array;
            ' when that entry is bit 11, requesting bit 12 alone passes the count check but
            ' returns the out-of-year message here.
            Dim lastAvailablePeriod As Api.Periods = arrAvailablePeriods(anzAvailablePeriods - 1)
            For i As Integer = arrPeriods.Length - 1 To 0 Step -1
                If lastAvailablePeriod < arrPeriods(i) Then
                    Return "Mindestens eine Periode ist ausserhalb des GJ."
                End If
            Next
        End If

        Return errMsg
    End Function

    Protected Overrides Function DeleteReferenceData() As Boolean
        ' Reports success without touching any related data; SaveReferenceData below does the
        ' same.
        Return True
    End Function

    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function Validating() As Boolean
        Return False
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' Gibt die Kalenderperiode als Text zurück.
    ''' </summary>
    ''' <param name="period"></param>
    Public Function GetEnumName(ByVal period As Periods) As String Implements IBusinessYear.GetEnumName
        ' A combined set prints with commas, so any comma means more than one flag and is
        ' rejected; a single flag returns its member name.
        If period.ToString.Contains(",") Then
            Throw New ArgumentException("Period is made of several periods! Enter one period in order to convert it to string", "period")
        End If
        Return period.ToString
    End Function

    Public Function PeriodToDate(ByVal period As Periods,
                                 ByVal IsStart As Boolean) As Date Implements IBusinessYear.PeriodToDate
        ' Only one flag other than None can be converted.
        If period.ToString.Contains(",") Then
            Throw New ArgumentException("Period is made of several periods! Enter one period in order to convert it to date", "period")
        End If
        If period = Periods.None Then
            Throw New ArgumentException("Period equals none! Enter a valid period in order to convert it to date", "period")
        End If
        Dim result As Date

        Dim count As Integer = 0
        Dim monthCount As Integer = 0

        Dim aperiod As String = period.ToString
        ' Splits a trailing one- or two-digit number off the flag name: Month12 gives count 12,
        ' while Month1 gives 1 because its last two characters "h1" are not numeric. The remaining
        ' text picks the branch below.
        If IsNumeric(Right(aperiod, 2)) Then
            count = CInt(Right(aperiod, 2))
            aperiod = aperiod.Substring(0, aperiod.Length - 2)
        ElseIf IsNumeric(Right(aperiod, 1)) Then
            count = CInt(Right(aperiod, 1))
            aperiod = aperiod.Substring(0, aperiod.Length - 1)
        End If

        Select Case aperiod
            Case "Month"
                monthCount = count
            ' Quarters and semesters map to their first or last month within the year, e.g.
            ' Quarter2 gives month 4 as start and 6 as end, Semester2 gives 7 and 12.
            Case "Quarter"
                If IsStart Then
                    monthCount = ((count - 1) * 3) + 1
                Else
                    monthCount = (count * 3)
                End If
            Case "Semester"
                If IsStart Then
                    monthCount = ((count - 1) * 6) + 1
                Else
                    monthCount = (count * 6)
                End If
            Case "Year"
                If IsStart Then
                    ' The whole year returns the stored dates as they are, without the
                    ' end-of-month adjustment below.
                    Return Beginning
                Else
                    Return Ending
                End If
        End Select

        ' Months count from Beginning, not from the calendar, so month 1 is Beginning's own month
        ' and day; a month whose date lies after Ending is rejected.
        Dim r2 As Date = Beginning.AddMonths(monthCount - 1)
        If r2 > Ending Then
            Throw New ArgumentException("The period you tried to add is after ending date!", "period")
        End If
        If Not IsStart Then
            ' End dates move to the last day of that month, so an end month of February gives the
            ' 28th or 29th depending on the year.
            r2 = New Date(r2.Year, _
                          r2.Month, _
                          Date.DaysInMonth(r2.Year, r2.Month))
        End If
        result = r2

        Return result
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Objects of another runtime type, subclasses included, are never equal; otherwise Id,
        ' Beginning and Ending must all match and other row fields are not compared.
        If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
            Return False
        End If
        Dim objBusinessYear As BusinessYear = DirectCast(obj, BusinessYear)
        If Me.Id <> objBusinessYear.Id Then
            Return False
        End If

        If Me.Beginning <> objBusinessYear.Beginning Then
            Return False
        End If

        Return Me.Ending = objBusinessYear.Ending
    End Function

    Public Overloads Shared Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
        ' b is checked first, so two Nothing arguments compare as not equal here, unlike the =
        ' operator.
        If b Is Nothing Then Return False
        If a Is Nothing OrElse Not a.GetType().Equals(b.GetType()) Then Return False

        Dim objA As BusinessYear = DirectCast(a, BusinessYear)
        Dim objB As BusinessYear = DirectCast(b, BusinessYear)
        If objA.Id <> objB.Id Then
            Return False
        End If

        If objA.Beginning <> objB.Beginning Then
            Return False
        End If

        Return objA.Ending = objB.Ending
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the upper-cased Name; equal objects share both dates and so the same Name, which
        ' keeps the hash consistent with Equals.
        Return Name.ToUpperInvariant().GetHashCode()
    End Function

    Public Overloads Shared Function Compare(ByVal a As BusinessYear, _
                                             ByVal b As BusinessYear) As Integer
        ' Nothing sorts before any year; otherwise Id decides first, then Beginning, then Ending,
        ' all ascending, the same fields Equals checks.
        If a Is Nothing Then
            If b Is Nothing Then Return 0
            Return -1
        End If
        If b Is Nothing Then Return 1

        If a.Id > b.Id Then
            Return 1
        ElseIf a.Id < b.Id Then
            Return -1
        End If

        If a.Beginning > b.Beginning Then
            Return 1
        ElseIf a.Beginning < b.Beginning Then
            Return -1
        End If

        If a.Ending > b.Ending Then
            Return 1
        ElseIf a.Ending < b.Ending Then
            Return -1
        End If
        Return 0
    End Function

    Public Shared Operator =(ByVal objA As BusinessYear, ByVal objB As BusinessYear) As Boolean
        ' Handles a Nothing left side before calling Equals, so Nothing = Nothing is True and a
        ' year compared with Nothing is False.
        If objA Is Nothing Then Return objB Is Nothing
        Return objA.Equals(objB)
    End Operator

    Public Shared Operator <>(ByVal objA As BusinessYear, ByVal objB As BusinessYear) As Boolean
        If objA Is Nothing Then Return objB IsNot Nothing
        Return Not objA.Equals(objB)
    End Operator

#End Region

#Region "Icompareable"

    Public Function CompareTo(ByVal other As BusinessYear) As Integer Implements System.IComparable(Of BusinessYear).CompareTo
        ' Sorting through IComparable uses Compare, so lists of years order by Id first, not by
        ' date.
        Return Compare(Me, other)
    End Function

#End Region 'Icompareable

#Region "Legacy"

    <Obsolete()> _
    Public ReadOnly Property YearId() As Integer Implements Common.UI.IBusinessYear.YearId
        Get
            ' The obsolete members forward to Id, Beginning, Ending, Cancel, Save and Delete, so
            ' the older Common.UI interface works on the same row.
            Return Id
        End Get
    End Property

    <Obsolete()> _
    Public Property YearBeginning() As Date Implements Common.UI.IBusinessYear.YearBeginning
        Get
            Return Beginning
        End Get
        'DateKeep
        Set(ByVal Value As Date)
            Beginning = Value
        End Set
    End Property

    <Obsolete()> _
    Public Property YearEnding() As Date Implements Common.UI.IBusinessYear.YearEnding
        Get
            Return Ending
        End Get
        'DateKeep
        Set(ByVal Value As Date)
            Ending = Value
        End Set
    End Property

    <Obsolete()> _
    Private Sub IBusinessYear_Cancel() Implements Common.UI.IBusinessYear.Cancel
        Cancel()
    End Sub

    <Obsolete()> _
    Private Sub IBusinessYear_Save() Implements Common.UI.IBusinessYear.Save
        Save(False)
    End Sub

    <Obsolete()> _
    Private Function IBusinessYear_Delete() As Boolean Implements Common.UI.IBusinessYear.Delete
        Return Delete()
    End Function

#End Region 'Legacy

End Class
