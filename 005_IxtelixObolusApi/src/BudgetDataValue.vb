' Keeps one budget row for a cost-type node and a cost-centre or profit-centre node of a design.
' The row holds 18 month amounts, 6 quarter amounts, 3 semester amounts and one year amount, each
' in a private row field. Reads and writes go through the period-indexed Value property. A read
' sums the fields of every flag in the period. A write takes a single period, stores a Standard
' detail and sets the field. It then spreads the change onto finer periods with ValueSplit and
' rebuilds coarser sums with Refresh. Equality, hashing and ordering rest on DesignId, RowId and
' ColumnId.
Imports Ixtelix.Data
Imports Ixtelix.Data.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports System.Globalization

''' <summary>
  ''' Die Repräsentation des Dateninhaltes einer Kostenart bzw. Kostenstelle
  ''' </summary>
  ''' <remarks>Wird in der Datenbank in der Tabelle kos_bu1 verwaltet</remarks>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBudgetDataValue))>
<Guid("81FBB43C-B072-406A-9A1B-19CCAA7A685C")>
<Ixtelix.Data.GridEditableAttribute(False)>
<[DisplayName]("Budgetdaten(Gruppe)")>
<Ixtelix.Data.EntityClassMetadataAttribute(TableName:="kos_bu1", DataTableName:="BudgetData", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=True)>
<[Description]("Tabelle: kos_bu1")>
Public Class BudgetDataValue
  Inherits DataRowObject(Of Application)
  Implements IComparable(Of BudgetDataValue)
  Implements IBudgetDataValue

#Region "Enums"

  Private Enum PeriodGroups
    Quarter1 = 7
    Quarter2 = 56
    Quarter3 = 448
    Quarter4 = 3584
    Quarter5 = 28672
    Quarter6 = 229376
    Semester1 = 63
    Semester2 = 4032
    Semester3 = 258048
    Year = 262143
  End Enum

#End Region 'Enums

#Region "Structures"

  ''' <summary>
  ''' Immutable pair passed from ValueSplitCalc to ValueSplit: a single target period and the share
  ''' of the change it receives. Only the constructor sets its fields.
  ''' </summary>
  Private Structure SplitValue

#Region "Construction"

    Public Sub New(ByVal period As Periods, ByVal value As Double)
      Me._period = period
      Me._value = value
    End Sub ' New 

#End Region 'Construction

#Region "Properties"

    ''' <summary>
    ''' Periode
    ''' </summary>
    Public ReadOnly Property Period() As Periods
      Get
        Return Me._period
      End Get
    End Property

    ''' <summary>
    ''' Betrag
    ''' </summary>
    Public ReadOnly Property Value() As Double
      Get
        Return Me._value
      End Get
    End Property

#End Region 'Properties

#Region "Fields"

    Private _period As Periods
    Private _value As Double

#End Region 'Fields

  End Structure

#End Region 'Structures

