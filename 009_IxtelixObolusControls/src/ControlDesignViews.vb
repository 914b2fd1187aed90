Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports System.Runtime.InteropServices
Imports Ixtelix.Utilities

''' <summary>
''' User Control that handles the DesignViews allowing the user to choose between
''' the available DesignViews. Will hold a <see cref="DesignViews">DesignViews</see>
''' object that contains all DesignViews available to open a document. For each
''' document it should be created one ControlDesignViews control, that will
''' get loaded to the list in the DesignViews objct, specific for the document.
''' </summary>
''' <remarks></remarks>
<ComClass(ControlDesignViews.ClassId, ControlDesignViews.InterfaceId, ControlDesignViews.EventsId),
ProgId("Obolus.ControlDesignViews")>
    Partial Public Class ControlDesignViews

#Region "COM GUIDs"

    ''' <summary>
    ''' These GUIDs identify the class and its interfaces to COM clients; changing one invalidates
    ''' existing registrations and compiled callers.
    ''' </summary>
    Public Const ClassId As String = "AE8219C5-F20F-4188-AD04-4E8A924C7E94"
    Public Const InterfaceId As String = "76E21B63-DCB2-4124-AF6C-0CB055CF4802"
    Public Const EventsId As String = "8A676344-5052-4FDD-AF7D-CF0DA6201C50"

    ''' <summary>
    ''' Passed as text to both registration and .rc generation, so both always write the same value.
    ''' </summary>
    Private Const BitmapId As Integer = 105

#End Region ' COM GUIDs

    ''' <summary>
    ''' Replaces the designer's fixed title with the localized default before CreateControl is
    ''' raised.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        grpDesignViews.Text = ResMngr.Get("ControlDesignViewsTitleDefaultValue")

        ' Raise the CreateControl event for both Interop and WindowsForms scenarios.
        Me.OnCreateControl()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Returns or sets the DesignViews object with all DesignViews.
    ''' </summary>
    ''' <value>A DesignViews object that contains all available Design Views
    ''' that can be used to open a document.</value>
    ''' <returns>A DesignViews object containing all available DesignViews.</returns>
    ''' <remarks>If no DesignViews object is injected, the binding source holds
    ''' the DesignViews type and Nothing is returned.</remarks>
    <Bindable(True),
    Localizable(False),
    Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    SRDescription(GetType(ResMngr), "ControlDesignViewsDesignViewsDescription")>
    Public Property DesignViews() As Api.DesignViews
        Get
            If DesignViewsBindingSource Is Nothing OrElse
                DesignViewsBindingSource.DataSource Is Nothing Then
                Return Nothing
            Else
                ' While the data source is still the DesignViews type rather than an instance,
                ' TryCast yields Nothing instead of throwing.
                Return TryCast(DesignViewsBindingSource.DataSource, Api.DesignViews)
            End If
        End Get
        Set(ByVal Value As Api.DesignViews)
            ' Nothing puts the type back as the data source, so the list is empty but keeps the
            ' schema the display and value members bind to.
            If Value Is Nothing Then
                DesignViewsBindingSource.DataSource = GetType(Api.DesignViews)
            Else
                DesignViewsBindingSource.DataSource = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the currently selected design view.
    ''' </summary>
    ''' <value>A design view that is selected.</value>
    ''' <returns>A design view that is selected.</returns>
    ''' <remarks>Design views are the views to open a document.</remarks>
    <Bindable(False),
    Localizable(False),
    Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    SRDescription(GetType(ResMngr), "ControlDesignViewsSelectedViewDescription")>
    Public Property SelectedView() As DesignView
        Get
            ' Nothing when no item is selected; an item that is not a DesignView makes DirectCast
            ' throw.
            Return DirectCast(cboDesignViews.SelectedItem, DesignView)
        End Get
        Set(ByVal value As DesignView)
            ' Changing the selection here also raises SelectedViewChanged through the index change
            ' handler.
            cboDesignViews.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the title of the control. This Title (Text) will be dislayed 
    ''' above the ComboBox with the DesignViews.
    ''' </summary>
    ''' <value>A string containing the title of the control.</value>
    ''' <returns>A string containing the title of the control.</returns>
    ''' <remarks>Design views are the views to open a document.</remarks>
    <Bindable(True),
    Browsable(True),
    Localizable(True),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
    SRCategory(GetType(ResMngr), "Appearance"),
    SRDefaultValue(GetType(ResMngr), "ControlDesignViewsTitleDefaultValue"),
    SRDescription(GetType(ResMngr), "ControlDesignViewsTitleDescription")>
    Public Property Title() As String
        Get
            Return Me.grpDesignViews.Text
        End Get
        Set(ByVal value As String)
            Me.grpDesignViews.Text = value
        End Set
    End Property

#End Region ' Properties

    ''' <summary>
    ''' Fires for every index change, whether made by the user, by SelectedView or by rebinding the
    ''' data source.
    ''' </summary>
    Private Sub cboViews_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDesignViews.SelectedIndexChanged
        OnSelectedViewChanged()
    End Sub

#Region "Events"

    ''' <summary>
    ''' Raised when a DesignView got selected ba the user.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event SelectedViewChanged()

    ''' <summary>
    ''' Raises the SelectedViewChanged event
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub OnSelectedViewChanged()
        ' The event carries no arguments; handlers read SelectedView to get the choice.
        RaiseEvent SelectedViewChanged()
    End Sub

#End Region 'Events

#Region "Com Registration"

    ''' <summary>
    ''' Called when this class is registered for use from COM.  
    ''' </summary>
    ''' <remarks>This method should not be called directly.</remarks>
    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    ''' <summary>
    ''' Called when this class is unregistered for use from COM.
    ''' </summary>
    ''' <remarks>This method should not be called directly.</remarks>
    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Called to regenerate the _VBIDE.RC file
    ''' </summary>
    ''' <param name="t">The type to generate registry statements for.</param>
    ''' <param name="customCodeBasePath">The custom code base path to use in the .rc file. This can be Nothing.</param>
    <ComRegFileGenFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function

