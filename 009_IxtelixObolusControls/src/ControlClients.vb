Imports System.ComponentModel
Imports Ixtelix.Core
Imports Ixtelix.Utilities
Imports Ixtelix.Obolus.Api

''' <summary>
''' Displays a combobox to select a Client of the database.
''' </summary>
''' <remarks>With the Clients property you can set which clients are in the ComboBox. With the SelectedClient property you can retrieve
'''          or set which client is selected.</remarks>
<ComClass(ControlClients.ClassId, ControlClients.InterfaceId, ControlClients.EventsId), _
 System.Runtime.InteropServices.ProgId("Obolus.ControlClients"), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class ControlClients

    ''' <summary>
    ''' These GUIDs are the COM identity of the class, its interface and its event interface. Hosts
    ''' that registered the control refer to them, so changing any of them breaks those hosts.
    ''' </summary>
    Public Const ClassId As String = "CAED4B18-38E0-47FF-BCC9-55D83EE38FDF"
    Public Const InterfaceId As String = "FD4F4E20-EEC6-4216-BDC0-18F0B75B08EC"
    Public Const EventsId As String = "2792C2A4-5FE5-4629-B089-1643EC2A8B31"

    Private Const BitmapId As Integer = 103

#Region "Constructor"

    ''' <summary>
    ''' Creates a new instance of the ControlClients.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.grpClients.Text = ResMngr.Get("ControlClientsTitleDefaultValue")
        Me.OnCreateControl()
    End Sub

#End Region

#Region "Properties"

    <SRDescription(GetType(ResMngr), "ControlClientsClientsDescription")>
    <Browsable(False)>
    <Localizable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Bindable(True)> _
    Public Property Clients As Clients
        Get
            If Me.ClientsBindingSource Is Nothing Then Return Nothing
            If Me.ClientsBindingSource.DataSource Is Nothing Then Return Nothing
            ' If the data source is still the Clients type placeholder, TryCast yields Nothing.
            Return TryCast(Me.ClientsBindingSource.DataSource, Clients)
        End Get
        Set
            If Value Is Nothing Then
                ' Assigning Nothing resets the source to the Clients type instead of clearing it.
                ' The list becomes empty while DisplayMember and ValueMember keep a schema to bind
                ' to.
                Me.ClientsBindingSource.DataSource = GetType(Clients)
            Else
                Me.ClientsBindingSource.DataSource = Value
            End If
        End Set
    End Property


    <SRDescription(GetType(ResMngr), "ControlClientsSelectedClientDescription")>
    <Browsable(False)>
    <Localizable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Bindable(False)>
    Public Property SelectedClient As Client
        Get
            ' When nothing is selected, SelectedValue is Nothing and so is the result.
            Return CType(Me.cboClients.SelectedValue, Client)
        End Get
        Set
            ' Setting SelectedItem from code does not commit a selection, so SelectedClientChanged
            ' is not raised here.
            Me.cboClients.SelectedItem = Value
        End Set
    End Property

    <SRCategory(GetType(ResMngr), "Appearance")>
    <SRDescription(GetType(ResMngr), "ControlClientsTitleDescription")>
    <SRDefaultValue(GetType(ResMngr), "ControlClientsTitleDefaultValue")>
    <Browsable(True)>
    <Localizable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <Bindable(True)> _
    Public Property Title As String
        Get
            Return Me.grpClients.Text
        End Get
        Set
            Me.grpClients.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles the event when the selected client in the combobox is changed.
    ''' </summary>
    ''' <param name="sender">Parameterliste</param>
    Private Sub cboClients_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboClients.SelectionChangeCommitted
        ' Wired to SelectionChangeCommitted, so only a change made by the user raises
        ' SelectedClientChanged.
        Me.OnSelectedClientChanged()
    End Sub

    ''' <summary>
    ''' The event carries no arguments, so handlers read SelectedClient to get the new choice.
    ''' </summary>
    Public Event SelectedClientChanged()

    Protected Sub OnSelectedClientChanged()
        RaiseEvent SelectedClientChanged()
    End Sub


    <EditorBrowsable(EditorBrowsableState.Never), _
     System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ' Registration and RegFileGen pass the same BitmapId, so both record the same toolbox
        ' bitmap.
        ComRegistration.RegisterControl(t, BitmapId.ToString())
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), _
     System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
