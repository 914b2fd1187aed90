' A Windows Forms user control, published to COM as an ActiveX control, that shows a titled group
' box with an update button, optional checkboxes above it and an optional red message row below,
' and raises UpdateFired when the button is clicked. Its layout lives in MainPanel, a table whose
' row 0 holds the checkboxes and whose appended rows hold the bottom label. Each add or remove
' method changes the control's own Height by the same amount it changes a row, so adds and removes
' must be paired to keep the size right. UpdatingData hides the whole panel, and while it is
' hidden the bottom-label methods do nothing. The interop part registers the class for COM,
' forwards clicks, converts OLE colors and raises Enter, Leave and validation events from window
' messages and child-control handlers.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.Core
Imports Ixtelix.Properties
Imports Ixtelix.Utilities

<ComClass(ControlUpdate.ClassId, ControlUpdate.InterfaceId, ControlUpdate.EventsId), ComVisible(True)>
<ProgId("Obolus.ControlUpdate")>
Public Class ControlUpdate
    Public Sub New()
        InitializeComponent()
        ' The texts come from ResMngr under the same keys that the SRDefaultValue attributes below
        ' name, so the designer's defaults match the runtime captions.
        grpUpdate.Text = ResMngr.Get("ControlUpdateTitleDefaultValue")
        cmdUpdate.Text = ResMngr.Get("ControlUpdateButtonTitleDefaultValue")
        UpdatingLabel.Text = ResMngr.Get("ControlUpdateUpdatingLabelTitleDefaultValue")
        OnCreateControl()
    End Sub
