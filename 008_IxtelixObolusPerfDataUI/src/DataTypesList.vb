Imports Ixtelix.Obolus.Api
Imports Ixtelix.TextTranslation

''' <summary>
''' Lists the performance-data types and the accounts assigned to the current one. New, Edit and
''' Delete work on the same PFTypes: a type is edited in DataType, on its own BindingSource as
''' PerfData.OpenDataType gives it.
''' </summary>
Public Class DataTypesList

#Region "Properties and Fields"
    Private WithEvents _bsPFTypes As BindingSource
    Private _viewOnly As Boolean = False
#End Region

#Region "Constructors"
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Icon = HelpFunc.GetWindowIcon()

        GetLabelsMessages.ProductNumber = 21
        GetLabelsMessages.FileNameSuffix = "pfd"

        cmdNew.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Insert, cmdNew.Text)
        cmdEdit.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Edit, cmdEdit.Text)
        cmdDelete.Text = GetLabelsMessages.GetLabel(Labels.Buttons, ButtonLabels.Delete, cmdDelete.Text)
        cmdClose.Text = GetLabelsMessages.GetLabel(11, 6, cmdClose.Text)
        dgvtxtName.HeaderText = GetLabelsMessages.GetLabel(3, LabelDataType.Name, dgvtxtName.HeaderText)
        dgvtxtDescription.HeaderText = GetLabelsMessages.GetLabel(3, LabelDataType.Description, dgvtxtDescription.HeaderText)
        dgvtxtAccountId.HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.ID, dgvtxtAccountId.HeaderText)
        dgvtxtAccountName.HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.Name, dgvtxtAccountName.HeaderText)
        dgvtxtAccountType.HeaderText = GetLabelsMessages.GetLabel(10, AccountsView.Type, dgvtxtAccountType.HeaderText)
        dgvPFTypes.AutoGenerateColumns = False
        dgvAccounts.AutoGenerateColumns = False
    End Sub
#End Region

#Region "Data Binding"
    ''' <summary>
    ''' The PFTypes to list; the caller may share it with its own grid.
    ''' </summary>
    Friend Property BindingSource() As BindingSource
        Get
            Return _bsPFTypes
        End Get
        Set(ByVal value As BindingSource)
            _bsPFTypes = value
            dgvPFTypes.DataSource = _bsPFTypes
            ShowAccounts()
        End Set
    End Property

    Friend Property BindingSourcePosition() As Integer
        Get
            Return _bsPFTypes.Position
        End Get
        Set(ByVal value As Integer)
            _bsPFTypes.Position = value
        End Set
    End Property

    Friend ReadOnly Property CurrentType() As PFType
        Get
            If _bsPFTypes Is Nothing Then Return Nothing
            Return CType(_bsPFTypes.Current, PFType)
        End Get
    End Property

    Public Property ViewOnly() As Boolean
        Get
            Return _viewOnly
        End Get
        Set(ByVal value As Boolean)
            _viewOnly = value
        End Set
    End Property

    ''' <summary>
    ''' The accounts grid shows the assigned accounts of the current type.
    ''' </summary>
    Private Sub ShowAccounts() Handles _bsPFTypes.CurrentChanged
        dgvAccounts.DataSource = If(CurrentType Is Nothing, Nothing, CurrentType.Accounts)
        cmdEdit.Enabled = CurrentType IsNot Nothing
        If Not ViewOnly Then cmdDelete.Enabled = CurrentType IsNot Nothing
    End Sub
#End Region

#Region "Workform events and event handlers"
    Private Sub DataTypesList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ViewOnly must be set before the form loads to take effect.
        If ViewOnly Then
            Ixtelix.Utilities.HelpFunc.ViewOnly(Me.Controls)
        End If
    End Sub

    Private Sub DataTypesList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        System.Windows.Forms.Application.UseWaitCursor = False
        dgvPFTypes.Focus()
    End Sub

    Private Sub DataTypesList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The caller keeps its BindingSource, so this form lets go of it.
        dgvPFTypes.DataSource = Nothing
        _bsPFTypes = Nothing
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        OpenDataType(True)
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If CurrentType IsNot Nothing Then OpenDataType(False)
    End Sub

    Private Sub dgvPFTypes_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPFTypes.CellDoubleClick
        If e.RowIndex >= 0 Then cmdEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' A type used in a design is kept; PFTypes.Remove refuses a type that has entries.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim pfType As PFType = CurrentType
        If pfType Is Nothing Then Exit Sub
        If GetLabelsMessages.GetMsg(GetLabelsMessages.DeleteItem, pfType.Name) <> DialogResult.Yes Then Exit Sub
        Try
            If pfType.IsExistsInDesign() Then
                Throw New InvalidOperationException(GetLabelsMessages.GetLabel(18, 4, "Der Leistungstyp wird in einem Design verwendet und kann nicht gelöscht werden!"))
            End If
            CType(_bsPFTypes.DataSource, PFTypes).Remove(pfType, False)
        Catch ex As Exception
            GetLabelsMessages.GetMsg(18, ex.Message)
        End Try
        ShowAccounts()
    End Sub

    ''' <summary>
    ''' Opens DataType on a new type or on the current one, and shows the list again afterwards.
    ''' </summary>
    Private Sub OpenDataType(ByVal newType As Boolean)
        Dim edited As PFType
        Using dataType As New DataType
            Dim bs As New BindingSource(_bsPFTypes.DataSource, Nothing)
            If newType Then
                bs.Position = bs.IndexOf(bs.AddNew())
            Else
                bs.Position = bs.IndexOf(CurrentType)
            End If
            dataType.BindingSource = bs
            dataType.ViewOnly = ViewOnly
            dataType.ShowDialog(Me)
            edited = CType(bs.Current, PFType)
        End Using
        _bsPFTypes.ResetBindings(False)
        If edited IsNot Nothing AndAlso _bsPFTypes.IndexOf(edited) >= 0 Then _bsPFTypes.Position = _bsPFTypes.IndexOf(edited)
        ShowAccounts()
    End Sub
#End Region

End Class
