''' <summary>
''' Window position is saved and labels are translated by the components set up in the designer.
''' </summary>
Public Class FormDocumentCollection

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Icon = HelpFunc.GetWindowIcon

    End Sub

End Class
