' Keeps one shared set of booking filter criteria and applies it to a bookings list shown in a
' WinForms grid. The criteria are set either from one text box at a time or from a whole Filter
' object, and are kept between calls. Each run narrows the source list step by step, selects the
' matching grid rows and scrolls to them. FilterByType splits the bookings by type flags into the
' distributed and non-distributed grids. Filters can be saved to and loaded from XML files, and
' deleting the selected rows re-runs the last Filter-object filter.
Imports Ixtelix.Obolus.Api

Friend NotInheritable Class FilterManager

#Region " Ctor / Instance "

    ''' <summary>
    ''' Created on the first read of Instance and reused after that, so every caller shares the same
    ''' criteria and grids.
    ''' </summary>
    Private Shared _instance As FilterManager

    ''' <summary>
    ''' Private so that Instance is the only way to get an object.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance As FilterManager
        Get
            If IsNothing(_instance) Then
                _instance = New FilterManager()
            End If
            Return _instance
        End Get
    End Property

#End Region
   
#Region " Properties "
    ''' <summary>
    ''' Type1 to Type3 are passed as the type flags by Filter(filter, doNotSelect). In that order
    ''' they select Fibu, Accrual and Import bookings.
    ''' </summary>
    Public Property Type1 As Boolean
    Public Property Type2 As Boolean
    Public Property Type3 As Boolean
    ''' <summary>
    ''' The grid whose rows are selected and scrolled. Both Filter overloads do nothing while it is
    ''' Nothing.
    ''' </summary>
    Public Property CurrentDgv As System.Windows.Forms.DataGridView
    Public Property DistributedBookingsDgv As System.Windows.Forms.DataGridView
    Public Property NonDistributedBookingsDgv As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Overwritten on every filter run. It starts as Bookings itself and is then replaced by a new,
    ''' narrower Bookings for each criterion that applies.
    ''' </summary>
    Public Property FilteredBookings As Bookings
    ''' <summary>
    ''' Plain list copy of the result. Only the Filter overload, and only when the filter has
    ''' parameters, sets it.
    ''' </summary>
    Public Property ResBookings As List(Of Booking)
    ''' <summary>
    ''' Source list that every filter run starts from. Its Manager is passed to every derived
    ''' Bookings.
    ''' </summary>
    Public Property Bookings As Bookings