#Region "Construction"

  ''' <summary>
  ''' saveDetails must start True. SetValue(period, value) does all its work inside If
  ''' Me.saveDetails, and a Boolean defaults to False. Without this line, every write through Value
  ''' would pass its checks and store nothing.
  ''' </summary>
  Public Sub New()
    Me.saveDetails = True
  End Sub ' New

#End Region 'Construction

#Region "Properties"

  ''' <summary>
  ''' Looked up through the Manager on every access rather than cached. Row, Column, GetValue,
  ''' SetValue, Refresh and GetCountOfMonths all read it, and several of them throw
  ''' InvalidOperationException when it is Nothing.
  ''' </summary>
  Public ReadOnly Property Design() As Design Implements IBudgetDataValue.Design
    Get
      Return Me.Manager.Designs.FindById(Me.DesignId)
    End Get
  End Property ' Design

  ''' <summary>
  ''' Cache for Row. It is filled on the first read once a Design exists and is replaced only by the
  ''' Row setter, so writing RowId directly does not change what this cache holds.
  ''' </summary>
  Private _row As DesignNode
  Public Property Row() As DesignNode Implements IBudgetDataValue.Row
    Get
      ' The lookup runs only when a Design exists and nothing is cached yet. Without a Design the
      ' getter returns the cached node, which is Nothing on a fresh object.
      If Me.Design IsNot Nothing AndAlso _row Is Nothing Then _row = Me.Design.Rows.ItemById(Me.RowId)
      Return _row
    End Get
    Set(ByVal value As DesignNode)
      If value Is Nothing Then Throw New ArgumentException("""Row"" darf nicht auf ""Nothing"" gesetzt werden!", "value")
      ' The comparison goes through the DesignNode = operator. A matching node returns here before
      ' any check, so RowId stays unchanged and no PropertyChanged is raised.
      If Me.Row = value Then Return
      If value.Orientation <> Orientation.Vertical Then Throw New ArgumentException("Die ""Orientation"" muss auf ""Vertical"" gesetzt sein!", "value")
      ' A row must be an Account node of subtype CostType. Any other type or subtype is rejected,
      ' so a RowId set through this setter always names a cost-type node.
      If value.Type <> DesignNodeTypes.Account Or value.SubType <> DesignNodeSubTypes.CostType Then Throw New ArgumentException("""Row"" ist keine Kostenart!", "value")
      ' RowId and the cache are both updated before PropertyChanged fires, so a listener reading
      ' Row or RowId sees the new node.
      Me.RowId = value.Id
      _row = value
      Me.OnPropertyChanged("Row")
    End Set
  End Property ' Row()

  ''' <summary>
  ''' Cache for Column, filled and replaced the same way as the Row cache.
  ''' </summary>
  Private _column As DesignNode
  Public Property Column() As DesignNode Implements IBudgetDataValue.Column
    Get
      If Me.Design IsNot Nothing AndAlso _column Is Nothing Then _column = Me.Design.Columns.ItemById(Me.ColumnId)
      Return _column
    End Get
    Set(ByVal value As DesignNode)
      If value Is Nothing Then Throw New ArgumentException("""Column"" darf nicht auf ""Nothing"" gesetzt werden!", "value")
      If Me.Column = value Then Return
      If value.Orientation <> Orientation.Horizontal Then Throw New ArgumentException("Die ""Orientation"" muss auf ""Horizontal"" gesetzt sein!", "value")
      ' Columns accept Account nodes of subtype CostCenter or ProfitCenter; the subtype then
      ' decides below which of kst and ktr receives the id.
      If value.Type <> DesignNodeTypes.Account Or (value.SubType <> DesignNodeSubTypes.CostCenter And value.SubType <> DesignNodeSubTypes.ProfitCenter) Then Throw New ArgumentException("""Column"" ist keine Kostenstelle oder kostenträger!", "value")
      Me.ColumnId = value.Id
      _column = value
      ' kst and ktr are kept exclusive. The side that matches the subtype gets the node id, and
      ' the other gets "0", the same text their getters return when unset. A cost centre with Id
      ' "500" yields kst "500" and ktr "0".
      Select Case value.SubType
        Case DesignNodeSubTypes.CostCenter
          Me.kst = value.Id
          Me.ktr = "0"
        Case DesignNodeSubTypes.ProfitCenter
          Me.ktr = value.Id
          Me.kst = "0"
      End Select
      Me.OnPropertyChanged("Column")
    End Set
  End Property

  ''' <summary>
  ''' A read accepts a flag set of one periodicity and returns its sum. For example, Value(Month01
  ''' Or Month02) with 10 and 20 stored gives 30. A write accepts exactly one flag.
  ''' </summary>
  Default Public Property Value(ByVal period As Periods) As Double Implements IBudgetDataValue.Value
    Get
      Return Me.GetValue(period)
    End Get
    Set(ByVal value As Double)
      ' Only a single flag maps to one stored field and one Standard detail, so a set that ToArray
      ' splits into several periods is rejected before SetValue runs.
      If period.ToArray.Length > 1 Then Throw New ArgumentException("Mehr als eine Periode ist nicht elaubt.", "period")
      Me.SetValue(period, value)
    End Set
  End Property
  ''' <summary>
  ''' Second indexer form. It reads and writes exactly like the one above, with the result depending
  ''' only on period.
  ''' </summary>
  Default Public Property Value(ByVal period As Periods, ByVal name As String) As Double
    Get
      Return Me.GetValue(period)
    End Get
    Set(ByVal value As Double)
      If period.ToArray.Length > 1 Then Throw New ArgumentException("Mehr als eine Periode ist nicht elaubt.", "period")
      Me.SetValue(period, value)
    End Set
  End Property

  ''' <summary>
  ''' Validates in this order: empty set, mixed periodicities, missing Design, then the
  ''' business-year check that SelectedBusinessYear performs. Any failure throws before a field is
  ''' read.
  ''' </summary>
  Private Function GetValue(ByVal period As Periods) As Double
    If period = Periods.None Then Throw New ArgumentException("Es wurde keine Periode übergeben.", "period")
    If Not period.CheckPeriods Then Throw New ArgumentException("Es dürfen keine gemischten Perioden übergeben werden! Das heisst es dürfen immer nur Monate oder Quartale usw. übergeben werden.", "period")
    If Me.Design Is Nothing Then Throw New InvalidOperationException("Design ist nicht instanziert, Wert kann nicht abgerufen werden.")
    Me.Design.Manager.SelectedBusinessYear.CheckOfBusinessYearPeriods(period)

    Dim ret = 0.0#
    ' Each single flag's name selects its own stored field, so the sum covers stored values and is
    ' not rebuilt from months. Quarter1 reads the Quarter1 field, and Month01 Or Month03 holding
    ' 10 and 5 returns 15.
    For Each itm In period.ToArray
      ret += Me.GetValue(itm.ToString)
    Next
    Return ret
  End Function
  Private Function GetValueFromDetails(ByVal period As Periods) As Double
    Dim prd = period.GetPeriodicity
    Dim prdNr = period.GetPeriodNumber
    Return Me.BudgetDataDetails.Where(Function(itm) itm.IsForPeriod = prd And itm.PeriodNumber = prdNr).Sum(Function(itm) itm.Amount)
  End Function

  ''' <summary>
  ''' Maps a period name to its private field. Null, empty or unknown names read as 0 rather than
  ''' throwing, unlike the writing switch, which throws. The case labels come from Periods.ToString,
  ''' so they always match the enum names.
  ''' </summary>
  Private Function GetValue(ByVal prpName As String) As Double
    Dim ret As Double
    If prpName Is Nothing OrElse String.IsNullOrEmpty(prpName) Then
      ret = 0
    Else
      Select Case prpName
        Case Periods.Month01.ToString() : ret = Month01
        Case Periods.Month02.ToString() : ret = Month02
        Case Periods.Month03.ToString() : ret = Month03
        Case Periods.Month04.ToString() : ret = Month04
        Case Periods.Month05.ToString() : ret = Month05
        Case Periods.Month06.ToString() : ret = Month06
        Case Periods.Month07.ToString() : ret = Month07
        Case Periods.Month08.ToString() : ret = Month08
        Case Periods.Month09.ToString() : ret = Month09
        Case Periods.Month10.ToString() : ret = Month10
        Case Periods.Month11.ToString() : ret = Month11
        Case Periods.Month12.ToString() : ret = Month12
        Case Periods.Month13.ToString() : ret = Month13
        Case Periods.Month14.ToString() : ret = Month14
        Case Periods.Month15.ToString() : ret = Month15
        Case Periods.Month16.ToString() : ret = Month16
        Case Periods.Month17.ToString() : ret = Month17
        Case Periods.Month18.ToString() : ret = Month18
        Case Periods.Quarter1.ToString() : ret = Quarter1
        Case Periods.Quarter2.ToString() : ret = Quarter2
        Case Periods.Quarter3.ToString() : ret = Quarter3
        Case Periods.Quarter4.ToString() : ret = Quarter4
        Case Periods.Quarter5.ToString() : ret = Quarter5
        Case Periods.Quarter6.ToString() : ret = Quarter6
        Case Periods.Semester1.ToString() : ret = Semester1
        Case Periods.Semester2.ToString() : ret = Semester2
        Case Periods.Semester3.ToString() : ret = Semester3
        Case Periods.Year.ToString() : ret = Year
        Case Else : ret = 0
      End Select
    End If
    Return ret
  End Function
  ''' <summary>
  ''' Full write path for one period. The order matters: the old amount is read first, then the
  ''' detail is saved, the field is set, the change is spread downwards, and the sums are rebuilt
  ''' upwards. Reading the old amount after the field is set would make the spread change zero.
  ''' </summary>
  Private Sub SetValue(ByVal period As Periods, ByVal value As Double)
    If period = Periods.None Then Throw New ArgumentException("Es wurde keine Periode übergeben.", "period")
    If Not period.CheckPeriods Then Throw New ArgumentException("Es dürfen keine gemischten Perioden übergeben werden! Das heisst es dürfen immer nur Monate oder Quartale usw. übergeben werden.", "period")
    If Me.Design Is Nothing Then Throw New InvalidOperationException("Design ist nicht instanziert, Wert kann nicht gespeichert werden.")
    Me.Design.Manager.SelectedBusinessYear.CheckOfBusinessYearPeriods(period)
    If Me.saveDetails Then
      ' curValue is the stored amount before this write. Both the detail amount and the change
      ' that ValueSplit spreads are derived from it.
      Dim curValue = Me.Value(period)
      Dim retValue As Double
      ' With an old amount of 100 and a new value of 300, the detail gets 100 - 300 = -200; with
      ' no old amount it gets 300. Entering the same amount again gives 0, and SaveDetail then
      ' removes an existing Standard detail.
      If curValue <> 0 Then
        retValue = curValue - value
      Else
        retValue = value
      End If
      ' The detail is filed under the period's periodicity and number, so a Quarter2 write lands
      ' on the Quarterly detail with number 2.
      Me.SaveDetail(period.GetPeriodicity, period.GetPeriodNumber, retValue)
      Me.SetValue(period.ToString, value)
      ' Must run before Refresh, because Refresh rebuilds the totals from the month fields that
      ' this split has just changed. Only the change is spread, so the finer periods add up to
      ' the new value.
      Me.ValueSplit(period, value - curValue)
      Me.Refresh(period)
    End If
  End Sub
  ''' <summary>
  ''' Rebuilds coarser sums from the month fields after period was written. Every Value read here
  ''' passes the same checks as GetValue, so each combined set must keep at least one flag after the
  ''' And with availablePeriods.
  ''' </summary>
  Private Sub Refresh(ByVal period As Periods)
    Dim sum As Double
    ' Sums and the year take only the months the business year has; without a Design all 18
    ' months count. In a year of 13 months, Quarter5 and Semester3 sum Month13 alone.
    Dim availablePeriods As Periods = If(Me.Design Is Nothing, Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or Periods.Month04 Or Periods.Month05 Or Periods.Month06 Or Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or Periods.Month10 Or Periods.Month11 Or Periods.Month12 Or Periods.Month13 Or Periods.Month14 Or Periods.Month15 Or Periods.Month16 Or Periods.Month17 Or Periods.Month18, Me.Design.Manager.SelectedBusinessYear.GetAvailablePeriods(Periodicity.Monthly))
    Select Case period
      ' A month write spreads nothing finer, so both its quarter and its semester are rebuilt here
      ' from the months.
      Case Periods.Month01, Periods.Month02, Periods.Month03
        sum = Me.Value((Periods.Month01 Or Periods.Month02 Or Periods.Month03) And availablePeriods)
        Me.SetValue(Periods.Quarter1.ToString(), sum)
        sum = Me.Value((Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or
                       Periods.Month04 Or Periods.Month05 Or Periods.Month06) And availablePeriods)
        Me.SetValue(Periods.Semester1.ToString, sum)
      Case Periods.Month04, Periods.Month05, Periods.Month06
        sum = Me.Value((Periods.Month04 Or Periods.Month05 Or Periods.Month06) And availablePeriods)
        Me.SetValue(Periods.Quarter2.ToString(), sum)
        sum = Me.Value((Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or
                       Periods.Month04 Or Periods.Month05 Or Periods.Month06) And availablePeriods)
        Me.SetValue(Periods.Semester1.ToString, sum)
      Case Periods.Month07, Periods.Month08, Periods.Month09
        sum = Me.Value((Periods.Month07 Or Periods.Month08 Or Periods.Month09) And availablePeriods)
        Me.SetValue(Periods.Quarter3.ToString(), sum)
        sum = Me.Value((Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or
                       Periods.Month10 Or Periods.Month11 Or Periods.Month12) And availablePeriods)
        Me.SetValue(Periods.Semester2.ToString, sum)
      Case Periods.Month10, Periods.Month11, Periods.Month12
        sum = Me.Value((Periods.Month10 Or Periods.Month11 Or Periods.Month12) And availablePeriods)
        Me.SetValue(Periods.Quarter4.ToString(), sum)
        sum = Me.Value((Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or
                       Periods.Month10 Or Periods.Month11 Or Periods.Month12) And availablePeriods)
        Me.SetValue(Periods.Semester2.ToString, sum)
      Case Periods.Month13, Periods.Month14, Periods.Month15
        sum = Me.Value((Periods.Month13 Or Periods.Month14 Or Periods.Month15) And availablePeriods)
        Me.SetValue(Periods.Quarter5.ToString(), sum)
        sum = Me.Value((Periods.Month13 Or Periods.Month14 Or Periods.Month15 Or
                       Periods.Month16 Or Periods.Month17 Or Periods.Month18) And availablePeriods)
        Me.SetValue(Periods.Semester3.ToString, sum)
      Case Periods.Month16, Periods.Month17, Periods.Month18
        sum = Me.Value((Periods.Month16 Or Periods.Month17 Or Periods.Month18) And availablePeriods)
        Me.SetValue(Periods.Quarter6.ToString(), sum)
        sum = Me.Value((Periods.Month13 Or Periods.Month14 Or Periods.Month15 Or
                       Periods.Month16 Or Periods.Month17 Or Periods.Month18) And availablePeriods)
        Me.SetValue(Periods.Semester3.ToString, sum)

      ' A written quarter already holds its own value, and ValueSplit has already moved its
      ' months, so only the semester above it is rebuilt.
      Case Periods.Quarter1, Periods.Quarter2
        sum = Me.Value((Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or
                       Periods.Month04 Or Periods.Month05 Or Periods.Month06) And availablePeriods)
        Me.SetValue(Periods.Semester1.ToString, sum)
      Case Periods.Quarter3, Periods.Quarter4
        sum = Me.Value((Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or
                       Periods.Month10 Or Periods.Month11 Or Periods.Month12) And availablePeriods)
        Me.SetValue(Periods.Semester2.ToString, sum)
      Case Periods.Quarter5, Periods.Quarter6
        sum = Me.Value((Periods.Month13 Or Periods.Month14 Or Periods.Month15 Or
                       Periods.Month16 Or Periods.Month17 Or Periods.Month18) And availablePeriods)
        Me.SetValue(Periods.Semester3.ToString(), sum)

    End Select

    ' Year is skipped when it was the written period: the value just stored stays, and ValueSplit
    ' has moved every finer level by the same change. A written semester has no case above and
    ' reaches only this step, because ValueSplit already set its quarters and months.
    If period <> Periods.Year Then
      Me.SetValue(Periods.Year.ToString(), Me.Value(availablePeriods))
    End If
  End Sub
  ''' <summary>
  ''' Spreads the change of an entered amount onto every finer periodicity. Only periodicities with
  ''' a larger enum value than the source's are visited. Pairs that ValueSplitTo does not handle
  ''' give an empty list, so a month spreads nothing.
  ''' </summary>
  Private Sub ValueSplit(ByVal period As Periods, ByVal value As Double)
    Dim sourcePeriodicity = period.GetPeriodicity
    ' Number of months the source period covers in this business year. ValueSplitTo uses it to
    ' decide how many finer periods share the change.
    Dim countOfMonths = Me.GetCountOfMonths(period)

    ' Every finer periodicity receives the whole change. A Year change of 120 over 12 months adds
    ' 60 to each of two semesters, 30 to each of four quarters and 10 to each month, so every
    ' level grows by the same total.
    For Each itm As Periodicity In [Enum].GetValues(GetType(Periodicity))
      If itm = Periodicity.None OrElse itm <= sourcePeriodicity Then Continue For
      Dim splits = BudgetDataValue.ValueSplitTo(period, countOfMonths, value, itm)
      For i = 0 To splits.Count - 1
        Dim fromPeriod = splits(i).Period
        ' The target's current amount is read through Value, so each target period passes
        ' GetValue's checks before its share is added.
        Dim fromValue = Me.Value(fromPeriod)
        ' Shares of the change are added to what the finer period already holds rather than
        ' written over it. Entering 300 on Quarter1 over months holding 10, 20 and 30 spreads 240
        ' and leaves them at 90, 100 and 110.
        Me.SetValue(fromPeriod.ToString, fromValue + splits(i).Value)
      Next i
    Next
  End Sub
  ''' <summary>
  ''' Returns the months that one period covers in the selected business year. Full quarters give 3
  ''' and full semesters give 6; only the last available one can be shorter. With 14 months and 5
  ''' quarters available, 5 * 3 - 14 = 1 month is missing, so Quarter5 returns 2 while Quarter1 to
  ''' Quarter4 return 3.
  ''' </summary>
  Private Function GetCountOfMonths(ByVal period As Periods) As Integer
    If period.ToArray.Length > 1 Then Throw New ArgumentException("Mehrere Perioden sind nicht erlaubt.", "period")
    If Me.Design Is Nothing Then Throw New InvalidOperationException("Design ist nicht instanziert.")

    ' maxNumber is the count of available months, so a Year covers all of them: 12 in a plain
    ' year, up to 18.
    Dim maxNumber As Integer = Me.Design.Manager.SelectedBusinessYear.GetAvailableMaxPeriodNumber(Periodicity.Monthly)
    If period.GetPeriodicity = Periodicity.Year Then
      Return maxNumber
    ElseIf period.GetPeriodicity = Periodicity.Monthly Then
      Return 1
    Else
      Dim countOfPeriods As Integer = Me.Design.Manager.SelectedBusinessYear.GetAvailableMaxPeriodNumber(period.GetPeriodicity)
      Select Case period.GetPeriodicity
        Case Periodicity.Semester
          ' Only the last available semester can differ from 6. With 13 months there are 3
          ' semesters, 3 * 6 - 13 = 5 months are missing, and Semester3 returns 6 - 5 = 1.
          Dim monthDiff As Integer = countOfPeriods * 6 - maxNumber
          If monthDiff = 0 Then
            Return 6
          ElseIf PeriodicityExtensions.GetPeriodByNumber(Periodicity.Semester, countOfPeriods) = period Then
            Return 6 - monthDiff
          Else
            Return 6
          End If
        Case Periodicity.Quarterly
          Dim monthDiff As Integer = countOfPeriods * 3 - maxNumber
          If monthDiff = 0 Then
            Return 3
          ElseIf PeriodicityExtensions.GetPeriodByNumber(Periodicity.Quarterly, countOfPeriods) = period Then
            Return 3 - monthDiff
          Else
            Return 3
          End If
        Case Else
          ' Any other periodicity gives -1, which ValueSplitTo rejects through its countOfMonths
          ' check.
          Return -1
      End Select
    End If
  End Function

  ''' <summary>
  ''' Returns the finer periods, first to last, that share value, each with its share. The first
  ''' target comes from the source number: Semester n starts at Quarter 2n-1 and Month 6n-5, and
  ''' Quarter n starts at Month 3n-2. So Semester2 maps to Quarter3 and Month07.
  ''' </summary>
  Private Shared Function ValueSplitTo(ByVal fromPeriod As Periods, ByVal countOfMonths As Integer, ByVal value As Double, ByVal toPeriodicity As Periodicity) As List(Of BudgetDataValue.SplitValue)
    If fromPeriod = Periods.None Then Throw New ArgumentException("Es wurde keine Qellperiode angegeben.", "fromPeriod")
    Dim fromPeriodicity = fromPeriod.GetPeriodicity
    If fromPeriodicity = Periodicity.None Then Throw New ArgumentException("Die Von-Periodizität fehlt.", "fromPeriod")
    If toPeriodicity = Periodicity.None Then Throw New ArgumentException("Die Bis-Periodizität fehlt.", "toPeriodicity")
    If fromPeriodicity = toPeriodicity Then Throw New ArgumentException("Die Von- und Bis-Periodizität müssen unterschiedlich sein.")
    ' Guards before the switch: the source must have a real periodicity that differs from a real
    ' target, and at least one month must be covered.
    If countOfMonths <= 0 Then Throw New ArgumentException("Anzahl Monate muss grösser als 0 sein.", "countOfBYMonths")

    Dim number = fromPeriod.GetPeriodNumber

    Select Case fromPeriodicity
      Case Periodicity.Year
        ' The month count decides how many parts exist. A Year of 13 months splits into 3
        ' semesters (13 > 12) and 5 quarters (13 > 12), so the thirteenth month's share lands in
        ' Semester3 and Quarter5.
        If countOfMonths > 18 Then Throw New ArgumentException("Wenn die Von-Periodizität Jahr ist, darf die Anzahl Monate nicht grösser als 18 sein.")
        Select Case toPeriodicity
          Case Periodicity.Semester
            If countOfMonths > 12 Then
              Return ValueSplitCalc(Periods.Semester1, value, 3, 2)
            ElseIf countOfMonths > 6 Then
              Return ValueSplitCalc(Periods.Semester1, value, 2, 2)
            Else
              Return ValueSplitCalc(Periods.Semester1, value, 1, 2)
            End If
          Case Periodicity.Quarterly
            If countOfMonths > 15 Then
              Return ValueSplitCalc(Periods.Quarter1, value, 6, 2)
            ElseIf countOfMonths > 12 Then
              Return ValueSplitCalc(Periods.Quarter1, value, 5, 2)
            ElseIf countOfMonths > 9 Then
              Return ValueSplitCalc(Periods.Quarter1, value, 4, 2)
            ElseIf countOfMonths > 6 Then
              Return ValueSplitCalc(Periods.Quarter1, value, 3, 2)
            ElseIf countOfMonths > 3 Then
              Return ValueSplitCalc(Periods.Quarter1, value, 2, 2)
            Else
              Return ValueSplitCalc(Periods.Quarter1, value, 1, 2)
            End If
          Case Periodicity.Monthly
            ' Monthly gets one share per available month starting at Month01, so a 13-month year
            ' gives 13 shares.
            Return ValueSplitCalc(Periods.Month01, value, countOfMonths, 2)
        End Select
      Case Periodicity.Semester
        If countOfMonths > 6 Then Throw New ArgumentException("Wenn die Von-Periodizität Semester ist, darf die Anzahl Monate nicht grösser als 6 sein.")
        Select Case toPeriodicity
          Case Periodicity.Quarterly
            ' (number - 1) * 2 + 1 is the semester's first quarter. A Semester3 covering one month
            ' gets only Quarter5, because 1 is not greater than 3.
            Dim quarter As Periods = PeriodicityExtensions.GetPeriodByNumber(toPeriodicity, (number - 1) * 2 + 1)
            If countOfMonths > 3 Then
              Return ValueSplitCalc(quarter, value, 2, 2)
            Else
              Return ValueSplitCalc(quarter, value, 1, 2)
            End If
          Case Periodicity.Monthly
            ' Months start at (number - 1) * 6 + 1 and run for countOfMonths, so a full Semester2
            ' covers Month07 to Month12, and a one-month Semester3 gives Month13 alone.
            Return ValueSplitCalc(PeriodicityExtensions.GetPeriodByNumber(toPeriodicity, (number - 1) * 6 + 1), value, countOfMonths, 2)
        End Select
      Case Periodicity.Quarterly
        If countOfMonths > 3 Then Throw New ArgumentException("Wenn die Von-Periodizität Quartal ist, darf die Anzahl Monate nicht grösser als 3 sein.")
        Select Case toPeriodicity
          Case Periodicity.Monthly
            ' Quarter4 starts at (4 - 1) * 3 + 1 = Month10; a Quarter5 covering one month gives
            ' Month13 alone.
            Return ValueSplitCalc(PeriodicityExtensions.GetPeriodByNumber(toPeriodicity, (number - 1) * 3 + 1), value, countOfMonths, 2)
        End Select
    End Select

    ' Reached for any pair without a case, including every target coarser than its source.
    ' ValueSplit then adds nothing for that periodicity.
    Return New List(Of BudgetDataValue.SplitValue)
  End Function
  ''' <summary>
  ''' Splits value into splitCount equal shares, rounded to roundDigits, on consecutive periods from
  ''' startPeriod. The remainder goes to the last period so the shares add up to value. 100 into 3
  ''' gives share 33.33 and diff 100 - 99.99 = 0.01, so the result is 33.33, 33.33 and 33.34.
  ''' Math.Round without a mode rounds halves to even.
  ''' </summary>
  Private Shared Function ValueSplitCalc(ByVal startPeriod As Periods, ByVal value As Double, ByVal splitCount As Integer, ByVal roundDigits As Integer) As List(Of BudgetDataValue.SplitValue)
    Dim number = startPeriod.GetPeriodNumber
    Dim startPeriodicity = startPeriod.GetPeriodicity
    Dim retValue As New List(Of BudgetDataValue.SplitValue)
    Dim share = Math.Round(value / splitCount, roundDigits)
    ' diff is rounded as well, so floating-point residue from the subtraction does not reach the
    ' last share.
    Dim diff = Math.Round(value - (share * splitCount), roundDigits)

    For i = 0 To splitCount - 1
      ' Periods are numbered consecutively from startPeriod. The month-count guards in
      ' ValueSplitTo bound the count to at most 18 months, 6 quarters or 3 semesters from the
      ' first one.
      Dim period = PeriodicityExtensions.GetPeriodByNumber(startPeriodicity, number + i)
      If i = splitCount - 1 Then
        retValue.Add(New BudgetDataValue.SplitValue(period, share + diff))
      Else
        retValue.Add(New BudgetDataValue.SplitValue(period, share))
      End If
    Next

    Return retValue
  End Function

  ''' <summary>
  ''' Works on the detail named Standard for this periodicity and period number. A missing detail is
  ''' created only for a non-zero value. An existing one is updated, or removed when value is 0. The
  ''' period number goes into the Month, Quarter, Semester or Year field that matches the
  ''' periodicity, and the others are set to 0.
  ''' </summary>
  Private Sub SaveDetail(ByVal detailPeriodicity As Periodicity, ByVal periodNr As Integer, ByVal value As Double)
    ' Returns early so that no detail is written while saveDetails is False.
    If Not Me.saveDetails Then Return
    Dim detail As BudgetDataDetail = Me.BudgetDataDetails.Find(detailPeriodicity, periodNr, "Standard")
    If detail Is Nothing Then
      If value <> 0 Then
        detail = Me.BudgetDataDetails.AddNew
        detail.Name = "Standard"
        detail.IsDefault = True
        detail.Amount = value
        detail.User = ""
        Select Case detailPeriodicity
          Case Periodicity.Monthly
            detail.Month = periodNr
            detail.Quarter = 0
            detail.Semester = 0
            detail.Year = 0
          Case Periodicity.Quarterly
            detail.Month = 0
            detail.Quarter = periodNr
            detail.Semester = 0
            detail.Year = 0
          Case Periodicity.Semester
            detail.Month = 0
            detail.Quarter = 0
            detail.Semester = periodNr
            detail.Year = 0
          Case Periodicity.Year
            detail.Month = 0
            detail.Quarter = 0
            detail.Semester = 0
            detail.Year = periodNr
          Case Else
            detail.Month = 0
            detail.Quarter = 0
            detail.Semester = 0
            detail.Year = 0
        End Select
        detail.EndEdit()
      End If
    Else
      If value = 0 Then
        Me.BudgetDataDetails.Remove(detail)
      Else
        detail.Amount = value
        detail.EndEdit()
      End If
    End If
  End Sub ' SaveDetail

  ''' <summary>
  ''' Raw field write by period name, with no checks, no detail, no spreading and no refresh.
  ''' ValueSplit and Refresh use it so that they do not re-enter the full write path. Blank or
  ''' unknown names throw, unlike the reading switch.
  ''' </summary>
  Private Sub SetValue(ByVal prpName As String, ByVal value As Double)
    If String.IsNullOrWhiteSpace(prpName) Then Throw New ArgumentException("Property-Name darf nicht leer sein!", "prpName")
    Select Case prpName
      Case Periods.Month01.ToString()
        Me.Month01 = value
      Case Periods.Month02.ToString()
        Me.Month02 = value
      Case Periods.Month03.ToString()
        Me.Month03 = value
      Case Periods.Month04.ToString()
        Me.Month04 = value
      Case Periods.Month05.ToString()
        Me.Month05 = value
      Case Periods.Month06.ToString()
        Me.Month06 = value
      Case Periods.Month07.ToString()
        Me.Month07 = value
      Case Periods.Month08.ToString()
        Me.Month08 = value
      Case Periods.Month09.ToString()
        Me.Month09 = value
      Case Periods.Month10.ToString()
        Me.Month10 = value
      Case Periods.Month11.ToString()
        Me.Month11 = value
      Case Periods.Month12.ToString()
        Me.Month12 = value
      Case Periods.Month13.ToString()
        Me.Month13 = value
      Case Periods.Month14.ToString()
        Me.Month14 = value
      Case Periods.Month15.ToString()
        Me.Month15 = value
      Case Periods.Month16.ToString()
        Me.Month16 = value
      Case Periods.Month17.ToString()
        Me.Month17 = value
      Case Periods.Month18.ToString()
        Me.Month18 = value
      Case Periods.Quarter1.ToString()
        Me.Quarter1 = value
      Case Periods.Quarter2.ToString()
        Me.Quarter2 = value
      Case Periods.Quarter3.ToString()
        Me.Quarter3 = value
      Case Periods.Quarter4.ToString()
        Me.Quarter4 = value
      Case Periods.Quarter5.ToString()
        Me.Quarter5 = value
      Case Periods.Quarter6.ToString()
        Me.Quarter6 = value
      Case Periods.Semester1.ToString()
        Me.Semester1 = value
      Case Periods.Semester2.ToString()
        Me.Semester2 = value
      Case Periods.Semester3.ToString()
        Me.Semester3 = value
      Case Periods.Year.ToString()
        Me.Year = value
      Case Else
        Throw New ArgumentException("Property-Name konnte nicht gefunden werden!", "prpName")
    End Select
  End Sub

  ''' <summary>
  ''' While False, SetValue(period, value) passes its checks and then changes nothing, and
  ''' SaveDetail returns at once.
  ''' </summary>
  Private saveDetails As Boolean
  Private Sub SetMonthlyValues(ByVal period As Periods, ByVal value As Double)
    Me.saveDetails = False

    Select Case period
      Case Periods.Quarter1
        Me.SetValue(Periods.Month01 Or Periods.Month02 Or Periods.Month03, value)
      Case Periods.Quarter2
        Me.SetValue(Periods.Month04 Or Periods.Month05 Or Periods.Month06, value)
      Case Periods.Quarter3
        Me.SetValue(Periods.Month07 Or Periods.Month08 Or Periods.Month09, value)
      Case Periods.Quarter4
        Me.SetValue(Periods.Month10 Or Periods.Month11 Or Periods.Month12, value)
      Case Periods.Quarter5
        Me.SetValue(Periods.Month13 Or Periods.Month14 Or Periods.Month15, value)
      Case Periods.Quarter6
        Me.SetValue(Periods.Month16 Or Periods.Month17 Or Periods.Month18, value)

      Case Periods.Semester1
        Me.SetValue(Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or
                    Periods.Month04 Or Periods.Month05 Or Periods.Month06, value)
      Case Periods.Semester2
        Me.SetValue(Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or
                    Periods.Month10 Or Periods.Month11 Or Periods.Month12, value)
      Case Periods.Semester3
        Me.SetValue(Periods.Month13 Or Periods.Month14 Or Periods.Month15 Or
                   Periods.Month16 Or Periods.Month17 Or Periods.Month18, value)

      Case Periods.Year
        Dim availablePeriods As Periods = If(Me.Design Is Nothing, Periods.Month01 Or Periods.Month02 Or Periods.Month03 Or Periods.Month04 Or Periods.Month05 Or Periods.Month06 Or Periods.Month07 Or Periods.Month08 Or Periods.Month09 Or Periods.Month10 Or Periods.Month11 Or Periods.Month12 Or Periods.Month13 Or Periods.Month14 Or Periods.Month15 Or Periods.Month16 Or Periods.Month17 Or Periods.Month18, Me.Design.Manager.SelectedBusinessYear.GetAvailablePeriods(Periodicity.Monthly))
        Me.SetValue(availablePeriods, value)
      Case Else
        ' The flag is restored before throwing, so a rejected period does not leave later writes
        ' running with saveDetails False.
        Me.saveDetails = True
        Throw New ArgumentException("Die übergebene Periode muss grösser als Monat sein!", "period")
    End Select
    Me.saveDetails = True
  End Sub



