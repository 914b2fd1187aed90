Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Ixtelix.Utilities

<ComClass(ControlCollapsible.ClassId, ControlCollapsible.InterfaceId, ControlCollapsible.EventsId), _
ComVisible(True), _
ProgId("Obolus.ControlCollapsible")> _
Partial Public Class ControlCollapsible

    Private SectionList As List(Of CollapsingControlsSection)
    Private _CControlCounter As Integer = 0
    ''' <summary>
    ''' These GUIDs give the COM identity of the class, its interface and its events. Hosts that
    ''' registered them depend on them staying the same.
    ''' </summary>
    Public Const ClassId As String = "5F5600FA-ADFB-4B3F-BCC6-38C2942C7C00"
    Public Const InterfaceId As String = "7F3E65F6-004C-4E8D-BD0D-9683AAEBA8B3"
    Public Const EventsId As String = "BFE997FE-FA99-4AB1-BA2F-CABC2721856F"
    Private Const BitmapId As Integer = 110

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        SectionList = New List(Of CollapsingControlsSection)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Sub AddSection(newSection As CollapsingControlsSection)
        SectionList.Add(newSection)
        Dim newHeader As New ListHeader
        newHeader.Text = newSection.SectionName
        newHeader.Width = Me.Width
        AddHandler newHeader.ListHeaderStateChanged, AddressOf Header_ListHeaderStateChanged

        ' These panel settings are applied again on every call. TopDown without wrapping keeps the
        ' items in a single column, and AutoScroll covers content taller than the control.
        Me.FlowLayoutPanel1.FlowDirection = FlowDirection.TopDown
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.WrapContents = False
        ' A header joins the list only when the section name has text. With a blank name the
        ' section's controls are still added but get no header, so they cannot be collapsed.
        If Not String.IsNullOrWhiteSpace(newSection.SectionName) Then
            Me.FlowLayoutPanel1.Controls.Add(newHeader)
        End If
        newHeader.Section = newSection

        For Each ctrl As Control In newSection.ControlCollection
            ' Every added control is renamed with a counter that runs across all sections and is
            ' never reset, so names stay unique within this list. Any name the caller set is
            ' overwritten.
            ctrl.Name = "CollapsibleControl" & _CControlCounter
            _CControlCounter += 1
            ctrl.Padding = New Padding(0, 0, 15, 0)
            ctrl.Width = Me.Width
            Me.FlowLayoutPanel1.Controls.Add(ctrl)
        Next
        ' Layout is forced at once so the new items are placed before the next resize.
        Me.FlowLayoutPanel1.Update()
        Me.FlowLayoutPanel1.PerformLayout()
    End Sub

    Public Sub Header_ListHeaderStateChanged(sender As Object, e As ListHeaderStateChangedEventArgs)
        Dim senderHeader As ListHeader = CType(sender, ListHeader)
        ' Hiding a control lets the top-down flow close the gap, and showing it restores its
        ' place. The cast fails for any sender that is not a ListHeader.
        For Each ctrl As Control In senderHeader.Section.ControlCollection
            If e.State = ListHeaderState.Collapsed Then
                ctrl.Hide()
            Else
                ctrl.Show()
            End If

        Next
    End Sub

    Private Sub ControlCollapsible_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        For Each ctrl As Control In FlowLayoutPanel1.Controls
            ' Width is the panel width less the control's side margins. For example, a 150-pixel
            ' panel with margins of 3 and 3 gives 144. Until the first resize, controls keep the
            ' full width set in AddSection.
            ctrl.Width = Me.FlowLayoutPanel1.Width - ctrl.Margin.Left - ctrl.Margin.Right
        Next

    End Sub

