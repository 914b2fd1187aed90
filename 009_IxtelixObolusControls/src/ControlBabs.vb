Option Strict On
Option Explicit On


Imports System.ComponentModel
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports System.Runtime.InteropServices
Imports Ixtelix.Utilities

<ComClass(ControlBabs.ClassId, ControlBabs.InterfaceId, ControlBabs.EventsId), _
 ProgId("Obolus.ControlBabs")> _
Partial Public Class ControlBabs

#Region "COM Registration"
    ''' <summary>
    ''' These ids are the control's COM identity in the registry. Host applications bound to the old
    ''' ids no longer find the control if they change.
    ''' </summary>
    Public Const ClassId As String = "c63a7ae6-4e30-477d-bf51-c60b15cf3581"
    Public Const InterfaceId As String = "6180b877-ad48-48fe-a920-28c0d41232f9"
    Public Const EventsId As String = "ee21b706-7090-4563-a5d0-be12a3bf8e17"
    ''' <summary>
    ''' Register and RegFileGen pass the same bitmap id, so the REG file and direct registration
    ''' agree.
    ''' </summary>
    Private Const BitmapId As Integer = 101

    ''' <summary>
    ''' Called when registering the control for COM Interop
    ''' </summary>
    ''' <param name="t">The Type to register for COM Interop</param>
    <ComRegisterFunction(), _
     EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    ''' <summary>
    ''' Called when un-registering the control for COM Interop
    ''' </summary>
    ''' <param name="t">The Type to un-register for COM Interop</param>
    <ComUnregisterFunction(), _
     EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Create a REG file content required for COM Interop
    ''' </summary>
    ''' <param name="t">The Type for which the REG must be created</param>
    ''' <param name="customCodeBasePath">A custom URI to the assembly file (Must be specified if it should be different than the local file path of the assembly)</param>
    ''' <returns>The content of the REG file</returns>
    <EditorBrowsable(EditorBrowsableState.Never), _
     ComRegFileGenFunction()> _
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function
#End Region
#Region "New Events, needed because of new Inheritance from UserControl instead of Control for Interop"
    ''' <summary>
    ''' COM hosts receive Click and DblClick without arguments, so these hide the .NET events that
    ''' take sender and EventArgs.
    ''' </summary>
    Public Shadows Event Click()
    Public Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
#End Region
#Region "New Visual Properties, needed because of the new Inheritance from UserControl instead of Control for Interop"
    ''' <summary>
    ''' Gets or sets whether the UserControl is visible
    ''' </summary>
    ''' <value>True if to show the control, False to hide it (Default is True)</value>
    ''' <returns>True if the control is visible, False otherwise</returns>
    ''' <remarks>Added to ease the usage of the control on a VB6 form.</remarks>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the UserControl is enabled
    ''' </summary>
    ''' <value>True to enable the control, False to disable it (Default is True)</value>
    ''' <returns>True if the control is enabled, False otherwise</returns>
    ''' <remarks>Added to ease the usage of the control on a VB6 form.</remarks>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the foreground color
    ''' </summary>
    ''' <value>The foreground color in OLE color</value>
    ''' <returns>The foreground color in OLE color</returns>
    ''' <remarks>Use this property instead of the ForeColor property on a VB6 form.</remarks>
    Public Shadows Property ForegroundColor() As Integer
        Get
            ' VB6 hosts pass colours as OLE colour integers, so the value is converted in both
            ' directions.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background color
    ''' </summary>
    ''' <value>The background color in OLE color</value>
    ''' <returns>The background color in OLE color</returns>
    ''' <remarks>Use this property instead of the BackColor property on a VB6 form.</remarks>
    Public Shadows Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the background image
    ''' </summary>
    ''' <value>No value required</value>
    ''' <returns>Always returns Nothing (null)</returns>
    ''' <remarks>The BackgroundImage property is not supported. Use a PictureBox instead.</remarks>
    Public Overrides Property BackgroundImage() As Drawing.Image
        Get
            ' The getter always returns Nothing, and the setter always clears the base image,
            ' whatever value it receives.
            Return Nothing
        End Get
        Set(ByVal value As Drawing.Image)
            If value IsNot Nothing Then
                ' The modal message box appears only when a real image is assigned.
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Redraws the control
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Handles the LostFocus event for the UserControl
    ''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ' Focus handling on LostFocus is left to ActiveXControlHelpers.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub
