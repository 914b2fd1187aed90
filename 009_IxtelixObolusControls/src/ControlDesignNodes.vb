' A COM-visible WinForms user control that lets the user pick a design node from a combo box,
' shown either as a flat list or indented as a tree. Assigning DesignNodes stores the full set,
' applies the Dynamic LINQ Filter string if one is set, and calls FillCbo. FillCbo wraps each node
' in a TreeItem, adds an optional EmptyValue entry, and binds the list to cboDesignNodes. OboApp
' must be set before DesignNodes, and changing Filter or IsTree rebuilds the list. The remaining
' members serve COM hosts: registration, parameterless click events, OLE color properties and
' window-message handling that raises Enter, Leave and validation events.
Imports System.ComponentModel
Imports System.Linq
Imports System.Linq.Dynamic
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Ixtelix.Core
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Utilities.ActiveXControlHelpers
Imports Ixtelix.Utilities

' <remarks>
' The class must be Public and have a parameterless constructor.
' </remarks>
<ComVisible(True)>
<ComClass(ControlDesignNodes.ClassId, ControlDesignNodes.InterfaceId, ControlDesignNodes.EventsId)>
<ProgId("Obolus.ControlDesignNodes")>
Partial Public Class ControlDesignNodes
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The same resource text is declared below as the default value of Title.
        grpDesignNodes.Text = ResMngr.Get("ControlDesignNodesTitleDefaultValue")

        ' Add any initialization after the InitializeComponent() call.
        OnCreateControl()

    End Sub

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesignNodesOboApp))>
    Public Property OboApp As Api.Application

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesignNodesDesignNodesDescription))>
    Public Property DesignNodes As DesignNodes
        Get
            Return _designNodes
        End Get

        Set(value As DesignNodes)
            ' The check runs before any state changes, so a failed assignment leaves the earlier
            ' node set and list untouched.
            If OboApp Is Nothing Then
                Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")
            End If

            If value Is Nothing Then
                ' Only the binding is cleared; _designNodes, _unfilteredDesignNodes and _list keep
                ' their old contents, so the getter still returns the previous set.
                cboDesignNodes.DataSource = Nothing
            Else
                ' Kept so the Filter setter can rerun this setter with the full set after the
                ' filter text changes.
                _unfilteredDesignNodes = value
                If String.IsNullOrWhiteSpace(Filter) Then
                    _designNodes = value
                Else
                    ' Filter is a Dynamic LINQ predicate evaluated against DesignNode members; for
                    ' example "Level = 1" keeps only top-level nodes.
                    Dim res = value.AsQueryable().Where(Filter)
                    ' Orders the filtered nodes by the property named Order, so the combo follows
                    ' that order rather than the source order.
                    res = res.OrderBy(NameOf(DesignNode.Order), res.ToArray())
                    ' The design comes from the first node of the unfiltered set, so this branch
                    ' relies on value holding at least one node.
                    _designNodes = New DesignNodes(OboApp, value(0).Design, res.AsEnumerable())
                End If

                FillCbo()
            End If
        End Set
    End Property

    ''' <summary>
    ''' A single list instance backs the combo; FillCbo clears and refills it, and the tree-mode
    ''' selection setter searches it.
    ''' </summary>
    Private _list As New List(Of TreeItem)
    Private _designNodes As DesignNodes
    Private _unfilteredDesignNodes As DesignNodes

    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesignNodesSelectedDesignNodeDescription))>
    Public Property SelectedDesignNode As DesignNode
        Get
            ' With ValueMember bound, SelectedValue is normally the DesignNode itself; for the
            ' EmptyValue entry it is Nothing, which the cast returns as Nothing.
            If TypeOf cboDesignNodes.SelectedValue Is TreeItem Then
                Dim treeItem As TreeItem = CType(cboDesignNodes.SelectedValue, TreeItem)
                Return treeItem.ValueMember
            Else
                Return CType(cboDesignNodes.SelectedValue, DesignNode)
            End If
        End Get

        Set(value As DesignNode)
            If IsTree Then
                ' TreeItem is a structure, so without a match FirstOrDefault yields an empty
                ' TreeItem rather than Nothing; passing Nothing matches the EmptyValue entry,
                ' whose ValueMember is Nothing.
                Dim item As TreeItem = _list.Where(Function(i) i.ValueMember Is value).FirstOrDefault()
                cboDesignNodes.SelectedItem = item
            Else
                If value Is Nothing Then
                    ' Nothing selects the last entry, which FillCbo appends for EmptyValue;
                    ' without EmptyValue, Nothing leaves the selection unchanged.
                    If Not String.IsNullOrWhiteSpace(EmptyValue) Then
                        Dim list As List(Of TreeItem) = CType(cboDesignNodes.DataSource, List(Of TreeItem))
                        cboDesignNodes.SelectedItem = list(list.Count - 1)
                    End If
                Else
                    ' The combo selects the entry whose ValueMember equals this node.
                    cboDesignNodes.SelectedValue = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pairs a node with the text shown in the combo; a TreeItem holding Nothing stands for the
    ''' EmptyValue entry.
    ''' </summary>
    Private Structure TreeItem
        Public Sub New(designNode As DesignNode, isTree As Boolean)
            If isTree AndAlso designNode IsNot Nothing Then
                ' Indents two spaces per level below 1: a node at Level 3 with Id 7 and Name "Foo"
                ' shows as four spaces followed by "7 - Foo".
                DisplayName = Space((designNode.Level - 1) * 2) & designNode.Id & " - " & designNode.Name
            Else
                ' With no node, DisplayName stays Nothing; FillCbo sets it to EmptyValue
                ' afterwards.
                If designNode IsNot Nothing Then
                    DisplayName = designNode.Id & " - " & designNode.Name
                End If
            End If
            ValueMember = designNode
        End Sub

        Public Property DisplayName As String
        Public Property ValueMember As DesignNode
    End Structure

    Private _filter As String
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <SRDescription(GetType(ResMngr), NameOf(ControlSelNodesDiffFilterDescription))>
    Public Property Filter As String
        Get
            Return _filter
        End Get
        Set
            ' With no set assigned yet, the text is only stored and is applied by the next
            ' DesignNodes assignment.
            _filter = Value
            If _unfilteredDesignNodes IsNot Nothing Then
                ' Reassigning the last unfiltered set runs the DesignNodes setter again, which
                ' applies the new filter and rebuilds the list.
                DesignNodes = _unfilteredDesignNodes
            End If
        End Set
    End Property

    Private _isTree As Boolean
    ''' <summary>
    ''' Wenn gesetzt die Anzeige der Items als Baum, hierarchisch
    ''' </summary>
    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRCategory(GetType(ResMngr), NameOf(Layout))>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesignNodesIsTreeDescription))>
    <DefaultValue(False)>
    Public Property IsTree() As Boolean
        Get
            Return _isTree
        End Get
        Set(value As Boolean)
            ' The list is rebuilt at once, switching between top-level items only and the full
            ' indented hierarchy.
            _isTree = value
            FillCbo()
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRCategory(GetType(ResMngr), NameOf(Layout))>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesignNodesgrpDesNodesVisibleDescription))>
    <DefaultValue(True)>
    Public Property grpDesNodesVisible() As Boolean
        Get
            Return grpDesignNodes.Visible
        End Get
        Set(ByVal value As Boolean)

            ' Hiding the group box moves the combo onto the control itself so it stays visible;
            ' showing it again moves the combo back into the group box. Each add also raises
            ' ControlAdded, which wires the validation handler.
            If Not value Then
                Me.Controls.Add(cboDesignNodes)
            ElseIf Me.Controls.Contains(cboDesignNodes) Then
                Me.Controls.Remove(cboDesignNodes)
                grpDesignNodes.Controls.Add(cboDesignNodes)
            End If

            grpDesignNodes.Visible = value
        End Set
    End Property

    Private _emptyValue As String
    ''' <summary>
    ''' Wenn gesetzt wird der Wert im Item selbst ausgebblendet der Eintrag als letzter angefügt, achtung: SelectedDesignNode enthält anschliessed Nothing
    ''' </summary>
    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRCategory(GetType(ResMngr), NameOf(Layout))>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesNodesEmptyValueDescription))>
    Public Property EmptyValue() As String
        Get
            Return _emptyValue
        End Get
        Set(value As String)
            ' The value is only stored; it shows up the next time FillCbo runs, through
            ' DesignNodes, Filter or IsTree.
            _emptyValue = value
        End Set
    End Property

    <Browsable(True)>
    <Localizable(True)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <SRCategory(GetType(ResMngr), NameOf(Appearance))>
    <SRDescription(GetType(ResMngr), NameOf(ControlDesignNodesTitleDescription))>
    <SRDefaultValue(GetType(ResMngr), NameOf(ControlDesignNodesTitleDefaultValue))>
    Public Property Title() As String
        Get
            ' The group box caption serves as the title, so it holds the resource default set in
            ' the constructor until changed.
            Return grpDesignNodes.Text
        End Get
        Set(value As String)
            grpDesignNodes.Text = value
        End Set
    End Property

    Private Sub FillCbo()
        _list.Clear()
        If _designNodes Is Nothing Then
            cboDesignNodes.DataSource = Nothing
            Exit Sub
        End If

        ' Tree mode walks the whole hierarchy; flat mode lists only the direct members of
        ' _designNodes.
        If IsTree Then
            FillTree(_designNodes)
        Else
            For Each designNode As DesignNode In _designNodes
                _list.Add(New TreeItem(designNode, IsTree))
            Next
        End If

        If Not String.IsNullOrWhiteSpace(EmptyValue) Then
            ' Appended last, which is what the flat-mode SelectedDesignNode setter relies on when
            ' it picks the final entry for Nothing.
            Dim treeItem As New TreeItem(Nothing, IsTree)
            treeItem.DisplayName = EmptyValue
            _list.Add(treeItem)
        End If

        ' Clearing first forces the combo to rebind, because the same _list instance is assigned
        ' again.
        cboDesignNodes.DataSource = Nothing
        cboDesignNodes.DataSource = _list
        ' DisplayMember and ValueMember name TreeItem properties; SelectedValue therefore yields
        ' the DesignNode.
        cboDesignNodes.DisplayMember = "DisplayName"
        cboDesignNodes.ValueMember = "ValueMember"
    End Sub

    ''' <summary>
    ''' Depth-first pre-order: each node is followed by all its descendants, so indentation from
    ''' Level reads as a tree; recursion ends at nodes with no children.
    ''' </summary>
    Private Sub FillTree(nodes As DesignNodes)
        For Each node As DesignNode In nodes
            _list.Add(New TreeItem(node, IsTree))
            FillTree(node.Nodes)
        Next
    End Sub

    Private Sub cbo_DesignNodes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDesignNodes.SelectedIndexChanged
        ' Any index change, including one made through SelectedDesignNode, raises
        ' SelectedDesignChanged.
        OnSelectedDesignChanged()
    End Sub

    Public Event SelectedDesignChanged()
    Protected Sub OnSelectedDesignChanged()
        RaiseEvent SelectedDesignChanged()
    End Sub

