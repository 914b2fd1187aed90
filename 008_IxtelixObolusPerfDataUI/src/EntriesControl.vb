' Shows the entries that belong to the account selected in a binding source supplied by the host,
' filtered by the period chosen with four radio buttons. The host assigns Entries and
' BindingSource, and each CurrentChanged of that source sets the current account. Setting the
' account first enables, highlights and picks the periods that have entries for that account, then
' reloads the grid. Clicking a period reloads through the same LoadPFEntries, which refreshes
' Entries and binds a new BindingSource over the filtered list. On Load, captions and column
' headers are read through GetLabelsMessages.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Ixtelix.Obolus.Api
Imports Ixtelix.TextTranslation

Partial Public Class EntriesControl


#Region "Constructor"


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' GetLabelsMessages is configured here so that EntriesControl_Load can read every caption
        ' with these settings.
        GetLabelsMessages.ProductNumber = 21
        GetLabelsMessages.FileNameSuffix = "pfd"

        ' The grid keeps only its designer columns (dgvtxtPFType, dgvtxtValue, dgvtxtPeriodValue),
        ' so binding a filtered list adds no columns of its own.
        dgvEntries.AutoGenerateColumns = False

    End Sub


#End Region

#Region "Properties"


    ''' <summary>
    ''' WithEvents keeps _bs_CurrentChanged attached to whichever source is assigned, and moves the
    ''' handler to the new source when it is replaced.
    ''' </summary>
    Private WithEvents _bs As BindingSource
    Friend Property BindingSource() As BindingSource
        Get
            Return _bs
        End Get
        Set(value As BindingSource)
            ' Nothing is ignored, so a source stays in place until another non-null source
            ' replaces it.
            If Not value Is Nothing Then
                _bs = value
            End If
        End Set
    End Property

    Friend Property Entries As PFEntries
        Get
            Return _entries
        End Get
        Set(ByVal value As PFEntries)
            _entries = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while no source or no data source is attached, even if the field still holds
    ''' an account.
    ''' </summary>
    Private Property CurrentAccount As Account
        Get
            If _bs Is Nothing Then
                Return Nothing
            ElseIf _bs.DataSource Is Nothing Then
                Return Nothing
            Else
                Return _currentAccount
            End If
        End Get
        Set(ByVal value As Account)
            _currentAccount = value
            If Not _currentAccount Is Nothing Then
                ' Periods are set before the reload because LoadPFEntries filters by the radio
                ' button that DefineEntriesPeriods has just checked.
                DefineEntriesPeriods(_currentAccount)
            End If
            LoadPFEntries()
        End Set
    End Property

    Friend WriteOnly Property ResetBindingSourceBindings As Boolean
        Set(ByVal value As Boolean)
                ' True tells bound controls that the schema may have changed; False tells them
                ' only the values changed.
                _bs.ResetBindings(value)
        End Set
    End Property


#End Region

