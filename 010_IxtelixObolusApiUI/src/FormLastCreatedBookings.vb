Public Class FormLastCreatedBookings
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set the Icon of this windows
        Me.Icon = HelpFunc.GetWindowIcon

    End Sub
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        ' The button's DialogResult closes only modal dialogs; Close also covers modeless use.
        Me.Close()

    End Sub
End Class