#Region " Managed --> Interop wrappers "


#Region " Component registration "
    ''' <summary>
    ''' These GUIDs feed the ComClass attribute and identify the class, its interface and its event
    ''' interface to COM clients, so changing them breaks existing registrations.
    ''' </summary>
    Public Const ClassId As String = "9EC25511-A2D4-4250-90EA-F9ACA7C3F823"
    Public Const InterfaceId As String = "FA50C861-FE03-46EA-BEEE-10B2E3A5AEFB"
    Public Const EventsId As String = "BB86A8A8-BA19-4423-A1F8-A446DD96283D"

    Private Const BitmapId As Integer = 104

    <ComRegisterFunction()>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Register(ByVal t As Type)
        ' Runs when the assembly is registered for COM; the bitmap id is passed as text to the
        ' registration helper.
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    <ComUnregisterFunction()>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComRegFileGenFunction()>
    Private Shared Function RegFileGen(ByVal t As System.Type, ByVal customCodeBasePath As String) As String
        ' Produces the registry script text for the control instead of writing the registry
        ' directly.
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function
#End Region

#Region " Rebroadcast these events through a delegate and EventHandler "
    ''' <summary>
    '''   Occurs when the control is clicked.
    ''' </summary>
    Public Event Click()

    ''' <summary>
    '''   Occurs when the control is double-clicked.
    ''' </summary>
    Public Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' COM hosts receive a parameterless event rather than the .NET sender and EventArgs.
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub
#End Region

