' Stand-in for the maker's Ixtelix.Utilities.HelpFunc: turns a form's controls read-only for a view-only licence.
Imports System.Windows.Forms

Namespace Ixtelix.Utilities

    Public NotInheritable Class HelpFunc

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Makes the controls and all controls inside them read-only: an ExtendedUserControl gets
        ''' ViewOnly, text boxes and grids become read-only, buttons, check boxes, radio buttons and
        ''' other input controls are disabled, except the Extended ones marked NotDisable.
        ''' </summary>
        Public Shared Sub ViewOnly(ByVal controls As Control.ControlCollection)
            For Each ctl As Control In controls
                If TypeOf ctl Is ExtendedUserControl Then
                    DirectCast(ctl, ExtendedUserControl).ViewOnly = True
                ElseIf TypeOf ctl Is TextBoxBase Then
                    DirectCast(ctl, TextBoxBase).ReadOnly = True
                ElseIf TypeOf ctl Is DataGridView Then
                    DirectCast(ctl, DataGridView).ReadOnly = True
                ElseIf TypeOf ctl Is ButtonBase OrElse TypeOf ctl Is ListControl OrElse TypeOf ctl Is UpDownBase OrElse TypeOf ctl Is DateTimePicker Then
                    If Not NotDisable(ctl) Then ctl.Enabled = False
                End If
                If ctl.HasChildren Then ViewOnly(ctl.Controls)
            Next
        End Sub

        Private Shared Function NotDisable(ByVal ctl As Control) As Boolean
            If TypeOf ctl Is ExtendedButton Then Return DirectCast(ctl, ExtendedButton).NotDisable
            If TypeOf ctl Is ExtendedCheckBox Then Return DirectCast(ctl, ExtendedCheckBox).NotDisable
            If TypeOf ctl Is ExtendedRadioButton Then Return DirectCast(ctl, ExtendedRadioButton).NotDisable
            Return False
        End Function

    End Class

End Namespace
