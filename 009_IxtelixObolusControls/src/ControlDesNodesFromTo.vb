' Wraps two inner design-node pickers, a "from" and a "to", in one Windows Forms user control that
' is registered for COM and hosted as an ActiveX control. The application, node list and filter
' are written to both pickers, so they share one source, while each keeps its own selection.
' SelectedDesNds walks the "from" list between the two selections to build the range of nodes. The
' rest adapts WinForms behaviour for ActiveX hosts: it re-raises click events, converts OLE
' colors, and drives Enter, Leave and validation from raw window messages and child-control hooks.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Utilities

<ComClass(ControlDesNodesFromTo.ClassId, ControlDesNodesFromTo.InterfaceId, ControlDesNodesFromTo.EventsId), _
 ComVisible(True), _
 ProgId("Obolus.ControlDesNodesFromTo")> _
Partial Public Class ControlDesNodesFromTo
    Inherits System.Windows.Forms.UserControl

#Region "Component object model"
    ''' <summary>
    ''' The ComClass attribute uses these three GUIDs as the COM class, interface and event-source
    ''' identities, so changing any of them breaks clients already built against the registered
    ''' control.
    ''' </summary>
    Public Const ClassId As String = "7AE7DA22-C894-4A0B-8CDE-653299A2DA5E"
    Public Const InterfaceId As String = "7AD3821C-2AC0-40B2-938B-9FDAED2FC45F"
    Public Const EventsId As String = "539B9806-5C15-460C-ADB2-7A4F0A0F5AE2"
    ''' <summary>
    ''' Handed as text to both the registration and .reg-file helpers, so the two paths stay in
    ''' step.
    ''' </summary>
    Private Const BitmapId As Integer = 115

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), _
    ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ' Runs during COM registration of the assembly, for example under regasm, and not at
        ' normal runtime.
        ComRegistration.RegisterControl(t, BitmapId.ToString())
    End Sub

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), _
    ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ' The unregistration counterpart of Register, called when the assembly is unregistered
        ' from COM.
        ComRegistration.UnregisterControl(t)
    End Sub

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), _
    ComRegFileGenFunction()> _
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        ' Produces the registry script for the control without writing to the registry, using the
        ' same bitmap id as Register.
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString())
    End Function

#End Region

    ''' <summary>
    ''' The captions are assigned after InitializeComponent because the group box and labels exist
    ''' only once it has run, and they replace any designer text with resource strings.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        grpDesNodes.Text = Ixtelix.Obolus.Controls.ResMngr.Get("ControlDesNodesFromToTitleDefaultValue")
        lblFrom.Text = Ixtelix.Obolus.Controls.ResMngr.Get("ControlDesNodesFromTolblFromTextDefaultValue")
        lblTo.Text = Ixtelix.Obolus.Controls.ResMngr.Get("ControlDesNodesFromTolblToTextDefaultValue")
        OnCreateControl()
    End Sub