#End Region
#Region "Work around for UserControl bug, documented in KB 555761"
    ''' <summary>
    ''' Intercepts the WM_SETFOCUS message that is lost when re-parenting the UserControl
    ''' </summary>
    ''' <param name="m">The Message to be intercepted</param>
    ''' <remarks>This interception is required for VB6 apps only.</remarks>
    <System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Sent when the window is being destroyed.
        Const WM_DESTROY As Integer = &H2
        ' Sent when the UserControl gets the focus.
        Const WM_SETFOCUS As Integer = &H7
        ' Sent to the UserControl when one of its child controls is clicked.
        Const WM_PARENTNOTIFY As Integer = &H210
        ' wParam values of WM_PARENTNOTIFY for a left or right mouse click.
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204

        Select Case m.Msg
            ' Focus lost while the control is re-parented into the host has to be raised as Enter
            ' here, or Enter never fires.
            Case WM_SETFOCUS
                OnEnter(New EventArgs)
            Case WM_PARENTNOTIFY
                ' Only left or right button presses on a child count as entering the control.
                If m.WParam.ToInt32 = WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = WM_RBUTTONDOWN Then
                    ' A click inside a control that already holds the focus is not a new Enter.
                    If Not ContainsFocus Then
                        OnEnter(New EventArgs)
                    End If
                End If
            Case WM_DESTROY
                ' The host can destroy the window without disposing the control, so dispose here.
                ' The guard stops a second dispose while disposal is already running or finished.
                If Not IsDisposed AndAlso Not Disposing AndAlso Not RecreatingHandle Then
                    MyBase.Dispose()
                End If
        End Select
        ' Default processing always runs after the handling above, including for WM_DESTROY.
        MyBase.WndProc(m)
    End Sub
#End Region
#Region "Validation support for sub controls"
    ''' <summary>
    ''' Handles the ControlAdded event to add validation handlers to make it possible to cancel the Validating event for sub controls.
    ''' </summary>
    ''' <param name="sender">The UserControl itself</param>
    ''' <param name="e">The EventArgs for the added control</param>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' This runs for every control added directly to this control, including grpBabs during
        ' InitializeComponent.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Raises the Leave and Validating events of the UserControl when it no longer contains the focus.
    ''' If validation is cancelled, the focus is set back to the active control, otherwise Validated is raised.
    ''' </summary>
    ''' <param name="sender">The sub control that raised the event</param>
    ''' <param name="e">The EventArgs of the event</param>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Leave and validation run only once the focus is outside the whole control, not when it
        ' moves between sub controls.
        If Not ContainsFocus Then
            OnLeave(e)
            If CausesValidation Then
                Dim ce As New CancelEventArgs
                OnValidating(ce)
                ' A cancel sends the focus back to the active control, if any, and skips Validated.
                If ce.Cancel Then
                    If ActiveControl IsNot Nothing Then ActiveControl.Focus()
                Else
                    ' Validated gets the sub control's original EventArgs, not the
                    ' CancelEventArgs.
                    OnValidated(e)
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The resource title replaces the designer text "Select BAB".
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The default title comes from the resources
        grpBabs.Text = ResMngr.Get("ControlBabsTitleDefaultValue")
        ' OnCreateControl is called directly from the constructor.
        OnCreateControl()
    End Sub

