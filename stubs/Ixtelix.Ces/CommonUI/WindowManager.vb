' Stand-in for the maker's common client/business-year UI library: opens a window on its view model.
Imports System.Windows

Namespace Ixtelix.Common.UI

    Public NotInheritable Class WindowManager

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Creates the window with the view model as DataContext, sets title (when given) and owner,
        ''' and shows it, modal or not; activate brings a modeless window to the front.
        ''' </summary>
        Public Shared Function OpenWindow(Of T As {Window, New})(ByVal viewModel As Object, ByVal isModal As Boolean, ByVal title As String, ByVal owner As Window, ByVal activate As Boolean) As T
            Dim win As New T()
            win.DataContext = viewModel
            If Not String.IsNullOrEmpty(title) Then win.Title = title
            If owner IsNot Nothing Then win.Owner = owner
            If isModal Then
                win.ShowDialog()
            Else
                win.Show()
                If activate Then win.Activate()
            End If
            Return win
        End Function

    End Class

End Namespace
