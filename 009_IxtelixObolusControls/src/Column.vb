''' <summary>
''' Pairs a caption with a position so a combo box shows the caption and returns the boxed position
''' as the value.
''' </summary>
Structure Column
    Implements Core.IComboBoxSource

    Private Position As Integer
    Private Caption As String

    Public Sub New(ByVal pos As Integer, ByVal caption As String)
        Me.Position = pos
        ' Me. is needed because the caption parameter hides the Caption field, since names ignore
        ' case.
        Me.Caption = caption
    End Sub

    ReadOnly Property CboDisplayMember As String Implements Core.IComboBoxSource.CboDisplayMember
        Get
            Return Caption
        End Get
    End Property

    ReadOnly Property CboValueMember As Object Implements Core.IComboBoxSource.CboValueMember
        Get
            Return Position
        End Get
    End Property
End Structure
