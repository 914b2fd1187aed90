''' <summary>
''' A search panel for an assigned TreeView: the first button collects matching nodes and the second
''' steps through them. The first button clears earlier results, gathers every node below the first
''' root whose text contains the first text box's text, ignoring case, and highlights the first
''' match. The second button advances through the matches, wrapping after the last. Before a new
''' node is highlighted, the one remembered from the previous highlight gets the tree's back color
''' again. The second text box shows the one-based position or "Not found", and TreeView must be set
''' before either button is used.
''' </summary>
Public Class ControlTreeSearch
    Private _treeView As TreeView
    Private _resultNodes As New List(Of TreeNode)
    Private _selectedIndex As Integer = 0
    ''' <summary>
    ''' Kept across searches, so a new search still restores the color of the node highlighted by
    ''' the last one.
    ''' </summary>
    Private previousSelectedNode As TreeNode = Nothing

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Public Property TreeView() As TreeView
        Get
            Return _treeView
        End Get

        Set(ByVal value As TreeView)
            _treeView = value
        End Set
    End Property

    Public Property ResultNodes() As List(Of TreeNode)
        Get
            Return _resultNodes
        End Get

        Set(ByVal value As List(Of TreeNode))
            _resultNodes = value
        End Set
    End Property

    Public Property SelectedIndex() As Integer
        Get
            Return _selectedIndex
        End Get

        Set(ByVal value As Integer)
            _selectedIndex = value
        End Set
    End Property


    ''' <summary>
    ''' Depth-first, so each node comes before its descendants and results follow the tree's
    ''' top-down order; an empty search text matches every node.
    ''' </summary>
    Private Sub Search(ByVal text As String, ByVal treeNodesCol As TreeNodeCollection)
        For Each tn As TreeNode In treeNodesCol
            If tn.Text.ToLower.Contains(text.ToLower) Then  'Case insensitive search
                ResultNodes.Add(tn)
            End If
            Search(text, tn.Nodes)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SelectedIndex = 0
        ResultNodes.Clear()

        'Reset selected node
        TreeView.SelectedNode = Nothing

        ' The first root itself is never tested, only what lies beneath it.
        Search(TextBox1.Text, TreeView.Nodes(0).Nodes)

        If previousSelectedNode IsNot Nothing Then
            previousSelectedNode.BackColor = TreeView.BackColor
        End If

        If ResultNodes.Count > 0 Then
            TreeView.SelectedNode = ResultNodes(SelectedIndex)
            TreeView.SelectedNode.BackColor = SystemColors.Highlight
            previousSelectedNode = TreeView.SelectedNode
            ' For example, index 0 with 3 matches shows "Selected 1 from 3 found".
            TextBox2.Text = String.Format("Selected {0} from {1} found", SelectedIndex + 1, ResultNodes.Count)
        Else
            TextBox2.Text = "Not found"
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelectedIndex += 1
        ' With 3 matches at index 2, the index becomes 3, fails this test and wraps to 0.
        If SelectedIndex <= ResultNodes.Count - 1 Then
            If previousSelectedNode IsNot Nothing Then
                previousSelectedNode.BackColor = TreeView.BackColor
            End If

            TreeView.SelectedNode = ResultNodes(SelectedIndex)
            TreeView.SelectedNode.BackColor = SystemColors.Highlight
            previousSelectedNode = TreeView.SelectedNode
        Else
            'Last item is found . Go to first node and start from beginning 
            If previousSelectedNode IsNot Nothing Then
                previousSelectedNode.BackColor = TreeView.BackColor
            End If
            SelectedIndex = 0
            ' Guards against clicking Next when there are no results.
            If ResultNodes.Count > 0 Then
                TreeView.SelectedNode = ResultNodes(SelectedIndex)
                TreeView.SelectedNode.BackColor = SystemColors.Highlight
                previousSelectedNode = TreeView.SelectedNode
            End If
        End If
        If ResultNodes.Count > 0 Then
            TextBox2.Text = String.Format("Selected {0} from {1} found", SelectedIndex + 1, ResultNodes.Count)
        Else
            TextBox2.Text = "Not found"
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'Cancel search
        Me.ParentForm.Close()
    End Sub

End Class