#Region "Properties"
    <Browsable(False), _
    Bindable(True), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesignNodesOboApp")> _
    Public Property OboApp As Ixtelix.Obolus.Api.Application
        Get
            ' Only the "from" picker is read; the setter keeps both pickers equal, so this matches
            ' "to" unless a picker was changed directly.
            Return ctrlDesNodesFrom.OboApp
        End Get
        Set(ByVal value As Ixtelix.Obolus.Api.Application)
            ctrlDesNodesFrom.OboApp = value
            ctrlDesNodesTo.OboApp = value
        End Set
    End Property

    <Browsable(False), _
    Bindable(True), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToDesNdsDescription")> _
    Public Property DesNds As Ixtelix.Obolus.Api.DesignNodes
        Get
            ' Reads the "from" list, which DesNdsFrom also returns; the setter assigns the same
            ' object to both pickers so their lists start identical.
            Return ctrlDesNodesFrom.DesignNodes
        End Get
        Set(ByVal value As Ixtelix.Obolus.Api.DesignNodes)
            ctrlDesNodesFrom.DesignNodes = value
            ctrlDesNodesTo.DesignNodes = value
        End Set
    End Property

    <Browsable(False), _
    Bindable(True), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToDesNdsFromDescription")> _
    Public ReadOnly Property DesNdsFrom As Ixtelix.Obolus.Api.DesignNodes
        Get
            Return ctrlDesNodesFrom.DesignNodes
        End Get
    End Property

    <Browsable(False), _
    Bindable(True), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToDesNdsToDescription")> _
    Public ReadOnly Property DesNdsTo As Ixtelix.Obolus.Api.DesignNodes
        Get
            Return ctrlDesNodesTo.DesignNodes
        End Get
    End Property

    <Browsable(False), _
    Bindable(False), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToSelDesNdFromDescription")> _
    Public Property SelDesNdFrom As Ixtelix.Obolus.Api.DesignNode
        Get
            ' Each selection property touches only its own picker; the two selections together
            ' bound the range that SelectedDesNds returns.
            Return ctrlDesNodesFrom.SelectedDesignNode
        End Get
        Set(ByVal value As Ixtelix.Obolus.Api.DesignNode)
            ctrlDesNodesFrom.SelectedDesignNode = value
        End Set
    End Property

    <Browsable(False), _
    Bindable(False), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToSelectedDesNdsDescription")> _
    Public ReadOnly Property SelectedDesNds As Ixtelix.Obolus.Api.DesignNodes
        Get
            ' Collection starts at the "from" selection and stops after the "to" selection, both
            ' inclusive. If "to" comes first in the list, or both select the same node, the result
            ' holds that node alone. If "to" is never reached, collection runs on to the end of
            ' the list. Example: list A,B,C,D with from=B and to=C gives B,C; from=C and to=B
            ' gives just B.
            Dim found As Boolean
            Dim items As New List(Of Ixtelix.Obolus.Api.DesignNode)
            For Each node As Ixtelix.Obolus.Api.DesignNode In ctrlDesNodesFrom.DesignNodes
                If node = ctrlDesNodesFrom.SelectedDesignNode Then
                    found = True
                End If
                If node = ctrlDesNodesTo.SelectedDesignNode Then
                    items.Add(node)
                    Exit For
                End If
                If found Then
                    items.Add(node)
                End If
            Next

            ' The Design comes from the parent of the first collected node that has one; roots are
            ' skipped when there are several items. Example: items R(root),B(parent P) skips R and
            ' builds the result with P's Design, still holding both R and B. An empty range, or
            ' several items that are all roots, falls through to Nothing.
            For index As Integer = 0 To items.Count - 1
                If items(index).ParentNode Is Nothing Then
                    If items.Count > 1 Then
                        Continue For
                    End If
                    ' A lone root item has no parent Design of its own, so the Design is taken
                    ' from the first node in the list that has a parent, or Nothing is returned when
                    ' none has one.
                    For j As Integer = 0 To ctrlDesNodesFrom.DesignNodes.Count - 1
                        If ctrlDesNodesFrom.DesignNodes(j).ParentNode IsNot Nothing Then
                            Return New Ixtelix.Obolus.Api.DesignNodes(OboApp, ctrlDesNodesFrom.DesignNodes(j).ParentNode.Design, items)
                        End If
                    Next
                    Return Nothing
                End If
                ' Returns on the first item with a parent, so the loop never goes past that item.
                Return New Ixtelix.Obolus.Api.DesignNodes(OboApp, items(index).ParentNode.Design, items)
            Next
            Return Nothing
        End Get
    End Property

    <Browsable(False), _
    Bindable(False), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToSelDesNdToDescription")> _
    Public Property SelDesNdTo As Ixtelix.Obolus.Api.DesignNode
        Get
            Return ctrlDesNodesTo.SelectedDesignNode
        End Get
        Set(ByVal value As Ixtelix.Obolus.Api.DesignNode)
            ctrlDesNodesTo.SelectedDesignNode = value
        End Set
    End Property

    <Browsable(False), _
    Bindable(False), _
    Localizable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    SRDescription(GetType(ResMngr), "ControlSelNodesDiffFilterDescription")> _
    Public Property Filter As String
        Get
            ' As with OboApp, the getter reads only the "from" picker while the setter filters
            ' both lists alike.
            Return ctrlDesNodesFrom.Filter
        End Get
        Set(ByVal value As String)
            ctrlDesNodesFrom.Filter = value
            ctrlDesNodesTo.Filter = value
        End Set
    End Property
#End Region

