' Maps one row of table def_vts to a BAB or budget template and exposes its stored codes as typed
' values: type numbers, status strings, a periodicity letter and a digit string of calculated
' periods. Its BabData cells and its Design are looked up on demand. DistributePerformanceData
' reloads the design and cells, deletes earlier performance-data cells, converts each performance
' type's entries to this template's periodicity through GetValuesForBab and
' ConvertPfEntryPeriodToBabPeriod, writes them into BabData and saves. CopyValuesToBudget copies
' cost-type cells into another design's budget data. The GetBab overloads build a DataTable for
' one period, optionally transposed, and the GetBABinVariant methods flatten it into a
' two-dimensional object array.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.InteropServices
Imports Ixtelix.Core
Imports Ixtelix.Data
Imports Ixtelix.Utilities

''' <summary>
''' With ClassInterfaceType.None and ComDefaultInterface, COM clients reach the object only through
''' the IBab members, and the fixed Guid keeps the class identity the same across registrations.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IBab))>
<Guid("214BE0D4-DF77-41F1-8EDC-8BE7FDF9E162")>
<DisplayName("BAB/Budget-Vorlagen")>
<Description("Tabelle: def_vts")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="def_vts", DataTableName:="Babs", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class Bab
    Inherits DataRowObject(Of Application)
    Implements IBab, IComparable(Of Bab), Ixtelix.Core.IComboBoxSource

#Region " Properties "
    ''' <summary>
    ''' Not shown in property grids; the BAB cells belonging to this template.
    ''' </summary>
    <DisplayName("BAB-Daten")>
    <Browsable(False)>
    Public ReadOnly Property BabData As BabData
        Get
            ' On first access a BabData is built for Manager and this instance and stored as
            ' relation object "BabData". Later calls return the stored instance, so requeried,
            ' edited and removed cells stay in the same collection until it is saved.
            If GetRelObject(Of BabData)("BabData") Is Nothing Then
                SetRelObject("BabData", New BabData(Manager, Me))
            End If
            Return GetRelObject(Of BabData)("BabData")
        End Get
    End Property
    Private _data As BabData

