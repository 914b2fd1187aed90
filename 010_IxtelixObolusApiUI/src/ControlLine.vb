''' <summary>
''' One line of a cell border in ControlCell: a plain control that shows only its BackColor.
''' </summary>
Public Class ControlLine
    Inherits Control

    Public Sub New()
        SetStyle(ControlStyles.Selectable, False)
        TabStop = False
    End Sub

End Class
