' Imports bookings or accounts from XML exports into the application's data tables on a background
' task, while a Windows Forms progress display follows along. A form first calls
' AddComponentsBooking or AddComponentsAccount. These load the XML node lists, reset Counter,
' store the controls and set the progress bar maximum. StartBooking or StartAccount then builds a
' Progress(Of Integer) bound to the matching report method and awaits the worker on the thread
' pool. The worker parses nodes into import objects, reports Counter after each item and saves the
' data table whenever Counter hits a multiple of batchSize, which AdjustBatchSize shrinks near the
' end, and LastTask then stops the timer, sets CloseWin and writes the closing log lines.
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Threading.CancellationToken
Imports System.IO
Imports System.Xml
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Data
Imports System.ComponentModel
''' <summary>
''' Counter, batchSize, the node lists and the control references are instance fields shared by the
''' setup method, the worker task and the progress callback, so two runs on one instance must not
''' overlap.
''' </summary>
Public Class ReadXml
    Private aplication As Ixtelix.Obolus.Api.Application

    ''' <summary>
    ''' Created anew by each Start method; its callback runs on the synchronization context captured
    ''' at construction, which lets the report methods touch controls while the worker runs
    ''' elsewhere.
    ''' </summary>
    Dim myProgress As Progress(Of Integer)
    ''' <summary>
    ''' These totals serve as the progress bar maximum, as the denominator of the percent label and
    ''' as the base from which AdjustBatchSize measures the items still to come.
    ''' </summary>
    Dim MaxBooking As Integer = 0
    Dim MaxAccount As Integer = 0
    ''' <summary>
    ''' Items processed so far in the current run; only the AddComponents methods reset it, so a
    ''' second Start without a new setup keeps counting from the old value.
    ''' </summary>
    Dim Counter As Integer = 0
    Dim batchSize As Integer

    Dim xmlNodeListBooking As System.Xml.XmlNodeList
    ''' <summary>
    ''' Stays Nothing when the matching path was empty; the account worker then skips that list.
    ''' </summary>
    Dim xmlNodeListAccountKart As XmlNodeList = Nothing
    Dim xmlNodeListAccountKst As System.Xml.XmlNodeList = Nothing

    ''' <summary>
    ''' Controls handed in by the form; only the report methods and LastTask write to them.
    ''' </summary>
    Dim myProgressBarXml As ProgressBar
    Dim myLbStepBooking As Label
    Dim myLbProgress As Label
    Dim myLbTime As Label
    Dim myTimerXmlImport As System.Windows.Forms.Timer
    Dim myCkUpdateNames As CheckBox

    Dim myFormAccountXmlImport As FormAccountXmlImport
    Dim myFormBookingXmlImport As FormBookingXmlImport

    Dim pathLogFile As String

    Public Sub New(aplication As Ixtelix.Obolus.Api.Application)

        Me.aplication = aplication
        counter = 0
        ' Starting batch size; each import run sets it to 25 and AdjustBatchSize lowers it near the
        ' end.
        batchSize = 10
    End Sub
    ''' <summary>
    ''' Shared, so every instance sees the same flag; LastTask sets it to True when a run ends,
    ''' whatever the outcome.
    ''' </summary>
    Friend Shared closeWinValue As Boolean
    Public Shared Property CloseWin() As Boolean
        Get
            Return closeWinValue
        End Get
        Set(ByVal Val As Boolean)
            closeWinValue = Val
        End Set
    End Property