#End Region ' Com Registration

#Region "Unexposed Events"

    ''' <summary>
    ''' Parameterless events so COM event sinks can handle them without .NET argument types.
    ''' </summary>
    Public Event Click()

    Public Event DblClick()

    ''' <summary>
    ''' Only clicks on the control surface itself arrive here; clicks on the combo box or group box
    ''' do not raise the base Click.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region 'Events

#Region "Exposed Properties and Methods"
    ' All these methods are automatically exposed to the end user.

    ''' <summary>
    ''' Gets or sets a value indicating whether the control, and
    ''' all its child controls, is displayed.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value indicating whether the control is enabled.
    ''' </summary>
    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the foreground color of the control.
    ''' </summary>
    Public Overloads Property ForegroundColor As Integer
        Get
            ' Colors cross the COM boundary as OLE color integers and are converted on both get
            ' and set.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background color of the control.
    ''' </summary>
    Public Overloads Property BackgroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background image of the control.
    ''' </summary>
    Public Overloads Overrides Property BackgroundImage As Image
        Get
            'Return Nothing to tell the designer that we never want to have a backgroundimage
            Return Nothing
        End Get
        Set(ByVal value As Image)
            ' A non-null image only triggers a message box; the base image is cleared in every
            ' case, matching the getter's Nothing.
            If value IsNot Nothing Then
                'Tell the user not to set this value
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            'Ignore any other sets
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the control.
    ''' </summary>
    Public Overloads Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

#End Region ' Exposed Properties and Methods

#Region "Focus Handling and Validation"
    ' The control hosted by Access and Word is not a true Window (meaning it has no HWND),
    ' but will alway be 'logically' focused. This mean that setting focus on the container
    ' or a child control should raise the Focus event on your ActiveX Control.
    ' Conversely, moving focus away from the control or one of its child controls should
    ' raise the LostFocus event. The following code provides this functionality, as well
    ' as validation. Without this code Validating, Validated, Enter and Leave will not
    ' function correctly on controls hosed in Access or Word.

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        'this will cause validating to fire if we have to many validating hooks
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' Handles the WM_SETFOCUS, WM_PARENTNOTIFY and WM_DESTROY messages and
    ''' raises the Enter event or disposes the control accordingly.
    ''' </summary>
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SETFOCUS As Integer = &H7
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_DESTROY As Integer = &H2
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204

        If m.Msg = WM_SETFOCUS Then
            Me.OnEnter(New EventArgs)
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso
            (m.WParam.ToInt32 = WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = WM_RBUTTONDOWN) Then
            'Test if we are already focused, or should give focus
            If Not Me.ContainsFocus Then
                'Raise the Enter event
                Me.OnEnter(New EventArgs)
            End If
        ElseIf m.Msg = WM_DESTROY Then
            'Deactivate is called by the host for all its guests.
            'When it is called there is no need (and it is too late) to call
            'UIDeactivate, but we have to be sure to get rid of all references
            'to the host window. ActiveX spec says that you should call
            'IOleInPlaceSite::OnUIDeactivate prior to Dispose, but Word and
            'Access implementation of OnUIDeactivate results in memory access
            'violation.
            If (Not Me.IsDisposed) AndAlso (Not Me.Disposing) AndAlso Not RecreatingHandle Then
                ' The IsDisposed and Disposing checks stop a second dispose when WM_DESTROY
                ' arrives while Dispose is already running.
                MyBase.Dispose()
            End If
        End If
        ' Every message, handled above or not, still reaches the base window procedure.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Wire up the control added handler.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Only direct children pass through here, such as the group box; the combo box sits inside
        ' the group box and is not added to this control directly.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Fire validation
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        'If our parent doesn't have focus, lets fire validation
        If Not Me.ContainsFocus Then
            ' Order follows the usual focus change: Leave, then Validating, then Validated only
            ' when not cancelled.
            Me.OnLeave(e)
            If Me.CausesValidation Then
                Dim cea As New System.ComponentModel.CancelEventArgs
                Me.OnValidating(cea)
                If cea.Cancel Then
                    ' On cancel, focus returns to the active child so the user stays in the
                    ' control.
                    If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
                Else
                    Me.OnValidated(e)
                End If
            End If
        End If
    End Sub

#End Region ' Focus Handling and Validation

End Class
