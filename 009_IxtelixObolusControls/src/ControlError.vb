Imports Ixtelix.Core
Imports Ixtelix.Utilities
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles

<ComClass(ControlError.ClassId, ControlError.InterfaceId, ControlError.EventsId)>
<ProgId("Obolus.ControlError")>
Public Class ControlError
    'These GUIDs provide the COM identity for this class 
    'and its COM interfaces. If you change them, existing 
    'clients will no longer be able to access the class.
    Public Const ClassId = "0A5BA7DB-DA93-4D47-A8D4-9FCE3DDF4AAC"
    Public Const InterfaceId = "C781F6B4-2F06-4EAE-A7D8-7BED22667249"
    Public Const EventsId = "45CC4FF8-FE30-4E30-BEE0-54296B933CBE"
    ''' <summary>
    ''' Passed as text to both registration and .reg file generation, so both record the same value.
    ''' </summary>
    Private Const BitmapId As Integer = 106

    Private _ex As Exception
    Public Sub New()

        MyBase.New()
        InitializeComponent()
        ' The starting title comes from resources, and setting Title afterwards replaces it.
        ErrorGroupBox.Text = ResMngr.[Get]("ControlErrorTitleDefaultValue")

        OnCreateControl()
    End Sub

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), "ControlErrorExceptionDescription")>
    Public Property Exception As Exception
        Get
            Return _ex
        End Get
        Set
            _ex = Value
            ' Reads back through the property, so _ex must be stored first. ToString gives the
            ' type, message, inner exceptions and stack trace. Assigning Nothing clears the
            ' text.
            txtError.Text = If(Exception Is Nothing, String.Empty, Exception.ToString())
        End Set
    End Property
    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlErrorTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlErrorTitleDefaultValue")>
    <SRCategory(GetType(ResMngr), "Appearance")>
    Public Property Title As String
        Get
            Return ErrorGroupBox.Text
        End Get
        Set
            ErrorGroupBox.Text = Value
        End Set
    End Property

    <ComRegisterFunction>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BitmapId.ToString())
    End Sub
    <ComUnregisterFunction>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

#Region "COM Interoperability: Control Meta Info"
    ''' <summary>
    ''' Required method for all programmable elements
    ''' </summary>
    ''' <param name="customCodeBasePath">If specified, overrides tool path logic/Used in post-build task to match in-proc debugging dlls</param>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComRegFileGenFunction()>
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString())
    End Function

#End Region

#Region "COM Interoperability: Control Events"

    ''' <summary>
    ''' Click Event, Raised when the user clicks on a control
    ''' </summary>
    Public Event Click()
    ''' <summary>
    ''' Double Click Event, Raised when the user double clicks on a control
    ''' </summary>
    Public Event DblClick()

    ''' <summary>
    ''' Raised when soneone clicks on a user control
    ''' </summary>
    ''' <param name="sender">User Control That triggered it</param>
    ''' <param name="e">Normal event args</param>
    ''' <remarks>We need to rise this event every time </remarks>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        ' Re-raised without arguments so COM clients receive them through the events interface.
        RaiseEvent Click()
    End Sub

    ''' <summary>
    ''' Raised when a user double clicks on a control
    ''' </summary>
    ''' <param name="sender">User Control That triggered it</param>
    ''' <param name="e">Normal event args</param>
    ''' <remarks>We need to rise this event every time </remarks>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
#End Region

#Region "COM Interoperability: Control Property and Methods"

    ''' <summary>
    ''' Determines whether contained control is visible.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines whether contained control is enabled.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines contained control's foreground color.
    ''' </summary>
    ''' <returns>OLE_COLOR</returns>
    Public Shadows Property ForegroundColor() As Integer
        Get
            ' Colors cross COM as OLE_COLOR integers and are converted both ways.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Determines contained control's background color.
    ''' </summary>
    ''' <returns>OLE_COLOR</returns>
    Public Shadows Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Disable background image
    ''' </summary>
    ''' <remarks>
    ''' Image types aren't supported on OCXs.
    ''' </remarks>
    Public Overrides Property BackgroundImage() As Image
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Image)
            If Value IsNot Nothing Then
                ' The message box is modal. Any assigned image is dropped, and the getter always
                ' returns Nothing.
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Redraw control.
    ''' </summary>
    Public Overloads Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
#End Region

#Region "COM Interoperability: Control Focus Workarounds"
    ''' <summary>
    ''' Workaround for (Toolbar registered) Activex containers that don't call OnLeave.
    ''' </summary>
    ''' <param name="sender">User Control Lost Focus</param>
    ''' <param name="e">Event Args (not used)</param>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus

        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' Workaround where OnEnter is not called on a usercontrol when no focusable control gets clicked on.
    ''' </summary>
    ''' <param name="m">Native windows message</param>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WM_SETFOCUS means focus has arrived, so it is treated as entering the control.
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            OnEnter(New System.EventArgs)
        ElseIf m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY Then
            ' WM_PARENTNOTIFY for a left or right button press on a child raises Enter only when
            ' focus is not already inside.
            If m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                If Me.ContainsFocus Then
                    'Control contains focus do nothing 
                ElseIf Not Me.ContainsFocus Then
                    OnEnter(New System.EventArgs)
                End If
            End If
        ElseIf m.Msg = ActiveXControlHelpers.WM_DESTROY Then
            ' WM_DESTROY disposes the control once when the host destroys the window, and these
            ' checks stop a second dispose during disposal.
            If Not Me.IsDisposed AndAlso Not Disposing AndAlso Not RecreatingHandle Then
                MyBase.Dispose()
            End If
        End If

        ' Every message, including the ones handled above, still reaches the base handler.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles Me.ControlAdded
        ' Each control added directly to this one is wired to the handler, so leaving it can run
        ' Leave and validation.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Activex validation handler
    ''' </summary>
    ''' <param name="sender">Control that validates</param>
    ''' <param name="e">Event Args (Not used)</param>
    ''' <remarks>OnLeave, OnValidating and OnValidated are not called by the framework.</remarks>

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs only after focus has left the whole control, not when focus moves between children.
        If Me.ContainsFocus = False Then
            OnLeave(e)
            If Me.CausesValidation Then

                ' Occurs when control's ValidateChildren is called
                Dim ce As New CancelEventArgs
                OnValidating(ce)

                ' A cancelled validation moves focus back to the active child, if any, and skips
                ' OnValidated.
                If ce.Cancel Then
                    If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
                Else
                    OnValidated(e)
                End If
            End If
        End If
    End Sub

#End Region
End Class