#End Region

    ''' <summary>
    ''' Updates the one saved criterion that belongs to this text box, then reapplies all saved
    ''' criteria to Bookings and selects the matching rows in CurrentDgv. Criteria from earlier
    ''' calls stay in effect, so one call per box reproduces the whole filter.
    ''' </summary>
    Public Sub Filter(ByVal tb As System.Windows.Forms.TextBox)

        If CurrentDgv IsNot Nothing Then

            CurrentDgv.ClearSelection()
            FilteredBookings = Bookings

            Dim parsedDate As Date
            Dim iValue As Long
            Dim dValue As Double
            Dim formats() As String = {"d.MM.yyyy", "dd.MM.yyyy", "dd.M.yyyy", "d.M.yyyy"}

            ' The text box Name picks the criterion. An unknown name changes no criterion, but the
            ' filter is still reapplied.
            Select Case tb.Name
                Case "txtDocFrom"
                    If Long.TryParse(tb.Text, iValue) Then
                        ' Text that does not parse leaves the previous bound in place. Only text
                        ' that is empty once spaces are removed clears it, for example "  ".
                        Me.documentFrom = Long.Parse(tb.Text)
                    End If
                    If tb.Text.Replace(" ", "") = "" Then
                        Me.documentFrom = Nothing
                    End If
                Case "txtDocTo"
                    If Long.TryParse(tb.Text, iValue) Then
                        Me.documentTo = Long.Parse(tb.Text)
                    End If
                    If tb.Text.Replace(" ", "") = "" Then
                        Me.documentTo = Nothing
                    End If
                Case "txtDateFrom"
                    ' Day first, dot separated, four-digit year, with one or two digits for day
                    ' and month. Any other text keeps the previous date, and only exactly ""
                    ' clears it.
                    If Date.TryParseExact(tb.Text, formats, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsedDate) Then
                        Me.dateFrom = parsedDate
                    End If
                    If tb.Text = "" Then
                        Me.dateFrom = Nothing
                    End If
                Case "txtDateTo"
                    If Date.TryParseExact(tb.Text, formats, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsedDate) Then
                        Me.dateTo = parsedDate
                    End If
                    If tb.Text = "" Then
                        Me.dateTo = Nothing
                    End If
                Case "txtKarFrom"
                    Me.karFrom = tb.Text
                Case "txtKarTo"
                    Me.karTo = tb.Text
                Case "txtTotalFrom"
                    ' Spaces are stripped before parsing, so "1 250" becomes 1250. Clearing
                    ' happens only for exactly "", not for whitespace.
                    If Double.TryParse(tb.Text.Replace(" ", ""), dValue) Then
                        Me.totalFrom = Double.Parse(tb.Text.Replace(" ", ""))
                    End If
                    If tb.Text = "" Then
                        Me.totalFrom = Nothing
                    End If
                Case "txtTotalTo"
                    If Double.TryParse(tb.Text.Replace(" ", ""), dValue) Then
                        Me.totalTo = Double.Parse(tb.Text.Replace(" ", ""))
                    End If
                    If tb.Text = "" Then
                        Me.totalTo = Nothing
                    End If
                Case "txtDescription"
                    Me.description = tb.Text
                Case "txtIdFrom"
                    Me.idFrom = tb.Text
                Case "txtIdTo"
                    Me.idTo = tb.Text
                Case "txtKstFrom"
                    Me.kstFrom = tb.Text
                Case "txtKstTo"
                    Me.kstTo = tb.Text
            End Select

            ' 0 stands for "no bound". A Long set to Nothing becomes 0, so a cleared or zero
            ' document bound skips this step.
            If Me.documentFrom > 0 Then
                ' Each step wraps the query over the previous result in a new Bookings with the
                ' same Manager and Bookings as its last argument, so the criteria combine with
                ' AND. With from 100 and to 200, document 150 is kept and 250 is dropped by the
                ' next step.
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentNumber >= Me.documentFrom, Nothing, Me.Bookings)
            End If

            If Me.documentTo > 0 Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentNumber <= Me.documentTo, Nothing, Me.Bookings)
            End If

            If Me.dateFrom.HasValue Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentDate >= Me.dateFrom, Nothing, Me.Bookings)
            End If

            If Me.dateTo.HasValue Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentDate <= Me.dateTo, Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.karFrom) Then
                ' CostTypeId is compared as a string, so "10" falls below "9" and a range of "5"
                ' to "9" excludes "10".
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostTypeId >= Me.karFrom, Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.karTo) Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostTypeId <= Me.karTo, Nothing, Me.Bookings)
            End If

            ' A total bound of 0 or below is not applied, because Nothing assigned to a Double
            ' gives 0.
            If Me.totalFrom > 0 Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.Total >= Me.totalFrom, Nothing, Me.Bookings)
            End If

            If Me.totalTo > 0 Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.Total <= Me.totalTo, Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.description) Then
                ' String.Contains is case-sensitive, so "rent" does not match "Rent".
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.Description.Contains(Me.description), Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.idFrom) Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.MergeId >= Me.idFrom, Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.idTo) Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.MergeId <= Me.idTo, Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.kstFrom) Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostProfitMetod >= Me.kstFrom, Nothing, Me.Bookings)
            End If

            If Not String.IsNullOrEmpty(Me.kstTo) Then
                Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostProfitMetod <= Me.kstTo, Nothing, Me.Bookings)
            End If

            ' Matches each filtered booking to the grid row whose column 11 text equals its Key.
            ' Already selected rows are skipped, so two bookings with the same Key select two
            ' different rows. The cost is the number of filtered bookings times the number of
            ' rows.
            For Each newBk As Booking In Me.FilteredBookings
                For Each row As DataGridViewRow In CurrentDgv.Rows
                    If Not row.Selected AndAlso row.Cells(11).Value IsNot Nothing AndAlso row.Cells(11).Value.ToString = newBk.Key Then
                        CurrentDgv.Rows(row.Index).Selected = True
                        Exit For
                    End If
                Next
            Next

            If CurrentDgv.SelectedRows.Count > 0 Then
                ' Scrolls so that the last entry of SelectedRows is at the top of the view.
                CurrentDgv.FirstDisplayedScrollingRowIndex = CurrentDgv.SelectedRows(CurrentDgv.SelectedRows.Count - 1).Index
            End If

        End If

    End Sub

    ''' <summary>
    ''' Filters Bookings first to the half that matches the current grid (distributed or not), then
    ''' by the Type flags, then by the filter's values. It selects the matching rows unless
    ''' doNotSelect is True.
    ''' </summary>
    Public Sub Filter(ByVal filter As Filter, ByVal doNotSelect As Boolean)
        ' Remembered so that DeleteSelectedBooking can repeat this exact run after removing rows.
        curFilter = filter
        curDoNotSelect = doNotSelect

        If CurrentDgv IsNot Nothing Then
            CurrentDgv.ClearSelection()
            FilteredBookings = Bookings
  
            ' Compared by reference with the distributed grid. Any other grid, including Nothing
            ' in DistributedBookingsDgv, gets the non-distributed bookings.
            If CurrentDgv.Equals(DistributedBookingsDgv) Then
                FilteredBookings = New Bookings(Bookings.Manager, From b In FilteredBookings Where b.Distributed, Nothing, Me.Bookings)
            Else
                FilteredBookings = New Bookings(Bookings.Manager, From b In FilteredBookings Where Not b.Distributed, Nothing, Me.Bookings)
            End If

            ' Calls the function overload, which rebuilds the list in type order: Fibu first, then
            ' Accrual, then Import.
            FilteredBookings = FilterByType(Type1, Type2, Type3, FilteredBookings)

            ' Without filter parameters, FilteredBookings keeps the distributed and type result.
            ' ResBookings and the selection are left unchanged.
            If filter.HasFilterParams Then

                Dim parsedDate As Date
                Dim iValue As Long
                Dim dValue As Double
                Dim formats() As String = {"d.MM.yyyy", "dd.MM.yyyy", "dd.M.yyyy", "d.M.yyyy"}

                ' These share the saved fields with the text-box overload. A value that fails to
                ' parse keeps whatever an earlier call of either overload stored.
                If Long.TryParse(filter.DocumentNumberFrom, iValue) Then
                    documentFrom = Long.Parse(filter.DocumentNumberFrom)
                End If
                If filter.DocumentNumberFrom.Replace(" ", "") = "" Then
                    documentFrom = Nothing
                End If

                If Long.TryParse(filter.DocumentNumberTo, iValue) Then
                    documentTo = Long.Parse(filter.DocumentNumberTo)
                End If
                If filter.DocumentNumberTo.Replace(" ", "") = "" Then
                    documentTo = Nothing
                End If

                If Date.TryParseExact(filter.DateFrom, formats, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsedDate) Then
                    dateFrom = parsedDate
                End If
                If filter.DateFrom = "" Then
                    dateFrom = Nothing
                End If

                If Date.TryParseExact(filter.DateTo, formats, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsedDate) Then
                    dateTo = parsedDate
                End If
                If filter.DateTo = "" Then
                    dateTo = Nothing
                End If

                karFrom = filter.CostTypeFrom
                karTo = filter.CostTypeTo

                If Double.TryParse(filter.TotalFrom.Replace(" ", ""), dValue) Then
                    totalFrom = Double.Parse(filter.TotalFrom.Replace(" ", ""))
                End If
                If filter.TotalFrom = "" Then
                    totalFrom = Nothing
                End If

                If Double.TryParse(filter.TotalTo.Replace(" ", ""), dValue) Then
                    totalTo = Double.Parse(filter.TotalTo.Replace(" ", ""))
                End If
                If filter.TotalTo = "" Then
                    totalTo = Nothing
                End If

                description = filter.BookingText
                idFrom = filter.MergeIdFrom
                idTo = filter.MergeIdTo
                kstFrom = filter.CostProfitCenterMethodFrom
                kstTo = filter.CostProfitCenterMethodTo
                ' User is a criterion only in this overload. The text-box overload never reads it.
                user = filter.User

                If Me.documentFrom > 0 Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentNumber >= Me.documentFrom, Nothing, Me.Bookings)
                End If

                If Me.documentTo > 0 Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentNumber <= Me.documentTo, Nothing, Me.Bookings)
                End If

                If Me.dateFrom.HasValue Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentDate >= Me.dateFrom, Nothing, Me.Bookings)
                End If

                If Me.dateTo.HasValue Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.DocumentDate <= Me.dateTo, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.karFrom) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostTypeId >= Me.karFrom, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.karTo) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostTypeId <= Me.karTo, Nothing, Me.Bookings)
                End If

                If Me.totalFrom > 0 Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.Total >= Me.totalFrom, Nothing, Me.Bookings)
                End If

                If Me.totalTo > 0 Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.Total <= Me.totalTo, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.description) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.Description.Contains(Me.description), Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.idFrom) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.MergeId >= Me.idFrom, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.idTo) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.MergeId <= Me.idTo, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.kstFrom) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostProfitMetod >= Me.kstFrom, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.kstTo) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.CostProfitMetod <= Me.kstTo, Nothing, Me.Bookings)
                End If

                If Not String.IsNullOrEmpty(Me.user) Then
                    Me.FilteredBookings = New Bookings(Me.Bookings.Manager, From b In Me.FilteredBookings Where b.LastChangedUserName.Contains(Me.user), Nothing, Me.Bookings)
                End If

                ' Copies the result into an ordinary list, so it no longer follows later changes
                ' to FilteredBookings.
                Me.ResBookings = New List(Of Booking)(Me.FilteredBookings)

                If Not doNotSelect Then
                    ' The row selections are made between BeginInit and EndInit on the grid.
                    CType(CurrentDgv, System.ComponentModel.ISupportInitialize).BeginInit()
                    For Each newBk As Booking In Me.FilteredBookings
                        For Each row As DataGridViewRow In CurrentDgv.Rows
                            If Not row.Selected AndAlso row.Cells(11).Value IsNot Nothing AndAlso row.Cells(11).Value.ToString = newBk.Key Then
                                CurrentDgv.Rows(row.Index).Selected = True
                                Exit For
                            End If
                        Next
                    Next
                    CType(CurrentDgv, System.ComponentModel.ISupportInitialize).EndInit()

                    If CurrentDgv.SelectedRows.Count > 0 Then
                        CurrentDgv.FirstDisplayedScrollingRowIndex = CurrentDgv.SelectedRows(CurrentDgv.SelectedRows.Count - 1).Index
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Last arguments of Filter(filter, doNotSelect). They stay Nothing and False until that
    ''' overload has run once.
    ''' </summary>
    Private curFilter As Filter
    Private curDoNotSelect As Boolean

    ''' <summary>
    ''' Points the manager at a new grid and source list, then replays every text box through
    ''' Filter(tb). Each box reapplies the whole filter, so the selection after the last box is the
    ''' one that stays.
    ''' </summary>
    Public Sub ReloadFilter(ByVal currentDgvParam As System.Windows.Forms.DataGridView, ByVal txtContainer As System.Windows.Forms.Control, ByVal bookingsParam As Bookings)
        Me.CurrentDgv = currentDgvParam
        Me.Bookings = bookingsParam
        ' OfType on Controls finds only TextBoxes that are direct children of txtContainer, not
        ' those inside nested panels.
        Dim txtContainers = txtContainer.Controls.OfType(Of System.Windows.Forms.TextBox)()
        For Each tb_ As System.Windows.Forms.TextBox In txtContainers
            Filter(tb_)
        Next
    End Sub

#Region " Saved filter Properties "

    ''' <summary>
    ''' Saved criteria shared by both Filter overloads. Numeric bounds use 0, dates use Nothing and
    ''' strings use Nothing or "" to mean "not set".
    ''' </summary>
    Dim documentFrom As Long
    Dim documentTo As Long
    Dim dateFrom As Date? = Nothing
    Dim dateTo As Date? = Nothing
    Dim karFrom As String
    Dim karTo As String
    Dim totalFrom As Double
    Dim totalTo As Double
    Dim description As String
    Dim idFrom As String
    Dim idTo As String
    Dim kstFrom As String
    Dim kstTo As String
    Dim user As String

#End Region


#Region " Save Filter "
    ''' <summary>
    ''' Serializes the Filter to XML text before asking for a file name. The text is written only if
    ''' the dialog returns OK with a non-empty name.
    ''' </summary>
    Public Sub Save(ByVal fltr As Filter)
        Dim writerResult As New IO.StringWriter()

        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(Filter))
        xs.Serialize(New System.Xml.XmlTextWriter(writerResult), fltr)

        Dim sfd As New SaveFileDialog
        sfd.DefaultExt = "xml"
        If sfd.ShowDialog() = DialogResult.OK Then
            If Not sfd.FileName = "" Then
                IO.File.WriteAllText(sfd.FileName, writerResult.ToString())
            End If

        End If
    End Sub
#End Region

#Region " Load Filter "

    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled. Otherwise it reads the whole file and
    ''' deserializes it as a Filter.
    ''' </summary>
    Public Function Load() As Filter
        Dim fltr As Filter = Nothing
        Dim ofd As New OpenFileDialog
        If ofd.ShowDialog() = DialogResult.OK Then
            Dim Serialized As String
            Using sr As New IO.StreamReader(ofd.FileName)
                Serialized = sr.ReadToEnd()
            End Using
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(Filter))

            Using Reader As IO.TextReader = New IO.StringReader(Serialized)
                ' A file that is not a serialized Filter makes XmlSerializer.Deserialize throw
                ' InvalidOperationException, and that exception reaches the caller.
                fltr = CType(serializer.Deserialize(Reader), Filter)
            End Using
        End If
        Return fltr
    End Function

#End Region

#Region " Get selected bookings "
    ''' <summary>
    ''' One list instance is reused: each call clears and refills it, so a list returned earlier
    ''' changes too.
    ''' </summary>
    Private selBookings As List(Of Booking)
    Public Function SelectedBookings() As List(Of Booking)
        If selBookings Is Nothing Then selBookings = New List(Of Booking)
        ' With no current grid, the list is returned as it was left by the previous call.
        If CurrentDgv IsNot Nothing Then
            selBookings.Clear()
            For Each row As DataGridViewRow In CurrentDgv.SelectedRows
                ' The rows must be bound to Booking objects, because DataBoundItem is cast
                ' straight to Booking.
                selBookings.Add(CType(row.DataBoundItem, Booking))
            Next
        End If
        Return selBookings
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds both grids from Bookings. Each grid gets a new Bookings holding the selected types
    ''' that are distributed, or not distributed. Both grid properties must be set.
    ''' </summary>
    Public Sub FilterByType(ByVal type1 As Boolean, ByVal type2 As Boolean, ByVal type3 As Boolean)
        If Me.Bookings IsNot Nothing Then
            FilteredBookings = Bookings
            Dim distributedFiltered As New Bookings(Bookings.Manager, True)
            If type1 Then
                distributedFiltered.AddRange(From b In FilteredBookings Where b.Type = BookingTypes.Fibu And b.Distributed)
            End If
            If type2 Then
                distributedFiltered.AddRange(From b In FilteredBookings Where b.Type = BookingTypes.Accrual And b.Distributed)
            End If
            If type3 Then
                ' The third flag selects BookingTypes.Import.
                distributedFiltered.AddRange(From b In FilteredBookings Where b.Type = BookingTypes.Import And b.Distributed)
            End If

            ' With all three flags False no range was added, so the grid is bound to an empty
            ' list.
            If Not type1 And Not type2 And Not type3 Then
                distributedFiltered.Clear()
            End If

            ' Setting DataSource replaces what the grid showed, so earlier row selections there do
            ' not carry over.
            DistributedBookingsDgv.DataSource = distributedFiltered


            FilteredBookings = Bookings

            Dim nonDistributedFiltered As New Bookings(Bookings.Manager, True)
            If type1 Then
                nonDistributedFiltered.AddRange(From b In FilteredBookings Where b.Type = BookingTypes.Fibu And Not b.Distributed)
            End If
            If type2 Then
                nonDistributedFiltered.AddRange(From b In FilteredBookings Where b.Type = BookingTypes.Accrual And Not b.Distributed)
            End If
            If type3 Then
                nonDistributedFiltered.AddRange(From b In FilteredBookings Where b.Type = BookingTypes.Import And Not b.Distributed)
            End If

            If Not type1 And Not type2 And Not type3 Then
                nonDistributedFiltered.Clear()
            End If

            NonDistributedBookingsDgv.DataSource = nonDistributedFiltered
        End If
    End Sub

    ''' <summary>
    ''' Returns a new Bookings with the entries of each selected type, grouped by type. With flags
    ''' True, False, True on [Import A, Fibu B], the result is [B, A].
    ''' </summary>
    Public Function FilterByType(ByVal type1 As Boolean, ByVal type2 As Boolean, ByVal type3 As Boolean, ByVal bookings As Bookings) As Bookings
        Dim typeFiltered As New Bookings(bookings.Manager, True)
        If type1 Then
            typeFiltered.AddRange(From b In bookings Where b.Type = BookingTypes.Fibu)
        End If
        If type2 Then
            typeFiltered.AddRange(From b In bookings Where b.Type = BookingTypes.Accrual)
        End If
        If type3 Then
            typeFiltered.AddRange(From b In bookings Where b.Type = BookingTypes.Import)
        End If
        ' No flag set gives an empty result, and a filter run then finds nothing.
        If Not type1 And Not type2 And Not type3 Then
            typeFiltered.Clear()
        End If
        Return typeFiltered
    End Function


    ''' <summary>
    ''' Removes the bookings of the selected rows from Bookings, saves the list, and then repeats
    ''' the last Filter(filter, doNotSelect) run to refresh the result and selection.
    ''' </summary>
    Public Sub DeleteSelectedBooking()
        If CurrentDgv IsNot Nothing Then
            Dim lst_Bookings As List(Of Booking) = SelectedBookings()
            If lst_Bookings.Count > 0 Then

                ' List-changed events are turned off during the removals and turned back on after
                ' Save.
                Bookings.RaiseListChangedEvents = False
                For Each bk As Booking In lst_Bookings
                    Bookings.Remove(bk)
                Next
                Bookings.Save(False)
                Bookings.RaiseListChangedEvents = True

                ' Runs only after Filter(filter, doNotSelect) has been called at least once.
                ' Deletions made after text-box filtering alone are not followed by a re-filter.
                If curFilter IsNot Nothing Then
                    Filter(curFilter, curDoNotSelect)
                End If
            End If
        End If
    End Sub

End Class
