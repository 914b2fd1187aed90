' Copies accounts, cost centers, a chart of accounts and posted transactions from a Topal server
' into an Obolus application, as a COM class driven through ITopalImport. The caller sets
' Application, the server address and credentials, the client and fiscal-year IDs and, for the
' chart import, a design name and type. It then calls ImportAccountsAndCostcenter, ImportBookings
' or ImportChartAccounts with a window handle for the progress dialog. Each entry point opens a
' fresh Topal session through SetObjects, loads only the Topal data it needs and shows progress in
' a StatusInfo window kept responsive with DoEvents. In Finally it closes that window and logs
' out. The methods share the session in topalManager, the status window, two lookup caches of
' Obolus accounts, and the code-to-node map and counter store filled during the chart import.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Obolus.Api
Imports TopalServerAPI
Imports TopalTypes

#Region "Interface Realization"

''' <summary>
''' COM clients reach this class under the ProgId and Guid below; no class interface is generated,
''' so only the ITopalImport members are callable from COM.
''' </summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(ITopalImport))>
<ProgId("Obolus.TopalImport")>
<Guid("EAD16B67-27E5-44A8-9C08-79D61B2D694E")>
Public Class TopalImport
    Implements ITopalImport, IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Target Obolus application; every entry point, converter and lookup helper checks it and
    ''' throws InvalidOperationException when it has not been set.
    ''' </summary>
    Private _oboApp As Ixtelix.Obolus.Api.Application
    ''' <summary>
    ''' Topal session. Login, GetClient and GetYear create it on demand, and Logout disposes it and
    ''' sets it to Nothing, so each entry point works against a freshly logged-in manager.
    ''' </summary>
    Private topalManager As TopalServerAPI.Manager

    ''' <summary>
    ''' Topal client ID; GetClient compares it with Client.ID while SetObjects selects the global
    ''' client.
    ''' </summary>
    Private _fromClient As Integer
    ''' <summary>
    ''' Fiscal year ID; GetYear compares it with the IDs of the fiscal years of the client that
    ''' SetObjects selected just before.
    ''' </summary>
    Private _fromBusinessYear As Integer


    ''' <summary>
    ''' User name passed to Login, which rejects it when blank.
    ''' </summary>
    Private _userName As String
    ''' <summary>
    ''' Password passed to Login unchanged; unlike the user name and IP it may be empty.
    ''' </summary>
    Private _password As String
    ''' <summary>
    ''' Server address passed to Login, which rejects it when blank.
    ''' </summary>
    Private _ip As String

    ''' <summary>
    ''' Name of the design that GetDesign looks up and, if absent, creates; only the chart import
    ''' uses it.
    ''' </summary>
    Private _designName As String
    ''' <summary>
    ''' Type given to a design only when GetDesign has to create it; an existing design keeps its
    ''' type.
    ''' </summary>
    Private _designType As Ixtelix.Obolus.Api.DesignType


    ''' <summary>
    ''' Progress window. Each entry point creates and shows it and, in Finally, closes, disposes and
    ''' clears it. The helpers write to it without a null check, so they may only run inside an
    ''' entry point.
    ''' </summary>
    Private status As Ixtelix.Utilities.StatusInfo

    ''' <summary>
    ''' Pairs each Total node created for a Topal counter with that counter's tree node. It is
    ''' filled during the tree walk and read afterwards, once every node that a counter can
    ''' reference exists.
    ''' </summary>
    Private TempCounterStore As Dictionary(Of DesignNode, COATreeView)

    ''' <summary>
    ''' Obolus accounts keyed by Topal account code, filled by GetOboAccount. Only successful
    ''' lookups are stored, and the map is never cleared, so entries live as long as this object.
    ''' </summary>
    Private oboAccountCache As New Dictionary(Of String, Ixtelix.Obolus.Api.Account)
    ''' <summary>
    ''' Obolus accounts keyed by Topal cost-center code, filled by GetOboCostCenter on the same
    ''' hit-only basis as oboAccountCache.
    ''' </summary>
    Private oboCostCentersCache As New Dictionary(Of String, Ixtelix.Obolus.Api.Account)
    ''' <summary>
    ''' Maps each Topal code to the design node created for it. AddOboTopalReference rejects a
    ''' code or node already present; each chart import clears the map before its tree walk.
    ''' </summary>
    Private oboTopalReference As New Dictionary(Of String, Ixtelix.Obolus.Api.DesignNode)

#End Region

#Region "Interface - Properties"

    ''' <summary>
    ''' Must be set before any import; the entry points, or GetDesign for the chart import, throw
    ''' InvalidOperationException when it is Nothing.
    ''' </summary>
    Public Property Application As Ixtelix.Obolus.Api.Application Implements ITopalImport.Application
        Get
            Return _oboApp
        End Get
        Set(value As Ixtelix.Obolus.Api.Application)
            _oboApp = value
        End Set
    End Property


    ''' <summary>
    ''' Read only in SetObjects, so a change takes effect on the next import call.
    ''' </summary>
    Public Property FromClient As Integer Implements ITopalImport.FromClient
        Get
            Return _fromClient
        End Get
        Set(value As Integer)
            _fromClient = value
        End Set
    End Property

    Public Property FromBusinessYear As Integer Implements ITopalImport.FromBusinessYear
        Get
            Return _fromBusinessYear
        End Get
        Set(value As Integer)
            _fromBusinessYear = value
        End Set
    End Property


    Public Property UserName As String Implements ITopalImport.UserName
        Get
            Return _userName
        End Get
        Set(value As String)
            _userName = value
        End Set
    End Property

    Public Property Password As String Implements ITopalImport.Password
        Get
            Return _password
        End Get
        Set(value As String)
            _password = value
        End Set
    End Property

    Public Property IP As String Implements ITopalImport.IP
        Get
            Return _ip
        End Get
        Set(value As String)
            _ip = value
        End Set
    End Property

#Region "Kontenplan"

    ''' <summary>
    ''' Looked up by name in GetDesign; an existing design of this name is reused and receives the
    ''' new nodes.
    ''' </summary>
    Public Property DesignName As String Implements ITopalImport.DesignName
        Get
            Return _designName
        End Get
        Set(value As String)
            _designName = value
        End Set
    End Property

    Public Property DesignType As Ixtelix.Obolus.Api.DesignType Implements ITopalImport.DesignType
        Get
            Return _designType
        End Get
        Set(value As Ixtelix.Obolus.Api.DesignType)
            _designType = value
        End Set
    End Property

#End Region

#End Region


