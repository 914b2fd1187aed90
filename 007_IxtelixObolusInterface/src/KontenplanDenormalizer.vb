Imports Ixtelix.ThirdParty.FibuInterface

''' <summary>
''' Appends the Fibu's chart of accounts to a design: its groups and accounts go under the income
''' statement group "EER" of the cost types. Each node keeps the Fibu's id and parent id in SourceId
''' and SourceParentId.
''' </summary>
Public Class KontenplanDenormalizer

	Private ReadOnly _tree As IEnumerable(Of NChartNode)
	Private ReadOnly _design As Api.Design

	Public Sub New(tree As IEnumerable(Of NChartNode), design As Api.Design)
		If design Is Nothing Then Throw New ArgumentNullException(NameOf(design))
		_tree = tree
		_design = design
	End Sub

	Public Sub AppendTree()
		Dim root = _design.FindNodeById("EER")
		If root Is Nothing Then Throw New InvalidOperationException("EER-Node nicht gefunden.")
		If _tree Is Nothing Then Return

		For Each node In _tree
			AppendNode(node, root)
		Next
	End Sub

	Private Sub AppendNode(node As NChartNode, parent As Api.DesignNode)
		If node.IstGruppe Then
			Dim group = Api.Design.SecureCreateNode(_design, node.Id, node.Name, parent, Api.DesignNodeTypes.Group, Api.DesignNodeSubTypes.CostType, node.Id, node.ParentId)
			For Each child In node.Kinder
				AppendNode(child, group)
			Next
		Else
			Api.Design.SecureCreateNode(_design, node.Id, node.Name, parent, Api.DesignNodeTypes.Account, Api.DesignNodeSubTypes.CostType, node.Id, node.ParentId)
		End If
	End Sub

End Class
