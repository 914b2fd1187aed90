Imports System.ComponentModel
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api

Friend Class ControlDiffDefinition

    Public Sub New()
        InitializeComponent()
    End Sub

    Private _selectedDesignNodes As DesignNodes

    ''' <summary>
    ''' Gets or sets the selected <see cref="DesignNodes"/> for this control, which will be used as data source.
    ''' If no DesignNode is informed, the control will automatically clear all references of DesignNodes and Diffs.
    ''' If a DesignNodes is informed, the control will automatically refresh and fix informed Diffs data.
    ''' </summary>
    <Bindable(False)>
    <Browsable(False)>
    <Localizable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlDiffDefinitionSelectedDesignNodesDescription")>
    Public Property SelectedDesignNodes() As DesignNodes
        Get
            Return Me._selectedDesignNodes
        End Get
        Set(value As DesignNodes)
            If value Is Nothing Then
                Me._colListCbo.Clear()
                Me.DiffDefinitions.Clear()
                _selectedDesignNodes = Nothing
                Exit Property
            End If
            _selectedDesignNodes = value

            ' FillList must run first, because FillPos reads _cboList, which FillList rebuilds.
            FillList()
            FillDiffs(_selectedDesignNodes.Count)
            FillPos(Me._cboList)
            RefreshDataSource()
            RestoreColumnNames()
        End Set
    End Property

    Private Sub FillList()
        Dim strName As String
        _colListCbo.Clear()

        ' Keys start at 1 so that 0 stays free for the empty choice. For example, the node at
        ' index 0 gets key 1 and the text "Name (Id)".
        For I As Integer = 1 To Me._selectedDesignNodes.Count
            strName = _selectedDesignNodes(I - 1).Name
            strName &= " (" & _selectedDesignNodes(I - 1).Id & ")"
            Me._colListCbo.Add(New Column(I, strName))
        Next I

        Me._cboList.Clear()
        Me._cboList.AddRange(Me._colListCbo)

        ' The data source is built only while it is empty. Later calls keep it, because it wraps
        ' the same _colListCbo that was refilled above.
        If CboItemsBindingSource.Count <= 0 Then
            CboItemsBindingSource.DataSource = New CboItems(New BindingSource(Me._colListCbo, Nothing), 0, "    <" & ResMngr.Get("cboDiffNullValue") & ">")
        End If
    End Sub

End Class
