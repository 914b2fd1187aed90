Public Class FormBookingDetails

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Icon = HelpFunc.GetWindowIcon

    End Sub

    ''' <summary>
    ''' Closes explicitly, because the button's Cancel result alone only ends a dialog shown
    ''' modally.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
