''' <summary>
''' The tree of a BAB design: the design as root, its nodes below in their order. The format of the
''' selected node is edited beside the tree (ControlDesignNodeFormat); Save writes the nodes whose
''' format changed, Search opens the tree search (FormTreeSearch) on the tree.
''' </summary>
Public Class ControlBabDesignTreeView

    Private _currentDesign As Api.Design
    Private ReadOnly _shownNodes As New List(Of DesignNode)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property App As Application

    ''' <summary>
    ''' The design shown in the tree.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property CurrentDesing As Api.Design
        Get
            Return _currentDesign
        End Get
        Set(value As Api.Design)
            _currentDesign = value
            FillTree()
        End Set
    End Property

    Private Sub FillTree()
        tvDesign.BeginUpdate()
        Try
            tvDesign.Nodes.Clear()
            _shownNodes.Clear()
            If _currentDesign Is Nothing Then Return
            Dim root As TreeNode = tvDesign.Nodes.Add(_currentDesign.Key, _currentDesign.Name)
            AddNodes(root.Nodes, _currentDesign.Nodes)
            root.Expand()
        Finally
            tvDesign.EndUpdate()
        End Try
    End Sub

    Private Shared Sub AddNodes(ByVal target As TreeNodeCollection, ByVal nodes As DesignNodes)
        ' The children lists are kept by their parents; nodes added since must show too.
        nodes.Refresh()
        For Each node As DesignNode In nodes.OrderBy(Function(n) n.Order)
            Dim item As TreeNode = target.Add(node.Key, node.ToString())
            item.Tag = node
            AddNodes(item.Nodes, node.Nodes)
            If node.Expand Then item.Expand()
        Next
    End Sub

    Private Sub tvDesign_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvDesign.AfterSelect
        Dim node As DesignNode = TryCast(e.Node.Tag, DesignNode)
        ControlDesignNodeFormat1.Enabled = node IsNot Nothing
        If node Is Nothing Then Return
        If Not _shownNodes.Contains(node) Then _shownNodes.Add(node)
        ControlDesignNodeFormat1.DesignNodeFormat = node.Format
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        For Each node As DesignNode In _shownNodes.Where(Function(n) n.HasChanges).ToList()
            If Not node.Save(False) Then MessageBox.Show(node.Error)
        Next
    End Sub

    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        If tvDesign.Nodes.Count = 0 Then Return
        Dim search As New FormTreeSearch()
        search.ControlTreeSearch1.TreeView = tvDesign
        search.Show(FindForm())
    End Sub

End Class