#End Region

#Region "IcmControl Implementation"
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComRegFileGenFunctionAttribute()> Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function

    ''' <summary>
    ''' Do not use this event!
    ''' </summary>
    ''' <remarks>This event is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Event Click()

    ''' <summary>
    ''' Do not use this event!
    ''' </summary>
    ''' <remarks>This event is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ''' <summary>
    ''' Do not use this property!
    ''' </summary>
    ''' <remarks>This property is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Overloads Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set
            MyBase.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Do not use this property!
    ''' </summary>
    ''' <remarks>This property is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Do not use this property!
    ''' </summary>
    ''' <remarks>This property is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Overloads Property ForegroundColor() As Integer
        Get
            ' Colours cross COM as OLE colour integers and are converted in both directions.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Do not use this property!
    ''' </summary>
    ''' <remarks>This property is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Overloads Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Do not use this property!
    ''' </summary>
    ''' <remarks>This property is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Overloads Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' Always returns Nothing; a background image is never kept.
            Return Nothing
        End Get
        Set(ByVal Value As System.Drawing.Image)
            If Value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            ' Cleared even when Nothing is passed.
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Do not use this method!
    ''' </summary>
    ''' <remarks>This method is just to simulate a usercontrol inside a form in Visual Foxpro.</remarks>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Ensure the control is selected when the user clicks on it
    ''' </summary>
    ''' <remarks>
    ''' Unfortunately, when a custom composite control is dropped on a form in VB6 the form intercepts the 
    ''' mouse down events and changes the focus to itself. To get around this, the control needs to call
    ''' SetFocus on itself to take back the focus.
    ''' </remarks>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LostFocus
        ' Takes focus back after the host form has drawn it away on mouse down.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' Handles incoming Windows messages for this control
    ''' </summary>
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SETFOCUS As Integer = &H7
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_DESTROY As Integer = &H2
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_RBUTTONDOWN As Integer = &H204

        ' Hosts may give focus straight to the window without going through Windows Forms, so
        ' Enter is raised here.
        If m.Msg = WM_SETFOCUS Then
            Me.OnEnter(New EventArgs())
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32() = WM_LBUTTONDOWN OrElse m.WParam.ToInt32() = WM_RBUTTONDOWN) Then
            ' Enter is raised only when focus is not already inside, so it does not fire twice.
            If Not Me.ContainsFocus Then
                Me.OnEnter(New EventArgs())
            End If
        ElseIf m.Msg = WM_DESTROY AndAlso Not Me.IsDisposed AndAlso Not Me.Disposing AndAlso Not RecreatingHandle Then
            MyBase.Dispose()
        End If

        ' The base handler runs for every message, including those handled above.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Vb6 does not seem to handle validation from all data-bound controls within the UserControl.
    ''' Hence need to add the handler to all the controls ourselves.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Every added child gets the validation handler, so Leave and validation are raised from
        ' the children.
        ActiveXControlHelpers.WireUpHandlers(e.Control, New EventHandler(AddressOf Me.ValidationHandler))
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' Get round problem of Leave event firing even if Cancel = True in Validating event handler
        If Me.ContainsFocus Then Exit Sub

        ' Leave is raised before validation, matching the usual Windows Forms order.
        Me.OnLeave(e)
        ' With CausesValidation off, only Leave is raised.
        If Me.CausesValidation Then
            Dim args As New System.ComponentModel.CancelEventArgs
            Me.OnValidating(args)
            If args.Cancel Then
                ' A cancelled validation returns focus to the active child and skips Validated.
                If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
                Exit Sub
            End If
            Me.OnValidated(e)
        End If
    End Sub
#End Region

End Class
