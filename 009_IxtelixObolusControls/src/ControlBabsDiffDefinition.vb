' Control that turns the selected Babs into the numbered columns its difference definitions can
' refer to. Setting SelectedBabs rebuilds the column lists, then runs the base control's fill,
' refresh and naming steps on them.
Imports System.ComponentModel
Imports Ixtelix.Core

Friend Class ControlBabsDiffDefinition
    Inherits BaseCtrlDiffDefinition

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
#Region "Overrides BaseCtrlDiffDefinition"

#Region "Public Property"
    <SRDescription(GetType(ResMngr), "ControlBabsDiffDefinitionSelectedBabsDescription")>
    <Browsable(False), Localizable(False), Bindable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedBabs As BabViewModels
        Get
            Return _selectedBabs
        End Get
        Set(ByVal value As BabViewModels)
            ' A null or empty selection clears the column list and all difference definitions, and
            ' skips the fill steps.
            If value Is Nothing OrElse value.Count < 1 Then
                _colListCbo.Clear()
                DiffDefinitions.Clear()
                Exit Property
            End If
            _selectedBabs = value
            ' FillList must run first, because FillPos reads the _cboList it rebuilds.
            FillList()
            FillDiffs(_selectedBabs.Count)
            FillPos(_cboList)
            RefreshDataSource()
            RestoreColumnNames()
        End Set
    End Property
    Private _selectedBabs As BabViewModels
#End Region
#Region "Private Method"
    Private Sub FillList()
        _colListCbo.Clear()
        Dim countBab = _selectedBabs.Count
        ' Columns are numbered from 1, leaving 0 for the empty combo entry; with three Babs the
        ' columns are 1, 2 and 3, each named after its Bab.
        For index = 1 To countBab
            Dim strDes As String = _selectedBabs(index - 1).Bab.Name
            _colListCbo.Add(New Column(index, strDes))
        Next
        _cboList.Clear()
        _cboList.AddRange(_colListCbo)
        ' The binding source is built only once; later calls keep it, since it wraps the same
        ' _colListCbo object that was refilled above.
        If CboItemsBindingSource.Count > 0 Then Exit Sub
        CboItemsBindingSource.DataSource = New CboItems(New BindingSource(_colListCbo, Nothing), 0, $"    <{ResMngr.Get("cboDiffNullValue")}>")

    End Sub
#End Region
#End Region

End Class