#End Region 'Properties

#Region "Sub entities"

  Private _budgetDataDetails As BudgetDataDetails

  <DisplayName("Budgetdaten(Detail)")>
  <Browsable(False)>
  Public ReadOnly Property BudgetDataDetails() As BudgetDataDetails
    Get
      ' Created on first access with this object as owner and stored as a related object, so later
      ' reads and SaveReferenceData work on the same collection.
      If Me.GetRelObject(Of BudgetDataDetails)("BudgetDataDetails") Is Nothing Then Me.SetRelObject("BudgetDataDetails", New BudgetDataDetails(Me.Manager, Me))
      Return Me.GetRelObject(Of BudgetDataDetails)("BudgetDataDetails")
    End Get
  End Property

#End Region 'Sub entities

#Region "Fields"

  ''' <summary>
  ''' """Key"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_key", MaxLength:=50)>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Key")>
  <Description("Feld: kbu1_key. 1_17_1_3_4000_8110")>
  Public ReadOnly Property Key() As String Implements IBudgetDataValue.Key
    Get
      ' Read-only here; a missing value reads as an empty string.
      Return Me.GetRowValue(Of String)("Key", "")
    End Get
  End Property

  ''' <summary>
  ''' """DesignId"""
  ''' </summary>
  <Display(AutoGenerateField:=False, [AutoGenerateFilter]:=False)>
  <EntityMemberMetadata(FieldName:="kbu1_num", NoSearch:=True, NoFilter:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="kos_grt", PkFieldName:="kgrt_num")>
  <Browsable(False)>
  <Editable(False)>
  <DisplayName("Nr.des BAB-Designers")>
  <Description("Feld: kbu1_num. 3")>
  Friend Property DesignId() As Integer
    Get
      ' Part of the composite key together with RowId and ColumnId; Equals, GetHashCode and
      ' Compare all test it first.
      Return Me.GetRowValue(Of Integer)("DesignId")
    End Get
    Set(ByVal value As Integer)
      Me.SetRowValue(Of Integer)("DesignId", value, "DesignIdObj")
    End Set
  End Property

  ''' <summary>
  ''' """DesignIdObj"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_num", NoSearch:=True, IsPrimaryKey:=True, IsUnique:=True, IsForeignKey:=True, PkTableName:="kos_grt", PkFieldName:="kgrt_num")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Nr.des BAB-Designers")>
  <Description("Feld: kbu1_num. 3")>
  Friend ReadOnly Property DesignIdObj() As Design
    Get
      ' Resolved once and kept as a related object. Without a Manager it returns Nothing and
      ' caches nothing, so a later read tries again.
      If Me.GetRelObject(Of Design)("DesignIdObj") Is Nothing Then
        If Me.Manager Is Nothing Then Return Nothing
        Me.SetRelObject("DesignIdObj", Me.Manager.Designs.FindItem("Id", Me.DesignId))
      End If
      Return Me.GetRelObject(Of Design)("DesignIdObj")
    End Get
  End Property

  ''' <summary>
  ''' """RowId"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_kar", MaxLength:=20, IsPrimaryKey:=True, IsUnique:=True)>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Kostenart")>
  <Description("Feld: kbu1_kar. 4000")>
  Friend Property RowId() As String
    Get
      ' Set by the Row setter after the node passes its checks; reads as an empty string when
      ' unset.
      Return Me.GetRowValue(Of String)("RowId", "")
    End Get
    Set(ByVal value As String)
      Me.SetRowValue(Of String)("RowId", value)
    End Set
  End Property

  ''' <summary>
  ''' """ColumnId"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_kstktr", MaxLength:=20, IsPrimaryKey:=True, IsUnique:=True)>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Kostenstelle/Träger")>
  <Description("Feld: kbu1_kstktr")>
  Friend Property ColumnId() As String
    Get
      ' Set by the Column setter after the node passes its checks; reads as an empty string when
      ' unset.
      Return Me.GetRowValue(Of String)("ColumnId", "")
    End Get
    Set(ByVal value As String)
      Me.SetRowValue(Of String)("ColumnId", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month01"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m01")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 1")>
  <Description("Feld: kbu1_m01")>
  Private Property Month01() As Double
    Get
      ' Month01 to Month18 are private and are reached only through the name switches. An unset
      ' field reads as 0, so sums treat missing months as zero.
      Return Me.GetRowValue(Of Double)("Month01", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month01", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month02"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m02")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 2")>
  <Description("Feld: kbu1_m02")>
  Private Property Month02() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month02", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month02", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month03"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m03")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 3")>
  <Description("Feld: kbu1_m03")>
  Private Property Month03() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month03", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month03", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month04"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m04")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 4")>
  <Description("Feld: kbu1_m04")>
  Private Property Month04() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month04", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month04", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month05"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m05")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 5")>
  <Description("Feld: kbu1_m05")>
  Private Property Month05() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month05", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month05", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month06"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m06")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 6")>
  <Description("Feld: kbu1_m06")>
  Private Property Month06() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month06", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month06", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month07"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m07")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 7")>
  <Description("Feld: kbu1_m07")>
  Private Property Month07() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month07", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month07", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month08"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m08")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 8")>
  <Description("Feld: kbu1_m08")>
  Private Property Month08() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month08", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month08", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month09"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m09")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 9")>
  <Description("Feld: kbu1_m09")>
  Private Property Month09() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month09", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month09", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month10"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m10")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 10")>
  <Description("Feld: kbu1_m10")>
  Private Property Month10() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month10", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month10", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month11"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m11")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 11")>
  <Description("Feld: kbu1_m11")>
  Private Property Month11() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month11", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month11", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month12"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m12")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 12")>
  <Description("Feld: kbu1_m12")>
  Private Property Month12() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month12", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month12", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month13"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m13")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 13")>
  <Description("Feld: kbu1_m13")>
  Private Property Month13() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month13", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month13", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month14"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m14")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 14")>
  <Description("Feld: kbu1_m14")>
  Private Property Month14() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month14", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month14", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month15"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m15")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 15")>
  <Description("Feld: kbu1_m15")>
  Private Property Month15() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month15", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month15", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month16"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m16")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 16")>
  <Description("Feld: kbu1_m16")>
  Private Property Month16() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month16", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month16", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month17"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m17")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 17")>
  <Description("Feld: kbu1_m17")>
  Private Property Month17() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month17", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month17", value)
    End Set
  End Property

  ''' <summary>
  ''' """Month18"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_m18")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Monat 18")>
  <Description("Feld: kbu1_m18")>
  Private Property Month18() As Double
    Get
      Return Me.GetRowValue(Of Double)("Month18", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Month18", value)
    End Set
  End Property

  ''' <summary>
  ''' """Quarter1"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_q01")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Quartal 1")>
  <Description("Feld: kbu1_q01")>
  Private Property Quarter1() As Double
    Get
      ' Quarter, semester and year fields are written directly when a caller enters that period.
      ' Otherwise Refresh rebuilds them from the month fields that the business year has.
      Return Me.GetRowValue(Of Double)("Quarter1", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Quarter1", value)
    End Set
  End Property

  ''' <summary>
  ''' """Quarter2"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_q02")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Quartal 2")>
  <Description("Feld: kbu1_q02")>
  Private Property Quarter2() As Double
    Get
      Return Me.GetRowValue(Of Double)("Quarter2", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Quarter2", value)
    End Set
  End Property

  ''' <summary>
  ''' """Quarter3"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_q03")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Quartal 3")>
  <Description("Feld: kbu1_q03")>
  Private Property Quarter3() As Double
    Get
      Return Me.GetRowValue(Of Double)("Quarter3", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Quarter3", value)
    End Set
  End Property

  ''' <summary>
  ''' """Quarter4"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_q04")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Quartal 4")>
  <Description("Feld: kbu1_q04")>
  Private Property Quarter4() As Double
    Get
      Return Me.GetRowValue(Of Double)("Quarter4", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Quarter4", value)
    End Set
  End Property

  ''' <summary>
  ''' """Quarter5"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_q05")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Quartal 5")>
  <Description("Feld: kbu1_q05")>
  Private Property Quarter5() As Double
    Get
      Return Me.GetRowValue(Of Double)("Quarter5", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Quarter5", value)
    End Set
  End Property

  ''' <summary>
  ''' """Quarter6"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_q06")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Quartal 6")>
  <Description("Feld: kbu1_q06")>
  Private Property Quarter6() As Double
    Get
      Return Me.GetRowValue(Of Double)("Quarter6", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Quarter6", value)
    End Set
  End Property

  ''' <summary>
  ''' """Semester1"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_s01")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Semester 1")>
  <Description("Feld: kbu1_s01")>
  Private Property Semester1() As Double
    Get
      Return Me.GetRowValue(Of Double)("Semester1", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Semester1", value)
    End Set
  End Property

  ''' <summary>
  ''' """Semester2"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_s02")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Semester 2")>
  <Description("Feld: kbu1_s02")>
  Private Property Semester2() As Double
    Get
      Return Me.GetRowValue(Of Double)("Semester2", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Semester2", value)
    End Set
  End Property

  ''' <summary>
  ''' """Semester3"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_s03")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Semester 3")>
  <Description("Feld: kbu1_s03")>
  Private Property Semester3() As Double
    Get
      Return Me.GetRowValue(Of Double)("Semester3", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Semester3", value)
    End Set
  End Property

  ''' <summary>
  ''' """Year"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_j01")>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Total")>
  <Description("Feld: kbu1_j01")>
  Private Property Year() As Double
    Get
      ' Refresh rebuilds this from all months the business year has, except when Year itself was
      ' the written period.
      Return Me.GetRowValue(Of Double)("Year", 0)
    End Get
    Set(ByVal value As Double)
      Me.SetRowValue(Of Double)("Year", value)
    End Set
  End Property

  ''' <summary>
  ''' """kst"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_kst", MaxLength:=20)>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Kostenstelle")>
  <Description("Feld: kbu1_kst. 8110")>
  Private Property kst() As String
    Get
      ' An unset value reads as "0", the same marker the Column setter writes into whichever of
      ' kst and ktr does not apply.
      Return Me.GetRowValue(Of String)("kst", "0")
    End Get
    Set(ByVal value As String)
      Me.SetRowValue(Of String)("kst", value)
    End Set
  End Property

  ''' <summary>
  ''' """ktr"""
  ''' </summary>
  <Display(AutoGenerateField:=True, [AutoGenerateFilter]:=True)>
  <EntityMemberMetadata(FieldName:="kbu1_ktr", MaxLength:=20)>
  <Browsable(True)>
  <Editable(True)>
  <DisplayName("Kostenträger")>
  <Description("Feld: kbu1_ktr. 0")>
  Private Property ktr() As String
    Get
      Return Me.GetRowValue(Of String)("ktr", "0")
    End Get
    Set(ByVal value As String)
      Me.SetRowValue(Of String)("ktr", value)
    End Set
  End Property

#End Region 'Fields

#Region "Functions"

  Protected Overrides Function DeleteReferenceData() As Boolean
    ' Reports success without touching the detail collection.
    Return True
  End Function ' DeleteReferenceData

  Protected Overrides Function SaveReferenceData() As Boolean
    ' Saves the detail collection along with this row and returns that call's result unchanged.
    Return Me.BudgetDataDetails.Save(False)
  End Function ' SaveReferenceData

  Protected Overrides Function Validating() As Boolean
    Return False
  End Function ' Validating

  ''' <summary>
  ''' Built from the resolved nodes rather than the raw ids. It gives "row : column", only " :
  ''' column" when the row does not resolve, and an empty string when neither resolves.
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim retValue As String = ""
    If Me.Row IsNot Nothing Then retValue &= Me.Row.Id
    If Me.Column IsNot Nothing Then retValue &= " : " & Me.Column.Id
    Return retValue
  End Function ' ToString

  ''' <summary>
  ''' Identity is the composite key: the same exact runtime type, an equal DesignId, and RowId and
  ''' ColumnId equal under ordinal case-insensitive comparison. Amounts play no part, and an
  ''' instance of a subclass never equals a BudgetDataValue.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
      Return False
    Else
      Dim objectTyped As BudgetDataValue = CType(obj, BudgetDataValue)
      If Me.DesignId <> objectTyped.DesignId Then Return False
      If Not String.Equals(Me.RowId, objectTyped.RowId, StringComparison.OrdinalIgnoreCase) Then Return False
      If Not String.Equals(Me.ColumnId, objectTyped.ColumnId, StringComparison.OrdinalIgnoreCase) Then Return False
      Return True
    End If
  End Function ' Equals
  ''' <summary>
  ''' Uses the same key test as the instance Equals, but two Nothing arguments give False, whereas
  ''' the = operator treats them as equal.
  ''' </summary>
  Public Overloads Shared Function Equals(ByVal a As Object, ByVal b As Object) As Boolean
    If b Is Nothing OrElse a Is Nothing OrElse Not a.GetType().Equals(b.GetType()) Then Return False
    Dim objA As BudgetDataValue = CType(a, BudgetDataValue)
    Dim objB As BudgetDataValue = CType(b, BudgetDataValue)

    If objA.DesignId <> objB.DesignId Then Return False
    If Not String.Equals(objA.RowId, objB.RowId, StringComparison.OrdinalIgnoreCase) Then Return False
    If Not String.Equals(objA.ColumnId, objB.ColumnId, StringComparison.OrdinalIgnoreCase) Then Return False
    Return True
  End Function ' Equals

  ''' <summary>
  ''' Matches Equals, because keys that are equal ignoring case produce the same text and hash.
  ''' Concatenation can give distinct keys the same hash, for example RowId "40" with ColumnId "1"
  ''' and RowId "4" with ColumnId "01"; Equals still tells them apart.
  ''' </summary>
  Public Overrides Function GetHashCode() As Integer
    ' Combines DesignId in invariant form with RowId and ColumnId, with case ignored as in Equals.
    Return StringComparer.OrdinalIgnoreCase.GetHashCode(Me.DesignId.ToString(CultureInfo.InvariantCulture) & Me.RowId & Me.ColumnId)
  End Function ' GetHashCode

  ''' <summary>
  ''' Nothing sorts before any instance, and two Nothing values compare equal. Instances are ordered
  ''' by DesignId, then RowId, then ColumnId, with the strings compared case-insensitively under the
  ''' current culture.
  ''' </summary>
  Public Shared Function Compare(ByVal a As BudgetDataValue, ByVal b As BudgetDataValue) As Integer
    If a Is Nothing Then
      If b Is Nothing Then Return 0 Else Return -1
    ElseIf b Is Nothing Then
      Return 1
    End If

    Dim retValue As Integer

    retValue = a.DesignId.CompareTo(b.DesignId)
    If retValue <> 0 Then Return retValue

    retValue = String.Compare(a.RowId, b.RowId, StringComparison.CurrentCultureIgnoreCase)
    If retValue <> 0 Then Return retValue

    retValue = String.Compare(a.ColumnId, b.ColumnId, StringComparison.CurrentCultureIgnoreCase)
    Return retValue
  End Function

  ''' <summary>
  ''' Nothing on the left equals only Nothing. The check uses Is, so it does not call the
  ''' operator again.
  ''' </summary>
  Public Shared Operator =(ByVal objA As BudgetDataValue, ByVal objB As BudgetDataValue) As Boolean
    If objA Is Nothing Then Return objB Is Nothing
    Return objA.Equals(objB)
  End Operator ' =
  Public Shared Operator <>(ByVal objA As BudgetDataValue, ByVal objB As BudgetDataValue) As Boolean
    ' Mirror of =: Nothing on the left differs from any instance and equals only Nothing.
    If objA Is Nothing Then Return objB IsNot Nothing
    Return Not objA.Equals(objB)
  End Operator ' <>

#End Region 'Functions

#Region "IComparable<BudgetDataValue> Members"

  ''' <summary>
  ''' Delegates to the shared Compare, so an other of Nothing returns 1.
  ''' </summary>
  Public Function CompareTo(ByVal other As BudgetDataValue) As Integer Implements IComparable(Of BudgetDataValue).CompareTo
    Return BudgetDataValue.Compare(Me, other)
  End Function

#End Region 'IComparable<BudgetDataValue> Members

#Region "Obsolete"

  <Browsable(False)>
  <[ReadOnly](True)>
  <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
            "Please use the ""Manager"" property from now on!", False)>
  Public ReadOnly Property Application() As Application Implements IBudgetDataValue.Application
    Get
      ' Returns the same object as Manager, through the IBudgetDataValue.Application member.
      Return Me.Manager
    End Get
  End Property ' Application

  <Browsable(True)>
  <[ReadOnly](True)>
  Public ReadOnly Property Myself() As BudgetDataValue
    Get
      Return Me
    End Get
  End Property

#End Region 'Obsolete

End Class ' BudgetDataValue