#Region " Implementation _ControlBabs "
#Region " Properties "
    ''' <summary>
    ''' Gets or sets the Babs for this control
    ''' </summary>
    ''' <value>The Babs to set</value>
    ''' <returns>The Babs bound to this control, or Nothing if none are set.</returns>
    <Browsable(False), _
     Bindable(True), _
     Localizable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
     SRDescription(GetType(ResMngr), "ControlBabsBabsDescription")> _
    Public Property Babs() As Babs
        Get
            ' An empty binding holds GetType(Babs), which the TryCast below turns into Nothing.
            If BabsBindingSource Is Nothing Then Return Nothing
            If BabsBindingSource.DataSource Is Nothing Then Return Nothing
            Return TryCast(BabsBindingSource.DataSource, Babs)
        End Get
        Set(ByVal value As Babs)
            If value Is Nothing Then
                ' Nothing is never stored as the DataSource. Binding to the type leaves an empty
                ' list, and the display and value members still resolve.
                BabsBindingSource.DataSource = GetType(Babs)
            Else
                BabsBindingSource.DataSource = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the selected Bab
    ''' </summary>
    ''' <value>The Bab to select</value>
    ''' <returns>The selected Bab, returns nothing if no Bab is selected</returns>
    <Browsable(False), _
     Bindable(False), _
     Localizable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
     SRDescription(GetType(ResMngr), "ControlBabsSelectedBABDescription")> _
    Public Property SelectedBAB() As Bab
        Get
            ' The result is Nothing when no item is selected. DirectCast throws if the list holds
            ' anything that is not a Bab.
            Return DirectCast(cboBabs.SelectedItem, Bab)
        End Get
        Set(ByVal value As Bab)
            ' If this changes the index, SelectedIndexChanged fires, which raises
            ' SelectedBABChanged when it is enabled.
            cboBabs.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets whether the SelectedBABChanged Event will be raised
    ''' </summary>
    ''' <value>True to raise the event, False to suppress it</value>
    ''' <returns>True if the event is raised, False otherwise</returns>
    <Browsable(False), _
     Bindable(False), _
     Localizable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
     SRDescription(GetType(ResMngr), "ControlBabsRaiseSelectedBabChangedEventDescription")> _
    Public Property RaiseSelectedBabChangedEvent() As Boolean
        Get
            Return _raiseSelectedBabChangedEvent
        End Get
        Set(ByVal value As Boolean)
            ' The flag is read each time a change occurs. Changes made while it is False are not
            ' raised later.
            _raiseSelectedBabChangedEvent = value
        End Set
    End Property
#End Region
#Region " Private Declarations "
    ''' <summary>
    ''' Backing field of RaiseSelectedBabChangedEvent
    ''' </summary>
    Private _raiseSelectedBabChangedEvent As Boolean = True
#End Region

    ''' <summary>
    ''' Gets or sets the Title for the group box containing this control
    ''' </summary>
    ''' <value>The Title to set</value>
    ''' <returns>The text value of the Title</returns>
    <Browsable(True), _
     Localizable(True), _
     Bindable(True), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
     SRDescription(GetType(ResMngr), "ControlBabsTitleDescription"), _
     SRCategory(GetType(ResMngr), "Appearance"), _
     SRDefaultValue(GetType(ResMngr), "ControlBabsTitleDefaultValue")> _
    Public Property Title() As String
        Get
            ' Title and the group box text are one value, with the default set in the constructor.
            Return grpBabs.Text
        End Get
        Set(ByVal value As String)
            grpBabs.Text = value
        End Set
    End Property

    Private Sub cboBabs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBabs.SelectedIndexChanged
        ' This handler also fires for selection changes made from code, not only for user picks.
        OnSelectedBABChanged()
    End Sub
#End Region
#Region " Outgoing Events _ControlBabs "
    Public Event SelectedBABChanged()

    ''' <summary>
    ''' Fires the SelectedBABChanged Event if RaiseSelectedBabChangedEvent is True
    ''' </summary>
    Protected Overridable Sub OnSelectedBABChanged()
        ' Setting RaiseSelectedBabChangedEvent to False drops the event but does not stop the
        ' selection from changing.
        If _raiseSelectedBabChangedEvent Then RaiseEvent SelectedBABChanged()
    End Sub
#End Region

End Class
