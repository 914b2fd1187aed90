' Stand-in for the maker's Ixtelix.Core library: what a combo box shows and returns for an entity.
Namespace Ixtelix.Core

    ''' <summary>
    ''' An entity that fills a combo box: the text shown and the value selected.
    ''' </summary>
    Public Interface IComboBoxSource
        ReadOnly Property CboDisplayMember As String
        ReadOnly Property CboValueMember As Object
    End Interface

End Namespace