#Region "COM Registration Functions"
    <EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ' The same BitmapId text goes to both registration and reg-file generation, so the two
        ' stay consistent.
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), ComRegFileGenFunction()> _
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function
#End Region

    ''' <summary>
    ''' Handles the Click event of the ActiveX Control.
    ''' </summary>
    Public Shadows Event Click()

    ''' <summary>
    ''' Handles the DblClick event of the ActiveX Control.
    ''' </summary>
    Public Event DblClick()

    ''' <summary>
    ''' Handles the Click event of the UserControl.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        ' These events take no arguments, as the ActiveX event interface expects.
        RaiseEvent Click()
    End Sub

    ''' <summary>
    ''' Handles the DblClick event of the UserControl.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ''' <summary>
    ''' Gets or sets the visible state of the UserControl.
    ''' </summary>
    ''' <value>
    '''   <c>true</c> if visible; otherwise, <c>false</c>.
    ''' </value>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value indicating whether the UserControl is enabled.
    ''' </summary>
    ''' <value>
    '''   <c>true</c> if enabled; otherwise, <c>false</c>.
    ''' </value>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Public Property ForegroundColor() As Integer
        Get
            ' COM hosts see colors as OLE color integers, so each access converts to and from
            ' Color.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background image of the UserControl.
    ''' </summary>
    ''' <value>The background image.</value>
    Public Overrides Property BackgroundImage() As Image
        Get
            ' The getter always returns Nothing, and the setter always clears the image. A
            ' non-null value also shows a message box.
            Return Nothing
        End Get
        Set(ByVal value As Image)
            If (value IsNot Nothing) Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Deactivates the validators when a control in the UserControl loses focus and the control losing focus isn't inside the top most ActiveXUserControl.
    ''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' Handles the message loop of Windows and filters out any request to focus this UserControl or any of it's contained controls.
    ''' </summary>
    ''' <param name="m">The <see cref="T:System.Windows.Forms.Message" /> to process.</param>
    ''' <PermissionSet>
    ''' <IPermission
    ''' 	class="System.Security.Permissions.SecurityPermission"
    ''' 	version="1"
    ''' 	Flags="UnmanagedCode" />
    ''' </PermissionSet>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Filter all Messages for WM_SetFocus so that focus is only set when the UserControl or the contained control can accept it
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            Me.OnEnter(New EventArgs())
        Else

            ' Filter WM_PARENTNOTIFY Messages so that focus is set to the UserControl when a contained control gets clicked
            If m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY Then
                Dim wParam As Integer = m.WParam.ToInt32()
                If wParam = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse wParam = ActiveXControlHelpers.WM_RBUTTONDOWN Then

                    ' Only set focus if none of the contained controls has focus already
                    If (Not ContainsFocus) Then
                        Me.OnEnter(New EventArgs())
                    End If
                End If
            Else
                If m.Msg = ActiveXControlHelpers.WM_DESTROY Then

                    ' Trying to prevent access violations by explicitly disposing the control when the underlying window is being destroyed
                    If (Not IsDisposed AndAlso Not Disposing AndAlso Not RecreatingHandle) Then
                        Dispose()
                    End If
                End If
            End If
        End If

        ' Every message, including WM_SETFOCUS, still reaches the base handler, even after the
        ' control was disposed above.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Wires up all handlers in a top down manner for a newly added control.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles MyBase.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Handles the Enter event of the control and checks the validation of the control and all dependent controls.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' Only process the Enter event if the parent (in this case this UserControl) is not already focused
        If (Not ContainsFocus) Then
            ' This runs when a contained control gets focus from outside. It raises Leave and then
            ' validation on this control.
            Me.OnLeave(e)

            ' Only trigger the evaluation of the validation if the control needs validation
            If (Me.CausesValidation) Then
                Dim value As New CancelEventArgs()
                Me.OnValidating(value)

                ' Set the focus back to the last active control (if any) if the validators didn't succeed
                If value.Cancel Then
                    If Not (ActiveControl Is Nothing) Then ActiveControl.Focus()
                    Return
                Else
                    Me.OnValidated(e)
                End If
            End If
        End If
    End Sub
End Class