#Region "Import Booking"
    ''' <summary>
    ''' Must run before StartBooking: it resets Counter, loads every Entry element into
    ''' xmlNodeListBooking and sizes the progress bar to their count, which is also the number of
    ''' progress reports a full run makes.
    ''' </summary>
    Public Sub AddComponentsBooking(formBookingXmlImport As FormBookingXmlImport, path As String, pathLogFile As String, progressBarXml As ProgressBar, lbStepBooking As Label, lbProgress As Label, timerXmlImport As System.Windows.Forms.Timer, lbTime As Label)
        ' pathLogFile is stored first so that a failure inside XmlFileToNodeListBooking is logged
        ' to this run's file.
        Me.pathLogFile = pathLogFile
        Me.Counter = 0
        Me.xmlNodeListBooking = XmlFileToNodeListBooking(path)
        Me.MaxBooking = Me.xmlNodeListBooking.Count
        Me.myProgressBarXml = progressBarXml
        Me.myLbStepBooking = lbStepBooking
        Me.myLbProgress = lbProgress
        Me.myTimerXmlImport = timerXmlImport
        Me.myLbTime = lbTime
        Me.myFormBookingXmlImport = formBookingXmlImport

        SetProgressBarMaximum(myProgressBarXml, MaxBooking)
        SetProgressBarValue(myProgressBarXml, 0)
    End Sub

    Dim _taskResult As ImportTaskResult

    ''' <summary>
    ''' Filled by the Start methods once the worker finishes; Nothing before the first completed
    ''' run.
    ''' </summary>
    Public ReadOnly Property TaskResult() As ImportTaskResult
        Get
            Return _taskResult
        End Get
    End Property
    ''' <summary>
    ''' Loads the whole file into memory and returns every Entry element at any depth, in document
    ''' order; on a read or parse error it logs, shows the message and returns Nothing.
    ''' </summary>
    Public Function XmlFileToNodeListBooking(xmlPath As String) As XmlNodeList
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            Using xmlFS As FileStream = New FileStream(xmlPath, FileMode.Open, FileAccess.Read)
                xmlDoc.Load(xmlFS)
            End Using
            Return xmlDoc.GetElementsByTagName("Entry")
        Catch ex As Exception
            AddLogCatch(Me.pathLogFile, "XmlFileToNodeListBooking", ex, Me.GetType.Name)
            MessageError(ex.Message)
            Return Nothing
        End Try
    End Function
#End Region
#Region "Import Account"
    ''' <summary>
    ''' Either path may be empty; the matching list then stays Nothing and adds nothing to
    ''' MaxAccount. For example, 40 AccountElement and 12 CostCentreElement nodes give a progress
    ''' maximum of 52.
    ''' </summary>
    Public Sub AddComponentsAccount(formAccountXmlImport As FormAccountXmlImport, pathKart As String, pathKst As String, pathLog As String, progressBarXml As ProgressBar, lbStepBooking As Label, lbProgress As Label, timerXmlImport As System.Windows.Forms.Timer, ckUpdateNames As CheckBox, lbTimeAccount As Label)
        Me.Counter = 0
        Me.MaxAccount = 0
        Me.xmlNodeListAccountKart = Nothing
        Me.xmlNodeListAccountKst = Nothing
        Me.pathLogFile = pathLog

        If Not String.IsNullOrEmpty(pathKart) Then
            Dim doc As XmlDocument = Me.XmlDocumentAccountKart(pathKart)
            ' RemoveAll strips the first three Transaction elements of their children and
            ' attributes before the element list is taken, so AccountElement nodes inside them are
            ' not collected. The file needs at least three Transaction elements, because Item
            ' returns Nothing past the end of the list.
            doc.GetElementsByTagName("Transaction").Item(0).RemoveAll()
            doc.GetElementsByTagName("Transaction").Item(1).RemoveAll()
            doc.GetElementsByTagName("Transaction").Item(2).RemoveAll()

            Me.xmlNodeListAccountKart = doc.GetElementsByTagName("AccountElement")
        End If

        If Not String.IsNullOrEmpty(pathKst) Then
            Dim doc As XmlDocument = Me.XmlDocumentAccountKst(pathKst)
            ' Same trimming as for the Kart file, applied to the Kst document before the
            ' CostCentreElement list is taken.
            doc.GetElementsByTagName("Transaction").Item(0).RemoveAll()
            doc.GetElementsByTagName("Transaction").Item(1).RemoveAll()
            doc.GetElementsByTagName("Transaction").Item(2).RemoveAll()

            Me.xmlNodeListAccountKst = doc.GetElementsByTagName("CostCentreElement")
        End If

        If Not Me.xmlNodeListAccountKart Is Nothing Then
            Me.MaxAccount += Me.xmlNodeListAccountKart.Count
        End If
        If Not Me.xmlNodeListAccountKst Is Nothing Then
            Me.MaxAccount += Me.xmlNodeListAccountKst.Count
        End If
        Me.myProgressBarXml = progressBarXml
        Me.myLbStepBooking = lbStepBooking
        Me.myLbProgress = lbProgress
        Me.myTimerXmlImport = timerXmlImport
        Me.myCkUpdateNames = ckUpdateNames
        Me.myLbTime = lbTimeAccount

        Me.myFormAccountXmlImport = formAccountXmlImport


        SetProgressBarMaximum(myProgressBarXml, MaxAccount)
        SetProgressBarValue(myProgressBarXml, 0)
    End Sub
    ''' <summary>
    ''' Unlike XmlFileToNodeListBooking, a load error here is only shown to the user and not written
    ''' to the log; the caller receives Nothing.
    ''' </summary>
    Public Function XmlDocumentAccountKart(pathKart As String) As XmlDocument
        Try
            Dim xmlDocument As XmlDocument = New XmlDocument()
            Using xmlFS As FileStream = New FileStream(pathKart, FileMode.Open, FileAccess.Read)
                xmlDocument.Load(xmlFS)
            End Using

            Return xmlDocument
        Catch ex As Exception
            MessageError(ex.Message)
            Return Nothing
        End Try
    End Function
    Public Function XmlDocumentAccountKst(pathKst As String) As XmlDocument
        Try
            Dim xmlDocument As XmlDocument = New XmlDocument()
            Using xmlFS As FileStream = New FileStream(pathKst, FileMode.Open, FileAccess.Read)
                xmlDocument.Load(xmlFS)
            End Using

            Return xmlDocument
        Catch ex As Exception
            MessageError(ex.Message)
            Return Nothing
        End Try
    End Function
