''' <summary>
''' Handler signature for list header state-change events; ListHeaderState defines the Expanded and
''' Collapsed states.
''' </summary>
Public Delegate Sub ListHeaderStateChangedEventHandler(ByVal sender As System.Object, ByVal e As ListHeaderStateChangedEventArgs)


Public Enum ListHeaderState
    Expanded
    Collapsed
End Enum
