' Stand-in for the maker's Ixtelix.Utilities.ActiveXControlHelpers: OLE colours and the focus and validation plumbing of a UserControl hosted as an ActiveX control.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Namespace Ixtelix.Utilities

    Public NotInheritable Class ActiveXControlHelpers

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Window messages the controls filter in WndProc.
        ''' </summary>
        Public Const WM_DESTROY As Integer = &H2
        Public Const WM_SETFOCUS As Integer = &H7
        Public Const WM_PARENTNOTIFY As Integer = &H210
        Public Const WM_LBUTTONDOWN As Integer = &H201
        Public Const WM_RBUTTONDOWN As Integer = &H204

        ''' <summary>
        ''' The colour as an OLE colour (0x00BBGGRR or a system colour index).
        ''' </summary>
        Public Shared Function GetOleColorFromColor(ByVal color As Color) As Integer
            Return ColorTranslator.ToOle(color)
        End Function

        Public Shared Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
            Return ColorTranslator.FromOle(oleColor)
        End Function

        ''' <summary>
        ''' The control lost the focus: when it went outside the control, its active child is
        ''' validated, which an ActiveX container does not do.
        ''' </summary>
        Public Shared Sub HandleFocus(ByVal userControl As UserControl)
            If userControl Is Nothing OrElse userControl.IsDisposed Then Return
            If userControl.ContainsFocus OrElse userControl.ActiveControl Is Nothing Then Return
            userControl.Validate()
        End Sub

        ''' <summary>
        ''' Hands the LostFocus of the control and of all controls inside it, also those added
        ''' later, to the handler.
        ''' </summary>
        Public Shared Sub WireUpHandlers(ByVal ctrl As Control, ByVal handler As EventHandler)
            If ctrl Is Nothing OrElse handler Is Nothing Then Return
            AddHandler ctrl.LostFocus, handler
            AddHandler ctrl.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WireUpHandlers(e.Control, handler)
            For Each child As Control In ctrl.Controls
                WireUpHandlers(child, handler)
            Next
        End Sub

    End Class

End Namespace