#End Region

    ''---------------------------------------------------------------Import Booking
    Private Function LongRunningMethodAsyncImportBooking(ByVal ct As CancellationTokenSource, myProgress As IProgress(Of Integer)) As Task(Of ImportTaskResult)
        ' Task.Run moves the parse-and-save loop off the calling thread; progress still reaches
        ' the controls through myProgress.
        Return System.Threading.Tasks.Task.Run(Function() LongRunningMethodImportBooking(ct, myProgress))
    End Function

    ''' <summary>
    ''' Walks every Entry and turns its CollectiveInformation and SingleInformation children into
    ''' BookingImport objects, each tagged with a 1-based IdTransaction shared by all bookings of
    ''' that entry. The buffer is flushed to aplication.Bookings at batch boundaries. cont,
    ''' contImportBooking and contIdAccountNotExist count the bookings checked, added and rejected,
    ''' and they feed both the log summary and the returned result.
    ''' </summary>
    Private Function LongRunningMethodImportBooking(ByVal ct As CancellationTokenSource, myProgress As IProgress(Of Integer)) As ImportTaskResult
        Dim importResult As New ImportTaskResult
        Dim listImportBooking As New List(Of BookingImport)
        Dim idTransaction As Integer = 0
        batchSize = 25
        Dim cont = 0
        Dim contIdAccountNotExist = 0
        Dim contImportBooking = 0
        ' These hold the creation date and modification user of the latest CollectiveInformation.
        ' They are not reset per entry, so a SingleInformation in an entry without them inherits
        ' the values from an earlier entry.
        Dim creationDateTemp As String = ""
        Dim lastChangedUserNameTemp As String = ""
        importResult.StartTime = DateTime.Now

        For Each node As XmlNode In xmlNodeListBooking
            ' Incremented before the cancellation check, so IdTransaction matches the entry's
            ' position in the file.
            idTransaction += 1
            ' Cancellation is checked once per entry; after the exit no save follows the loop, so
            ' bookings collected since the last batch are not written.
            If ct.IsCancellationRequested Then
                Exit For
            End If
            For Each child As XmlNode In node.ChildNodes
                Select Case child.Name
                    Case "CollectiveInformation"
                        Console.WriteLine("***************************************CollectiveInformation")
                        Dim booking As New BookingImport
                        For Each child1 As XmlNode In child
                            Dim innerText = child1.InnerText.Trim()
                            Select Case child1.Name
                                Case "DebitCredit"
                                    booking.BalanceType = innerText
                                    Console.WriteLine("DebitCredit - BalanceType: " & innerText)
                                Case "EntryDate"
                                    booking.DocumentDate = innerText
                                    Console.WriteLine("EntryDate - DocumentDate: " & innerText)
                                Case "AmountData"
                                    ' The total comes from the second child node of AmountData,
                                    ' not the first.
                                    Dim xmlNodeTotal As XmlNode = child1.ChildNodes.Item(1)
                                    booking.Total = xmlNodeTotal.InnerText
                                    Console.WriteLine("Amount - Total: " & xmlNodeTotal.InnerText)
                                Case "Account"
                                    booking.CostTypeId = innerText
                                    Console.WriteLine("Account - CostTypeId: " & innerText)
                                Case "BookingLevel1"
                                    booking.CostCenterId = innerText
                                    Console.WriteLine("BookingLevel1 - CostCenterId: " & innerText)
                                Case "Text1"
                                    booking.Text1 = innerText
                                    Console.WriteLine("Text1 - BookingText: " & innerText)
                                Case "Text2"
                                    booking.Text2 = innerText
                                    Console.WriteLine("Text2 - BookingText: " & innerText)
                                Case "DocumentNumber"
                                    booking.DocumentNumber = innerText
                                    Console.WriteLine("DocumentNumber - DocumentNumber: " & innerText)
                                Case "CreationDate"
                                    booking.CreationDate = innerText
                                    creationDateTemp = innerText
                                    Console.WriteLine("CreationDate - CreationDate: " & innerText)
                                Case "ModificationUser"
                                    booking.LastChangedUserName = innerText
                                    lastChangedUserNameTemp = innerText
                                    Console.WriteLine("ModificationUser - LastChangedUserName: " & innerText)
                            End Select
                        Next
                        ' CI and SI only mark which XML section a booking came from; both kinds
                        ' are checked and written the same way later.
                        booking.TypeBookingImport = "CI"
                        booking.IdTransaction = idTransaction
                        listImportBooking.Add(booking)
                    Case "SingleInformation"
                        Console.WriteLine("***************************************SingleInformation")
                        Dim bookingSi As New BookingImport
                        For Each child1 As XmlNode In child
                            Dim innerText = child1.InnerText.Trim()
                            Select Case child1.Name
                                Case "DebitCredit"
                                    bookingSi.BalanceType = innerText
                                    Console.WriteLine("DebitCredit - BalanceType: " & innerText)
                                Case "EntryDate"
                                    bookingSi.DocumentDate = innerText
                                    Console.WriteLine("EntryDate - DocumentDate: " & innerText)
                                Case "AmountData"
                                    Dim xmlNodeTotal As XmlNode = child1.ChildNodes.Item(1)
                                    bookingSi.Total = xmlNodeTotal.InnerText
                                    Console.WriteLine("Amount - Total: " & xmlNodeTotal.InnerText)
                                Case "Account"
                                    bookingSi.CostTypeId = innerText
                                    Console.WriteLine("Account - CostTypeId: " & innerText)
                                Case "BookingLevel1"
                                    bookingSi.CostCenterId = innerText
                                    Console.WriteLine("BookingLevel1 - CostCenterId: " & innerText)
                                Case "Text1"
                                    bookingSi.Text1 = innerText
                                    Console.WriteLine("Text1 - BookingText: " & innerText)
                                Case "Text2"
                                    bookingSi.Text2 = innerText
                                    Console.WriteLine("Text2 - BookingText: " & innerText)
                                Case "DocumentNumber"
                                    bookingSi.DocumentNumber = innerText
                                    Console.WriteLine("DocumentNumber - DocumentNumber: " & innerText)
                            End Select
                        Next
                        bookingSi.TypeBookingImport = "SI"
                        bookingSi.IdTransaction = idTransaction
                        ' A SingleInformation carries no creation date or user of its own, so it
                        ' takes the values kept from the last CollectiveInformation read, for
                        ' example one earlier in the same entry.
                        bookingSi.CreationDate = creationDateTemp
                        bookingSi.LastChangedUserName = lastChangedUserNameTemp
                        listImportBooking.Add(bookingSi)
                End Select
            Next

            If Not myProgress Is Nothing Then
                Counter += 1
                ' AdjustBatchSize runs before the modulo test, so a smaller size already applies
                ' to this item. With 103 entries, saves happen at 25, 50 and 75. At 79 the residue
                ' of 24 drops the size to 10, giving saves at 80 and 90. At 94 the residue of 9
                ' drops it to 1, so every later entry saves, including the last.
                Me.AdjustBatchSize(Me.MaxBooking - Me.Counter)
                myProgress.Report(Me.Counter)

                ' Bookings are collected per Entry and are only checked and saved when Counter
                ' reaches a multiple of batchSize. One batch therefore covers that many
                ' entries, not that many bookings. Saving happens only inside this progress block,
                ' so a call without a progress reporter buffers bookings but never writes them.
                If (Me.Counter Mod Me.batchSize = 0) Then
                    Dim bookings = aplication.Bookings   ' get data object (bookings)
                    ' bookings is Ixtelix.Data.DataTableObject(Of Booking)
                    ' may save single Booking, but for copying large amount of bookings, always use bookings.Save()
                    For Each bookingImport As BookingImport In listImportBooking

                        cont = cont + 1
                        ' A booking whose CostTypeId is not an expense or revenue cost type
                        ' account is not added, only logged, but it still counts in cont.
                        If Me.ValidationBooking(bookingImport.CostTypeId) Then
                            contImportBooking = contImportBooking + 1
                            Console.WriteLine("****************************************************************************************************************Si")
                            ' The new row is filled from the import object; CSng and CType convert
                            ' the text values using the current culture.
                            Dim booking As Booking = bookings.AddNew
                            booking.Type = BookingTypes.Fibu
                            booking.DocumentNumber = Utils.CastDocumentNumber(bookingImport.DocumentNumber)
                            booking.DocumentNrAsStr = Utils.CastDocumentNumber(bookingImport.DocumentNumber).ToString
                            booking.Total = CSng(bookingImport.Total)
                            booking.BalanceType = Utils.CastBalanceTypes(bookingImport.BalanceType)
                            booking.DocumentDate = bookingImport.DocumentDate
                            ' PeriodDate is day 1 of the document date's month and year, so every
                            ' document date within one month maps to the same period.
                            booking.PeriodDate = New DateTime(CType(bookingImport.DocumentDate, Date).Year, CType(bookingImport.DocumentDate, Date).Month, 1)
                            booking.CostTypeId = bookingImport.CostTypeId
                            booking.CostCenterId = bookingImport.CostCenterId
                            booking.CostProfitCenterId = bookingImport.CostCenterId
                            ' Text1 and Text2 are joined with one space; an empty Text2 leaves a
                            ' trailing space.
                            booking.Description = String.Format("{0} {1}", bookingImport.Text1, bookingImport.Text2)
                            booking.CreationDate = Utils.CastCreationDate(bookingImport.CreationDate)
                            booking.LastChangedUserName = bookingImport.LastChangedUserName
                            ' A booking with a blank cost centre, including whitespace only,
                            ' stays on its cost type; any other cost centre makes it a cost-centre
                            ' booking.
                            If String.IsNullOrWhiteSpace(bookingImport.CostCenterId) Then
                                booking.SubType = BookingSubTypes.CostType
                            Else
                                booking.SubType = BookingSubTypes.CostCenter
                            End If
                        Else
                            contIdAccountNotExist = contIdAccountNotExist + 1
                            Console.WriteLine("****************************************************************************************************************NO")
                            ' Each rejected booking is logged as a table row: running reject
                            ' number, entry number, cost type, cost centre and total.
                            AddTextToFile(pathLogFile, String.Format("| ({0}) | {1}             | {2}   | {3}            | {4} | Error: IdAccount Not Exist", contIdAccountNotExist, bookingImport.IdTransaction, bookingImport.CostTypeId, bookingImport.CostCenterId, bookingImport.Total))
                        End If

                    Next
                    ' The buffer is cleared before saving, so the next batch handles only bookings
                    ' read after this point.
                    listImportBooking.Clear()

                    If Not bookings Is Nothing Then
                        bookings.Save(False)
                    End If
                End If
            End If
        Next
        ' The node list is released after the run; another booking import on this instance needs
        ' AddComponentsBooking first.
        xmlNodeListBooking = Nothing

        AddTextToFile(pathLogFile, "=====================================================")
        AddTextToFile(pathLogFile, String.Format("Bookings Total: {0}", cont))
        AddTextToFile(pathLogFile, String.Format("Bookings Inserted: {0}", contImportBooking))
        AddTextToFile(pathLogFile, String.Format("Bookings failed: {0}", contIdAccountNotExist))

        ' The result texts are German; Title counts every booking checked, which is always the sum
        ' of the inserted and failed counts.
        importResult.Title = String.Format("Gelesene Buchungen: {0}", cont)
        importResult.SuccessfullyText = String.Format("{0} übernommen", contImportBooking)
        importResult.NotImportedText = String.Format("{0} nicht übernommen", contIdAccountNotExist)
        importResult.EndTime = DateTime.Now
        Return importResult
    End Function

    ''' <summary>
    ''' Runs once for each reported Counter, on the context that created myProgress. The percent is
    ''' computed as a Double after the integer multiply. For 37 of 120 entries, FormatNumber yields
    ''' 30.83 with the current culture's separator, and since that value is already a String, the
    ''' {0:0} specifier does not round it.
    ''' </summary>
    Private Sub ReportProgressBooking(stepNumber As Integer)
        SetLabelValue(Me.myLbStepBooking, String.Format("Buchung ({0}/{1})", stepNumber, Me.MaxBooking))
        SetProgressBarValue(myProgressBarXml, stepNumber)
        SetProgressBarMaximum(myProgressBarXml, Me.MaxBooking)
        Dim percentText As String = FormatNumber((CDbl(stepNumber * 100) / Me.MaxBooking), 2)
        SetLabelValue(Me.myLbProgress, String.Format("{0:0} %", percentText))
        ChangeLabelColor(Me.myLbProgress, percentText)
        SetWaitCursor()
    End Sub
    ''---------------------------------------------------------------Import Account
    Private Function LongRunningMethodAsyncImportAccount(ByVal ct As CancellationTokenSource, myProgress As IProgress(Of Integer)) As Task(Of ImportTaskResult)
        Return System.Threading.Tasks.Task.Run(Function() LongRunningMethodImportAccount(ct, myProgress))
    End Function

    ''' <summary>
    ''' Works in two phases. First every Kart and Kst node is parsed into listImportAccount, with
    ''' cancellation checked per node. Then the list is written to aplication.Accounts without any
    ''' further cancellation check.
    ''' </summary>
    Private Function LongRunningMethodImportAccount(ByVal ct As CancellationTokenSource, myProgress As IProgress(Of Integer)) As ImportTaskResult

        Dim importResult As New ImportTaskResult
        Dim contImportAccount As Integer = 0
        importResult.StartTime = DateTime.Now
        Dim listImportAccount As New List(Of AccountImport)

        'Kart
        Dim updateOnlyNames As Boolean = myCkUpdateNames.Checked
        If Not Me.xmlNodeListAccountKart Is Nothing Then
            For Each node As XmlNode In Me.xmlNodeListAccountKart
                If ct.IsCancellationRequested Then
                    Exit For
                End If
                Dim account As New AccountImport
                For Each child As XmlNode In node.ChildNodes
                    Dim innerText = child.InnerText.Trim()
                    Select Case child.Name
                        Case "Identification"
                            account.Id = innerText
                            Console.WriteLine("Identification - Id: " & innerText)
                        Case "Name"
                            account.Name = innerText
                            Console.WriteLine("Name - Name: " & innerText)
                        Case "Text1"
                            account.Text1 = innerText
                            Console.WriteLine("Text1 - BookingText: " & innerText)
                        Case "Text2"
                            account.Text2 = innerText
                            Console.WriteLine("Text2 - BookingText: " & innerText)
                        Case "ClassificationArea"
                            account.ClassificationArea = innerText
                            Console.WriteLine("ClassificationArea -> AccountSubTypes: " & innerText)
                    End Select

                Next
                ' Kart accounts keep the ClassificationArea from the XML, which later decides
                ' whether they are created and with which sub type.
                account.TypeAccountImport = "KART"
                listImportAccount.Add(account)
            Next
        End If

        'Kst
        If Not Me.xmlNodeListAccountKst Is Nothing Then
            For Each node As XmlNode In Me.xmlNodeListAccountKst

                If ct.IsCancellationRequested Then
                    Exit For
                End If
                Dim account As New AccountImport
                For Each child As XmlNode In node.ChildNodes
                    Dim innerText = child.InnerText.Trim()
                    Select Case child.Name
                        Case "Identification"
                            account.Id = innerText
                            Console.WriteLine("Identification -> Id: " & innerText)
                        Case "Name"
                            account.Name = innerText
                            Console.WriteLine("Name -> Name: " & innerText)
                        Case "Text1"
                            account.Text1 = innerText
                            Console.WriteLine("Text1 -> Description: " & innerText)
                        Case "Text2"
                            account.Text2 = innerText
                            Console.WriteLine("Text2 -> Description: " & innerText)
                        Case "CostCentreType"
                            account.CostCentreType = innerText
                            Console.WriteLine("CostCentreType -> CostCentreType: " & innerText)
                    End Select
                Next
                ' Every Kst entry gets the area KST, which always passes the filter in the write
                ' loop.
                account.ClassificationArea = "KST"
                account.TypeAccountImport = "KST"
                listImportAccount.Add(account)

            Next
        End If

        Dim accounts = aplication.Accounts
        Me.batchSize = 25
        Dim contAccountNumber As Integer = 0
        For Each account As AccountImport In listImportAccount
            ' Only Kst entries and Kart entries in area C or D are created or updated. Others are
            ' skipped but still advance Counter and count as not imported. Example: 10 Kart
            ' entries (4 C, 2 D, 4 A) plus 5 Kst, none existing, give 11 imported and 4 not
            ' imported.
            If account.ClassificationArea.Equals("KST") OrElse account.ClassificationArea.Equals("C") OrElse account.ClassificationArea.Equals("D") Then
                contAccountNumber = contAccountNumber + 1
                ' An existing Id is either renamed in place and counted as imported, when the
                ' check box is set, or left alone and logged; its type and sub type are never
                ' changed here.
                If Not accounts.ItemById(account.Id) Is Nothing Then
                    If updateOnlyNames Then
                        Dim stockAccount As Account = accounts.ItemById(account.Id)
                        stockAccount.Name = account.Name
                        stockAccount.Description = String.Format("{0} {1}", account.Text1, account.Text2)
                        contImportAccount = contImportAccount + 1
                    Else
                        AddTextToFile(pathLogFile, String.Format("{0} -> Account exists, not imported", account.ToString))
                    End If
                Else
                    ' contImportAccount counts the new row at once, and the log line carries the
                    ' running number of accounts that passed the area filter.
                    Dim stockAccount As Account = accounts.AddNew
                    contImportAccount = contImportAccount + 1
                    AddTextToFile(pathLogFile, String.Format("({0}) | {1} | {2} | {3} |", contAccountNumber, account.Id, account.Name, account.TypeAccountImport))
                    Select Case account.TypeAccountImport
                        Case "KART"
                            stockAccount.Id = account.Id
                            stockAccount.Name = account.Name
                            stockAccount.Description = String.Format("{0} {1}", account.Text1, account.Text2)
                            stockAccount.Type = AccountTypes.CostType
                            stockAccount.TransferCode = TransferCodes.TaxCodeExport
                            Select Case account.ClassificationArea
                                Case "A"
                                Case "B"
                                Case "C"
                                    ' The expense and revenue cost types are the sub types ValidationBooking accepts,
                                    ' so only C and D cost types can receive bookings.
                                    stockAccount.SubType = AccountSubTypes.ExpenseCostType
                                Case "D"
                                    stockAccount.SubType = AccountSubTypes.RevenueCostType
                                Case "E"
                                Case Else
                            End Select
                        Case "KST"
                            stockAccount.Id = account.Id
                            stockAccount.Name = account.Name
                            stockAccount.Description = String.Format("{0} {1}", account.Text1, account.Text2)
                            stockAccount.TransferCode = TransferCodes.TaxCodeExport
                            ' CostCentreType "0" gives a primary cost centre, and "1" a profit centre
                            ' without sub type. Any other value keeps whatever Type and SubType
                            ' AddNew set.
                            If account.CostCentreType.Equals("0") Then
                                stockAccount.Type = AccountTypes.CostCenter
                                stockAccount.SubType = AccountSubTypes.PrimaryCostCenter
                            End If
                            If account.CostCentreType.Equals("1") Then
                                stockAccount.Type = AccountTypes.ProfitCenter
                                stockAccount.SubType = AccountSubTypes.None
                            End If
                    End Select
                End If
            End If
            ' When parsing ran to the end, the list holds MaxAccount entries. At the last one the
            ' residue is 0, batchSize becomes 1 and the final Save always runs.
            If Not myProgress Is Nothing Then
                Counter += 1
                Me.AdjustBatchSize(Me.MaxAccount - Me.Counter)
                myProgress.Report(Me.Counter)
                If (Me.Counter Mod Me.batchSize = 0) Then
                    'insert account
                    If Not accounts Is Nothing Then
                        accounts.Save(False)
                    End If
                End If
            End If
        Next

        importResult.Title = String.Format("Gelesene Konten: {0}", listImportAccount.Count)
        importResult.SuccessfullyText = String.Format("{0} übernommen", contImportAccount)
        ' Not imported is derived as the difference, so skipped areas and existing accounts left
        ' unchanged both land there.
        importResult.NotImportedText = String.Format("{0} nicht übernommen", listImportAccount.Count - contImportAccount)
        importResult.EndTime = DateTime.Now
        listImportAccount = New List(Of AccountImport)
        Return importResult
    End Function

    ''' <summary>
    ''' Works like ReportProgressBooking but for accounts, and it leaves the progress bar maximum as
    ''' AddComponentsAccount set it.
    ''' </summary>
    Private Sub ReportProgressAccount(stepNumber As Integer)
        SetLabelValue(Me.myLbStepBooking, String.Format("Konto ({0}/{1})", stepNumber, Me.MaxAccount))
        SetProgressBarValue(myProgressBarXml, stepNumber)
        Dim percentText As String = FormatNumber((CDbl(stepNumber * 100) / Me.MaxAccount), 2)
        SetLabelValue(Me.myLbProgress, String.Format("{0:0} %", percentText))
        ChangeLabelColor(Me.myLbProgress, percentText)
        SetWaitCursor()
    End Sub

    ''' <summary>
    ''' Runs on the caller's context after the worker finishes. A requested cancellation is reported
    ''' as an import error; otherwise success is reported, even when bookings or accounts were
    ''' rejected. The total time is whatever myLbTime shows at this point.
    ''' </summary>
    Private Sub LastTask(ByVal ct As CancellationTokenSource)
        Me.myTimerXmlImport.Enabled = False
        myTimerXmlImport.Stop()
        closeWin = True
        AddLog(pathLogFile, "Total Time", myLbTime.Text, Me.GetType.Name)
        If ct.IsCancellationRequested Then
            SetLabelValue(myLbStepBooking, "Fehler bei Datenimport!")
            MessageError("Fehler bei Datenimport!")
            AddTextToFile(pathLogFile, String.Format("Status: {0}", "Fehler bei Datenimport!"))
        Else
            SetLabelValue(myLbStepBooking, "Datenimport erfolgreich!")
            MessageInformation("Datenimport erfolgreich!")
            AddTextToFile(pathLogFile, String.Format("Status: {0}", "Datenimport erfolgreich!"))
        End If
        AddTextToFile(pathLogFile, String.Format("End Date {0}", GetDateTime()))
    End Sub

    ''' <summary>
    ''' Looks the account up again for every booking; an unknown Id, or any sub type other than
    ''' expense or revenue cost type, returns False.
    ''' </summary>
    Private Function ValidationBooking(idAccount As String) As Boolean
        Dim checkAccount = aplication.Accounts.ItemById(idAccount)
        If checkAccount Is Nothing Then
            Return False
        Else
            If checkAccount.SubType.Equals(AccountSubTypes.ExpenseCostType) OrElse checkAccount.SubType.Equals(AccountSubTypes.RevenueCostType) Then
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' Lowers batchSize only, and only once the remaining count falls below it: to 10 while 10 or
    ''' more items remain, otherwise to 1. The import methods reset it to 25 at the start of each
    ''' run.
    ''' </summary>
    Private Sub AdjustBatchSize(residue As Integer)
        If (residue < Me.batchSize) Then
            If (residue < 10) Then
                Me.batchSize = 1
            Else
                Me.batchSize = 10
            End If
        End If
    End Sub


    ''' <summary>
    ''' Must follow AddComponentsBooking. DeleteFibuRows runs on the calling thread before the
    ''' worker starts. The result is True when no cancellation was requested, whatever the number of
    ''' rejected bookings; the counts are in TaskResult.
    ''' </summary>
    Public Async Function StartBooking(ByVal ct As CancellationTokenSource) As Task(Of Boolean)
        Me.myProgress = New Progress(Of Integer)(AddressOf ReportProgressBooking)
        Me.aplication.Bookings.DeleteFibuRows()
        _taskResult = Await LongRunningMethodAsyncImportBooking(ct, myProgress)
        Utils.RemoveWaitCursor()
        Me.LastTask(ct)

        Return Not ct.IsCancellationRequested
    End Function

    ''' <summary>
    ''' Must follow AddComponentsAccount; unlike StartBooking, it deletes nothing before importing.
    ''' </summary>
    Public Async Function StartAccount(ByVal ct As CancellationTokenSource) As Task(Of Boolean)
        Me.myProgress = New Progress(Of Integer)(AddressOf ReportProgressAccount)

        _taskResult = Await LongRunningMethodAsyncImportAccount(ct, myProgress)
        Utils.RemoveWaitCursor()
        Me.LastTask(ct)

        Return Not ct.IsCancellationRequested
    End Function
End Class
