''' <summary>
''' Texte der Oberfläche, die als Konstanten in Attributen stehen.
''' </summary>
Friend NotInheritable Class GuiTexts

    Private Sub New()
    End Sub

    Friend Const Name As String = "Bezeichnung"
    Friend Const KgraName30 As String = "Feld: kgra_bez. Text max. 30"

End Class