#Region "Appearance Properties"
    <Browsable(True), _
    Bindable(True), _
    Localizable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    SRCategory(GetType(ResMngr), "Layout"), _
    SRDescription(GetType(ResMngr), "ControlDesNodesEmptyValueDescription")> _
    Public Property EmptyValue As String
        Get
            ' Only the "to" picker carries this value; the "from" picker's own setting is neither
            ' read nor changed here.
            Return ctrlDesNodesTo.EmptyValue
        End Get
        Set(ByVal value As String)
            ctrlDesNodesTo.EmptyValue = value
        End Set
    End Property

    <Browsable(True), _
    Bindable(True), _
    Localizable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    SRCategory(GetType(ResMngr), "Appearance"), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromToTitleDescription"), _
    SRDefaultValue(GetType(ResMngr), "ControlDesNodesFromToTitleDefaultValue")> _
    Public Property Title As String
        Get
            ' The title is the group box caption, which the constructor first fills from
            ' resources.
            Return grpDesNodes.Text
        End Get
        Set(ByVal value As String)
            grpDesNodes.Text = value
        End Set
    End Property

    <Browsable(True), _
    Bindable(True), _
    Localizable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    SRCategory(GetType(ResMngr), "Appearance"), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromTolblFromTextDescription"), _
    SRDefaultValue(GetType(ResMngr), "ControlDesNodesFromTolblFromTextDefaultValue")> _
    Public Property lblFromText As String
        Get
            Return lblFrom.Text
        End Get
        Set(ByVal value As String)
            lblFrom.Text = value
        End Set
    End Property

    <Browsable(True), _
    Bindable(True), _
    Localizable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    SRCategory(GetType(ResMngr), "Appearance"), _
    SRDescription(GetType(ResMngr), "ControlDesNodesFromTolblToTextDescription"), _
    SRDefaultValue(GetType(ResMngr), "ControlDesNodesFromTolblToTextDefaultValue")> _
    Public Property lblToText As String
        Get
            Return lblTo.Text
        End Get
        Set(ByVal value As String)
            lblTo.Text = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Raises the control ComAPI.Click event.
    ''' </summary>
    ''' <param name="sender"></param><param name="e"></param>
    Public Shadows Event Click()
    ''' <summary>
    ''' The base Click carries sender and args; this shadowing event has no parameters so COM
    ''' clients can sink it simply.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    ''' <summary>
    '''  Raises the primary mouse button DblClick event for the control.
    ''' </summary>
    ''' <param name="sender"></param><param name="e"></param>
    Public Event DblClick()
    ''' <summary>
    ''' Turns the WinForms DoubleClick into the parameterless DblClick event that COM clients see.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
#End Region

#Region "interop Class"
    'we add these properties instead, so that it works well with ActiveX containers
    Public Shadows Property Visible() As Boolean
        Get
            ' Shadowed so that the property appears on the COM interface; it only passes through
            ' to the base control.
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the foreground color.
    ''' </summary>
    ''' <returns>
    ''' 	The foreground color. Colors are specified using <see cref="M:System.Drawing.ColorTranslator.ToOle(System.Drawing.Color)"></see>.
    ''' </returns>
    Public Shadows Property ForegroundColor() As Integer
        Get
            ' ForeColor is exposed to COM as an integer OLE color, converted in both directions by
            ' the helper.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background color for the control. Note the background is only visible if the <see cref="P:System.Windows.Forms.Control.BackgroundImage"></see> property is not set.
    ''' </summary>
    ''' <returns>
    ''' The background color. Colors are specified using <see cref="M:System.Drawing.ColorTranslator.ToOle(System.Drawing.Color)"></see>.
    ''' </returns>
    Public Shadows Property BackgroundColor() As Integer
        Get
            ' Same integer OLE color handling as ForegroundColor, applied to BackColor.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    'ActiveX containers use BackgroundImage in a different way than WinForms containers.
    ''' <summary>
    ''' Gets or sets the background image displayed in the control.
    ''' </summary>
    ''' <returns>
    ''' The image displayed in the control.
    ''' </returns>
    Public Overrides Property BackgroundImage() As Image
        Get
            ' Always reads as Nothing. The setter clears the base image whatever value it gets and
            ' shows a message box only when a non-null image was passed.
            Return Nothing
        End Get
        Set(ByVal value As Image)
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overrides Sub Refresh()
        ' Passes straight through to the base Refresh.
        MyBase.Refresh()
    End Sub

    'interop UserControls exist in the context of an ActiveX control.
    'If there are no focusable controls on an Interop userControl, 
    'then the parent ActiveX control is responsible for the focus calls.

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ' The helper decides focus handling for ActiveX hosting whenever this control loses focus.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Focus messages are turned into Enter because an ActiveX host may not raise it the
        ' WinForms way. A child mouse-button press reported via WM_PARENTNOTIFY also raises Enter,
        ' but only when focus is not already inside this control, so Enter is not raised twice.
        If (m.Msg = ActiveXControlHelpers.WM_SETFOCUS) Then
            OnEnter(New EventArgs())
        Else
            If (m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY) Then
                If m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                    If Not Me.ContainsFocus Then
                        OnEnter(New EventArgs())
                    End If
                End If
            Else
                If m.Msg = ActiveXControlHelpers.WM_DESTROY Then
                    ' WM_DESTROY also arrives when the handle is being recreated or during
                    ' disposal, so the control disposes itself only when it is neither already
                    ' disposed, disposing nor recreating its handle.
                    If Not Me.IsDisposed AndAlso Not Me.Disposing AndAlso Not RecreatingHandle Then
                        MyBase.Dispose()
                    End If
                End If
            End If
        End If
        ' Every message, including those handled above, still reaches the base window procedure.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles Me.ControlAdded
        ' Each child added to this control is hooked through the helper to ValidationHandler,
        ' which is how leave and validation events reach the ActiveX host.
        ActiveXControlHelpers.WireUpHandlers(e.Control, New EventHandler(AddressOf ValidationHandler))
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' Runs only once focus has left this control and all its children. Leave is raised first.
        ' With CausesValidation set, a cancelled Validating puts focus back on the active child
        ' and Validated is not raised.
        If Not ContainsFocus Then
            ' Fire the Leave Event
            OnLeave(e)

            If CausesValidation Then
                Dim args As New System.ComponentModel.CancelEventArgs()
                OnValidating(args)

                ' Bail out now if validation was canceled
                If args.Cancel Then
                    If Not ActiveControl Is Nothing Then ActiveControl.Focus()
                    Exit Sub
                End If

                ' Fire the Validated event
                OnValidated(e)
            End If
        End If
    End Sub

#End Region

End Class