#End Region
#Region "Database Properties"
    ''' <summary> PK: </summary>
    Public ReadOnly Property Key As String Implements IBab.Key
        Get
            ' Primary key column, read-only here; an unset value reads as an empty string.
            Return GetRowValue(Of String)("Key", "")
        End Get
    End Property
    ''' <summary> unique: </summary>
    Public ReadOnly Property Id As Integer Implements IBab.Id
        Get
            ' Unique numeric id, written into new BabData cells as BabId; an unset value reads as
            ' 0.
            Return GetRowValue(Of Integer)("Id", 0)
        End Get
    End Property
    ''' <summary>Name </summary>
    Public Property Name As String Implements IBab.Name
        Get
            Return GetRowValue(Of String)("Name", "")
        End Get
        Set(value As String)
            SetRowValue(Of String)("Name", value)
        End Set
    End Property
    ''' <summary>Beschreibung </summary>
    Public Property [Description] As String Implements IBab.Description
        Get
            Return GetRowValue(Of String)("Description", "")
        End Get
        Set(value As String)
            SetRowValue(Of String)("Description", value)
        End Set
    End Property

    ''' <summary>Art Nr.: 5-BAB 50-Budget </summary>
    Public Property Type As BabTypes Implements IBab.Type
        Get
            ' Stored as an integer code and mapped by ConvertBabType: 5 reads as Bab, 50 as
            ' Budget, and any other code as BabTypes.None.
            Return ConvertBabType(GetRowValue(Of Integer)("Type", 0))
        End Get
        Set(value As BabTypes)
            SetRowValue(Of Integer)("Type", ConvertBabType(value))
        End Set
    End Property


    ''' <summary>Berechnungsstatus </summary>
    Public Property Status As BabStatus Implements IBab.Status
        Get
            ' A missing value falls back to "per_no", so a fresh row reads as NotCalculated rather
            ' than None.
            Return ConvertBabStatus(GetRowValue(Of String)("Status", "per_no"))
        End Get
        Set(value As BabStatus)
            SetRowValue(Of String)("Status", ConvertBabStatus(value))
        End Set
    End Property

    ''' <summary>Kommentar: </summary>
    Public Property IsJournalized As Boolean Implements IBab.IsJournalized
        Get
            ' Stored as an integer column; Application.ConvertBoolean converts in both directions.
            Return Global.Ixtelix.Obolus.Api.Application.ConvertBoolean(GetRowValue(Of Integer)("IsJournalized", 0))
        End Get
        Set(value As Boolean)
            SetRowValue(Of Integer)("IsJournalized", Global.Ixtelix.Obolus.Api.Application.ConvertBoolean(value))
        End Set
    End Property

    ''' <summary>Letzte Änderung </summary>
    Public Property LastModified As Date Implements IBab.LastModified
        Get
            ' A missing value reads as the fixed fallback date given here instead of raising an
            ' error.
            Return GetRowValue(Of Date)("LastModified", #1/1/1900#)
        End Get
        Set(value As Date)
            SetRowValue(Of Date)("LastModified", value)
        End Set
    End Property

    ''' <summary>Erstelldatum </summary>
    Public Property Created As Date Implements IBab.Created
        Get
            Return GetRowValue(Of Date)("Created", #1/1/1900#)
        End Get
        Set(value As Date)
            SetRowValue(Of Date)("Created", value)
        End Set
    End Property

    ''' <summary>Haushaltsplan Key2 </summary>
    Public Property DesignId As Integer Implements IBab.DesignId
        Get
            ' Read without a default argument, unlike the other columns; Design and DesignIdObj
            ' both look up the design through this id.
            Return GetRowValue(Of Integer)("DesignId")
        End Get
        Set(value As Integer)
            ' Passes the related property name DesignIdObj together with the column, linking this
            ' id to the relation that DesignIdObj caches.
            SetRowValue(Of Integer)("DesignId", value, "DesignIdObj")
        End Set
    End Property
    ''' <summary>
    ''' Metadata describing column dvts_tv as a foreign key to kos_grt.kgrt_num, editable and shown
    ''' in generated grids.
    ''' </summary>
    <DisplayName("BAB-Designer-Nr (kos_grt.kgrt_num)")>
    <Description("Feld: dvts_tv. 6")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(FieldName:="dvts_tv", Usage:=Usage.None, NoSearch:=True, IsForeignKey:=True, PkTableName:="kos_grt", PkFieldName:="kgrt_num")>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property DesignIdObj As Design
        Get
            ' The design is looked up by "Id" in Manager.Designs and cached as a relation object.
            ' Without a Manager the result is Nothing and nothing is cached. If no design matches,
            ' the cache stays empty and the next access searches again.
            If GetRelObject(Of Design)("DesignIdObj") Is Nothing Then
                If Manager Is Nothing Then Return Nothing
                SetRelObject("DesignIdObj", Manager.Designs.FindItem("Id", DesignId))
            End If
            Return GetRelObject(Of Design)("DesignIdObj")
        End Get
    End Property

    ''' <summary>Haushaltsplan Key2 </summary>
    Public Property DesignKey As String Implements IBab.DesignKey
        Get
            ' Stored as a string; an unset value reads as an empty string.
            Return GetRowValue(Of String)("DesignKey", "")
        End Get
        Set(value As String)
            SetRowValue(Of String)("DesignKey", value)
        End Set
    End Property

    ''' <summary>Gruppen: z.B. Monatlich, Quartal </summary>
    Public Property Periodicity As Periodicity Implements IBab.Periodicity
        Get
            ' Stored as a single letter. An empty value reads as Monthly, and the setter writes
            ' "M", "Q", "S" or "J".
            Return ConvertPeriodicity(GetRowValue(Of String)("Periodicity", ""))
        End Get
        Set(value As Periodicity)
            SetRowValue(Of String)("Periodicity", ConvertPeriodicity(value))
        End Set
    End Property

    ' Berechnete Monate (Bit-Feld: 000000001100 für Jan bis Mär)
    ' --> ab 10/17 hex-Format "1", wenn noch nie gerechnet:
    ' Jan=1, Feb=2, ... als Summe (=1365/hex 555/dec 0101 0101 0101)
    ' --> ab 10/17: "0000101100", später "0000000000000101100", dann "1000000001000101100": erweitert auf 18 Monate
    Public Property CalculatedPeriods As Periods Implements IBab.CalculatedPeriods
        Get
            ' The stored digit string is interpreted according to the current Periodicity, because
            ' ConvertCalcPeriods reads Me.Periodicity. Changing Periodicity therefore changes
            ' which bits an unchanged string yields. The default is nineteen zeros.
            Return ConvertCalcPeriods(GetRowValue(Of String)("CalculatedPeriods", "0000000000000000000"))
        End Get
        Set(value As Periods)
            ' ConvertCalcPeriods(Periods) always produces 18 digits, so a 19th digit read by
            ' FormatUpdated is dropped by this setter. The FormatUpdated setter appends that digit
            ' again.
            SetRowValue(Of String)("CalculatedPeriods", ConvertCalcPeriods(value))
        End Set
    End Property
    ''' <summary>Erste PeriodenNr, die angezeigt werden soll (bei Quartal/Jahr leerlassen!): Diese Information wird zwar in Periods festgehalten, sie sind jedoch beim Konvertieren in Einzel-Periodennummern noch nicht verifiziert worden!</summary>
    Public Property ShowPeriodsOf As Integer Implements IBab.ShowPeriodsOf
        Get
            ' Defaults to 1 when the column is unset; the value is stored and returned as is, with
            ' no range check.
            Return GetRowValue(Of Integer)("ShowPeriodsOf", 1)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)("ShowPeriodsOf", value)
        End Set
    End Property

    ''' <summary> ggfs. letzte PeriodenNr, die angezeigt werden soll </summary>
    Public Property ShowPeriodsTo As Integer Implements IBab.ShowPeriodsTo
        Get
            ' Also defaults to 1, so an unset row reads as showing just period 1.
            Return GetRowValue(Of Integer)("ShowPeriodsTo", 1)
        End Get
        Set(value As Integer)
            SetRowValue(Of Integer)("ShowPeriodsTo", value)
        End Set
    End Property
#End Region 'Properties

#Region "Relationship properties"


    ''' <summary>
    ''' Returns the Manager inherited from DataRowObject(Of Application), which is the owning
    ''' Application instance.
    ''' </summary>
    Public ReadOnly Property Application As Application Implements IBab.Application
        Get
            Return Manager
        End Get
    End Property


    ''' <summary>
    ''' Exposes the instance itself as a read-only browsable property, so a binding or grid column
    ''' can show the whole object.
    ''' </summary>
    <Browsable(True), [ReadOnly](True)>
    Public ReadOnly Property Myself As Bab
        Get
            Return Me
        End Get
    End Property

#End Region 'Relationship

#Region "Constructors, Dispose, Listen"
    ''' <summary>
    ''' A parameterless constructor; the row and Manager come from the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region 'Constructors, Dispose

#Region "Methods"

    ''' <summary>
    ''' Unlike DesignIdObj, nothing is cached: every access calls
    ''' Manager.Designs.ItemById(DesignId). Code that uses Design several times in a row performs a
    ''' lookup each time.
    ''' </summary>
    Public ReadOnly Property Design As Design Implements IBab.Design
        Get
            If Manager Is Nothing Then Return Nothing
            Return Manager.Designs.ItemById(DesignId)
        End Get
    End Property

    ''' <summary>
    ''' Reads the character at index 18 of the raw CalculatedPeriods string: True when the string
    ''' has at least 19 characters and that character is not "1". The setter rewrites the 18 period
    ''' digits and appends "0" for True or "1" for False, so a written value reads back the same.
    ''' </summary>
    Public Property FormatUpdated As Boolean
        Get
            Return ConvertFormatUpdated(GetRowValue(Of String)("CalculatedPeriods"))
        End Get
        Set(value As Boolean)
            SetRowValue(Of String)("CalculatedPeriods", ConvertCalcPeriods(CalculatedPeriods) & ConvertFormatUpdated(value))
        End Set
    End Property

    ''' <summary>
    ''' The enum's ToString of the combined CalculatedPeriods value, following the current
    ''' Periodicity.
    ''' </summary>
    Public ReadOnly Property CalculatedPeriodsString As String Implements IBab.CalculatedPeriodsString
        Get
            Return CalculatedPeriods.ToString
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the latest error that has occurred for the underlying data object.
    ''' </summary>
    ''' <returns>The latest error message or an empty stirng. (cannot be null!)</returns>
    Private ReadOnly Property IBab_Error As String Implements IBab.Error
        Get
            ' Passes the base class Error text through to COM clients of IBab.
            Return Me.[Error]
        End Get
    End Property

    ''' <summary>
    ''' The combo box text is ToString, which is the Name.
    ''' </summary>
    ReadOnly Property CboDisplayMember As String Implements Core.IComboBoxSource.CboDisplayMember
        Get
            Return ToString()
        End Get
    End Property

    ''' <summary>
    ''' The combo box value is the Bab instance itself, not its Id or Key.
    ''' </summary>
    ReadOnly Property CboValueMember As Object Implements Core.IComboBoxSource.CboValueMember
        Get
            Return Me
        End Get
    End Property


    ''' <summary>
    ''' Verteilung der Performace-Daten (Hierarchie-Ebene 2) auf die Hauptkonten (Hierarchie-Ebene 0)
    ''' </summary>
    Public Function DistributePerformanceData() As Boolean Implements IBab.DistributePerformanceData
        ' Stays False unless the final BabData.Save runs. The early exits below return True, so a
        ' template with no design or no cells counts as successfully distributed.
        Dim success As Boolean = False

        Try
            ' Each reference to Design repeats the lookup by DesignId; a missing design ends the
            ' method with True and changes nothing.
            If Design Is Nothing Then Return True
            If BabData Is Nothing Then Return True

            ' Alle aktuellen Daten laden:
            Design.Rows.Requery(True)
            ' Rows, columns and the BAB cells are requeried before anything is deleted or written,
            ' so the deletion and ItemByRowCol below work on freshly loaded data.
            Design.Columns.Requery(True)
            ' After this reload, DeletePfDataInBab removes and saves every cell whose row is
            ' performance data. Performance cells are then fully rebuilt, and cells of performance
            ' types no longer in the design do not come back.
            BabData.Requery(True)

            ' Alle PF-Datensätze löschen in der BAB:
            DeletePfDataInBab()

            ' Alle PF-Datensätze auslesen
            ' --------------------------- sind bei Konto-Art in BabData wie normale Data
            Dim src = Design.Rows.Where(Function(nod) nod.Type = DesignNodeTypes.PerformanceData).Select(Function(nod) nod).ToList

            ' Each design row of type PerformanceData carries its PFType in row.Object. A row
            ' whose object is missing is skipped.
            For Each row In src
                ' Each row is a PF-Typ
                Dim pfTypeObj = CType(row.Object, PFType)
                If pfTypeObj Is Nothing Then Continue For
                ' Daten in die BAB eintragen:
                If Not DistributePfData(row, pfTypeObj) Then Return False
            Next
            ' Cells are saved once, after all rows. A False from DistributePfData would return
            ' before this point and leave the new cells unsaved; the deletion above has already
            ' been saved by then.
            success = BabData.Save()
        Catch ex As Exception
            ' The message and stack trace are stored through SetError before rethrowing, so a
            ' caller gets the exception and the Error property describes it as well.
            SetError(ex.Message & vbCrLf & vbCrLf & "Stack Trace:" & vbCrLf & ex.StackTrace)
            Throw
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Collects the cells whose row is performance data into a separate list before removing them,
    ''' so the removals do not change the sequence being filtered.
    ''' </summary>
    Private Sub DeletePfDataInBab()
        ' Nothing to delete when there is no collection or it is empty; no save happens in that
        ' case.
        If BabData Is Nothing OrElse BabData.Count <= 0 Then Return

        ' Cells without a Row are kept, because the Row check comes first and AndAlso stops before
        ' reading Type.
        Dim src = BabData.Where(Function(pf) pf.Row IsNot Nothing AndAlso pf.Row.Type = DesignNodeTypes.PerformanceData) _
            .Select(Function(pf) pf).ToList()

        For x = 0 To src.Count - 1
            Dim pf = src(x)
            BabData.Remove(pf)
        Next

        ' Saving here makes the deletion permanent even if the later distribution throws before
        ' its own save.
        BabData.Save()
    End Sub

    ''' <summary>
    ''' Verteile die PF-Daten, die für unterschiedliche Perioden-Kategorien (Monat, Quartal, Halbjahr, Jahr)
    ''' 	angegeben werden können. Für BAB werden nur monatliche Daten benötigt.
    ''' </summary>
    ''' <returns>False, falls ein Fehler aufgetreten ist. True, ansonsten</returns>
    Private Function DistributePfData(
        ByVal row As DesignNode,
        ByVal performanceType As PFType) As Boolean

        Dim pfValueObj As BabDataValue
        Dim columnObj As DesignNode

        ' GetValuesForBab returns one entry per account and destination period. A performance type
        ' with accounts spread over several periods therefore writes several periods into the same
        ' cell, one entry at a time.
        For Each pfValue In GetValuesForBab(performanceType, Me.Periodicity)
            '1. Get the column in the design:
            columnObj = Design.Columns.ItemById(pfValue.AccountId)
            ' Accounts with no column of that id in the design are skipped, so their values never
            ' reach the BAB.
            If columnObj Is Nothing Then Continue For

            '2. Create or get a bab data record:
            pfValueObj = BabData.ItemByRowCol(row.Id, pfValue.AccountId)

            ' A missing cell is created for this row and column, given this BAB's Id, level 999
            ' and the first period value, then committed with EndEdit. An existing cell only gets
            ' the one period overwritten, and its other periods are kept.
            If pfValueObj Is Nothing Then
                pfValueObj = BabData.AddNew
                pfValueObj.BabId = Me.Id
                pfValueObj.Column = columnObj
                pfValueObj.Row = row
                pfValueObj.Value(pfValue.Period) = pfValue.Value
                pfValueObj.Level = 999
                pfValueObj.EndEdit()
            Else
                pfValueObj.Value(pfValue.Period) = pfValue.Value
            End If
        Next

        ' This is the only return statement, so the function reports True whenever it finishes.
        ' Problems reach the caller as exceptions thrown by GetValuesForBab or the collections.
        Return True

    End Function

    ''' <summary>
    ''' One converted value: PeriodVal is the position inside the split or aggregation, Period is
    ''' the BAB period flag, AccountId names the design column, and Value is the amount.
    ''' </summary>
    Private Structure EntryValue
        Public PeriodVal As Integer
        Public Period As Periods
        Public AccountId As String
        Public Value As Double
    End Structure

    ''' <summary>
    ''' Konvertiert die Daten aus dem übergebenen PF-Type in Periodicity.Month und fügt sie den
    ''' übergebenen Entry-Werten hinzu.
    ''' </summary>
    Private Function GetValuesForBab(performanceType As PFType, destinationPeriodType As Periodicity) As EntryValue()
        ' Works in two steps. The first chooses two factors from the source periodicity of the
        ' performance type and the destination periodicity of this BAB. The second either splits
        ' each source value over several destination periods or sums groups of source periods into
        ' one destination period.
        Dim errorMessage As String = "Wert konnte nicht umgerechnet werden!"
        Dim entryValues() As EntryValue = {}
        Dim counter As Integer = 0
        Dim numOfPeriodsFactor As Integer = 0
        Dim numOfSourcePeriodsFactor As Integer = 0
        Dim maxPeriodNumber As Integer
        Dim index As Integer
        Dim periodStart As Integer
        Dim value As Double

        numOfSourcePeriodsFactor = 0

        ' numOfSourcePeriodsFactor is how many source periods are summed into one destination
        ' period; numOfPeriodsFactor is how many destination periods each source value is split
        ' into. A factor of 0 for splitting selects the summing branch. For example, Quarterly to
        ' Semester sums 2 quarters per semester.
        Select Case performanceType.Period
            Case Periodicity.Monthly

                Select Case destinationPeriodType
                    Case Periodicity.Monthly
                        numOfSourcePeriodsFactor = 1
                        numOfPeriodsFactor = 0
                    Case Periodicity.Quarterly
                        numOfSourcePeriodsFactor = 3
                        numOfPeriodsFactor = 0
                    Case Periodicity.Semester
                        numOfSourcePeriodsFactor = 6
                        numOfPeriodsFactor = 0
                    Case Periodicity.Year
                        ' Monthly to Year sums up to 18 months into the single Year period. With
                        ' 12 available months, only the window starting at month 1 exists.
                        numOfSourcePeriodsFactor = 18
                        numOfPeriodsFactor = 0
                    Case Else
                        Throw New InvalidOperationException(errorMessage)
                End Select

            Case Periodicity.Quarterly
                Select Case destinationPeriodType
                    ' A coarser source split into finer destination periods: each quarter is
                    ' divided evenly over 3 months. Semester splits over 6 months or 2 quarters in
                    ' the same way.
                    Case Periodicity.Monthly
                        numOfSourcePeriodsFactor = 1
                        numOfPeriodsFactor = 3
                    Case Periodicity.Quarterly
                        numOfSourcePeriodsFactor = 1
                        numOfPeriodsFactor = 0
                    Case Periodicity.Semester
                        numOfSourcePeriodsFactor = 2
                        numOfPeriodsFactor = 0
                    Case Periodicity.Year
                        numOfSourcePeriodsFactor = 6
                        numOfPeriodsFactor = 0
                    Case Else
                        Throw New InvalidOperationException(errorMessage)
                End Select

            Case Periodicity.Semester
                Select Case destinationPeriodType
                    Case Periodicity.Monthly
                        numOfSourcePeriodsFactor = 1
                        numOfPeriodsFactor = 6
                    Case Periodicity.Quarterly
                        numOfSourcePeriodsFactor = 1
                        numOfPeriodsFactor = 2
                    Case Periodicity.Semester
                        numOfSourcePeriodsFactor = 1
                        numOfPeriodsFactor = 0
                    Case Periodicity.Year
                        numOfSourcePeriodsFactor = 3
                        numOfPeriodsFactor = 0
                    Case Else
                        Throw New InvalidOperationException(errorMessage)
                End Select

            Case Periodicity.Year

                Select Case destinationPeriodType
                    Case Periodicity.Monthly, Periodicity.Quarterly, Periodicity.Semester, Periodicity.Year
                        numOfSourcePeriodsFactor = 1
                        ' A yearly source is split into as many destination periods as the
                        ' selected business year offers for that periodicity. For example, 1200
                        ' with 12 available months gives 100 per month. If that count is 0, the
                        ' summing branch runs instead.
                        numOfPeriodsFactor = Me.Design.Manager.SelectedBusinessYear.GetAvailableMaxPeriodNumber(destinationPeriodType)
                    Case Else
                        Throw New InvalidOperationException(errorMessage)

                End Select

            Case Else
                Throw New InvalidOperationException(errorMessage)

        End Select

        ' Splitting branch: each entry is divided as a Double, so 1000 over 3 months gives 333.33…
        ' in each month, and the parts add back up to the entry only within floating-point
        ' rounding.
        If numOfPeriodsFactor > 0 Then
            counter = 0
            For Each pfAccount As PFTypeAccount In performanceType.Accounts
                index = 0
                Dim periodNumber As Integer = 0
                For Each pf In pfAccount.PFEntries
                    value = pf.Value / numOfPeriodsFactor

                    For index = 1 To numOfPeriodsFactor
                        ' The destination slot follows the entry's own period, so the second
                        ' quarter of a quarterly source lands in months 4 to 6, also when the
                        ' first quarter has no entry. Example: quarters 900 and 600 give 300 each
                        ' in months 1-3 and 200 each in months 4-6.
                        periodNumber = (pf.PeriodValue - 1) * numOfPeriodsFactor + index
                        ' The array grows by one element per value with ReDim Preserve, and each
                        ' growth copies the existing elements.
                        ReDim Preserve entryValues(counter)
                        ' PeriodVal records only the position inside the split (1 to the factor),
                        ' not the absolute destination period.
                        entryValues(counter).PeriodVal = index
                        ' ConvertPfEntryPeriodToBabPeriod throws once periodNumber passes the last
                        ' period of the destination type. For example, a seventh quarter split
                        ' into months gives months 19 to 21 and raises InvalidOperationException.
                        entryValues(counter).Period = ConvertPfEntryPeriodToBabPeriod(destinationPeriodType, periodNumber)
                        entryValues(counter).AccountId = pfAccount.Id
                        entryValues(counter).Value = value
                        counter += 1
                    Next
                Next


            Next
        Else
            ' Summing branch: windows start at 1, 1+f, 1+2f… up to the business year's period
            ' count for the source periodicity. Each window sums the entries whose PeriodValue
            ' lies in [start, start+f-1]. With 12 months going into quarters, the windows start at
            ' 1, 4, 7 and 10 and become Quarter1 to Quarter4.
            maxPeriodNumber = Me.Design.Manager.SelectedBusinessYear.GetAvailableMaxPeriodNumber(performanceType.Period)
            counter = 0
            For Each pfAccount As PFTypeAccount In performanceType.Accounts
                index = 0
                For p = 1 To maxPeriodNumber Step numOfSourcePeriodsFactor
                    periodStart = p
                    index += 1
                    ' An empty window sums to 0, so every window produces an entry, and a zero is
                    ' written even where the source had no value. Sum runs the lambda immediately
                    ' within this iteration, reading periodStart.
                    value = pfAccount.PFEntries.Where(Function(r) r.PeriodValue >= periodStart And r.PeriodValue <= periodStart + numOfSourcePeriodsFactor - 1).Sum(Function(r) r.Value)
                    ReDim Preserve entryValues(counter)
                    entryValues(counter).PeriodVal = index
                    ' The window counter index, not the start period, selects the destination
                    ' flag. A Year destination accepts only index 1, so a second window would
                    ' throw.
                    entryValues(counter).Period = ConvertPfEntryPeriodToBabPeriod(destinationPeriodType, index)
                    entryValues(counter).AccountId = pfAccount.Id
                    entryValues(counter).Value = value
                    counter += 1
                Next
            Next
        End If

        ' Returns an empty array when the performance type has no accounts.
        Return entryValues
    End Function

    ''' <summary>
    ''' Maps a 1-based position to the period flag of the given periodicity: months 1 to 18,
    ''' quarters 1 to 6, semesters 1 to 3, and year only 1. Anything else, including 0 or a
    ''' periodicity of None, throws InvalidOperationException, which passes up through
    ''' DistributePerformanceData's SetError and rethrow.
    ''' </summary>
    Private Function ConvertPfEntryPeriodToBabPeriod(type As Periodicity, periodValue As Integer) As Periods
        Dim errorMessage As String = "PF-Entry Periode konnte nicht in eine BAB-Periode konvertiert werden!"

        Select Case type
            Case Periodicity.Monthly
                Select Case periodValue
                    Case 1
                        Return Periods.Month01
                    Case 2
                        Return Periods.Month02
                    Case 3
                        Return Periods.Month03
                    Case 4
                        Return Periods.Month04
                    Case 5
                        Return Periods.Month05
                    Case 6
                        Return Periods.Month06
                    Case 7
                        Return Periods.Month07
                    Case 8
                        Return Periods.Month08
                    Case 9
                        Return Periods.Month09
                    Case 10
                        Return Periods.Month10
                    Case 11
                        Return Periods.Month11
                    Case 12
                        Return Periods.Month12
                    Case 13
                        Return Periods.Month13
                    Case 14
                        Return Periods.Month14
                    Case 15
                        Return Periods.Month15
                    Case 16
                        Return Periods.Month16
                    Case 17
                        Return Periods.Month17
                    Case 18
                        Return Periods.Month18
                    Case Else
                        Throw New InvalidOperationException(errorMessage)

                End Select

            Case Periodicity.Quarterly
                Select Case periodValue
                    Case 1
                        Return Periods.Quarter1
                    Case 2
                        Return Periods.Quarter2
                    Case 3
                        Return Periods.Quarter3
                    Case 4
                        Return Periods.Quarter4
                    Case 5
                        Return Periods.Quarter5
                    Case 6
                        Return Periods.Quarter6
                    Case Else
                        Throw New InvalidOperationException(errorMessage)

                End Select

            Case Periodicity.Semester
                Select Case periodValue
                    Case 1
                        Return Periods.Semester1
                    Case 2
                        Return Periods.Semester2
                    Case 3
                        Return Periods.Semester3
                    Case Else
                        Throw New InvalidOperationException(errorMessage)

                End Select

            Case Periodicity.Year
                Select Case periodValue
                    Case 1
                        Return Periods.Year
                    Case Else
                        Throw New InvalidOperationException(errorMessage)

                End Select

            Case Else
                Throw New InvalidOperationException(errorMessage)

        End Select


    End Function

    ''' <summary>
    ''' Übertrage Konzernumlagen in den BudgetDaten, wo bereits ein Account-Konzernumlagen Key existiert.
    ''' Account-Konzernumlagen sind im Prinzip dürre Keys, die erst bei der Übertragung in den Haushaltsplan
    ''' diesen übergeben werden.
    ''' </summary>
    Public Function CopyValuesToBudget(destinationDesign As Design) As Boolean
        ' A missing destination design is rejected at once, before any cells are read.
        If destinationDesign Is Nothing Then Throw New ArgumentNullException("destinationDesign")

        ' Selects cells whose row is an Account of subtype CostType and whose column is an Account
        ' of subtype CostCenter or ProfitCenter. And and Or evaluate every operand, so each cell
        ' must have both Row and Column set.
        Dim itemsFromBab = BabData.
            Where(Function(itm) itm.Row.Type = DesignNodeTypes.Account And itm.Row.SubType = DesignNodeSubTypes.CostType And itm.Column.Type = DesignNodeTypes.Account And (itm.Column.SubType = DesignNodeSubTypes.CostCenter Or itm.Column.SubType = DesignNodeSubTypes.ProfitCenter)).ToList

        Dim budgetValue As BudgetDataValue

        For Each item In itemsFromBab

            ' Cells whose row or column node does not exist in the destination design are skipped,
            ' so only the shared parts of the two designs are copied.
            If destinationDesign.FindNodeById(item.Row.Id) Is Nothing OrElse
                    destinationDesign.FindNodeById(item.Column.Id) Is Nothing Then Continue For

            ' An existing budget cell for the same row and column is reused; otherwise a new one
            ' is created with this cell's row and column nodes.
            budgetValue = destinationDesign.BudgetData.ItemByRowCol(item.Row, item.Column)

            If budgetValue Is Nothing Then
                budgetValue = destinationDesign.BudgetData.AddNew
                budgetValue.Column = item.Column
                budgetValue.Row = item.Row
            End If

            ' Copies the periods matching this BAB's periodicity, each only if the selected
            ' business year accepts it. Math.Round rounds half to even by default, so 2.5 becomes
            ' 2 and 3.5 becomes 4, and periods the year rejects keep their old budget values.
            Select Case Me.Periodicity
                Case Periodicity.Monthly
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month01) Then budgetValue.Value(Periods.Month01) = Math.Round(item.Value(Periods.Month01))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month02) Then budgetValue.Value(Periods.Month02) = Math.Round(item.Value(Periods.Month02))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month03) Then budgetValue.Value(Periods.Month03) = Math.Round(item.Value(Periods.Month03))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month04) Then budgetValue.Value(Periods.Month04) = Math.Round(item.Value(Periods.Month04))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month05) Then budgetValue.Value(Periods.Month05) = Math.Round(item.Value(Periods.Month05))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month06) Then budgetValue.Value(Periods.Month06) = Math.Round(item.Value(Periods.Month06))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month07) Then budgetValue.Value(Periods.Month07) = Math.Round(item.Value(Periods.Month07))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month08) Then budgetValue.Value(Periods.Month08) = Math.Round(item.Value(Periods.Month08))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month09) Then budgetValue.Value(Periods.Month09) = Math.Round(item.Value(Periods.Month09))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month10) Then budgetValue.Value(Periods.Month10) = Math.Round(item.Value(Periods.Month10))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month11) Then budgetValue.Value(Periods.Month11) = Math.Round(item.Value(Periods.Month11))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month12) Then budgetValue.Value(Periods.Month12) = Math.Round(item.Value(Periods.Month12))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month13) Then budgetValue.Value(Periods.Month13) = Math.Round(item.Value(Periods.Month13))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month14) Then budgetValue.Value(Periods.Month14) = Math.Round(item.Value(Periods.Month14))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month15) Then budgetValue.Value(Periods.Month15) = Math.Round(item.Value(Periods.Month15))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month16) Then budgetValue.Value(Periods.Month16) = Math.Round(item.Value(Periods.Month16))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month17) Then budgetValue.Value(Periods.Month17) = Math.Round(item.Value(Periods.Month17))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Month18) Then budgetValue.Value(Periods.Month18) = Math.Round(item.Value(Periods.Month18))

                Case Periodicity.Quarterly
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Quarter1) Then budgetValue.Value(Periods.Quarter1) = Math.Round(item.Value(Periods.Quarter1))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Quarter2) Then budgetValue.Value(Periods.Quarter2) = Math.Round(item.Value(Periods.Quarter2))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Quarter3) Then budgetValue.Value(Periods.Quarter3) = Math.Round(item.Value(Periods.Quarter3))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Quarter4) Then budgetValue.Value(Periods.Quarter4) = Math.Round(item.Value(Periods.Quarter4))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Quarter5) Then budgetValue.Value(Periods.Quarter5) = Math.Round(item.Value(Periods.Quarter5))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Quarter6) Then budgetValue.Value(Periods.Quarter6) = Math.Round(item.Value(Periods.Quarter6))

                Case Periodicity.Semester
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Semester1) Then budgetValue.Value(Periods.Semester1) = Math.Round(item.Value(Periods.Semester1))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Semester2) Then budgetValue.Value(Periods.Semester2) = Math.Round(item.Value(Periods.Semester2))
                    If Me.Design.Manager.SelectedBusinessYear.ValidatePeriods(Periods.Semester3) Then budgetValue.Value(Periods.Semester3) = Math.Round(item.Value(Periods.Semester3))

                Case Periodicity.Year
                    ' The Year value is copied without a business-year check, unlike the month,
                    ' quarter and semester cases.
                    budgetValue.Value(Periods.Year) = Math.Round(item.Value(Periods.Year))
            End Select

        Next

        ' The budget data is saved once after all cells; the method then reports True, and any
        ' failure arrives as an exception.
        destinationDesign.BudgetData.Save()

        Return True

    End Function


    ''' <summary>
    ''' Daten der Bab wurden anhand der Periodicity berechnet
    ''' </summary>
    Public Function IsPeriodCalculated(period As Periods) As Boolean Implements IBab.IsPeriodCalculated
        ' True only when every bit of period is already in CalculatedPeriods. For example, with
        ' Month01 and Month02 calculated, asking for Month01 gives True, while asking for Month01
        ' together with Month03 gives False. GetBab and GetBABTrans return Nothing whenever this
        ' is False.
        If (period Or CalculatedPeriods) = CalculatedPeriods Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Die Perioden aus availablePeriods (der Periodicity), die noch nicht berechnet wurden
    ''' </summary>
    Public Function GetUnCulculatedPeriods(periodicity As Periodicity, availablePeriods As Periods) As Periods
        ' Keeps the bits of availablePeriods that are not set in CalculatedPeriods. For example,
        ' if Quarter1 to Quarter4 are available and Quarter1 is calculated, the result is Quarter2
        ' to Quarter4. The periodicity argument is not read.
        Return availablePeriods And Not CalculatedPeriods
    End Function

    ''' <summary>
    ''' Deletes every BabData cell of this template along with it. The Catch only rethrows, so the
    ''' result is either True or an exception.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Dim result As Boolean = False
        Try
            If BabData IsNot Nothing Then BabData.DeleteAll()
            result = True
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reports BabData.Save's result. It stays False when there is no BabData; the Catch only
    ''' rethrows.
    ''' </summary>
    Protected Overrides Function SaveReferenceData() As Boolean
        Dim result As Boolean = False
        Try
            If BabData IsNot Nothing Then result = BabData.Save()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function


    Protected Overrides Function Validating() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The name is also the combo box text and, case-insensitively, the basis of equality and
    ''' ordering.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

#Region "Private Methods"

    ''' <summary>
    ''' Maps stored integer codes to BabTypes; any code other than 5 or 50 becomes None.
    ''' </summary>
    Private Shared Function ConvertBabType(value As Integer) As BabTypes
        Select Case value
            Case 5
                Return BabTypes.Bab
            Case 50
                Return BabTypes.Budget
            Case Else
                Return BabTypes.None
        End Select
    End Function
    ''' <summary>
    ''' Reverse mapping; None and any other value are written as 0, so unknown codes read earlier
    ''' are not kept on save.
    ''' </summary>
    Private Shared Function ConvertBabType(value As BabTypes) As Integer
        Select Case value
            Case BabTypes.Bab
                Return 5
            Case BabTypes.Budget
                Return 50
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Null or whitespace reads as None. Other values are compared after ToUpperInvariant, so
    ''' "PER_IO" also reads as Calculated, and unrecognised strings read as None.
    ''' </summary>
    Private Shared Function ConvertBabStatus(value As String) As BabStatus
        If String.IsNullOrWhiteSpace(value) Then Return BabStatus.None
        Select Case value.ToUpperInvariant
            Case "per_no".ToUpperInvariant
                Return BabStatus.NotCalculated
            Case "per_io".ToUpperInvariant
                Return BabStatus.Calculated
            Case ""
                Return BabStatus.PartlyCalculated
            Case Else
                Return BabStatus.None
        End Select
    End Function
    ''' <summary>
    ''' Reverse mapping; None and unknown values are written as "per_no", so saving None reads back
    ''' as NotCalculated.
    ''' </summary>
    Private Shared Function ConvertBabStatus(value As BabStatus) As String
        Select Case value
            Case BabStatus.NotCalculated
                Return "per_no"
            Case BabStatus.Calculated
                Return "per_io"
            Case BabStatus.PartlyCalculated
                Return ""
            Case Else
                Return "per_no"
        End Select
    End Function

    ''' <summary>
    ''' Only the first character counts, uppercased. "Quarterly" and "q" both read as Quarterly, and
    ''' an empty value reads as Monthly.
    ''' </summary>
    Friend Shared Function ConvertPeriodicity(value As String) As Periodicity
        If String.IsNullOrWhiteSpace(value) Then Return Periodicity.Monthly
        Return ConvertPeriodicity(CChar(value.Substring(0, 1).ToUpperInvariant()))
    End Function

    ''' <summary>
    ''' Both "Y" and "J" read as Year; any other letter falls back to Monthly.
    ''' </summary>
    Private Shared Function ConvertPeriodicity(value As Char) As Periodicity
        If String.IsNullOrEmpty(value) Then Return Periodicity.Monthly
        Select Case Char.ToUpperInvariant(value)
            Case "M"c
                Return Periodicity.Monthly
            Case "Q"c
                Return Periodicity.Quarterly
            Case "S"c
                Return Periodicity.Semester
            Case "Y"c, "J"c
                'Nicht aendern! (Fuer den 1.3-Import)
                Return Periodicity.Year
            Case Else
                Return Periodicity.Monthly
        End Select
    End Function
    ''' <summary>
    ''' Writes one letter per periodicity; None and unknown values are written as "M", and Year is
    ''' written as "J".
    ''' </summary>
    Friend Shared Function ConvertPeriodicity(value As Periodicity) As Char
        Select Case value
            Case Periodicity.None
                Return "M"c
            Case Periodicity.Monthly
                Return "M"c
            Case Periodicity.Quarterly
                Return "Q"c
            Case Periodicity.Semester
                Return "S"c
            Case Periodicity.Year
                'Nicht aendern! (Fuer den 1.3-Import)
                Return "J"c
            Case Else
                Return "M"c
        End Select
    End Function

    ''' <summary>
    ''' Reads the first PLen digits of the string and sets bit Pos+PStart for each "1". The bit
    ''' offset depends on the current periodicity: months use bits 0 to 17, quarters 18 to 23,
    ''' semesters 24 to 26 and the year bit 27. For example, with Quarterly, "11" followed by zeros
    ''' gives 2^18 + 2^19.
    ''' </summary>
    Private Function ConvertCalcPeriods(value As String) As Periods
        ' Berechnete Monate (Bit-Feld: 000000001100 für Jan bis Mär)
        ' --> ab 10/17 hex-Format "1", wenn noch nie gerechnet:
        ' Jan=1, Feb=2, ... als Summe (=1365/hex 555/dec 0101 0101 0101)
        ' --> ab 10/17: "0000101100", später "0000000000000101100", dann "1000000001000101100": erweitert auf 18 Monate
        Dim RetVal As Periods = Periods.None
        Dim HelpString As String
        ' Null or whitespace reads as no calculated periods.
        If String.IsNullOrWhiteSpace(value) Then Return RetVal
        ' Derzeitigen Inhalt zurechthobeln:
        HelpString = ""
        Dim PStart As Integer, PLen As Integer
        ' For any periodicity other than these four, PStart and PLen stay 0, the digit string is
        ' empty and the result is Periods.None.
        Select Case Me.Periodicity
            Case Periodicity.Monthly
                PStart = 0 : PLen = 18
            Case Periodicity.Quarterly
                PStart = 18 : PLen = 6
            Case Periodicity.Semester
                PStart = 24 : PLen = 3
            Case Periodicity.Year
                PStart = 27 : PLen = 1
        End Select
        ' Länge bei alten Daten anpassen:
        Dim Pos As Integer
        ' Strings shorter than PLen are padded with zeros on the right, so a short string only
        ' loses the trailing periods.
        If value.Length < PLen Then
            value = value & StrDup(PLen - value.Length, "0"c)
        End If

        If value.Length > 0 Then HelpString = value.Substring(0, PLen)
        For Pos = 0 To HelpString.Length - 1
            ' Each character goes through CInt, so a digit other than 0 or 1 adds that multiple of
            ' the bit, and a non-digit character throws.
            RetVal += CInt(HelpString.Substring(Pos, 1)) * (2 ^ (Pos + PStart))
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Writes one digit per Periods flag of the current periodicity, in the ascending value order
    ''' of Enum.GetValues, then pads to 18 digits. For example, with Monthly, Month01 together with
    ''' Month03 gives "1010" followed by fourteen zeros. Periods.None is written as 18 zeros.
    ''' </summary>
    Private Function ConvertCalcPeriods(value As Periods) As String
        If value = Periods.None Then Return StrDup(18, "0"c)
        ' Berechnete Monate (Bit-Feld: 000000001100 für Jan bis Mär)
        ' --> ab 10/17 hex-Format "1", wenn noch nie gerechnet:
        ' Jan=1, Feb=2, ... als Summe (=1365/hex 555/dec 0101 0101 0101)
        ' --> ab 10/17: "0000101100", später "0000000000000101100", dann "1000000001000101100": erweitert auf 18 Monate
        ' Hier wird als Parameter Periods übergeben -> backward mit Konvertierung
        Dim RetVal As String = ""
        Dim P As Periods
        Select Case Me.Periodicity
            Case Periodicity.Monthly
                For Each P In [Enum].GetValues(GetType(Periods))
                    If (P >= Periods.Month01) And (P <= Periods.Month18) Then
                        RetVal &= IIf((P Or value) = value, "1", "0").ToString
                    End If
                Next
            Case Periodicity.Quarterly
                For Each P In [Enum].GetValues(GetType(Periods))
                    If (P >= Periods.Quarter1) And (P <= Periods.Quarter6) Then
                        RetVal &= IIf((P Or value) = value, "1", "0").ToString
                    End If
                Next
            Case Periodicity.Semester
                For Each P In [Enum].GetValues(GetType(Periods))
                    If (P >= Periods.Semester1) And (P <= Periods.Semester3) Then
                        RetVal &= IIf((P Or value) = value, "1", "0").ToString
                    End If
                Next
            Case Periodicity.Year
                RetVal &= IIf((Periods.Year Or value) = value, "1", "0").ToString
            Case Else
                RetVal &= StrDup(18, "0"c)
        End Select
        ' The quarter, semester and year forms are shorter, so zeros pad every result to 18
        ' characters, matching the layout ConvertCalcPeriods(String) reads.
        If RetVal.Length < 18 Then
            RetVal &= StrDup(18 - RetVal.Length, "0")
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Fewer than 19 characters, or a "1" at index 18, reads as False; any other character there
    ''' reads as True.
    ''' </summary>
    Private Function ConvertFormatUpdated(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then
            Return False
        Else
            If value.Length < 19 Then
                Return False
            Else
                If value.Substring(18, 1) = "1" Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The inverse of the reader: True is written as "0" and False as "1", each appended as the
    ''' 19th digit.
    ''' </summary>
    Private Function ConvertFormatUpdated(value As Boolean) As String
        If value Then
            Return "0"
        Else
            Return "1"
        End If
    End Function
#End Region

#End Region

#Region "Equals, GetHavecode, Compare"

    ''' <summary>
    ''' Two Bab objects are equal when they have exactly the same runtime type and names that match
    ''' after ToUpperInvariant. Two different rows with the same name therefore compare equal.
    ''' </summary>
    Public Overrides Function [Equals](obj As Object) As Boolean
        If obj Is Nothing OrElse Not MyBase.GetType().Equals(obj.GetType()) Then
            Return False
        Else
            Dim myObj As Bab = DirectCast(obj, Bab)
            Return Me.Name.ToUpperInvariant = myObj.Name.ToUpperInvariant
        End If
    End Function
    ''' <summary>
    ''' Shared two-argument form, returning False when either argument is Nothing, including when
    ''' both are. The = operator instead treats two Nothing values as equal.
    ''' </summary>
    Public Overloads Shared Function [Equals](a As Object, b As Object) As Boolean
        If b Is Nothing OrElse Not (a IsNot Nothing AndAlso a.GetType().Equals(b.GetType())) Then Return False
        Dim objA As Bab = DirectCast(a, Bab)
        Dim objB As Bab = DirectCast(b, Bab)
        Return objA.Name.ToUpperInvariant = objB.Name.ToUpperInvariant
    End Function

    ''' <summary>
    ''' Hashes the uppercased name, the same key Equals compares, so equal objects get equal hash
    ''' codes.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return Me.Name.ToUpperInvariant.GetHashCode()
    End Function

    ''' <summary>
    ''' Nothing sorts before any instance, and two Nothing values compare as 0. Names are ordered
    ''' with a culture-aware, case-insensitive comparison.
    ''' </summary>
    Public Shared Function Compare(ByVal a As Bab, ByVal b As Bab) As Integer
        If a Is Nothing Then
            If b Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If b Is Nothing Then
                Return 1
            End If
        End If
        Return [String].Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' Handles Nothing on the left; Nothing on the right reaches Equals, which returns False for
    ''' it.
    ''' </summary>
    Public Shared Operator =(objA As Bab, objB As Bab) As Boolean
        If objA Is Nothing Then Return objB Is Nothing
        Return objA.Equals(objB)
    End Operator

    Public Shared Operator <>(objA As Bab, objB As Bab) As Boolean
        If objA Is Nothing Then Return objB IsNot Nothing
        Return Not objA.Equals(objB)
    End Operator

    ''' <summary>
    ''' Sorts by name through Compare, which places Nothing first.
    ''' </summary>
    Public Function CompareTo(other As Bab) As Integer Implements IComparable(Of Bab).CompareTo
        Return Bab.Compare(Me, other)
    End Function

#End Region


    ''' <summary>
    ''' Uses the design's first view with row headers shown. This call is outside any Try, so a
    ''' missing Design or an empty Views collection raises an exception instead of returning
    ''' Nothing.
    ''' </summary>
    Public Function GetBab(
        periods As Periods
    ) As DataTable
        Return GetBab(periods, Design.Views(0), True)
    End Function

    ''' <param name="rowHeaderVisible">Ob KAR und Bezeichunung gefüllt sind</param>
    Public Function GetBab(
        periods As Periods,
        designView As DesignView,
        rowHeaderVisible As Boolean,
        babTransformation As Boolean
    ) As DataTable
        ' Chooses the transposed table from GetBABTrans or the normal layout from the
        ' five-argument GetBab.
        If babTransformation Then
            Return GetBABTrans(
            periods,
            designView.Columns,
            designView.Rows,
            rowHeaderVisible
        )
        Else
            Return GetBab(
            periods,
            designView.Columns,
            designView.Rows,
            rowHeaderVisible
        )
        End If

    End Function

    ''' <summary>
    ''' The default layout for a view: the view's columns and rows, not transposed.
    ''' </summary>
    Public Function GetBab(
        periods As Periods,
        designView As DesignView,
        rowHeaderVisible As Boolean
    ) As DataTable
        Return GetBab(
            periods,
            designView.Columns,
            designView.Rows,
            rowHeaderVisible
        )
    End Function

    ''' <summary>
    ''' The same choice as the view-based overload, for explicit column and row node lists.
    ''' </summary>
    Public Function GetBab(
        periods As Periods,
        columns As DesignNodes,
        rows As DesignNodes,
        rowHeaderVisible As Boolean,
        babTransformation As Boolean
    ) As DataTable
        If babTransformation Then
            Return GetBABTrans(
            periods,
            columns,
            rows,
            rowHeaderVisible
        )
        Else
            Return GetBab(
            periods,
            columns,
            rows,
            rowHeaderVisible
        )
        End If

    End Function

    ''' <summary>
    ''' Builds one table for the given periods, with a column per design column and a row per design
    ''' row. It returns Nothing when the periods are not all calculated or when any exception
    ''' occurs; the exception is only written to Dubugger. Callers must check for Nothing.
    ''' </summary>
    Public Function GetBab(
        periods As Periods,
        columns As DesignNodes,
        rows As DesignNodes,
        rowHeaderVisible As Boolean
    ) As DataTable
        Try
            Dubugger.Write("Retreiving BAB data")

            If IsPeriodCalculated(periods) Then
                Dubugger.Write("Data is loaded")
                Dim column As DesignNode
                Dim row As DesignNode
                Dim BabTable As New DataTable("BABTable")
                Dim dc As DataColumn
                Dim dr As DataRow
                Dim katDb As DesignNodes
                katDb = columns

                ' With headers shown, the key column "k" and the name column "b" must be present;
                ' any that are missing are taken from Design.Columns and placed before the given
                ' columns. The fill loop treats positions 0 and 1 as header cells, so columns that
                ' already contain "k" and "b" need them first.
                If rowHeaderVisible Then

                    Dim vorhandenKar As Boolean = False
                    Dim vorhandenBez As Boolean = False

                    For Each nod As DesignNode In columns
                        If nod.Id = "k" Then
                            vorhandenKar = True
                        End If
                        If nod.Id = "b" Then
                            vorhandenBez = True
                        End If
                    Next

                    If Not vorhandenKar Or Not vorhandenBez Then
                        Dim list As New List(Of DesignNode)
                        If Not vorhandenKar Then
                            list.Add(Design.Columns.ItemById("k"))
                        End If
                        If Not vorhandenBez Then
                            list.Add(Design.Columns.ItemById("b"))
                        End If

                        list.AddRange(columns)
                        katDb = New DesignNodes(Manager, Design, list)
                    End If


                End If

                For Each column In katDb
                    dc = New DataColumn()

                    ' "k" and "b" become String columns only when headers are shown and are
                    ' otherwise left out. Every other column is Double with a DBNull default, so
                    ' cells without BAB data stay empty.
                    If column.Id = "k" Or column.Id = "b" Then
                        If rowHeaderVisible Then
                            dc.DataType = GetType(String)
                        Else
                            Continue For
                        End If
                    Else
                        dc.DataType = GetType(Double)
                    End If

                    dc.AllowDBNull = True
                    dc.ColumnName = column.Id
                    dc.DefaultValue = DBNull.Value
                    BabTable.Columns.Add(dc)
                Next

                Dim col = 0


                ' Non-empty rows produce one table row, except a row with id "kar" in any casing.
                ' An Empty row produces NumberOfBlankLines+1 blank rows, because the loop includes
                ' 0; for example, 2 gives three blank rows. Empty rows with id "lz1" produce none.
                For Each row In rows
                    If row.Type <> DesignNodeTypes.Empty Then
                        If LCase(row.Id) = "kar" Then Continue For ' Keine Datenäderung Akt. Planung
                        dr = BabTable.NewRow()
                        col = 0
                        For Each column In katDb
                            ' col counts only the columns actually added to the table, so it stays
                            ' aligned with the DataTable's column index when header columns are
                            ' left out.
                            If (column.Id = "k" Or column.Id = "b") And Not rowHeaderVisible Then Continue For
                            If Not rowHeaderVisible Then
                                Dim pf = BabData.ItemByRowCol(row.Id, column.Id)
                                If pf IsNot Nothing Then dr(col) = pf.Value(periods)
                            Else
                                ' With headers, positions 0 and 1 hold the row key and name, and
                                ' BAB values start at position 2.
                                If col > 1 Then
                                    Dim pf = BabData.ItemByRowCol(row.Id, column.Id)
                                    If pf IsNot Nothing Then dr(col) = pf.Value(periods)
                                Else
                                    If rowHeaderVisible Then
                                        If col = 0 Then
                                            ' Keys of rows at level 4 and deeper are indented by
                                            ' level minus 4 spaces; for example, level 6 gives two
                                            ' leading spaces.
                                            If row.Level < 4 Then
                                                dr(col) = row.Id
                                            Else
                                                dr(col) = Space(row.Level - 4) & row.Id
                                            End If
                                        End If
                                        If col = 1 Then
                                            dr(col) = row.Name
                                        End If
                                    End If

                                End If

                            End If

                            col += 1
                        Next
                        BabTable.Rows.Add(dr)
                    Else
                        If LCase(row.Id) = "lz1" Then Continue For
                        For i = 0 To row.NumberOfBlankLines
                            dr = BabTable.NewRow()
                            BabTable.Rows.Add(dr)
                        Next
                    End If
                Next
                ' AcceptChanges marks all added rows as unchanged, so the table has no pending
                ' changes when it is handed out.
                BabTable.AcceptChanges()
                Dubugger.Write("BAB DataSet is created")
                Return BabTable
            Else
                Dubugger.Write("BAB is not initialised or required period is not calculated")
                Return Nothing
            End If

        Catch ex As Exception
            Dubugger.Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Wraps a single design column in a DesignNodes list and returns the same array form as
    ''' GetBABinVariant.
    ''' </summary>
    Public Function GetBABInvariantByColumn(
        periods As Periods,
        column As DesignNode,
        rows As DesignNodes,
        rowHeaderVisible As Boolean,
        Optional babTransformation As Boolean = False
    ) As Object Implements IBab.GetBABInvariantByColumn

        Dim columns As New List(Of DesignNode)
        columns.Add(column)
        Return GetBABinVariant(
                    periods,
                    New DesignNodes(Manager, Design, columns),
                    rows,
                    rowHeaderVisible,
                    babTransformation)
    End Function

    ''' <summary>
    ''' 21.7.21
    ''' Für Bab I
    ''' Transformiert die DB von Datum in zwei Untergruppen aufgeteilt.
    ''' Spalten: Kar Bezeicnung Konto A ... Konto
    ''' Zeilen: Jahr von bis , Jahr bis , ....
    ''' </summary>
    Private Function GetBABTrans(
        periods As Periods,
        columns As DesignNodes,
        rows As DesignNodes,
        rowHeaderVisible As Boolean
    ) As DataTable
        ' Transposed layout: design rows become table columns and design columns become table
        ' rows. Cells are looked up with the design row id first, as in the normal layout.
        ' Failures and uncalculated periods return Nothing, as in GetBab.
        Try
            Dubugger.Write("Retreiving BAB data")

            If IsPeriodCalculated(periods) Then
                Dubugger.Write("Data is loaded")
                Dim katDb As DesignNodes
                ' The two node lists are swapped here, so from this point on "columns" holds the
                ' design rows and "rows" holds the design columns.
                katDb = rows
                rows = columns
                columns = katDb
                Dim column As DesignNode
                Dim row As DesignNode
                Dim BabTable As New DataTable("BABTable")
                Dim dc As DataColumn
                Dim dr As DataRow

                If rowHeaderVisible Then

                    ' With headers, two fixed String columns named "Kar" and "Bezeichnung" come
                    ' first, and the key and name of each design column go into them.
                    For Each itm In {"Kar", "Bezeichnung"}
                        dc = New DataColumn()

                        dc.DataType = GetType(String)

                        dc.AllowDBNull = True
                        dc.ColumnName = itm
                        dc.DefaultValue = DBNull.Value
                        BabTable.Columns.Add(dc)
                    Next
                End If

                For Each column In columns
                    ' Empty nodes and "kar" produce no column here; unlike GetBab, no blank rows
                    ' are produced for Empty nodes.
                    If column.Type <> DesignNodeTypes.Empty Then
                        If LCase(column.Id) = "kar" Then Continue For ' Keine Datenäderung Akt. Planung
                        dc = New DataColumn()

                        dc.DataType = GetType(Double)

                        dc.AllowDBNull = True
                        dc.ColumnName = column.Id
                        dc.DefaultValue = DBNull.Value
                        BabTable.Columns.Add(dc)
                    End If

                Next

                Dim col = 0

                For Each row In rows
                    ' The design columns "k" and "b" are header columns in the normal layout and
                    ' produce no row here.
                    If row.Id = "k" Or row.Id = "b" Then Continue For
                    dr = BabTable.NewRow()
                    col = 0
                    If rowHeaderVisible Then
                        If row.Level < 4 Then
                            dr(col) = row.Id
                        Else
                            dr(col) = Space(row.Level - 4) & row.Id
                        End If
                        col += 1
                        dr(col) = row.Name
                        col += 1
                    End If

                    For Each column In columns
                        ' Applies the same filter as the column-building loop, so col advances
                        ' only for columns that exist in the table.
                        If column.Type <> DesignNodeTypes.Empty Then
                            If LCase(column.Id) = "kar" Then Continue For ' Keine Datenäderung Akt. Planung
                            ' The arguments are the table column's id (a design row) and the table
                            ' row's id (a design column), which keeps the same row and column
                            ' pairing as the normal layout.
                            Dim pf As BabDataValue = BabData.ItemByRowCol(column.Id, row.Id)
                            If pf IsNot Nothing Then dr(col) = pf.Value(periods)
                            col += 1
                        End If
                    Next

                    BabTable.Rows.Add(dr)
                Next

                BabTable.AcceptChanges()
                Dubugger.Write("BAB DataSet is created")
                Return BabTable
            Else
                Dubugger.Write("BAB is not initialised or required period is not calculated")
                Return Nothing
            End If

        Catch ex As Exception
            Dubugger.Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the table into an object array sized rows by columns, where DBNull cells stay
    ''' DBNull.Value. A Nothing table or a table with no rows gives an empty array, not Nothing.
    ''' </summary>
    Public Function GetBABinVariant(
        periods As Periods,
        columns As DesignNodes,
        rows As DesignNodes,
        rowHeaderVisible As Boolean,
        Optional babTransformation As Boolean = False
    ) As Object Implements IBab.GetBABinVariant
        Dubugger.Write("Start Get Bab")
        Dim resultTable As DataTable
        If babTransformation Then
            resultTable = GetBab(periods, columns, rows, rowHeaderVisible, True)

        Else
            resultTable = GetBab(periods, columns, rows, rowHeaderVisible)

        End If

        Dubugger.Write("End Get Bab")
        If resultTable Is Nothing Then Return {}
        If resultTable.Rows.Count > 0 Then
            Dubugger.Write("Start Convert")
            Dim reader As DataTableReader = resultTable.CreateDataReader()
            ' The array is sized from the table, and the reader returns rows in table order, so
            ' data(x, f) matches row x and column f.
            Dim data = New Object(resultTable.Rows.Count - 1, resultTable.Columns.Count - 1) {}
            Dim x = 0
            While reader.Read()
                For f = 0 To reader.FieldCount - 1
                    data(x, f) = reader.GetValue(f)
                Next f
                x += 1
            End While
            Dubugger.Write("End Convert")
            Return data
        Else
            Return {}
        End If
    End Function


    ''' <summary>
    ''' The same conversion for a whole view, except that a Nothing table or a table with no rows
    ''' returns Nothing instead of an empty array.
    ''' </summary>
    Public Function GetBABinVariantByView(
        periods As Periods,
        designView As DesignView,
        rowHeaderVisible As Boolean,
        Optional babTransformation As Boolean = False
    ) As Object Implements IBab.GetBABinVariantByView
        Dubugger.Write("Get Bab")
        Dim resultTable As DataTable
        If babTransformation Then
            resultTable = GetBab(periods, designView, rowHeaderVisible, True)
        Else
            resultTable = GetBab(periods, designView, rowHeaderVisible)
        End If

        If resultTable Is Nothing Then Return Nothing
        If resultTable.Rows.Count > 0 Then
            Dubugger.Write("Start Convert")
            Dim reader As DataTableReader = resultTable.CreateDataReader()
            Dim data = New Object(resultTable.Rows.Count - 1, resultTable.Columns.Count - 1) {}
            Dim x = 0
            While reader.Read()
                For f = 0 To reader.FieldCount - 1
                    data(x, f) = reader.GetValue(f)
                Next f
                x += 1
            End While
            Dubugger.Write("End Convert")
            Return data
        Else
            Return Nothing
        End If
    End Function

End Class
