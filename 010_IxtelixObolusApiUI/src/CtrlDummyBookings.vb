Option Strict On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Utilities


''' <summary>
''' Only exists as a template for UC coding
''' </summary>
<ComVisible(True)>
<ComClass(CtrlDummyBookings.ClassId, CtrlDummyBookings.InterfaceId, CtrlDummyBookings.EventsId)>
<ProgId("Obolus.CtrlDummyBookings")>
Public Class CtrlDummyBookings
    Inherits UserControl

    ''' <summary>
    ''' These GUIDs form the COM identity of the class, its interface and its event interface;
    ''' changing any of them breaks already registered hosts.
    ''' </summary>
    Public Const ClassId As String = "BCC25AA1-E3C6-4D7E-BD05-B7B26DDF2559"
    Public Const InterfaceId As String = "085E22C3-9FFE-43FC-B3D1-9E583310F676"
    Public Const EventsId As String = "A83B8DD6-5E9D-422D-920F-3A8F37847341"

    ' The value 101 is used in the two code sections below to associate the control with a bitmap resource: 101.ico
    Private Const BitmapId As Integer = 101

    ' Register and unregister this class as a "safe for scripting" object


#Region "Bookings Form Manager"

    Private WithEvents _bookingsFormManager As BookingsFormManager


#Region "Bookings Form Manager Properties"

    <Browsable(False), Bindable(False),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property BookingsFormManager As BookingsFormManager
        Get
            ' Created on first access; events are forwarded only after this assignment attaches
            ' the handlers.
            If _bookingsFormManager Is Nothing Then
                _bookingsFormManager = New BookingsFormManager()
            End If
            Return _bookingsFormManager
        End Get
    End Property

#End Region

#Region "Bookings Form Manager Events"

    Private Sub _bookingsFormManager_JournalizeClick(formHandle As Integer) Handles _bookingsFormManager.JournalizeClick
        ' The form handle is passed to the host unchanged, as are those of the events below.
        RaiseEvent JournalizeClick(formHandle)
    End Sub

    Private Sub _bookingsFormManager_ImportClick(formHandle As Integer) Handles _bookingsFormManager.ImportClick
        RaiseEvent ImportClick(formHandle)
    End Sub

    Private Sub _bookingsFormManager_HistoryClick(formHandle As Integer) Handles _bookingsFormManager.HistoryClick
        RaiseEvent HistoryClick(formHandle)
    End Sub

    Private Sub _bookingsFormManager_AllDistributedClick(formHandle As Integer) Handles _bookingsFormManager.AllDistributedClick
        RaiseEvent AllDistributedClick(formHandle)
    End Sub

    Private Sub _bookingsFormManager_FibuClick(formHandle As Integer) Handles _bookingsFormManager.FibuClick
        RaiseEvent FibuClick(formHandle)
    End Sub

    Private Sub _bookingsFormManager_FormClosed() Handles _bookingsFormManager.FormClosed
        RaiseEvent FormClosed()
    End Sub

#End Region

#End Region

#Region "ActiveX class ids"

    ' These routines perform the additional COM registration needed by "safe for scripting"
    ' objects. Calling the Register and Unregister methods of your base class is NOT 
    ' sufficient to ensure your object is registered safely.
    ' These function names must be "Register" and "Unregister", and they must be marked with the ComRegisterFunction()
    ' and ComUnregisterFunction() attributes respectively.
    ' Do NOT remove these functions from your class, or you will break COM Interop and your
    ' object WILL NOT BE safe for scripting.

#Region "Events"

    Public Event JournalizeClick As JournalizeClick

    Public Event ImportClick As ImportClick

    Public Event HistoryClick As HistoryClick

    Public Event AllDistributedClick As AllDistributedClick

    Public Event FibuClick As FibuClick

    Public Event FormClosed()

#End Region

#End Region


#Region "Registration"
    ''' <summary>
    ''' Register this class as a "safe for scripting" object.  This function name must
    ''' be "Register" and it must be marked with the ComRegisterFunction() attribute.
    ''' Do NOT remove this function for your class, or you will break COM Interop and 
    ''' the class will no longer be "safe for scripting."
    ''' </summary>
    ''' <param name="t"></param>
    <ComRegisterFunction(), EditorBrowsableAttribute(EditorBrowsableState.Never)>
    Private Shared Sub Register(ByVal t As Type)
        ' The bitmap id is passed as text, here "101".
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    ''' <summary>
    ''' Unregister this class as being "safe for scripting".
    ''' </summary>
    ''' <param name="t"></param>
    <ComUnregisterFunction(), EditorBrowsableAttribute(EditorBrowsableState.Never)>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Generates a Regfile String
    ''' </summary>
    ''' <param name="t">Type</param>
    ''' <param name="customCodeBasePath">customized Codebase, if null: nothing changes</param>
    ''' <returns>reg-File String Controls</returns>
    <EditorBrowsable(EditorBrowsableState.Never), ComRegFileGenFunction()>
    Private Shared Function RegFileGen(t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function


#Region "ActiveX methods"

    ''' <summary>
    ''' Parameterless events so the COM host receives clicks without .NET event arguments.
    ''' </summary>
    Public Shadows Event Click()
    Public Shadows Event DblClick()
    Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
#Region "Properties which must be handled in a special way for com interop"
    ''' <summary>
    ''' Redeclared so the property appears on the COM class interface; it only delegates to the
    ''' base.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Public Overloads Property ForegroundColor As Integer
        Get
            ' The host works with OLE colour integers, converted here to and from Color.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overloads Property BackgroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overloads Overrides Property BackgroundImage As Image
        Get
            ' The getter always returns Nothing, and the setter always clears the base image,
            ' showing a message only for a non-null value.
            Return Nothing
        End Get
        Set(value As Image)
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Redeclared only to expose Refresh to COM.
    ''' </summary>
    Public Overloads Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
#End Region

    Private Sub UserControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Message numbers are the standard Win32 values; only these five are inspected, and every
        ' message still reaches the base handler at the end.
        Const WM_SETFOCUS As Integer = &H7
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204
        Const WM_DESTROY As Integer = &H2

        ' Enter is raised here when the control's own window receives focus from the container.
        If m.Msg = WM_SETFOCUS Then
            OnEnter(New EventArgs())
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32() = WM_LBUTTONDOWN OrElse m.WParam.ToInt32() = WM_RBUTTONDOWN) Then
            If Not ContainsFocus Then
                OnEnter(New EventArgs())
            End If
        ElseIf m.Msg = WM_DESTROY Then
            ' Dispose runs at most once on window destruction, and not when the handle is only
            ' re-created; the guard keeps it from re-entering when disposal itself destroys the window.
            If (Not IsDisposed AndAlso Not Disposing AndAlso Not RecreatingHandle) Then
                MyBase.Dispose()
            End If
        End If

        ' Must stay last and unconditional so default processing still happens after the handling
        ' above.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        ' Each added child is hooked to ValidationHandler.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(sender As Object, e As EventArgs)
        ' Focus moving between children of this control is not a leave, so nothing is raised.
        If ContainsFocus Then Return

        OnLeave(e)

        ' With validation off, Leave is still raised but Validating and Validated are not.
        If Not CausesValidation Then Return

        Dim args As New CancelEventArgs()
        OnValidating(args)

        ' A cancelled validation sends focus back to the active child instead of raising
        ' Validated.
        If args.Cancel Then
            If Not ActiveControl Is Nothing Then ActiveControl.Focus()
        Else
            OnValidated(e)
        End If
    End Sub
#End Region

#End Region

End Class
