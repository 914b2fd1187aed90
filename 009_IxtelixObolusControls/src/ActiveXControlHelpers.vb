''' <summary>
''' Plumbing shared by the ActiveX controls: OLE colour conversion, and the Leave and validation
''' events that an ActiveX host does not raise for the controls inside a UserControl.
''' </summary>
Friend Module ActiveXControlHelpers

    ''' <summary>
    ''' Window messages filtered in WndProc.
    ''' </summary>
    Friend Const WM_DESTROY As Integer = &H2
    Friend Const WM_SETFOCUS As Integer = &H7
    Friend Const WM_PARENTNOTIFY As Integer = &H210
    Friend Const WM_LBUTTONDOWN As Integer = &H201
    Friend Const WM_RBUTTONDOWN As Integer = &H204

    ''' <summary>
    ''' A colour as the OLE colour integer (0x00BBGGRR, or a system colour index) that COM hosts use.
    ''' </summary>
    Friend Function GetOleColorFromColor(color As Color) As Integer
        Return ColorTranslator.ToOle(color)
    End Function

    ''' <summary>
    ''' The colour of an OLE colour integer.
    ''' </summary>
    Friend Function GetColorFromOleColor(oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>
    ''' Called when the UserControl loses the focus. When the focus went to a window outside the
    ''' control, the host raises no validation, so the control validates its active child here.
    ''' </summary>
    Friend Sub HandleFocus(userControl As UserControl)
        If userControl Is Nothing OrElse userControl.IsDisposed Then Return
        If userControl.ContainsFocus OrElse userControl.ActiveControl Is Nothing Then Return
        userControl.Validate()
    End Sub

    ''' <summary>
    ''' Hands the LostFocus event of the control and of every control inside it to the handler,
    ''' including controls added to it later, so the UserControl can tell when the focus leaves it.
    ''' </summary>
    Friend Sub WireUpHandlers(ctrl As Control, handler As EventHandler)
        If ctrl Is Nothing OrElse handler Is Nothing Then Return
        AddHandler ctrl.LostFocus, handler
        AddHandler ctrl.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WireUpHandlers(e.Control, handler)
        For Each child As Control In ctrl.Controls
            WireUpHandlers(child, handler)
        Next
    End Sub

End Module