#Region "Properties"
    ''' <summary>
    '''     Get/sets button's caption text 
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlUpdateButtonTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlUpdateButtonTitleDefaultValue"), SRCategory(GetType(ResMngr), "Layout")>
    Public Property ButtonTitle As String
        Get
            Return cmdUpdate.Text
        End Get
        Set(value As String)
            cmdUpdate.Text = value
        End Set
    End Property
    ''' <summary>
    '''     Get/sets updating label's caption text
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlUpdateUpdatingLabelTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlUpdateUpdatingLabelTitleDefaultValue"), SRCategory(GetType(ResMngr), "Layout")>
    Public Property UpdatingLabelTitle As String
        Get
            Return UpdatingLabel.Text
        End Get
        Set(value As String)
            UpdatingLabel.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for UpdatingData. Only the setter below changes MainPanel visibility, so
    ''' checkboxes, button and bottom label are kept while hidden and reappear unchanged.
    ''' </summary>
    Private _updatingData As Boolean
    ''' <summary>
    '''     Get/sets control's mode
    '''     If set to True hides buttons and labels (in the middle and in the bottom), otherwise
    '''     shows all components
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlUpdateUpdatingDataDescription"), DefaultValue(False), SRCategory(GetType(ResMngr), "Layout")>
    Public Property UpdatingData As Boolean
        Get
            Return _updatingData
        End Get
        Set(value As Boolean)
            _updatingData = value
            If value Then
                MainPanel.Visible = False
            Else
                MainPanel.Visible = True
            End If
            ' Update paints any invalidated part of the group box immediately instead of waiting
            ' for the message loop.
            grpUpdate.Update()
        End Set
    End Property
    ''' <summary>
    '''     Get/sets the ControlUpdate's title (the border's text)
    ''' </summary>
    <Browsable(True), Localizable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRDescription(GetType(ResMngr), "ControlUpdateTitleDescription"), SRDefaultValue(GetType(ResMngr), "ControlUpdateTitleDefaultValue"), SRCategory(GetType(ResMngr), "Appearance")>
    Public Property Title As String
        Get
            Return grpUpdate.Text
        End Get
        Set(value As String)
            grpUpdate.Text = value
        End Set
    End Property
#End Region
#Region "Methods"
    ''' <summary>
    '''     Dictionary containing the checkboxes' name and instance
    ''' </summary>
    Private ReadOnly _checkboxes As New Dictionary(Of String, CheckBox)
    ''' <summary>
    '''     Add a checkbox to the start of the ControlUpdate
    ''' </summary>
    ''' <param name="name">the checkbox' name</param>
    ''' <param name="checked">the checkbox' default check value</param>
    Public Sub AddCheckbox(name As String, [checked] As Boolean)
        ' The name is both the dictionary key and the visible caption; a duplicate name is
        ' ignored, so the height grows once per distinct name.
        If Not _checkboxes.ContainsKey(name) Then
            With MainPanel
                Dim cbox As CheckBox = New CheckBox
                ' Each checkbox adds 20 pixels to the control, while row 0 is set to 20 whatever
                ' the count; every checkbox is placed at cell (0,0) docked to the top.
                Me.Height += 20
                .RowStyles.Item(0).Height = 20
                cbox.Text = name
                cbox.Checked = [checked]
                cbox.Dock = DockStyle.Top
                _checkboxes.Add(name, cbox)
                .Controls.Add(cbox, 0, 0)
                .Update()
            End With
        End If
    End Sub
    ''' <summary>
    '''     Remove a checkbox from the start of the ControlUpdate
    ''' </summary>
    ''' <param name="name">the checkbox' name</param>
    Public Sub RemoveCheckbox(name As String)
        ' An unknown name is a no-op, so nothing is shrunk for it.
        If _checkboxes.ContainsKey(name) Then
            MainPanel.Controls.Remove(_checkboxes.Item(name))
            _checkboxes.Remove(name)
            ' Row 0 collapses to zero only when the last checkbox goes, but the control shrinks by
            ' 20 on every removal, mirroring the 20 added per checkbox.
            If _checkboxes.Count = 0 Then
                MainPanel.RowStyles.Item(0).Height = 0
            End If
            Me.Height -= 20
            MainPanel.Update()
        End If
    End Sub
    ''' <summary>
    ''' Holds the single tracked bottom label; a later call with a different name builds a new row
    ''' and replaces this reference, and RemoveLabelOnBottom only ever takes away the last row.
    ''' </summary>
    Dim _lblBottom As Label
    ''' <summary>
    '''     Add a label at the bottom of the ControlUpdate
    ''' </summary>
    ''' <param name="lblName">the label's name</param>
    ''' <param name="lblText">the label's text</param>
    Public Sub AddLabelOnBottom(lblName As String, lblText As String)
        ' While UpdatingData hides the panel the call is ignored entirely, including a text
        ' change.
        If MainPanel.Visible Then
            ' A new label and row are built when none exists or the name differs; the same name
            ' with new text only recaptions; the same name and text does nothing.
            If IsNothing(_lblBottom) OrElse _lblBottom.Name <> lblName Then
                _lblBottom = New Label
                With MainPanel
                    'SETUP LABEL PROPERTIES
                    _lblBottom.ForeColor = Color.Red
                    _lblBottom.Font = New Font(_lblBottom.Font, FontStyle.Bold)
                    _lblBottom.TextAlign = ContentAlignment.MiddleCenter
                    ' The width is measured in the bold font. The row starts at 20 and gains 20
                    ' for each panel width the text still exceeds: with a 200-pixel panel and
                    ' 450-pixel text, i=1 leaves 250 (40), i=2 leaves 50 (60), i=3 goes negative
                    ' and stops, giving 60. At most 100 steps, so 2020 is the ceiling.
                    Dim labelWidth As Integer = TextRenderer.MeasureText(lblText, _lblBottom.Font).Width
                    Dim rowHeight As Integer = 20
                    For i As Integer = 1 To 100
                        If labelWidth - .Width * i <= 0 Then
                            Exit For
                        Else
                            rowHeight += 20
                        End If
                    Next
                    Me.Height += rowHeight
                    ' The row is Absolute so RemoveLabelOnBottom can read back exactly the height
                    ' added to the control here.
                    .RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
                    .RowCount += 1
                    _lblBottom.Text = lblText
                    _lblBottom.Name = lblName
                    ' Only the top margin is changed, to 6, keeping the other sides.
                    _lblBottom.Margin = New Padding(_lblBottom.Margin.Left, 6, _lblBottom.Margin.Right, _lblBottom.Margin.Bottom)
                    .Controls.Add(_lblBottom, 0, .RowCount - 1)
                    ' Spans both columns so wrapped text uses the full panel width.
                    .SetColumnSpan(_lblBottom, 2)
                    _lblBottom.Dock = DockStyle.Top
                    .Update()
                End With
            ElseIf _lblBottom.Text <> lblText Then
                With MainPanel
                    'UPDATE BOTTOM LABEL'S CAPTION
                    With .Controls
                        ' The caption is set only if the label is still in the panel's controls;
                        ' the indexed item is the same object as _lblBottom.
                        If .Contains(_lblBottom) Then
                            Dim idx As Integer = .IndexOf(_lblBottom)
                            .Item(idx).Text = lblText
                        End If
                    End With
                End With
            End If
        End If
    End Sub
    ''' <summary>
    '''     Remove a label at the bottom of the ControlUpdate
    ''' </summary>
    Public Sub RemoveLabelOnBottom()
        ' Does nothing when no label exists or while the panel is hidden; in that case the label,
        ' its row and its height stay.
        If Not IsNothing(_lblBottom) AndAlso MainPanel.Visible Then
            With MainPanel
                ' Assumes the bottom label sits in the last row, whose absolute height is the
                ' amount AddLabelOnBottom added to the control.
                Dim lastRowIndex As Integer = .RowCount - 1
                Dim rowHeight As Integer = CInt(.RowStyles.Item(lastRowIndex).Height)
                'REMOVE BOTTOM ROW STYLE
                .RowStyles.RemoveAt(lastRowIndex)
                'REMOVE BOTTOM ROW CONTROLS
                For col As Integer = 0 To .ColumnCount - 1
                    Dim ctrl As Control = .GetControlFromPosition(col, lastRowIndex)
                    .Controls.Remove(ctrl)
                Next
                'RISE UP BOTTOM ROW'S CONTROLS
                For row As Integer = lastRowIndex + 1 To .RowCount - 1
                    For col As Integer = 0 To .ColumnCount - 1
                        Dim ctrl As Control = .GetControlFromPosition(col, row)
                        If Not IsNothing(ctrl) Then
                            .SetRow(ctrl, row - 1)
                        End If
                    Next
                Next
                'DECREMENT ROW COUNT
                .RowCount -= 1
                ' Shrinks by the stored row height, and clearing the reference makes the next
                ' AddLabelOnBottom build a fresh label even with the old name.
                Me.Height -= rowHeight
                _lblBottom = Nothing
            End With
        End If
    End Sub
    ''' <summary>
    '''     Check if a checkbox is checked or not
    ''' </summary>
    ''' <param name="name">the checkbox' name</param>
    Public Function IsCheckboxChecked(name As String) As Boolean
        ' Unknown names give False, the same as an unchecked box, so callers cannot tell the two
        ' apart.
        If _checkboxes.ContainsKey(name) Then
            Return _checkboxes(name).Checked
        Else
            Return False
        End If
    End Function
#End Region
#Region "Events"
    ''' <summary>
    ''' Raised once per button click with no arguments; ComClass exposes it to COM clients through
    ''' the events interface.
    ''' </summary>
    Public Event UpdateFired()
    Private Sub cmdUpdate_Click() Handles cmdUpdate.Click
        RaiseEvent UpdateFired()
    End Sub
#End Region
#Region "INTEROP - COM registration and events"
    ''' <summary>
    ''' These GUIDs fix the COM identities of the class, its interface and its event interface;
    ''' registered clients rely on them staying the same.
    ''' </summary>
    Public Const ClassId As String = "F425B844-11EC-40AE-879E-3BB25A2193C0"
    Public Const InterfaceId As String = "7F613628-568D-407C-8428-1B97739626A0"
    Public Const EventsId As String = "3C9A806A-04CD-46C7-9BF2-04BD9657007B"
    ''' <summary>
    ''' Passed as text to both registration and .reg generation so both record the same value.
    ''' </summary>
    Private Const BitmapId As Integer = 109
    ''' <summary>
    ''' Called by COM registration of the assembly; the helper records the control with the bitmap
    ''' id.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()> Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BitmapId.ToString())
    End Sub
    <EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()> Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
    ''' <summary>
    ''' Produces registration-file text for the same control, using the given code base path and the
    ''' same bitmap id.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), ComRegFileGenFunction()>
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString())
    End Function

