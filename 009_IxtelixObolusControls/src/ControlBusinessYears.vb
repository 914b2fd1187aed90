' A Windows Forms user control, registered for COM as an ActiveX control, that shows a group box
' holding a combo box of business years bound through a BindingSource. Callers assign the
' BusinessYears collection to rebind the list. Each combo selection change raises
' SelectedBusinessYearChanged. The COM registration hooks pass the control's type and bitmap
' resource to ComRegistration. Colors cross the interface as OLE integers. WndProc and
' ValidationHandler raise Enter, Leave, Validating and Validated themselves from window messages
' and child-control events.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Core
Imports Ixtelix.Utilities
Imports Ixtelix.Obolus.Api
Imports System.Security.Permissions

<ComVisible(True), _
 ComClass(ControlBusinessYears.ClassId, ControlBusinessYears.InterfaceId, ControlBusinessYears.EventsId), _
 ProgId("Obolus.ControlBusinessYears")> _
Public Class ControlBusinessYears
    Inherits UserControl

    ''' <summary>
    ''' Raised on every SelectedIndexChanged of the combo box, so changes made through the
    ''' SelectedBusinessYear setter raise it too, not only user picks.
    ''' </summary>
    Public Event SelectedBusinessYearChanged()
    Protected Sub OnSelectedBusinessYearChanged()
        RaiseEvent SelectedBusinessYearChanged()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ' The bitmap resource id is passed as text, so 102 arrives as "102".
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComRegFileGenFunction()> _
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function

    ''' <summary>
    ''' ComClass builds the COM class, interface and event interface from these three GUIDs. Clients
    ''' registered against them depend on the values staying the same.
    ''' </summary>
    Public Const ClassId As String = "38F5B02E-A4D7-41DE-813C-C6B1B5A51116"
    Public Const InterfaceId As String = "263CA903-4699-42B5-8432-F1B672782C4B"
    Public Const EventsId As String = "2262641E-52C4-41B6-B985-EDC241815E44"
    Private Const BitmapId As Integer = 102
   
    ''' <summary>
    ''' Shadows the base Click with parameterless events so COM clients get simple Click and
    ''' DblClick notifications; the handlers below forward the base events.
    ''' </summary>
    Public Shadows Event Click()
    Public Event DblClick()


    Public Sub New()
        InitializeComponent()
        grpBusinessYears.Text = ResMngr.Get("ControlBusinessYearsTitleDefaultValue")
        ' Called here so create-time setup runs as soon as the control is constructed, including
        ' inside a COM host.
        OnCreateControl()
    End Sub

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

    <Browsable(False)> _
    <Localizable(False)> _
    <Bindable(BindableSupport.Yes)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <SRDescription(GetType(ResMngr), "ControlBusinessYearsBusinessYearsDescription")> _
    Public Property BusinessYears() As BusinessYears
        Get
            ' Returns Nothing when there is no binding source or no data source, and also after
            ' the setter was given Nothing, because the data source is then a Type object that
            ' TryCast cannot turn into BusinessYears.
            Return If(BusinessYearsBindingSource Is Nothing, Nothing, If(BusinessYearsBindingSource.DataSource Is Nothing, Nothing, TryCast(Me.BusinessYearsBindingSource.DataSource, BusinessYears)))

        End Get
        Set(ByVal value As BusinessYears)
            If value Is Nothing Then
                ' Binding to the type rather than Nothing keeps the list schema known to the
                ' binding source while it has no rows.
                BusinessYearsBindingSource.DataSource = GetType(BusinessYears)
            Else
                BusinessYearsBindingSource.DataSource = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    <Localizable(False)> _
    <Bindable(BindableSupport.No)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <SRDescription(GetType(ResMngr), "ControlBusinessYearsSelectedBusinessYearDescription")> _
    Public Property SelectedBusinessYear() As BusinessYear
        Get
            ' Reads SelectedValue and converts it to BusinessYear, while the setter below writes
            ' SelectedItem.
            Return cboBusinessYears.SelectedValue
        End Get
        Set(ByVal value As BusinessYear)
            cboBusinessYears.SelectedItem = value
        End Set
    End Property

    Private Sub BusinessYearsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBusinessYears.SelectedIndexChanged
        OnSelectedBusinessYearChanged()
    End Sub
    <Browsable(True)> _
    <Localizable(True)> _
    <Bindable(BindableSupport.Yes)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <SRDescription(GetType(ResMngr), "ControlBusinessYearsTitleDescription"), _
     SRDefaultValue(GetType(ResMngr), "ControlBusinessYearsTitleDefaultValue"), _
     SRCategory(GetType(ResMngr), "Appearance")> _
    Public Overloads Property Title() As String
        Get
            Return grpBusinessYears.Text
        End Get
        Set(ByVal value As String)
            grpBusinessYears.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Overloads re-declares these members on this class so they appear on the generated COM
    ''' interface.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Public Overloads Property ForegroundColor As Integer
        Get
            ' Colors are exposed as OLE color integers. The getter and setter convert in opposite
            ' directions, so a value read can be written back.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overloads Property BackgroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overrides Property BackgroundImage As System.Drawing.Image
        Get
            ' Background images are unsupported. The getter always yields Nothing, and the setter
            ' always clears the base image, showing a message only for a non-null value.
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            If value IsNot Nothing Then
                MsgBox _
                    ("Setting the background image of an Interop UserControl is not supported, " & _
                    "please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property


    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    Private Sub UserControl_LostFocus(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Standard Win32 message codes. The two button codes are compared against WParam of
        ' WM_PARENTNOTIFY, which carries the child's notification.
        Const WM_DESTROY As Integer = &H2
        Const WM_SETFOCUS As Integer = &H7
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204

        If m.Msg = WM_SETFOCUS Then
            ' Raises Enter when the control's window gains focus.
            OnEnter(New EventArgs)
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso _
            (m.WParam.ToInt32 = WM_LBUTTONDOWN OrElse _
             m.WParam.ToInt32 = WM_RBUTTONDOWN) Then
            ' A mouse press on a child raises Enter only if focus is not already inside the
            ' control, so Enter is not repeated.
            If Not ContainsFocus Then
                OnEnter(New EventArgs)
            End If
        ElseIf m.Msg = WM_DESTROY AndAlso Not IsDisposed AndAlso Not Disposing AndAlso Not RecreatingHandle Then
            ' Disposes when the host destroys the window, except when disposal is already under
            ' way or the handle is only being recreated.
            Dispose()
        End If
        ' The base procedure always runs, after any extra event, so normal message handling is
        ' kept.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        ' Every child added is wired to ValidationHandler, so events from its children drive this
        ' control's Leave and validation.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Acts only once focus has left the whole control. Leave is raised first. Validating runs
        ' only when CausesValidation is set. If Validating is cancelled, focus returns to the
        ' active child and Validated is skipped.
        If Not ContainsFocus Then
            OnLeave(e)
            If CausesValidation Then
                Dim ce As New CancelEventArgs
                OnValidating(ce)
                If ce.Cancel Then
                    If ActiveControl IsNot Nothing Then ActiveControl.Focus()
                Else
                    OnValidated(e)
                End If
            End If
        End If
    End Sub

End Class