#Region "Interface - Functions"

    ''' <summary>
    ''' Import der Bewegungs- und Stammdaten
    ''' </summary>
    ''' <returns>True wenn erfolgreich</returns>
    ''' <remarks></remarks>
    Public Function ImportBookings(handle As Int32) As Boolean Implements ITopalImport.ImportBookings

        ' Checked before the status window or a Topal session exist, so this failure needs no
        ' cleanup.
        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If

        Dim result As Boolean = False

        Try
            ' Creates the progress window on demand; Maximum is set only after the transactions
            ' are loaded and their count is known.
            If Me.status Is Nothing Then
                Me.status = New Ixtelix.Utilities.StatusInfo()
            End If
            Me.status.Minimum = 0
            Me.status.Value = 0
            Me.status.InfoText = "Buchungen werden gelöscht..."

            Try
                ' The window is parented to the caller's window handle; when that raises
                ' Win32Exception it is shown without an owner instead.
                Me.status.Show(New Ixtelix.Utilities.WindowWrapper(handle))
            Catch ex As System.ComponentModel.Win32Exception
                Me.status.Show()

            End Try

            Me.status.Focus()
            Me.status.UseWaitCursor = True
            ' The import runs on the UI thread, so DoEvents is what lets the progress window paint
            ' between steps.
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True


            ' List-change events are suppressed for the whole bulk import; the Finally block turns
            ' them back on even when the import throws.
            Me.Application.Bookings.RaiseListChangedEvents = False
            Me.Application.Accounts.RaiseListChangedEvents = False


            Me.status.InfoText = "Daten aus Topal abrufen..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True

            ' SetObjects returns False only when all login attempts failed, and Login has then
            ' already shown a message box. The Return still runs Finally, which closes the window
            ' and logs out.
            If Not SetObjects() Then
                Return False
            End If


            ' Accounts and cost centers are loaded with the transactions because each posting is
            ' resolved against both lists.
            topalManager.LoadAccounts()
            topalManager.LoadCostCenters()
            topalManager.LoadTransactions()

            ' The year's Topal bookings are deleted only once login and fetch have succeeded.
            Me.Application.Bookings.DeleteFibuRows()

            ' Reset to an empty string before every booking that has no cost center, so a code
            ' from an earlier posting never carries over.
            Dim costCenterCode As String = ""

            ' Every new booking goes into one bulk import that EndBulkImport and Save below
            ' complete.
            Me.Application.Bookings.BeginBulkImport()
            ' The progress bar advances once per transaction, not once per posting.
            Me.status.Maximum = topalManager.Transactions.Count

            For Each topalTransaction As TopalServerAPI.Transaction In topalManager.Transactions
                Me.status.Value += 1
                Me.status.InfoText = "Buchungen werden importiert..."
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True


                ' pstIndex tracks the position of itm within Postings so the next posting can be
                ' examined.
                Dim pstIndex As Int32 = 0
                Dim nextPosting As Posting

                ' Rule per posting on an account of type 3 or 4: one with a cost center is always
                ' booked with that code; one without is booked only if it is the last posting or
                ' the next one also has none. Example: A (none), B (cost center), C (none) gives
                ' no booking for A, because B has a cost center, one for B, and one for C as the
                ' last posting.
                For Each itm As Posting In topalTransaction.Postings
                    ' Nothing marks the last posting; that case always leads to a booking.
                    If Not (pstIndex + 1) >= topalTransaction.Postings.Count Then
                        nextPosting = topalTransaction.Postings(pstIndex + 1)
                    Else
                        nextPosting = Nothing
                    End If

                    ' A posting whose account is not found in the loaded Topal accounts produces
                    ' no booking.
                    Dim topalAccount As TopalServerAPI.Account = itm.GetAccount(Me.topalManager.Accounts, False)

                    If topalAccount IsNot Nothing Then
                        ' Only account types 3 and 4 are booked; ConvertAccount maps these two to
                        ' the expense and revenue cost types in Obolus.
                        If topalAccount.AccTypeFID = 3 Or topalAccount.AccTypeFID = 4 Then

                            ' Any non-negative CostCenterFID counts as having a cost center;
                            ' negative values mean none.
                            If itm.CostCenterFID > -1 Then
                                costCenterCode = itm.GetCostCode(Me.topalManager.CostCenters)
                                ' The document date is formatted as a current-culture short date
                                ' and parsed back, which drops the time of day. The creation date
                                ' comes from cell 9 of the transaction's underlying row.
                                Me.CreateBooking(topalTransaction.DocNum, CDate(topalTransaction.DocDate.ToShortDateString), CType(topalTransaction, TzDataRow).Cells(9).DateValue, _
                                                    itm.PostingIndex, topalAccount.Code, itm.Text, Convert.ToDouble(itm.Amount), costCenterCode, itm.IsDebit)

                            Else
                                ' Last posting without a cost center: booked with an empty code,
                                ' so CreateBooking leaves its cost center unset.
                                If nextPosting Is Nothing Then
                                    costCenterCode = ""
                                    Me.CreateBooking(topalTransaction.DocNum, CDate(topalTransaction.DocDate.ToShortDateString), CType(topalTransaction, TzDataRow).Cells(9).DateValue, itm.PostingIndex, topalAccount.Code, itm.Text, Convert.ToDouble(itm.Amount), costCenterCode, itm.IsDebit)

                                Else
                                    ' A posting without a cost center is booked only when the next
                                    ' posting also has none; if the next posting has a cost
                                    ' center, this one is skipped.
                                    If nextPosting.CostCenterFID < 0 Then
                                        costCenterCode = ""
                                        Me.CreateBooking(topalTransaction.DocNum, CDate(topalTransaction.DocDate.ToShortDateString), CType(topalTransaction, TzDataRow).Cells(9).DateValue, itm.PostingIndex, topalAccount.Code, itm.Text, Convert.ToDouble(itm.Amount), costCenterCode, itm.IsDebit)

                                    End If

                                End If

                            End If

                        End If

                    End If

                    ' Advanced for every posting, including skipped ones, so pstIndex + 1 always
                    ' points at the following element.
                    pstIndex += 1

                Next itm


            Next

            Me.status.InfoText = "Buchungen werden gespeichert..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True

            ' The bulk import is closed before saving; result becomes True only after Save returns
            ' without an exception.
            Me.Application.Bookings.EndBulkImport(False)
            Me.Application.Bookings.Save(False)
            result = True


        Catch ex As System.Exception
            ' The exception is rethrown, so a caller receives False only from a failed login,
            ' never from an import error.
            result = False

            Throw

        Finally
            ' Runs on success, on exceptions and on the early Return after a failed login.
            Me.Application.Bookings.RaiseListChangedEvents = True
            Me.Application.Accounts.RaiseListChangedEvents = True

            If Me.status IsNot Nothing Then
                Me.status.Close()
                Me.status.Dispose()
            End If

            Me.status = Nothing

            ' Ending the session here means the next call logs in again through SetObjects.
            Me.Logout()

        End Try

        ' The application-wide wait cursor switched on during the loops is switched off again
        ' here.
        System.Windows.Forms.Application.UseWaitCursor = False

        Return result


    End Function

    ''' <summary>
    ''' Import der Konto- und Kostenstellendaten
    ''' </summary>
    ''' <returns>Die Anzahl oder -1 im Fehlerfall</returns>
    ''' <remarks></remarks>
    Public Function ImportAccountsAndCostcenter(isActive As Boolean, handle As Int32) As Int32 Implements ITopalImport.ImportAccountsAndCostcenter

        ' Same precondition as ImportBookings; checked before any session is opened.
        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If

        ' Reloads the Obolus accounts so that the ItemById lookups in ConvertAccount and
        ' ConvertCostCenter find rows added since the list was last loaded, and update them
        ' instead of adding duplicates.
        Me.Application.Accounts.Requery()


        ' Counts the accounts plus cost centers that were converted; -1 is returned only when the
        ' login fails.
        Dim result As Int32 = 0

        Try
            ' Here the login happens before the progress window exists, so a failed login shows no
            ' progress window.
            If Not SetObjects() Then
                Return -1
            End If

            ' Transactions are not needed here; only the two master-data lists are loaded.
            topalManager.LoadAccounts()
            topalManager.LoadCostCenters()

            If Me.status Is Nothing Then
                Me.status = New Ixtelix.Utilities.StatusInfo()
            End If
            Me.status.Minimum = 0
            Me.status.Value = 0

            Try
                Me.status.Show(New Ixtelix.Utilities.WindowWrapper(handle))
            Catch ex As System.ComponentModel.Win32Exception
                Me.status.Show()

            End Try


            Me.status.Focus()
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True

            ' Only the Accounts list is silenced, because ConvertAccount and ConvertCostCenter
            ' both write into it.
            Me.Application.Accounts.RaiseListChangedEvents = False

            Me.Application.Accounts.BeginBulkImport()

            ' The maximum counts all Topal accounts, including those skipped below, so the bar
            ' still reaches its end.
            Me.status.Maximum = topalManager.Accounts.Count

            For Each Account As TopalServerAPI.Account In topalManager.Accounts
                Me.status.Value += 1
                Me.status.InfoText = "Kontos werden importiert..."
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True

                ' Only active accounts of type 3 or 4 are converted. Example: 10 accounts, 2
                ' inactive, and 5 of the active ones of type 3 or 4 add 5 to result.
                If Not Account.IsInactiv AndAlso (Account.AccTypeFID = 3 Or Account.AccTypeFID = 4) Then
                    ' isActive sets the flag on new accounts and can only switch existing inactive
                    ' accounts on, never off.
                    ConvertAccount(Account.Code, Account.Name, Account.AccTypeFID, isActive)

                    result = result + 1

                End If

            Next


            ' The same progress window is reused for the cost-center phase, starting again at
            ' zero.
            Me.status.Maximum = topalManager.CostCenters.Count
            Me.status.Value = 0

            For Each item As CostCenter In topalManager.CostCenters

                Me.status.Value += 1
                Me.status.InfoText = "Kostenstellen/Träger werden importiert..."
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True

                ' A cost center is converted when it is active, cell 12 of its row is False and it
                ' is not a method. Both parts joined by And are evaluated every time.
                If Not item.IsInactive AndAlso (Not CType(item, TzDataRow).Cells.Item(12).BooleanValue And Not item.IsMethod) Then
                    ConvertCostCenter(item.Code, item.Name, item.IsProject, isActive)

                    result = result + 1
                End If

            Next

            Me.status.InfoText = "Kontos werden gespeichert..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True

            ' Accounts and cost centers from both loops are committed together by one
            ' EndBulkImport and one Save.
            Me.Application.Accounts.EndBulkImport(False)
            Me.Application.Accounts.Save(False)

        Catch ex As System.Exception
            ' As in ImportBookings, the exception is rethrown, so -1 reaches the caller only
            ' through the failed-login Return.
            result = -1

            Throw

        Finally
            Me.Application.Accounts.RaiseListChangedEvents = True
            If Me.status IsNot Nothing Then
                Me.status.Close()
                Me.status.Dispose()
            End If
            Me.status = Nothing


            Me.Logout()
        End Try

        System.Windows.Forms.Application.UseWaitCursor = False

        Return result

    End Function

    ''' <summary>
    ''' Import des Kontenplans
    ''' </summary>
    ''' <returns>Die Design ID oder -1 im Fehlerfall</returns>
    ''' <remarks></remarks>
    Public Function ImportChartAccounts(handle As Int32, allocationsCount As Integer) As Int32 Implements ITopalImport.ImportChartAccounts

        ' Becomes the Id of the design that was filled; -1 is returned only when the login fails.
        Dim result As Int32 = 0

        ' Parent for the top level of the chart of accounts; set to the design's "EER" node.
        Dim parentNode As DesignNode = Nothing
        Dim currentDesign As Design = Nothing

        Try
            If Me.status Is Nothing Then
                Me.status = New Ixtelix.Utilities.StatusInfo()
            End If
            Me.status = New Ixtelix.Utilities.StatusInfo()

            ' Each of the later phases sets its own Maximum and resets Value.
            Me.status.Minimum = 0
            Me.status.Value = 0

            Try
                Me.status.Show(New Ixtelix.Utilities.WindowWrapper(handle))

            Catch ex As System.ComponentModel.Win32Exception
                Me.status.Show()

            End Try


            Me.status.Focus()

            Me.status.InfoText = "Daten aus Topal abrufen..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True

            ' Application is not checked here but in GetDesign, which runs after the login.
            If Not SetObjects() Then
                Return -1
            End If

            topalManager.LoadAccounts()
            topalManager.LoadCostCenters()

            ' Loads the chart-of-accounts tree that is read through COAs below; accounts and cost
            ' centers are loaded first because the tree nodes refer to them.
            topalManager.LoadCOATree()

            'Folgende Schritte durchfuehren:
            '- Kostenstellenbaum in Design abziehen
            '- Kontenschema in Design abziehen
            '- Zaehler importieren


            currentDesign = GetDesign(allocationsCount)
            ' Cost centers are added to the design before the chart of accounts, under the
            ' design's KST and KTR nodes.
            ImportCostCenterTree(currentDesign)

            ' Only the first chart of accounts in COAs is imported.
            Dim chartOfAccounts As COA = CType(topalManager.COAs.GetItem(0), COA)

            parentNode = currentDesign.FindNodeById("EER")

            Me.status.InfoText = "Kontenplan importieren..."

            ' Both maps are reset so that codes from an earlier run on this object do not trip the
            ' duplicate checks in AddOboTopalReference.
            TempCounterStore = New Dictionary(Of DesignNode, COATreeView)
            oboTopalReference.Clear()

            ' The recursive walk creates group, account and total nodes and records each code in
            ' oboTopalReference and each counter in TempCounterStore.
            ImportAccountsTree(currentDesign, parentNode, chartOfAccounts.Nodes)

            ' This phase advances progress once per counter.
            Me.status.Maximum = TempCounterStore.Count
            Me.status.Value = 0

            ' Abziehen und Speichern der Zaehler (erfolgt erst jetzt wegen der ... naja)
            Me.status.InfoText = "Zähler importieren..."

            ' Counter definitions are added only now, because a counter may refer to a node that
            ' comes later in the tree; before the walk had finished, GetOboNode would return
            ' Nothing for it and the import would abort.
            For Each itm As KeyValuePair(Of DesignNode, COATreeView) In TempCounterStore
                Me.status.Value += 1

                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True

                ImportCounterDefinition(itm.Value, itm.Key)

            Next

            ' All nodes from the tree walk are saved in one call; each counter's definitions were
            ' already saved in ImportCounterDefinition.
            currentDesign.Nodes.Save(False)

            result = currentDesign.Id

        Catch ex As System.Exception
            result = -1

            Throw

        Finally
            If Me.status IsNot Nothing Then
                Me.status.Close()
                Me.status.Dispose()
            End If
            Me.status = Nothing

            Me.Logout()

        End Try

        System.Windows.Forms.Application.UseWaitCursor = False

        Return result


    End Function

    ''' <summary>
    ''' Returns the client of the logged-in session whose ID matches, or Nothing when there is no
    ''' session login or no match; SetObjects passes that result straight to SetGlobalClient.
    ''' </summary>
    Private Function GetClient(id As Integer) As TopalServerAPI.Client

        ' A manager created here has not logged in, so the check below returns Nothing for it.
        If topalManager Is Nothing Then
            topalManager = New TopalServerAPI.Manager
        End If

        If Not topalManager.IsLogined Then
            Return Nothing
        End If


        For Each c As TopalServerAPI.Client In topalManager.Clients
            If c.ID = id Then
                Return c
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Searches the fiscal years of topalManager.Client, so it gives the right answer only after
    ''' SetGlobalClient has selected the client.
    ''' </summary>
    Private Function GetYear(id As Integer) As TopalServerAPI.FiscalYear

        If topalManager Is Nothing Then
            topalManager = New TopalServerAPI.Manager
        End If

        If Not topalManager.IsLogined Then
            Return Nothing
        End If


        For Each year As TopalServerAPI.FiscalYear In topalManager.Client.FiscalYears
            If year.ID = id Then
                Return year
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' Creates or updates the Obolus account whose Id equals the Topal code, always as a cost type
    ''' with TaxCodeExport. Type 3 becomes ExpenseCostType and 4 RevenueCostType; any other value
    ''' leaves SubType unchanged. New accounts take isActive, while existing ones only ever move
    ''' from inactive to isActive.
    ''' </summary>
    Private Sub ConvertAccount(ByVal accountId As String, ByVal accountName As String, ByVal accountType As Integer, ByVal isActive As Boolean)

        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If


        Try
            ' Account Ids are Topal codes; a code already present, including one taken by a cost
            ' center, is overwritten as a cost type.
            Dim acc As Ixtelix.Obolus.Api.Account = Me.Application.Accounts.ItemById(accountId)

            If acc Is Nothing Then
                acc = New Ixtelix.Obolus.Api.Account
                acc.Id = accountId
                acc.Name = accountName

                acc.Type = Ixtelix.Obolus.Api.AccountTypes.CostType
                acc.TransferCode = Ixtelix.Obolus.Api.TransferCodes.TaxCodeExport
                acc.IsActive = isActive
                Select Case accountType
                    Case 3
                        acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.ExpenseCostType
                    Case 4
                        acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.RevenueCostType
                End Select

                ' The new account is only added to the list; ImportAccountsAndCostcenter saves it
                ' with the rest after EndBulkImport.
                Me.Application.Accounts.Add(acc)
            Else
                acc.Name = accountName

                acc.Type = Ixtelix.Obolus.Api.AccountTypes.CostType
                acc.TransferCode = Ixtelix.Obolus.Api.TransferCodes.TaxCodeExport

                ' An existing active account stays active even when the import runs with isActive
                ' False.
                If acc.IsActive = False Then
                    acc.IsActive = isActive
                End If

                Select Case accountType
                    Case 3
                        acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.ExpenseCostType
                    Case 4
                        acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.RevenueCostType
                End Select
            End If
        Catch ex As System.Exception
            Throw


        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Adds one Fibu booking for a Topal posting to the Bookings list; ImportBookings saves the
    ''' whole batch later. The account code must already exist in Obolus, for example from
    ''' ImportAccountsAndCostcenter; otherwise the exception aborts the whole booking import.
    ''' </summary>
    Private Sub CreateBooking(ByVal docnum As Int32, ByVal docdate As Date, ByVal created As Date, ByVal pstId As Int32, ByVal tacc As String, ByVal text As String, _
                                    ByVal amount As Double, ByVal costCenter As String, ByVal isDebit As Boolean)

        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If

        ' A blank account code is rejected before any lookup is made.
        If String.IsNullOrWhiteSpace(tacc) Then
            Throw New ArgumentNullException("tacc")
        End If

        If text Is Nothing Then
            Throw New ArgumentNullException("tacc")
        End If

        ' This lookup fills oboAccountCache, so the second call when CostType is assigned is
        ' answered from the cache.
        If Me.GetOboAccount(tacc) Is Nothing Then
            Throw New InvalidOperationException(String.Format("Konto ""{0}"" konnte nicht gefunden werden.", tacc))
        End If

        ' AddNew appends the booking to the list while the caller's bulk import is open.
        Dim newBooking As Ixtelix.Obolus.Api.Booking = Me.Application.Bookings.AddNew()

        newBooking.DocumentNumber = docnum
        ' The document number is stored both as a number and as text.
        newBooking.DocumentNrAsStr = docnum.ToString()
        newBooking.DocumentDate = docdate

        ' The booking period is the document date, already without its time of day.
        newBooking.PeriodDate = docdate

        newBooking.CostType = Me.GetOboAccount(tacc)

        ' The text is checked against the list's rules for Description; if it is rejected, the
        ' first 247 characters plus "..." are stored, 250 characters in all. Example: 300
        ' characters become 247 plus "...".
        If Me.Application.Bookings.ValidateValue("Description", text, False) Then
            newBooking.Description = text
        Else
            newBooking.Description = text.Substring(0, 247) & "..."
        End If

        ' The amount is stored as given; debit or credit is expressed only through BalanceType.
        newBooking.Total = amount

        'Den Kostenträger festlegen
        newBooking.CostProfitCenter = GetOboCostCenter(costCenter)

        If isDebit Then
            newBooking.BalanceType = Ixtelix.Obolus.Api.BalanceTypes.Debit
        Else
            newBooking.BalanceType = Ixtelix.Obolus.Api.BalanceTypes.Credit
        End If

        newBooking.Type = Ixtelix.Obolus.Api.BookingTypes.Fibu
        newBooking.CreationDate = created

        ' The posting index within its transaction is stored as text, so postings of one document
        ' can be told apart.
        newBooking.DocumentIndex = CStr(pstId)

        'Den SubTyp des CostProfitCenter ableiten
        If newBooking.CostProfitCenter IsNot Nothing Then
            ' The subtype is matched by number: the integer value of the cost center's account
            ' type is parsed into BookingSubTypes. Example: a Type with value 2 gives the
            ' BookingSubTypes member with value 2. Bookings without a cost center get no subtype.
            Dim typ As String = CStr(CType(newBooking.CostProfitCenter.Type, Int32))

            If Not [Enum].TryParse(Of Ixtelix.Obolus.Api.BookingSubTypes)(typ, True, newBooking.SubType) Then
                Throw New InvalidOperationException("Buchungs-Subtyp konnte nicht bestimmt werden.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the Obolus account for a Topal account code, or Nothing for a blank or unknown code.
    ''' Found accounts are cached for the lifetime of this object, unknown codes are looked up again
    ''' each time.
    ''' </summary>
    Private Function GetOboAccount(tacc As String) As Ixtelix.Obolus.Api.Account
        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If

        If String.IsNullOrWhiteSpace(tacc) Then
            Return Nothing
        End If

        If Me.oboAccountCache.ContainsKey(tacc) Then
            Return Me.oboAccountCache.Item(tacc)
        End If

        Dim acc = Me.Application.Accounts.ItemById(tacc)

        If acc Is Nothing Then
            Return Nothing
        End If

        Me.oboAccountCache.Add(tacc, acc)

        Return acc

    End Function

    ''' <summary>
    ''' Looks the code up in the same Accounts list that ConvertCostCenter writes to. A blank code,
    ''' as passed for postings without a cost center, gives Nothing, which leaves the booking
    ''' without a cost center.
    ''' </summary>
    Private Function GetOboCostCenter(ByVal accountID As String) As Ixtelix.Obolus.Api.Account

        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If

        If String.IsNullOrWhiteSpace(accountID) Then
            Return Nothing
        End If

        If Me.oboCostCentersCache.ContainsKey(accountID) Then
            Return Me.oboCostCentersCache.Item(accountID)
        End If

        ' The account whose Id equals the cost code. Only hits are cached, so a miss queries
        ' again on every booking.
        Dim acc = Me.Application.Accounts.ItemById(accountID)

        If acc Is Nothing Then
            Return Nothing
        End If

        Me.oboCostCentersCache.Add(accountID, acc)

        Return acc

    End Function

    Private Sub ConvertCostCenter(ByVal costCenterId As String, ByVal costcenterName As String, ByVal isProject As Boolean, ByVal isActive As Boolean)

        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If


        Try
            ' Cost centers share the account Id space, so a cost center code equal to an account
            ' code overwrites that account's type.
            Dim acc As Ixtelix.Obolus.Api.Account = Me.Application.Accounts.ItemById(costCenterId)

            If acc Is Nothing Then
                acc = New Ixtelix.Obolus.Api.Account
                acc.Id = costCenterId
                acc.Name = costcenterName
                acc.TransferCode = Ixtelix.Obolus.Api.TransferCodes.TaxCodeExport
                acc.IsActive = isActive

                ' Projects become cost units without a subtype; all others become cost centers
                ' with PrimaryCostCenter.
                If isProject Then
                    acc.Type = Ixtelix.Obolus.Api.AccountTypes.ProfitCenter
                    acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.None
                Else
                    acc.Type = Ixtelix.Obolus.Api.AccountTypes.CostCenter
                    acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.PrimaryCostCenter
                End If

                Me.Application.Accounts.Add(acc)
            Else
                acc.Name = costcenterName
                acc.TransferCode = Ixtelix.Obolus.Api.TransferCodes.TaxCodeExport


                ' As in ConvertAccount, the active flag is only ever switched on for existing
                ' entries.
                If acc.IsActive = False Then
                    acc.IsActive = isActive
                End If

                If isProject Then
                    acc.Type = Ixtelix.Obolus.Api.AccountTypes.ProfitCenter
                    acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.None
                Else
                    acc.Type = Ixtelix.Obolus.Api.AccountTypes.CostCenter
                    acc.SubType = Ixtelix.Obolus.Api.AccountSubTypes.PrimaryCostCenter
                End If

            End If
        Catch ex As System.Exception
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Returns the design named DesignName, creating it when absent with DesignType and
    ''' allocationsCount. A new design is saved at once, so it persists even if the rest of the
    ''' import fails. It writes to status, so it must run while the progress window exists.
    ''' </summary>
    Private Function GetDesign(allocationsCount As Integer) As Ixtelix.Obolus.Api.Design

        If Me.Application Is Nothing Then
            Throw New InvalidOperationException("Das OBOLUS Application Objekt wurde nicht gesetzt!")
        End If

        Me.status.InfoText = "Design wird erstellt..."
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.UseWaitCursor = True
        Dim Design As Ixtelix.Obolus.Api.Design


        Try
            Design = Me.Application.Designs.FindByName(DesignName)

            If Design Is Nothing Then

                Design = New Ixtelix.Obolus.Api.Design

                Design.Name = DesignName
                Design.Type = DesignType
                ' allocationsCount is used only when a design is created; an existing design is
                ' returned unchanged.
                Me.Application.Designs.AddWithContrCount(Design, allocationsCount)
                Me.Application.Designs.Save(False)
            End If

        Catch ex As Exception
            Throw

        End Try

        Return Design

    End Function


    ''' <summary>
    ''' Recursively creates design nodes for one level of the Topal chart tree under parentNode.
    ''' Nodes whose AccountArea.BalanceOrNominal is True are ignored at every step. Accounts become
    ''' Account nodes, main areas Group nodes, and counters Total nodes whose definitions are filled
    ''' in later from TempCounterStore.
    ''' </summary>
    Private Sub ImportAccountsTree(ByVal oboDesign As Ixtelix.Obolus.Api.Design, ByVal parentNode As Ixtelix.Obolus.Api.DesignNode, ByVal topalNodes As DataRowList(Of COATreeView))


        If oboDesign Is Nothing Then
            Throw New ArgumentNullException("design")
        End If

        Dim node As Ixtelix.Obolus.Api.DesignNode = Nothing


        Try


            ' An empty level creates nothing; the recursion also stops here for leaves.
            If topalNodes.Count > 0 Then
                ' Progress is reset at every level, so a nested call replaces the bar of its
                ' parent level.
                Me.status.Maximum = topalNodes.Count
                Me.status.Value = 0

                ' Counts main areas on this level; a value above zero selects the first branch
                ' below.
                Dim mainAreaCount = (From p In topalNodes
                                     Where p.Type = COATreeViewType.MainArea And Not p.AccountArea.BalanceOrNominal).Count()

                ' Counts the accounts on this level that are active or have no account attached;
                ' together with mainAreaCount this decides whether a synthetic group is needed.
                Dim subAreaCount = (From p In topalNodes
                                    Where (p.Type = COATreeViewType.AccountCounted Or p.Type = COATreeViewType.AccountMandant) And (p.Account Is Nothing OrElse Not p.Account.IsInactiv) And Not p.AccountArea.BalanceOrNominal).Count()

                ' All non-account nodes, which covers main areas and counters.
                Dim items = From p In topalNodes
                                 Where ((p.Type <> COATreeViewType.AccountCounted And p.Type <> COATreeViewType.AccountMandant) And Not p.AccountArea.BalanceOrNominal)

                ' All nodes except main areas that are active or have no account, which covers
                ' accounts and counters.
                Dim items1 = From p In topalNodes
                             Where (p.Type <> COATreeViewType.MainArea) And (p.Account Is Nothing OrElse Not p.Account.IsInactiv) And Not p.AccountArea.BalanceOrNominal

                Dim hauptbereich As COATreeView
                Dim haupt As Ixtelix.Obolus.Api.DesignNode

                If mainAreaCount > 0 Then

                    'Wenn es bereits Subbereiche gibt, ist es möglich, das folgensdes Problem auftritt:
                    'Tritt danach ein Hauptbereich auf, der aber zwei Bereiche umspannt, wird kein Hauptbereich angelegt
                    'In Obolus wird diese Agumentation aber unterstützt.
                    'Abhilfe: Falls Subbereiche vorhanden und Hauptbereiche ebenfalls, erstellen wir einen künstlichen Hauptbereich um die vorhandenen
                    'Hauptbereiche.

                    If subAreaCount > 0 Then
                        ' The synthetic group is named after the first node in items1, which may
                        ' be an account or a counter. Example: first code "4000" gives the group
                        ' "4000-1".
                        hauptbereich = items1.First()
                        haupt = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign,
                                                  hauptbereich.Code & "-1",
                                                  hauptbereich.Name & "-1",
                                                  parentNode,
                                                  Ixtelix.Obolus.Api.DesignNodeTypes.Group,
                                                  Ixtelix.Obolus.Api.DesignNodeSubTypes.CostType)

                        ' The "-1" code is registered like a real code, so a Topal code that
                        ' happens to equal it would make AddOboTopalReference throw.
                        AddOboTopalReference(hauptbereich.Code & "-1", haupt)

                        ' The LINQ queries are lazy, so reassigning items changes what the
                        ' loop below iterates. From here on it yields only main-area nodes.
                        items = From p In topalNodes
                                Where (p.Type = COATreeViewType.MainArea And Not p.AccountArea.BalanceOrNominal)

                        ' Accounts go under the synthetic group, but counters stay under
                        ' parentNode.
                        For Each tNode As COATreeView In items1
                            Me.status.Value += 1

                            System.Windows.Forms.Application.DoEvents()
                            System.Windows.Forms.Application.UseWaitCursor = True

                            Select Case tNode.Type
                                Case COATreeViewType.AccountCounted, COATreeViewType.AccountMandant
                                    ' These two node types are expected to carry an Account, which
                                    ' is read here without a null check.
                                    If Not tNode.Account.IsInactiv Then
                                        node = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign,
                                                                            tNode.Code,
                                                                            tNode.Name,
                                                                            haupt,
                                                                            Ixtelix.Obolus.Api.DesignNodeTypes.Account,
                                                                            Ixtelix.Obolus.Api.DesignNodeSubTypes.CostType)

                                        AddOboTopalReference(tNode.Code, node)
                                    End If

                                Case COATreeViewType.Counter
                                    ' Hierfür wird ein temporärer Kontenplan-Baum erstellt
                                    Dim counterNode As Ixtelix.Obolus.Api.DesignNode = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, _
                                                                                                   tNode.Code,
                                                                                                    tNode.Name, _
                                                                                                    parentNode, _
                                                                                                    DesignNodeTypes.Total, _
                                                                                                    DesignNodeSubTypes.Total)
                                    AddOboTopalReference(tNode.Code, counterNode)

                                    ' Die Zuweisung der Betraege erfolgt erst spaeter... Hierzu mussen wir uns kurz die Zaehler-ID merken und
                                    ' den dazugehoerigen Zaehler in Topal halten
                                    TempCounterStore.Add(counterNode, tNode)
                            End Select

                        Next tNode
                    End If


                    ' Without accounts on this level this loop sees both main areas and counters;
                    ' after the reassignment above it sees only main areas, so counters are not
                    ' created or registered twice.
                    For Each tNode As COATreeView In items
                        Me.status.Value += 1

                        System.Windows.Forms.Application.DoEvents()
                        System.Windows.Forms.Application.UseWaitCursor = True

                        Select Case tNode.Type
                            Case COATreeViewType.MainArea
                                ' A main area becomes a group only if at least one child is not of
                                ' type 6 or 7 and is not an inactive account; otherwise its whole
                                ' subtree is skipped.
                                If (From p In tNode.Nodes Where p.Type <> 7 And p.Type <> 6 And (p.Account Is Nothing OrElse Not p.Account.IsInactiv)).Count() > 0 Then
                                    Dim hauptbereich1 As Ixtelix.Obolus.Api.DesignNode = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign,
                                                                       tNode.Code,
                                                                       tNode.Name,
                                                                       parentNode,
                                                                       Ixtelix.Obolus.Api.DesignNodeTypes.Group,
                                                                       Ixtelix.Obolus.Api.DesignNodeSubTypes.CostType)
                                    AddOboTopalReference(tNode.Code, hauptbereich1)

                                    ' Descends into the children of the main area with the new
                                    ' group as their parent.
                                    ImportAccountsTree(oboDesign, hauptbereich1, tNode.Nodes)
                                End If

                            Case COATreeViewType.Counter
                                ' Hierfür wird ein temporärer Kontenplan-Baum erstellt

                                Dim counterNode1 As Ixtelix.Obolus.Api.DesignNode = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, _
                                                                                                tNode.Code,
                                                                                                tNode.Name, _
                                                                                                parentNode, _
                                                                                                DesignNodeTypes.Total, _
                                                                                                DesignNodeSubTypes.Total)

                                AddOboTopalReference(tNode.Code, counterNode1)

                                ' Die Zuweisung der Betraege erfolgt erst spaeter... Hierzu mussen wir uns kurz die Zaehler-ID merken und
                                ' den dazugehoerigen Zaehler in Topal halten
                                TempCounterStore.Add(counterNode1, tNode)

                        End Select

                    Next tNode
                ElseIf items1.Count() > 0 Then
                    ' Without main areas on this level, accounts and counters are created directly
                    ' under parentNode.
                    For Each tNode As COATreeView In items1
                        Me.status.Value += 1

                        System.Windows.Forms.Application.DoEvents()
                        System.Windows.Forms.Application.UseWaitCursor = True

                        Select Case tNode.Type
                            Case COATreeViewType.AccountCounted, COATreeViewType.AccountMandant
                                If Not tNode.Account.IsInactiv Then
                                    node = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign,
                                                                        tNode.Code,
                                                                        tNode.Name,
                                                                        parentNode,
                                                                        Ixtelix.Obolus.Api.DesignNodeTypes.Account,
                                                                        Ixtelix.Obolus.Api.DesignNodeSubTypes.CostType)

                                    AddOboTopalReference(tNode.Code, node)
                                End If

                            Case COATreeViewType.MainArea
                                If (From p In tNode.Nodes Where p.Type <> 7 And p.Type <> 6 And (p.Account Is Nothing OrElse Not p.Account.IsInactiv)).Count() > 0 Then
                                    node = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign,
                                                                       tNode.Code,
                                                                       tNode.Name,
                                                                       parentNode,
                                                                       Ixtelix.Obolus.Api.DesignNodeTypes.Group,
                                                                       Ixtelix.Obolus.Api.DesignNodeSubTypes.CostType)
                                    AddOboTopalReference(tNode.Code, node)
                                End If

                            Case COATreeViewType.Counter
                                ' Hierfür wird ein temporärer Kontenplan-Baum erstellt

                                Dim counterNode As Ixtelix.Obolus.Api.DesignNode = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, _
                                                                                                tNode.Code,
                                                                                                tNode.Name, _
                                                                                                parentNode, _
                                                                                                DesignNodeTypes.Total, _
                                                                                                DesignNodeSubTypes.Total)

                                AddOboTopalReference(tNode.Code, counterNode)

                                ' Die Zuweisung der Betraege erfolgt erst spaeter... Hierzu mussen wir uns kurz die Zaehler-ID merken und
                                ' den dazugehoerigen Zaehler in Topal halten
                                TempCounterStore.Add(counterNode, tNode)


                        End Select

                    Next tNode
                End If
            End If

        Catch ex As Exception

            Throw

        End Try

    End Sub

    Private Sub AddOboTopalReference(ByVal topalId As String, ByVal node As Ixtelix.Obolus.Api.DesignNode)
        If oboTopalReference.ContainsKey(topalId) Then
            Throw New InvalidOperationException(String.Format("ID ""{0}"" aus Topal bereits vorhanden.", topalId))
        End If

        ' The value check scans every entry, so the cost of each registration grows with the size
        ' of the map.
        If oboTopalReference.ContainsValue(node) Then
            Throw New InvalidOperationException(String.Format("ID ""{0}"" in Kore bereits vorhanden.", node))
        End If

        oboTopalReference.Add(topalId, node)
    End Sub

    Private Function GetOboNode(topalId As String) As Ixtelix.Obolus.Api.DesignNode
        ' Unknown codes give Nothing; ImportCounterDefinition decides whether that is allowed.
        If Me.oboTopalReference.ContainsKey(topalId) Then Return Me.oboTopalReference.Item(topalId)
        Return Nothing
    End Function

    Private Sub ImportCounterDefinition(ByVal toCounter As COATreeView, ByVal oboCounter As Ixtelix.Obolus.Api.DesignNode)

        If toCounter Is Nothing Then
            Throw New ArgumentNullException("toCounter")
        End If

        ' The cast holds because counter nodes are created with DesignNodeTypes.Total.
        Dim oboTotal = CType(oboCounter.[Object], Ixtelix.Obolus.Api.Total)

        ' Every detail must name a code registered while the chart of accounts was imported,
        ' except an inactive account, which the tree walk skipped and which is left out here
        ' too. Cost center nodes are never registered, so a detail pointing at one throws and
        ' aborts the import.
        For Each detail As ICounterDetail In CType(toCounter, ICOATreeView).CounterDetails
            Dim node = GetOboNode(detail.COAItem.Code)

            If node IsNot Nothing Then
                ' State True adds the referenced node to the total and False subtracts it; both
                ' use TotalNormally.
                If detail.State Then
                    oboTotal.Definitions.Add(node, Ixtelix.Obolus.Api.Operator.Plus, TotalDefinitionType.TotalNormally)
                Else
                    oboTotal.Definitions.Add(node, Ixtelix.Obolus.Api.Operator.Minus, TotalDefinitionType.TotalNormally)

                End If
            ElseIf detail.COAItem.Account Is Nothing OrElse Not detail.COAItem.Account.IsInactiv Then
                Throw New InvalidOperationException(String.Format("Topal Konto mit dem Code ""{0}"" konnte in OBOLUS nicht gefunden werden.", detail.COAItem.Code))
            End If

        Next

        ' The definitions of each counter are saved right after it is filled, one save per
        ' counter.
        oboTotal.Definitions.Save(False)

    End Sub

    ''' <summary>
    ''' Adds the Topal cost centers to the design. Methods are left out, projects go flat under the
    ''' KTR node, and all other cost centers go into a tree under the KST node. These nodes are not
    ''' registered in oboTopalReference.
    ''' </summary>
    Private Sub ImportCostCenterTree(ByVal currentDesign As Ixtelix.Obolus.Api.Design)
        If currentDesign Is Nothing Then
            Throw New ArgumentNullException("currentDesign")
        End If


        Dim KTR As Ixtelix.Obolus.Api.DesignNode = Nothing
        Dim KST As Ixtelix.Obolus.Api.DesignNode = Nothing

        Try
            'Zunächst Datensätze bilden
            Dim ccList As New List(Of CostCenterImport)
            Dim cpList As New List(Of CostCenterImport)

            Me.status.Maximum = topalManager.CostCenters.Count
            Me.status.Value = 0
            Me.status.InfoText = "Kostenstellen/Träger laden..."
            For Each itm As CostCenter In topalManager.CostCenters

                Me.status.Value += 1
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True

                ' Entries flagged as methods are excluded from both lists.
                If (Not itm.IsMethod) Then
                    If (Not itm.IsProject) Then
                        ccList.Add(New CostCenterImport(itm))
                    Else
                        cpList.Add(New CostCenterImport(itm))
                    End If
                End If
            Next

            Me.status.Maximum = ccList.Count
            Me.status.Value = 0
            Me.status.InfoText = "Temporären Kostenstellen-Baum erstellen..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True
            ' Numbers the tree starting from the chain whose first entry has ParentId 0 in group
            ' 0, at level 1 and order 0.
            Me.CreateCostCenterTree(ccList, 0, 0, 1, 0)

            KTR = currentDesign.FindNodeById("KTR")
            KST = currentDesign.FindNodeById("KST")

            Me.status.Maximum = ccList.Count
            Me.status.Value = 0
            Me.status.InfoText = "Temporären Kostenstellen-Baum importieren..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.UseWaitCursor = True
            ' Level 0 and group 0 make AddCostCentersToDesign pick the level-1 entries of group 0
            ' that CreateCostCenterTree numbered.
            Me.AddCostCentersToDesign(currentDesign, ccList, KST, 0, 0)

            Me.status.Maximum = cpList.Count
            Me.status.Value = 0
            Me.status.InfoText = "Kostenträger importieren..."
            ' Every project gets an Account node with subtype ProfitCenter, whether or not it is
            ' inactive.
            For i As Int32 = 0 To cpList.Count - 1
                Me.status.Value += 1
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True
                Dim cp As CostCenterImport = cpList(i)
                Ixtelix.Obolus.Api.Design.CreateNode(currentDesign, cp.CostCenter.Code, cp.CostCenter.Name, KTR, Ixtelix.Obolus.Api.DesignNodeTypes.Account, Ixtelix.Obolus.Api.DesignNodeSubTypes.ProfitCenter)
            Next
            ' Saves the cost-center nodes before the chart-of-accounts walk starts adding more.
            currentDesign.Nodes.Save(False)

        Catch ex As System.Exception

            Throw
        End Try

    End Sub


    Private Sub AddCostCentersToDesign(ByVal oboDesign As Ixtelix.Obolus.Api.Design, ByVal ccList As List(Of CostCenterImport), ByVal parNode As Ixtelix.Obolus.Api.DesignNode, _
                                       ByVal level As Int32, _
                                       ByVal grpId As Int32)
        If oboDesign Is Nothing Then
            Throw New ArgumentNullException("design")
        End If


        ' Picks the entries one level below within group grpId, ordered by the Order values set by
        ' CreateCostCenterTree.
        Dim childLevel As Int32 = level + 1
        Dim items = From p In ccList
                     Where p.Level = childLevel And Not p.IsGroup And p.GroupId = grpId
                     Order By p.Order

        Dim itemsGrp = From p In ccList
                      Where p.Level = childLevel And p.IsGroup And p.GroupId = grpId
                      Order By p.Order

        ' When groups and plain cost centers share a level, the plain ones go under an extra
        ' Group node named after the first group plus "-1". Example: first group "200" gives
        ' "200-1". Groups get their node even when inactive; inactive plain cost centers get
        ' none.
        If itemsGrp.Count > 0 Then
            If items.Count > 0 Then
                Dim firstG As CostCenterImport = itemsGrp.First()
                Dim nodeParent As Ixtelix.Obolus.Api.DesignNode = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, firstG.CostCenter.Code & "-1", firstG.CostCenter.Name & "-1", parNode, Ixtelix.Obolus.Api.DesignNodeTypes.Group, Ixtelix.Obolus.Api.DesignNodeSubTypes.CostCenter)
                For Each itm As CostCenterImport In items
                    Me.status.Value += 1
                    System.Windows.Forms.Application.DoEvents()
                    System.Windows.Forms.Application.UseWaitCursor = True

                    If Not itm.CostCenter.IsInactive Then
                        Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, itm.CostCenter.Code, itm.CostCenter.Name, nodeParent, Ixtelix.Obolus.Api.DesignNodeTypes.Account, Ixtelix.Obolus.Api.DesignNodeSubTypes.CostCenter)
                    End If
                Next
            End If


            For Each itm As CostCenterImport In itemsGrp
                Me.status.Value += 1
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True
                Dim nodeParent As Ixtelix.Obolus.Api.DesignNode = Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, itm.CostCenter.Code, itm.CostCenter.Name, parNode, Ixtelix.Obolus.Api.DesignNodeTypes.Group, Ixtelix.Obolus.Api.DesignNodeSubTypes.CostCenter)
                ' Recurses with the group's row ID, the same value CreateCostCenterTree stored as
                ' GroupId for the group's members.
                AddCostCentersToDesign(oboDesign, ccList, nodeParent, level + 1, CType(itm.CostCenter, TzDataRow).ID)
            Next

        ElseIf items.Count > 0 Then
            For Each itm As CostCenterImport In items
                Me.status.Value += 1
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.UseWaitCursor = True

                If Not itm.CostCenter.IsInactive Then
                    Ixtelix.Obolus.Api.Design.CreateNode(oboDesign, itm.CostCenter.Code, itm.CostCenter.Name, parNode, Ixtelix.Obolus.Api.DesignNodeTypes.Account, Ixtelix.Obolus.Api.DesignNodeSubTypes.CostCenter)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Walks one chain of cost centers: the entry with ParentId parId in group grpId follows parId.
    ''' Each entry found gets Level and Order, its group members are numbered one level deeper, then
    ''' the chain continues from it. Example: A then B at root, C inside group A gives A Order 1, C
    ''' Order 2 at level 2, and B Order 2 at level 1.
    ''' </summary>
    Private Sub CreateCostCenterTree(ByRef ccList As List(Of CostCenterImport), ByVal parId As Int32, ByVal grpId As Int32, ByVal level As Int32, ByVal order As Int32)
        If ccList Is Nothing Then
            Throw New ArgumentNullException("ccList")
        End If

        ' Progress advances on every call, including the final call of each chain that finds
        ' nothing.
        Me.status.Value += 1
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.UseWaitCursor = True

        Dim cc As CostCenterImport = Me.FindCostCenter(ccList, parId, grpId)
        Dim subOrder As Int32 = order + 1

        If cc IsNot Nothing Then
            cc.Order = subOrder
            cc.Level = level

            If cc.IsGroup Then
                ' Group members form their own chain that starts with ParentId 0, in the group's
                ' ID, one level deeper.
                Me.CreateCostCenterTree(ccList, 0, CType(cc.CostCenter, TzDataRow).ID, level + 1, subOrder)
            End If
            ' Continues with the next entry, whose ParentId is this entry's ID; each further entry
            ' adds one level of recursion.
            Me.CreateCostCenterTree(ccList, CType(cc.CostCenter, TzDataRow).ID, grpId, level, subOrder)
        End If
    End Sub


    ''' <summary>
    ''' Returns the first entry whose ParentId and GroupId both match, or Nothing; a negative parId
    ''' always gives Nothing.
    ''' </summary>
    Private Shared Function FindCostCenter(ByVal ccList As List(Of CostCenterImport), ByVal parId As Int32, ByVal grpId As Int32) As CostCenterImport
        If ccList Is Nothing Then
            Throw New ArgumentNullException("ccList")
        End If


        If parId < 0 Then Return Nothing

        For Each itm As CostCenterImport In ccList
            If itm.ParentId = parId And itm.GroupId = grpId Then Return itm
        Next

        Return Nothing

    End Function


    ''' <summary>
    ''' Opens a fresh Topal session and selects the client, then the fiscal year; GetYear depends on
    ''' that order. Returns False only when Login returns False and rethrows anything else.
    ''' </summary>
    Private Function SetObjects() As Boolean
        Dim result As Boolean = True

        Try
            If topalManager IsNot Nothing Then
                ' Any session left over from an earlier call is closed before logging in again.
                Me.Logout()
            End If


            result = Me.Login(Me.IP, Me.UserName, Me.Password)

            If Not result Then
                Return result
            End If


            ' GetClient or GetYear may return Nothing for an unknown ID; the result is passed on
            ' as is.
            topalManager.SetGlobalClient(GetClient(Me.FromClient))
            topalManager.SetGlobalFiscalYear(GetYear(Me.FromBusinessYear))

            result = True

        Catch ex As System.Exception
            result = False
            Throw

        Finally

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Tries to log in up to three times, logging out between attempts. After the third failure the
    ''' last Topal message is shown in a message box and False is returned. Blank address or user
    ''' name throws ArgumentException instead.
    ''' </summary>
    Private Function Login(ip As String, username As String, password As String) As Boolean
        If ip Is Nothing OrElse String.IsNullOrWhiteSpace(ip) Then
            Throw New ArgumentException("Es wurde keine IP oder Servername angegeben.", "ip")
        End If

        If username Is Nothing OrElse String.IsNullOrWhiteSpace(username) Then
            Throw New ArgumentException("Es wurde kein Benutzername angegeben.", "username")
        End If

        If topalManager Is Nothing Then
            topalManager = New TopalServerAPI.Manager
        End If
        Dim result = False
        Dim errorMessage As String = ""
        Dim tryCount As Int32 = 0

        Try

            result = topalManager.Login(ip, username, password, errorMessage)
            ' tryCount reaches 3 after the third failed attempt, and only then does the check in
            ' the loop throw.
            tryCount = tryCount + 1

            While Not result
                If (tryCount > 2) Then

                    Throw New InvalidOperationException(errorMessage)
                End If
                topalManager.Logout()
                result = topalManager.Login(ip, username, password, errorMessage)
                tryCount = tryCount + 1
            End While

        Catch ex As InvalidOperationException
            ' Catches both the exception thrown after three failures and any
            ' InvalidOperationException raised by the Topal login itself; the box is modal and
            ' blocks the import until it is closed.
            MessageBox.Show(ex.Message, "Login failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Catch ex As System.Exception
            Throw

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Can be called any number of times; once topalManager is Nothing, the next Login creates a
    ''' new manager.
    ''' </summary>
    Private Sub Logout()
        If topalManager IsNot Nothing Then
            topalManager.Logout()
            topalManager.Dispose()
            topalManager = Nothing
        End If
    End Sub

#End Region

#Region "IDisposable Support"

    ''' <summary>
    ''' Set after the first Dispose so that cleanup runs only once.
    ''' </summary>
    Private disposedValue As Boolean ' EreIgnisse redundanter Aufrufe erkennen

    ' Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' The session and the status window are released only when called from Dispose().
            If disposing Then
                Me.Logout()

                If Me.status IsNot Nothing Then
                    Me.status.Dispose()
                    Me.status = Nothing
                End If

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements ITopalImport.Dispose, IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
        ' Tells the garbage collector that no finalization is needed after explicit disposal.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class

#End Region