#Region "Control Events"
    ''' <summary>
    ''' Base Click and DoubleClick are re-raised as argument-free events so COM clients receive
    ''' them.
    ''' </summary>
    Public Event Click()
    Public Event DblClick()
    Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region

#Region "Hide Properties"

#Region "Appearance"

    ''' <summary>
    ''' Visible and Enabled are redeclared in this class only to appear on its COM interface; both
    ''' forward straight to the base.
    ''' </summary>
    Public Shadows Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

#End Region

#Region "Behavior"

    Public Shadows Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

#End Region

#Region "Misc"

    ''' <summary>
    ''' COM hosts pass colors as OLE color integers; the helper converts each way on every get and
    ''' set.
    ''' </summary>
    Public Property ForegroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Property BackgroundColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Always reads Nothing; setting a non-Nothing image shows an information box, and the base
    ''' image is cleared in every case.
    ''' </summary>
    Public Overrides Property BackgroundImage As Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As Image)
            If value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

#End Region

#Region "Methods and Events"

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Losing focus is handed to the helper, which receives the control itself.
    ''' </summary>
    Private Sub UserControl_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'Handle focus with mouse clicks.
        If (m.Msg = ActiveXControlHelpers.WM_SETFOCUS) Then
            ' A focus message raises Enter for the control as a whole.
            Me.OnEnter(New System.EventArgs)
        ElseIf (m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY) Then
            ' A left or right button press in a child raises Enter only when focus is not already
            ' inside, so clicks within the control do not repeat it.
            If (m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN) OrElse (m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN) Then
                If Not Me.ContainsFocus Then Me.OnEnter(New System.EventArgs)
            End If
        ElseIf (m.Msg = ActiveXControlHelpers.WM_DESTROY) Then
            ' When the window is destroyed the control disposes itself, unless already disposed or
            ' disposing, or the handle is only being recreated.
            If Not (Me.IsDisposed OrElse Me.Disposing) AndAlso Not RecreatingHandle Then
                MyBase.Dispose()
            End If
        End If
        ' The base procedure runs for every message, including those handled above.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(sender As Object, e As ControlEventArgs) Handles MyBase.ControlAdded
        ' Each child added gets ValidationHandler wired by the helper, so focus leaving any child
        ' is checked.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(sender As Object, e As EventArgs)
        ' Acts only once focus has left the whole control: raises Leave, then Validating when
        ' CausesValidation is set; a cancel returns focus to the active child, otherwise Validated
        ' is raised.
        If Not Me.ContainsFocus Then
            Me.OnLeave(e)
            If (Me.CausesValidation) Then
                Dim ev As New System.ComponentModel.CancelEventArgs()
                OnValidating(ev)
                If ev.Cancel = True Then
                    If (Not (Me.ActiveControl Is Nothing)) Then Me.ActiveControl.Focus()
                Else
                    Me.OnValidated(e)
                End If
            End If
        End If
    End Sub

#End Region
#End Region
#End Region

End Class
