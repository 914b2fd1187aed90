' Wraps one row of the PFType table, a performance type, and exposes its columns through
' GetRowValue and SetRowValue. It lazily builds and caches the account links, the assigned
' accounts, the assignable accounts and the stored entries. From these it builds a grid table: an
' account id column, a name column, and one Double column per period of the selected business
' year. Edits to that table are clamped to the limits and written back into PFEntries. The
' _raiseColumnChangedEvent flag stops the clamping handler while the table is being filled, and a
' reload of the manager's accounts clears the cached lists and refills the grid.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Core
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal
Imports Ixtelix.TextTranslation.GetLabelsMessages
Imports System.Runtime.InteropServices

''' <summary>
''' Declaration of a PFType
''' </summary>
<Guid("5ACD3E0A-E0C7-4DDB-A510-209AB78E00C5")>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IPFType))>
<DisplayName("Leistungstypen")>
<Description("Tabelle: PFType. Definition eines Types zum erfassen von Leistungsdaten")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="PFType", DataTableName:="PFTypes", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Public Class PFType
    Inherits DataRowObject(Of Application)
    Implements IPFType, IComparable(Of PFType)

    ' einen komplexen Key anzeigen. Wert nicht änderbar, weil kein Key für eine andere Clustergesellschaft
    <DisplayName("Zusammengesetzer Schlüssel für Obolus")>
    <Description("Feld: pftp_key. Primärschlüssel")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_key", maxLength:=20)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Key As String
        Get
            ' Read-only here; the value passed as the second argument is what GetRowValue is given
            ' as the default.
            Return GetRowValue(Of String)(NameOf(Key), "")
        End Get
    End Property

    <DisplayName("ID")>
    <Description("Feld: pftp_ID. Die eindeutige Nummer des Leistungstyps")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_ID", isPrimaryKey:=True, isUnique:=True)>
    <Editable(True)>
    <Browsable(True)>
    Public ReadOnly Property Id As Integer
        Get
            ' Used both in the entry filter and to build the design node id that IsExistsInDesign
            ' searches for.
            Return GetRowValue(Of Integer)(NameOf(Id), 0)
        End Get
    End Property

    <DisplayName("Bezeichnung")>
    <Description("Feld: pftp_Name. Die Bezeichnung des Leistungstyps (z.Bsp.: Franken, Kilogramm, usw.)")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_Name", maxLength:=50)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Name As String
        Get
            Return GetRowValue(Of String)(NameOf(Name), "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)(NameOf(Name), value)
        End Set
    End Property

    <DisplayName("Detailbeschreibung")>
    <Description("Feld: pftp_Description. Beschreibung des Leistungstyps")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_Description", maxLength:=255)>
    <Editable(True)>
    <Browsable(True)>
    Public Property Description As String
        Get
            Return GetRowValue(Of String)(NameOf(Description), "")
        End Get
        Set(ByVal value As String)
            SetRowValue(Of String)(NameOf(Description), value)
        End Set
    End Property

    <DisplayName("Unter-/Obergrenze aktiviert")>
    <Description("Feld: pftp_Limits. Gibt an, ob die Unter-/Obergrenzen verwendet werden (0=false, 1=true)")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_Limits")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Limits As Boolean
        Get
            ' When False, the ColumnChanged handler skips clamping and LowerLimit and Limit have
            ' no effect.
            Return GetRowValue(Of Boolean)(NameOf(Limits), False)
        End Get
        Set(value As Boolean)
            SetRowValue(Of Boolean)(NameOf(Limits), value)
        End Set
    End Property

    <DisplayName("Untergrenze")>
    <Description("Feld: pftp_LowerLimit. Die definierte Untergrenze (nur wirksam, wenn die Unter-/Obergrenzen aktiviert wurden)")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_LowerLimit")>
    <Editable(True)>
    <Browsable(True)>
    Public Property LowerLimit As Double
        Get
            ' Grid values below this are raised to it while Limits is True.
            Return GetRowValue(Of Double)(NameOf(LowerLimit), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(LowerLimit), value)
        End Set
    End Property

    <DisplayName("Obergrenze")>
    <Description("Feld: pftp_Limit. Die definierte Obergrenze (nur wirksam, wenn die Unter-/Obergrenzen aktiviert wurden)")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_Limit")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Limit As Double
        Get
            ' Grid values above this are lowered to it while Limits is True.
            Return GetRowValue(Of Double)(NameOf(Limit), 0)
        End Get
        Set(value As Double)
            SetRowValue(Of Double)(NameOf(Limit), value)
        End Set
    End Property

    <DisplayName("Periodizität")>
    <Description("Feld: pftp_Period. 1=jährlich, 2=halbjährlich, 3=vierteljährlich, 4=monatlich")>
    <Display(AutoGenerateField:=True, AutoGenerateFilter:=True)>
    <EntityMemberMetadata(fieldName:="pftp_Period")>
    <Editable(True)>
    <Browsable(True)>
    Public Property Period As Periodicity
        Get
            ' Validating rejects Periodicity.None, and this value decides how many period columns
            ' CreatePeriodColumns adds.
            Return GetRowValue(Of Periodicity)(NameOf(Period), Periodicity.None)
        End Get
        Set(value As Periodicity)
            SetRowValue(Of Periodicity)(NameOf(Period), value)
        End Set
    End Property

    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & Constants.vbCrLf &
              "Please use the ""Manager"" property from now on!")>
    <Browsable(False)>
    <[ReadOnly](True)>
    Public ReadOnly Property Application As Application
        Get
            ' Returns the same object as Manager.
            Return Manager
        End Get
    End Property

    <Browsable(True)>
    <[ReadOnly](True)>
    Public ReadOnly Property Myself As PFType
        Get
            ' Returns the instance itself.
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on _dataTableForEntries_ColumnChanged follows
    ''' whichever table is assigned here, including the new one created after ClearLists.
    ''' </summary>
    Private WithEvents _dataTableForEntries As DataTable
    ''' <summary>
    ''' While False, FillDataTableForEntries will not start again and the ColumnChanged handler does
    ''' not clamp, so values loaded from the database are shown unchanged.
    ''' </summary>
    Private _raiseColumnChangedEvent As Boolean = True
    Private _pfTypeAccounts As PFTAccounts
    Private _accounts As PFTypeAccounts
    Private _allAccountsForAssignment As PFTypeAccounts
    Private _entries As PFEntries

    Public ReadOnly Property PeriodToString As String
        Get
            Return HelperFunctions.GetEnumDescription(Period)
        End Get
    End Property

    Friend ReadOnly Property PFTypeAccounts As PFTAccounts
        Get
            If _pfTypeAccounts Is Nothing Then
                ' Creating a fresh link list also drops _accounts, so Accounts is rebuilt from the
                ' new links rather than the old ones.
                _pfTypeAccounts = New PFTAccounts(Manager, Me)
                _accounts = Nothing
            End If
            Return _pfTypeAccounts
        End Get
    End Property

    Public ReadOnly Property Accounts As PFTypeAccounts
        Get
            If _accounts Is Nothing Then
                Dim list As New List(Of PFTypeAccount)

                ' Wraps each stored link's account in a PFTypeAccount tied to this type and to the
                ' link itself.
                For Each link As PFTAccount In PFTypeAccounts
                    ' A link whose account no longer resolves is skipped, as PFTAccounts.Exists does.
                    If link.Account Is Nothing Then Continue For
                    Dim pftA As New PFTypeAccount(link.Account, Manager, link)
                    pftA.SetPFType(Me)
                    list.Add(pftA)
                Next

                ' Cached until App_DataReloaded, CancelEdit on a new type, ClearLists or a new
                ' link list clears it.
                _accounts = New PFTypeAccounts(Manager, list, Me)
            End If
            Return _accounts
        End Get
    End Property

    Public ReadOnly Property AllAccountsForAssignment As PFTypeAccounts
        Get
            If _allAccountsForAssignment Is Nothing Then
                Dim list As New List(Of PFTypeAccount)

                ' Each cost center or profit center account becomes a candidate. For a saved type,
                ' a candidate is marked as assigned when a link matches it by Id, or by Key if no
                ' Id matches. For a new type, the assigned flag is not set.
                For Each acc As Account In Manager.AccountsFilteredByTypes(AccountTypes.CostCenter Or AccountTypes.ProfitCenter)
                    Dim pftA As New PFTypeAccount(acc, Manager)
                    pftA.SetPFType(Me)

                    If Not IsNew Then
                        Dim pftAcc As PFTAccount = PFTypeAccounts.FindByAccountId(pftA.Id)
                        If pftAcc Is Nothing Then pftAcc = PFTypeAccounts.FindByAccountKey(pftA.Key)

                        If pftAcc IsNot Nothing Then
                            pftA.SetIsPFTypeAssigned = True
                            pftA.SetPFTAccount(pftAcc)
                        Else
                            pftA.SetIsPFTypeAssigned = False
                        End If
                    End If
                    list.Add(pftA)
                Next
                _allAccountsForAssignment = New PFTypeAccounts(Manager, list, Me)
            End If

            Return _allAccountsForAssignment
        End Get
    End Property

    Public ReadOnly Property PFEntries As PFEntries
        Get
            ' _entries is nothing or empty > PFEntries is being read for the first time or after the constructor has loaded PFEntries
            ' so get PFEntries from DB. An empty list whose entries were removed and not yet saved
            ' is kept, so that saving it deletes them.
            If _entries Is Nothing OrElse (_entries.Count = 0 AndAlso Not _entries.HasChanges) Then
                ' Matches entries stored under either the numeric id or the composite key. For
                ' example, Id 15 gives "(PFTypeId = '15' OR PFTypeId = '<Key>')".
                Dim filter As String = "(PFTypeId = '" & Id.ToString & "' OR PFTypeId = '" & Key & "')"
                _entries = New PFEntries(Manager, filter)
            End If

            Return _entries
        End Get
    End Property

    Public ReadOnly Property DataTableForEntries As DataTable
        Get
            ' The first read builds the columns through GetTableWithEntriesForDataGridView;
            ' filling is left to FillDataTableForEntries.
            If _dataTableForEntries Is Nothing Then
                GetTableWithEntriesForDataGridView()
            End If

            Return _dataTableForEntries
        End Get
    End Property

    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        Select Case propertyName
            Case NameOf(Name)
                ' ClearErrors removes all errors, so once Name is non-empty any Period error set
                ' by Validating is cleared as well.
                If Not String.IsNullOrEmpty(Name) Then
                    ClearErrors()
                End If

        End Select
        MyBase.OnPropertyChanged(propertyName)
    End Sub

    Public Overrides Function ToString() As String
        ' Shows the name, which is also what Equals, GetHashCode and Compare use.
        Return Name
    End Function

    ''' <summary>
    ''' This method returns wether a PFType is used to as a ressource in a design or not.
    ''' </summary>
    ''' <returns>True if a PFType is used in a design False if not.</returns>
    Public Function IsExistsInDesign() As Boolean

        ' The ID of the design node, when it is added to ressources it is assigned an occurrence.
        ' z.b.: PFType_15_1
        Dim PerformanceDataDesignNodeId As String = DesignNode.ConvertSubType(DesignNodeSubTypes.PerformanceData) & CStr(Me.Id)

        ' Data is only queried from database when executing Manager.Designs.Requery()
        ' In the constructor the designs are only requeried ones when they will be used. (Data is lazy loaded)
        Manager.Designs.Requery()

        ' Each design's rows and columns are requeried before they are searched. The first node
        ' with the PerformanceData subtype and a matching id ends the search with True.
        For Each design As Design In Manager.Designs

            ' Objects in collections like design.Rows are queried on first get and are then cached.
            ' We cannot be sure, that another user added design node(s) that reference this PFType in the DB.
            ' With these two Requery() calls we ensure that we use the latest DB information.
            design.Rows.Requery()
            design.Columns.Requery()

            For Each designNode As DesignNode In design.Rows
                If designNode.SubType = DesignNodeSubTypes.PerformanceData Then
                    ' The id comparison ignores case.
                    If PerformanceDataDesignNodeId.Equals(designNode.Id, StringComparison.OrdinalIgnoreCase) Then
                        Return True
                    End If
                End If
            Next


            For Each designNode As DesignNode In design.Columns
                If designNode.SubType = DesignNodeSubTypes.PerformanceData Then
                    If PerformanceDataDesignNodeId.Equals(designNode.Id, StringComparison.OrdinalIgnoreCase) Then
                        Return True
                    End If
                End If
            Next

        Next

        ' Reached only when no row or column node in any design matches.
        Return False

    End Function


    ''' <summary>
    ''' This type has no reference data of its own to delete, so the base delete always continues.
    ''' </summary>
    Protected Overrides Function DeleteReferenceData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' This type has no reference data of its own to save; entries are saved separately through
    ''' PFEntries.Save.
    ''' </summary>
    Protected Overrides Function SaveReferenceData() As Boolean
        Return True
    End Function

    Protected Overrides Function Validating() As Boolean

        ' Clearing first means only the problems found in this pass remain as column errors.
        ClearErrors()

        If String.IsNullOrEmpty(Name) Then
            ' The message is built from two labels joined by a space.
            SetColumnError(GetLabel(3, 9, "Bitte geben Sie einen gültigen Namen für den ") & " " & GetLabel(3, 10, "Leistungstypen ein!"), NameOf(Name))
        End If

        If Period = Periodicity.None Then
            SetColumnError(GetLabel(16, 2, "Bitte wählen Sie eine Periode aus!"), NameOf(Period))
        End If

        ' False is returned on every path; problems are reported only through the column errors
        ' set above.
        Return False

    End Function

    Protected Overrides Sub SetManager(ByVal value As Application)
        MyBase.SetManager(value)
        ' Subscribing here means any reload of the manager's accounts clears this type's cached
        ' account lists and refills the grid.
        AddHandler value.Accounts.DataReloaded, AddressOf App_DataReloaded
    End Sub

    Private Sub App_DataReloaded(sender As Object, e As EventArgs)
        ' Each cache is cleared before it is announced, so bound views that read the property
        ' again get a freshly built list.
        _accounts = Nothing
        OnPropertyChanged(NameOf(Accounts))

        _pfTypeAccounts = Nothing
        OnPropertyChanged(NameOf(PFTypeAccounts))

        _allAccountsForAssignment = Nothing
        OnPropertyChanged(NameOf(AllAccountsForAssignment))

        ' Refills the existing grid from the rebuilt Accounts list; the column set is left as it
        ' is.
        FillDataTableForEntries()

    End Sub

    ''' <summary>
    ''' Returns a DataTable with entries
    ''' </summary>
    ''' <returns></returns>
    Private Function GetTableWithEntriesForDataGridView() As DataTable
        ' Property change is raised after the columns exist, so listeners see the complete table.
        CreateTableForDataGridView()
        OnPropertyChanged(NameOf(DataTableForEntries))
        Return _dataTableForEntries
    End Function


    ''' <summary>
    ''' Fills the DataTable with data from database
    ''' </summary>
    Public Sub FillDataTableForEntries()

        ' Guards against starting a second fill while one is running. The Finally block restores
        ' the flag even if loading throws.
        If _raiseColumnChangedEvent Then

            Try
                _raiseColumnChangedEvent = False

                Dim row As DataRow

                ' Reading DataTableForEntries creates the table and its columns if it does not
                ' exist yet.
                DataTableForEntries.Rows.Clear()

                For Each acc As Account In Me.Accounts

                    Dim pFTypeAccount As PFTypeAccount = CType(acc, PFTypeAccount)
                    ' Period numbers start at 1 in grid column 2, so column n holds PeriodValue n
                    ' - 1. For example, column 5 holds period 4, the same mapping the save method
                    ' uses.
                    Dim columnNumber As Integer = 1

                    row = DataTableForEntries.Rows.Add(
                     pFTypeAccount.Id,
                     pFTypeAccount.Name)

                    ' Reloads this account's entries so the grid shows current database values.
                    pFTypeAccount.PFEntries.Refresh()

                    ' iterate from 2 to row.ItemArray.Lenght -1 (in order to start from column 2)
                    For colNumber As Integer = 2 To row.ItemArray.Length - 1

                        ' Only the first entry with the matching period is shown; later ones for
                        ' the same period are ignored.
                        For Each entry As PFEntry In pFTypeAccount.PFEntries
                            If entry.PeriodValue = columnNumber Then
                                row(colNumber) = entry.Value
                                Exit For
                            End If
                        Next


                        columnNumber += 1
                    Next

                Next

            Finally
                ' Clamping in the ColumnChanged handler is active again once the fill is finished.
                _raiseColumnChangedEvent = True
            End Try

        End If

    End Sub

    Private Sub CreateTableForDataGridView()

        ' The table is rebuilt only when it is missing or has lost its two fixed columns;
        ' otherwise existing columns are kept.
        If _dataTableForEntries Is Nothing OrElse _dataTableForEntries.Columns.Count < 2 Then

            _dataTableForEntries = New DataTable
            Dim col As DataColumn = _dataTableForEntries.Columns.Add
            col.ColumnName = "dgvtxtAccountId"
            col.DataType = GetType(String) 'String used because ID can be Long or Key as String
            col.ReadOnly = True

            col = _dataTableForEntries.Columns.Add()
            col.ColumnName = "dgvtxtAccountName"
            col.DataType = GetType(String)
            col.ReadOnly = True

            ' Period columns must come after the id and name columns, because fill and save treat
            ' index 2 as period 1.
            CreatePeriodColumns()

        End If

    End Sub

    Private Sub CreatePeriodColumns()
        Dim i As Integer = 0
        Dim yearBeginning As DateTime
        Dim availablePeriods As List(Of Periods)

        ' Without a selected business year, no period columns are added and the grid has only the
        ' id and name columns.
        If Manager.SelectedBusinessYear IsNot Nothing Then

            yearBeginning = Manager.SelectedBusinessYear.Beginning
            availablePeriods = Manager.SelectedBusinessYear.GetAvailablePeriodsAsList(Period)

            If Period = Periodicity.Monthly Then
                ' For monthly periods, labeling starts at the month in which the business year
                ' begins and wraps from index 11 to 0. For example, a year beginning in April
                ' starts at index 3, giving labels for periods 3..11 followed by 0..2.
                i = DatePart(DateInterval.Month, yearBeginning) - 1
            End If


            For index As Integer = 0 To availablePeriods.Count - 1
                Dim col As DataColumn = _dataTableForEntries.Columns.Add()

                If Period = Periodicity.Monthly AndAlso i > 11 Then
                    i = 0
                End If

                ' For other periodicities i equals index, so columns are labeled in list order.
                col.ColumnName = EnumTranslation.GetPeriodsLabel(availablePeriods(i))
                col.DataType = GetType(Double)
                ' An empty cell means no entry; on save it either skips creation or removes an
                ' existing entry.
                col.AllowDBNull = True
                i += 1

            Next
        End If

    End Sub

    ''' <summary>
    ''' Checks, whether the filled values correspond to the defined limits.
    ''' </summary>
    Private Sub _dataTableForEntries_ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs) Handles _dataTableForEntries.ColumnChanged
        ' Runs on every cell change, including changes made while the table is being filled.
        ClearErrors()

        ' check the entered value against the limits
        If _raiseColumnChangedEvent AndAlso Not IsDBNull(e.Row(e.Column)) Then ' IsDBNull = true if field is empty

            ' check if value is numeric
            If Not IsNumeric(e.Row(e.Column)) Then e.Row(e.Column) = DBNull.Value


            ' Worked example: with LowerLimit 10 and Limit 100, an entry of 5 becomes 10 and 150
            ' becomes 100. Each reassignment raises ColumnChanged again with the clamped value,
            ' which then passes both checks.
            If Limits Then
                ' set the value to upper/lower limit, if lower/upper limit has been breached
                If CDbl(e.Row(e.Column)) < LowerLimit Then
                    e.Row.Item(e.Column) = LowerLimit
                End If

                If CDbl(e.Row.Item(e.Column)) > Limit Then
                    e.Row.Item(e.Column) = Limit
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Saves the entries of the DataTable to the database
    ''' </summary>
    Public Function SaveTableWithEntriesForDataGridView() As Boolean

        ' Nothing is written if any row carries an error.
        If DataTableForEntries Is Nothing OrElse DataTableForEntries.HasErrors Then
            Return False
        End If

        For Each row As DataRow In DataTableForEntries.Rows ' for every row in a updated table (every displayed account)

            ' Column 0 holds the account id as text. Rows whose account is no longer in Accounts
            ' are skipped.
            Dim acct As Account = Accounts.ItemById(row(0).ToString)

            If acct IsNot Nothing Then

                Dim value As Double
                Dim periodNumber As Integer

                ' for every column EXCEPT ID and Name, i.e. for every column that represents some period
                ' array lenght minus 1 = amount of columns; amount of columns minus 2 = amount of columns WITHOUT ID and Name
                ' start from column 2
                For colNumber As Integer = 2 To DataTableForEntries.Columns.Count - 1

                    If Not IsDBNull(row(colNumber)) Then
                        value = CDbl(row(colNumber))
                    Else
                        value = 0
                    End If

                    ' Grid column 2 becomes period 1, matching the mapping used when filling.
                    periodNumber = colNumber - 1 ' becauseID and Name are skipped

                    Dim pfEntry As PFEntry = PFEntries.FindByAccountAndPeriod(acct, periodNumber)

                    ' There are three cases. If there is no entry and the cell has a value, an
                    ' entry is created. If there is an entry and the cell is empty, the entry is
                    ' removed. If there is an entry and a value, the entry is updated. With no
                    ' entry and an empty cell, nothing happens.
                    If pfEntry Is Nothing Then
                        If Not IsDBNull(row(colNumber)) Then
                            Dim pfE As PFEntry = PFEntries.AddNew

                            pfE.Account = acct
                            pfE.CreationDate = Today
                            pfE.PeriodValue = periodNumber
                            pfE.PFType = Me
                            pfE.Value = value
                            pfE.EndEdit()
                        End If

                    Else
                        If IsDBNull(row(colNumber)) Then
                            PFEntries.Remove(pfEntry)
                        Else
                            pfEntry.Value = value
                        End If
                    End If
                Next
            End If
        Next

        ' All additions, updates and removals are stored in one Save call, and its result is
        ' returned.
        Return PFEntries.Save(False)

    End Function

    Public Overrides Sub CancelEdit()
        ' For a new type, every link is discarded. The loop bound is fixed when the loop starts,
        ' so removing index 0 Count times empties the list. A saved type instead reverts its
        ' links.
        If IsNew Then
            For index As Integer = 0 To PFTypeAccounts.Count - 1
                PFTypeAccounts.RemoveAt(0)
            Next
            _accounts = Nothing
        Else
            PFTypeAccounts.Cancel()
        End If

        MyBase.CancelEdit()
        ' Assignment flags may have been changed during the edit, so the assignable list is
        ' rebuilt on its next read.
        _allAccountsForAssignment = Nothing
    End Sub


    Public Function CheckIfExcessEntriesExist(periodicity As Periodicity, type As PFType) As PFEntries
        ' Delegates the search to the entry list, passing the periodicity and type given by the
        ' caller.
        Return PFEntries.FilterExcessEntries(periodicity, type)
    End Function

    Public Sub RemoveExcessEntries(entriesToDelete As PFEntries)
        ' Removals are saved immediately instead of waiting for
        ' SaveTableWithEntriesForDataGridView.
        For Each entry As PFEntry In entriesToDelete
            PFEntries.Remove(entry)
        Next
        PFEntries.Save(False)
    End Sub


    ''' <summary>
    ''' Liste löschen
    ''' </summary>
    Friend Sub ClearLists()

        ' _pfTypeAccounts is kept; only the derived Accounts list is rebuilt on its next read.
        _accounts = Nothing

        If _dataTableForEntries IsNot Nothing Then _dataTableForEntries.Rows.Clear()
        ' Dropping the table makes the fill below recreate it through the DataTableForEntries
        ' getter. That recomputes the period columns from the current Period and business year.
        _dataTableForEntries = Nothing
        OnPropertyChanged(NameOf(DataTableForEntries))

        FillDataTableForEntries()

    End Sub

    Public Overrides Function [Equals](ByVal obj As Object) As Boolean

        ' Equality needs the exact same runtime type and compares only Name, ignoring case. Id and
        ' Key play no part.
        If obj Is Nothing OrElse Not MyBase.GetType().Equals(obj.GetType()) Then
            Return False
        Else
            Dim other As PFType = DirectCast(obj, PFType)

            Return [String].Equals(Name, other.Name, StringComparison.OrdinalIgnoreCase)
        End If

    End Function

    Public Overloads Shared Function [Equals](ByVal a As Object, ByVal b As Object) As Boolean
        ' Returns False if either argument is Nothing or the two types differ, so two Nothing
        ' values are not equal here, unlike the = operator.
        If b Is Nothing OrElse a Is Nothing OrElse Not a.[GetType]().Equals(b.[GetType]()) Then
            Return False
        Else
            Dim objA As PFType = DirectCast(a, PFType)
            Dim objB As PFType = DirectCast(b, PFType)

            Return objA.Equals(objB)
        End If
    End Function

    ''' <summary>
    ''' The hash uses the upper-cased name, so names that differ only in case hash alike, which
    ''' keeps it consistent with Equals.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        ' ReSharper disable NonReadonlyMemberInGetHashCode
        Return Name.ToUpperInvariant().GetHashCode()
        ' ReSharper restore NonReadonlyMemberInGetHashCode
    End Function

    ''' <summary>
    ''' Nothing sorts before any instance. Names are compared with current-culture case-insensitive
    ''' rules, unlike the ordinal comparison in Equals.
    ''' </summary>
    Public Shared Function Compare(ByVal a As PFType, ByVal b As PFType) As Integer
        If a Is Nothing Then
            Return If(b Is Nothing, 0, -1)
        ElseIf b Is Nothing Then
            Return 1
        Else
            Return String.Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase)
        End If
    End Function

    ''' <summary>
    ''' Two Nothing values are equal; otherwise the instance Equals decides, by name.
    ''' </summary>
    Public Shared Operator =(ByVal objA As PFType, ByVal objB As PFType) As Boolean
        If objA Is Nothing Then
            Return objB Is Nothing
        Else
            Return objA.Equals(objB)
        End If
    End Operator

    Public Shared Operator <>(ByVal objA As PFType, ByVal objB As PFType) As Boolean
        If objA Is Nothing Then
            Return objB IsNot Nothing
        Else
            Return Not objA.Equals(objB)
        End If
    End Operator

    ''' <summary>
    ''' Sorting and comparison go through the shared Compare, so list order follows the name.
    ''' </summary>
    Public Function CompareTo(ByVal other As PFType) As Integer Implements IComparable(Of PFType).CompareTo
        Return PFType.Compare(Me, other)
    End Function

End Class