#Region " Make these properties accessible for binding & serialization "
    ''' <summary>
    '''   Gets or sets whether the control is visible.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets whether the control is enabled.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the foreground color.
    ''' </summary>
    Public Shadows Property ForegroundColor() As Integer
        Get
            ' COM hosts pass colors as OLE color integers, converted to and from Color here.
            Return GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the background color.
    ''' </summary>
    Public Shadows Property BackgroundColor() As Integer
        Get
            Return GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the background image.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image
        Get
            ' Always reports no image; the setter discards any image and shows a message when one
            ' is given.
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

#Region " Make these methods accessible "
    ''' <summary>
    '''   Invalidates and immediately redraws the user control.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
#End Region

#Region " Handle focus to ensure Validating/Validated events are properly raised "
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' The helper takes over focus handling so Validating and Validated fire inside a COM host.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub
#End Region

#Region " Layout fix "
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' WM_SETFOCUS
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            Me.OnEnter(New System.EventArgs())
        ElseIf m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY Then
            ' WM_PARENTNOTIFY
            If ((m.WParam.ToInt32() = ActiveXControlHelpers.WM_LBUTTONDOWN) OrElse (m.WParam.ToInt32() = ActiveXControlHelpers.WM_RBUTTONDOWN)) Then
                ' WM_LBUTTONDOWN OrElse WM_RBUTTONDOWN 
                If Me.ContainsFocus Then
                    GoTo DispatchToBase
                End If
                Me.OnEnter(New System.EventArgs())
            End If
        ElseIf m.Msg = ActiveXControlHelpers.WM_DESTROY Then
            ' WM_DESTROY
            If (Not Me.IsDisposed AndAlso Not Me.Disposing AndAlso Not RecreatingHandle) Then
                Me.Dispose()
            End If
        End If
DispatchToBase:
        MyBase.WndProc(m)
    End Sub
#End Region

#Region " Validating/Validated events for child controls fix "
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Every child added, including the combo moved by grpDesNodesVisible, gets
        ' ValidationHandler wired.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf Me.ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Does nothing while focus remains anywhere inside the control, so moving between child
        ' controls raises no Leave.
        If Me.ContainsFocus Then
            Return
        End If

        Me.OnLeave(e)

        If Me.CausesValidation Then
            Dim args As New CancelEventArgs()
            Me.OnValidating(args)

            ' A cancelled validation returns focus to the active child and skips Validated.
            If args.Cancel Then
                If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Focus()
                Return
            End If

            Me.OnValidated(e)
        End If
    End Sub
#End Region

#End Region

End Class