#Region "Methods"

    Private Sub EntriesControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each caption is looked up by two numeric keys, and the current designer text is passed
        ' as the third argument.
        lblEntries.Text = GetLabelsMessages.GetLabel(2, 1, lblEntries.Text)

        dgvEntries.Columns("dgvtxtPFType").HeaderText = GetLabelsMessages.GetLabel(3, 2, dgvEntries.Columns("dgvtxtPFType").HeaderText)

        dgvEntries.Columns("dgvtxtValue").HeaderText = GetLabelsMessages.GetLabel(1, 3, dgvEntries.Columns("dgvtxtValue").HeaderText)

        dgvEntries.Columns("dgvtxtPeriodValue").HeaderText = GetLabelsMessages.GetLabel(1, 2, dgvEntries.Columns("dgvtxtPeriodValue").HeaderText)

        rbYear.Text = GetLabelsMessages.GetLabel(19, 2, rbYear.Text)
        rbSemesteral.Text = GetLabelsMessages.GetLabel(19, 4, rbSemesteral.Text)
        rbQuartal.Text = GetLabelsMessages.GetLabel(19, 6, rbQuartal.Text)
        rbMonthly.Text = GetLabelsMessages.GetLabel(19, 8, rbMonthly.Text)

    End Sub

    Private Sub Periods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMonthly.Click, rbQuartal.Click, rbSemesteral.Click, rbYear.Click

        Try
            ' A failure in the reload is rethrown by LoadPFEntries and ends here, where its
            ' message goes to GetMsg, so a click does not raise an exception.
            LoadPFEntries()
        Catch ex As Exception
            GetLabelsMessages.GetMsg(17, New String() {ex.Message})
        End Try

    End Sub

    Friend Sub LoadPFEntries()

        ' Leaves before touching the grid when there is no account, no entry set, or no entries
        ' after Refresh, and the grid keeps its earlier binding.
        If _currentAccount Is Nothing Then
            Exit Sub
        End If
        If Entries Is Nothing Then
            Exit Sub
        End If
        Entries.Refresh()
        If Entries.Count = 0 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' A new BindingSource on each load replaces the one from the previous period.
        _bsEntries = New BindingSource

        Try

            ' The first checked button, in year, semester, quarter, month order, picks the filter,
            ' and with none checked the grid is unbound.
            If rbYear.Checked = True Then
                _bsEntries.DataSource = Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Year, CurrentAccount)
            ElseIf rbSemesteral.Checked = True Then
                _bsEntries.DataSource = Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Semester, CurrentAccount)
            ElseIf rbQuartal.Checked = True Then
                _bsEntries.DataSource = Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Quarterly, CurrentAccount)
            ElseIf rbMonthly.Checked = True Then
                _bsEntries.DataSource = Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Monthly, CurrentAccount)
            ElseIf rbYear.Checked = False And rbSemesteral.Checked = False And rbQuartal.Checked = False And rbMonthly.Checked = False Then
                dgvEntries.DataSource = Nothing
            End If

            ' An empty filtered list still binds, because only a missing DataSource unbinds the
            ' grid.
            If Not _bsEntries Is Nothing AndAlso Not _bsEntries.DataSource Is Nothing Then
                dgvEntries.DataSource = _bsEntries
            Else
                dgvEntries.DataSource = Nothing
            End If

        Catch ex As Exception
            ' Rethrows to the caller, and Finally restores the cursor before the exception leaves.
            Throw
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub DefineEntriesPeriods(CurrentAccount As Account)

        ' All four buttons are reset first, so nothing from the previous account stays enabled or
        ' checked.
        rbYear.Enabled = False : rbYear.Checked = False : rbYear.BackColor = Me.BackColor
        rbSemesteral.Enabled = False : rbSemesteral.Checked = False : rbSemesteral.BackColor = Me.BackColor
        rbQuartal.Enabled = False : rbQuartal.Checked = False : rbQuartal.BackColor = Me.BackColor
        rbMonthly.Enabled = False : rbMonthly.Checked = False : rbMonthly.BackColor = Me.BackColor

        ' A period is enabled and turned green only when the account has at least one entry with
        ' that periodicity.
        If Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Year, CurrentAccount).Count > 0 Then rbYear.Enabled = True : rbYear.BackColor = Color.Green
        If Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Semester, CurrentAccount).Count > 0 Then rbSemesteral.Enabled = True : rbSemesteral.BackColor = Color.Green
        If Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Quarterly, CurrentAccount).Count > 0 Then rbQuartal.Enabled = True : rbQuartal.BackColor = Color.Green
        If Entries.FilterByPeriodicityAndAccount(Ixtelix.Obolus.Api.Periodicity.Monthly, CurrentAccount).Count > 0 Then rbMonthly.Enabled = True : rbMonthly.BackColor = Color.Green

        ' Checks the first available period in year, semester, quarter, month order. For example,
        ' an account with only quarterly and monthly entries gets Quarterly, and with no entries
        ' for the account no button is checked.
        If rbYear.Enabled Then
            rbYear.Checked = True
        ElseIf rbSemesteral.Enabled Then
            rbSemesteral.Checked = True
        ElseIf rbQuartal.Enabled Then
            rbQuartal.Checked = True
        ElseIf rbMonthly.Enabled Then
            rbMonthly.Checked = True
        End If

    End Sub

    Private Sub _bs_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _bs.CurrentChanged
        ' The current item is assigned as an Account, so each position change reruns the period
        ' selection and the reload.
        CurrentAccount = _bs.Current
    End Sub

#End Region

#Region "Fields"

    Private _currentAccount As Account

    Private _entries As PFEntries

    Private _bsEntries As BindingSource


#End Region

End Class
