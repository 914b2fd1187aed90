' Shows a cost-center managers control in a window with the shared icon. Closing by Button1 or any
' other way raises Closing, which calls the control's SaveChangedDialog first.
Imports Ixtelix.TextTranslation.Component
Imports System.ComponentModel

Public Class FormCostCenterManagers
    Public Sub New()
        InitializeComponent()
        Me.Icon = HelpFunc.GetWindowIcon()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub FormCostCenterManagers_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Me.ControlCostCenterManagers1.SaveChangedDialog()
    End Sub
End Class
