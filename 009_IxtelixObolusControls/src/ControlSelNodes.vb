' Lets a user pick and order up to eight design nodes in a checked list inside a group box, and
' exposes the control to COM as an ActiveX control. OboApp must be set before Design, because
' filling the list reads the DesignNodes property, which throws without it. DocProperty with saved
' ids must be set before Design, because the Design setter fills the list and uses those ids up.
' The list keeps checked entries as a block at the top: the click, key and selection handlers move
' an entry into or out of that block through MoveItem and raise SelectedDesignNodesChanged.
' DocProperty and SelectedDesignNodes read the result back from the checked entries by the id in
' parentheses.
Imports Ixtelix.Core
Imports System.Runtime.InteropServices
Imports Ixtelix.Obolus.Api
Imports Ixtelix.Utilities
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Security

<ComClass(ControlSelNodes.ClassId, ControlSelNodes.InterfaceId, ControlSelNodes.EventsId)>
<ComVisible(True)>
<ProgId("Obolus.ControlSelNodes")>
Partial Public Class ControlSelNodes

    ''' <summary>
    ''' COM identities of the class, its default interface and its event interface, passed to the
    ''' ComClass attribute above.
    ''' </summary>
    Public Const ClassId As String = "97F76FD8-FEC9-4C63-964E-211B2EAE3977"
    Public Const InterfaceId As String = "587CA35A-94BC-402D-BBCD-D2CDD776C17B"
    Public Const EventsId As String = "A279D163-5648-43CF-AC65-EE5FCBE134AB"

    ' The offset of this image is 200
    ' The control will get image with index 113 + 200 = 313
    Private Const BitmapId As Integer = 113

    ''' <summary>
    ''' Cache of the nodes shown in the list. FillCheckedListBox clears it so the DesignNodes getter
    ''' builds it again for the current design, and SelectedDesignNodes looks ids up in it.
    ''' </summary>
    Private nodesList As DesignNodes
    Private _design As Api.Design
    ''' <summary>
    ''' Holds the ids to restore until FillCheckedListBox uses them up. That method strips each
    ''' comma-terminated id off the front, so after filling only the text after the last comma
    ''' remains. The DocProperty getter overwrites it with the current checked ids.
    ''' </summary>
    Private _docProperty As String
    ''' <summary>
    ''' Set when a click lands on an entry that is checked at that moment. The selection handler
    ''' reads it and resets it when the selected entry is unchecked.
    ''' </summary>
    Dim _clicked As Boolean = False
    Private _OboApp As Api.Application
#Region "Public Interface"

    <SRDescription(GetType(ResMngr), "ControlDesignNodesOboApp")>
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OboApp As Api.Application
        Get
            Return _OboApp
        End Get
        Set(value As Api.Application)
            _OboApp = value
        End Set
    End Property

    ''' <summary>
    ''' Document property of selected nodes.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "ControlSelNodesDocPropertyDescription")>
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DocProperty As String
        Get
            ' The value is rebuilt from the checked entries on every read, in list order, so it
            ' keeps the order the user arranged.
            _docProperty = ""
            For Each item As Object In lstDesignNodes.CheckedItems
                ' Splitting "Name (abg)" on both parentheses gives "Name " and "abg", so parts(1)
                ' is the id.
                Dim parts() As String = item.ToString.Split({"("c, ")"c}, StringSplitOptions.RemoveEmptyEntries)
                ' Every id, including the last, is followed by a comma. FillCheckedListBox only
                ' reads ids that end in a comma, so "abg,ub," restores both nodes, while "abg,ub"
                ' restores only abg. An empty list gives "". Entries without "(Id)", such as
                ' "Diff. Betrag", have no parts(1) and give no id.
                If parts.Length > 1 Then _docProperty &= parts(1) & ","
            Next
            Return _docProperty
        End Get
        Set(value As String)
            _docProperty = value
        End Set
    End Property

    ''' <summary>
    ''' Design for getting the DesignNodes
    ''' </summary>
    <SRDescription(GetType(ResMngr), "ControlSelNodesDesignDescription")>
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Design As Api.Design
        Get
            Return _design
        End Get
        Set(value As Api.Design)
            _design = value
            ' Filling reads _docProperty, so a value assigned to DocProperty before Design is what
            ' gets restored. A value assigned afterwards does not change the list until Design is
            ' set again.
            FillCheckedListBox()
        End Set
    End Property

    ''' <summary>
    ''' DesignNodes which are associated with the selected Design
    ''' </summary>
    <SRDescription(GetType(ResMngr), "ControlSelNodesDesignNodesDescription")>
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property DesignNodes As DesignNodes
        Get
            If OboApp Is Nothing Then
                Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")
            End If
            ' Built once per fill. The filter keeps horizontal nodes that are either of the total
            ' type or have the id abg or ub.
            If nodesList Is Nothing Then
                nodesList = New DesignNodes(OboApp, _design, "Orientation = '" & DesignNode.ConvertOrientation(Api.Orientation.Horizontal) & "' and (Type = " & DesignNode.ConvertType(DesignNodeTypes.Total).ToString & " or (Id = 'abg' or Id = 'ub'))")
            End If
            Return nodesList
        End Get
    End Property

    ''' <summary>
    ''' Selected DesignNodes which are associated with the selected Design
    ''' </summary>
    <SRDescription(GetType(ResMngr), "ControlSelNodesSelectedDesignNodesDescription")>
    <Browsable(False)>
    <Localizable(False)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedDesignNodes As DesignNodes
        Get
            If OboApp Is Nothing Then
                Throw New InvalidOperationException("Es muss zuerst ein OBOLUS Applikations Objekt gesetzt werden!")
            End If
            Dim listnodes As List(Of DesignNode) = New List(Of DesignNode)
            For Each item As Object In lstDesignNodes.CheckedItems
                Dim parts() As String = item.ToString.Split({"("c, ")"c}, StringSplitOptions.RemoveEmptyEntries)
                ' Entries without an id in parentheses, such as the two difference rows, are
                ' skipped, and so are ids not found in the cached list.
                Dim node As DesignNode = If(parts.Length > 1, nodesList.ItemById(parts(1)), Nothing)
                If node IsNot Nothing Then listnodes.Add(node)
            Next
            ' The result follows the checked order in the list, not the order of the design.
            Return New DesignNodes(OboApp, _design, listnodes)
        End Get
    End Property

    ''' <summary>
    ''' Returns or sets a value indicating the string that
    ''' is displayed in the group box caption.
    ''' </summary>
    <SRDescription(GetType(ResMngr), "ControlSelNodesTitleDescription"),
     SRDefaultValue(GetType(ResMngr), "ControlSelNodesTitleDefaultValue"),
     SRCategory(GetType(ResMngr), "Appearance"),
     Browsable(True),
     Localizable(True),
     Bindable(True),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property Title As String
        Get
            ' Stored only in the group box caption, which the constructor sets from the resource
            ' default.
            Return grpDesignNodes.Text
        End Get
        Set(value As String)
            grpDesignNodes.Text = value
        End Set
    End Property


#End Region

    Public Sub New()
        MyBase.New()
        ' Initialer Aufruf für den Windows Form Designer.
        InitializeComponent()

        ' Initialisierungen nach dem Aufruf von InitializeComponent().
        grpDesignNodes.Text = ResMngr.Get("ControlSelNodesTitleDefaultValue")
        OnCreateControl()
    End Sub

    Private Sub FillCheckedListBox()

        lstDesignNodes.Items.Clear()
        nodesList = Nothing

        Dim count = 0
        ' Punkte mit ausgewählten Knoten aufnehmen
        If Not String.IsNullOrWhiteSpace(_docProperty) Then
            ' Each pass takes the text before the first comma as an id. For example, "abg,x1,ub"
            ' yields abg and x1, while "ub" is left over. Ids not found among the design nodes are
            ' dropped without notice.
            While InStr(_docProperty, ",") > 0
                Dim pos = InStr(_docProperty, ",")
                Dim id As String = _docProperty.Substring(0, pos - 1)
                _docProperty = _docProperty.Substring(pos)
                Dim node = DesignNodes.ItemById(id)
                If node IsNot Nothing Then
                    Dim s = node.Name & " (" & node.Id & ")"
                    lstDesignNodes.Items.Add(s, True)
                End If
            End While
            ' The value 100 marks that saved ids were restored. It skips the defaults and keeps
            ' count at 5 or above, so every remaining node is added unchecked.
            count = 100
        End If

        ' Without saved ids, abg and ub (when present) and the two difference rows are checked
        ' first.
        If count <> 100 Then

            'abg, ub vorbelegen
            If DesignNodes.ItemById("abg") IsNot Nothing Then
                Dim s = DesignNodes.ItemById("abg").Name & " (abg)"
                lstDesignNodes.Items.Add(s, True)
                count += 1
            End If
            If DesignNodes.ItemById("ub") IsNot Nothing Then
                Dim s = DesignNodes.ItemById("ub").Name & " (ub)"
                lstDesignNodes.Items.Add(s, True)
                count += 1
            End If

            lstDesignNodes.Items.Add("Diff. Betrag", True)
            lstDesignNodes.Items.Add("Diff. %", True)
            count += 2
        End If

        ' Punkte mit nicht ausgewählten Knoten aufnehmen
        For Each node As DesignNode In DesignNodes
            Dim s As String = node.Name & " (" & node.Id & ")"
            ' count also grows for nodes already in the list. With both abg and ub present, count
            ' is 4 before the loop, so the first node makes it 5 and nothing more is checked. With
            ' only one of them, the first node in the loop is checked if it is not yet listed.
            count += 1
            If lstDesignNodes.FindStringExact(s) = -1 Then
                If count < 5 Then
                    lstDesignNodes.Items.Add(s, True)
                Else
                    lstDesignNodes.Items.Add(s, False)
                End If
            End If
        Next
        ' The difference rows have no node behind them, so restoring from saved ids never brings
        ' them back. They are appended here, checked, after the unchecked nodes.
        If lstDesignNodes.FindStringExact("Diff. Betrag") = -1 Then
            lstDesignNodes.Items.Add("Diff. Betrag", True)
        End If

        If lstDesignNodes.FindStringExact("Diff. %") = -1 Then
            lstDesignNodes.Items.Add("Diff. %", True)
        End If
    End Sub

    Private Sub MoveItem(direction As Integer)
        ' Checking selected item
        If lstDesignNodes.SelectedItem Is Nothing OrElse lstDesignNodes.SelectedIndex < 0 Then Return ' No selected item - nothing to do
        ' Get the current index
        Dim currentIndex As Integer = lstDesignNodes.SelectedIndex
        ' Insert adds the entry unchecked, so the check state is captured before the removal and
        ' reapplied afterwards.
        Dim isChecked As Boolean = lstDesignNodes.GetItemChecked(currentIndex)
        ' Calculate new index using move direction
        Dim newIndex As Integer = currentIndex + direction
        ' Checking new index. If it is less than 0 or greater than list items count then it is out of restricted bounds.
        If newIndex < 0 OrElse newIndex >= lstDesignNodes.Items.Count Then Return 'Bound reached. Can't move the item.
        ' Get selected value
        Dim selectedValue = lstDesignNodes.SelectedItem
        ' Remove selected item from the list.
        lstDesignNodes.Items.Remove(selectedValue)
        ' Insert item with calculated(new) index.
        lstDesignNodes.Items.Insert(newIndex, selectedValue)
        ' To keep selection on moved item, Next line is important. Otherwise selection will be removed from the item.
        lstDesignNodes.SetSelected(newIndex, True)
        lstDesignNodes.SetItemChecked(newIndex, isChecked)
    End Sub

    Private Sub cmdMoveUp_Click(sender As Object, e As EventArgs) Handles cmdMoveUp.Click
        ' Keeps checked entries above unchecked ones. A checked entry may always move up, but an
        ' unchecked one only while it stays below the checked block. With three checked rows at 0
        ' to 2, an unchecked row at 4 moves to 3, but one at 3 stays.
        If lstDesignNodes.SelectedIndex >= 0 AndAlso (lstDesignNodes.GetItemChecked(lstDesignNodes.SelectedIndex) OrElse lstDesignNodes.SelectedIndex > lstDesignNodes.CheckedItems.Count) Then
            MoveItem(-1)
        End If
    End Sub

    Private Sub cmdMoveDown_Click(sender As Object, e As EventArgs) Handles cmdMoveDown.Click
        ' Mirror rule: an unchecked entry may always move down, but a checked one only while it
        ' stays inside the block. With three checked rows, the one at 1 moves to 2 and the one at
        ' 2 stays.
        If lstDesignNodes.SelectedIndex >= 0 AndAlso (Not lstDesignNodes.GetItemChecked(lstDesignNodes.SelectedIndex) OrElse (lstDesignNodes.SelectedIndex + 1) < lstDesignNodes.CheckedItems.Count) Then
            MoveItem(+1)
        End If
    End Sub

    Private Sub lstDesignNodes_Click(sender As Object, e As EventArgs) Handles lstDesignNodes.Click
        If lstDesignNodes.SelectedIndex >= 0 AndAlso lstDesignNodes.GetItemChecked(lstDesignNodes.SelectedIndex) Then
            _clicked = True
            ' Userinput
        Else
            ' Programm
            _clicked = False
        End If
    End Sub


    ''' <summary>
    ''' The space key toggles the highlighted row without changing the selected index.
    ''' </summary>
    Private Sub lstDesignNodes_KeyUp(sender As Object, e As KeyEventArgs) Handles lstDesignNodes.KeyUp
        If e.KeyCode = Keys.Space Then
            ' Reruns the check limits and reordering for the toggled row.
            lstDesignNodes_SelectedIndexChanged(sender, e)
        End If
    End Sub

    Private Sub lstDesignNodes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDesignNodes.SelectedIndexChanged

        ' At least one entry stays checked: unchecking the last one checks it again.
        If lstDesignNodes.CheckedItems.Count = 0 Then
            lstDesignNodes.SetItemChecked(lstDesignNodes.SelectedIndex, True)
            Exit Sub
        End If

        ' At most eight entries stay checked. A ninth is unchecked again, and no event is raised.
        If lstDesignNodes.CheckedItems.Count > 8 Then
            lstDesignNodes.SetItemChecked(lstDesignNodes.SelectedIndex, False)
            Exit Sub
        End If
        OnSelectedDesignNodesChanged()

        Dim index As Integer = lstDesignNodes.SelectedIndex
        If index = -1 Then Exit Sub

        Dim state As CheckState = lstDesignNodes.GetItemCheckState(index)
        Dim count = lstDesignNodes.CheckedItems.Count

        If state = CheckState.Checked Then
            ' A newly checked entry below the checked block moves up to become its last member.
            ' With three checked entries and this one at index 5, max is 2, so the loop runs three
            ' times and moves it from 5 to 2.
            If count < index + 1 Then
                Dim max = index - count
                ' Each MoveItem call reselects the moved entry, so every pass moves the same one.
                For i As Integer = 0 To max
                    MoveItem(-1)
                Next
            End If
            Exit Sub
        Else
            If _clicked = True AndAlso state = CheckState.Unchecked Then
                _clicked = False
                ' A click-unchecked entry inside the block moves down just past it. With three
                ' entries still checked and this one at 1, it moves twice, to 3, after the checked
                ' entries at 0 to 2.
                If index < count Then
                    Dim max = count - index
                    For i As Integer = 1 To max
                        MoveItem(+1)
                    Next
                End If
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Raised after each selection change that passes the one-to-eight check limit.
    ''' </summary>
    Public Event SelectedDesignNodesChanged()

    ''' <summary>
    ''' Triggert das Ereignis, dass in der Liste Design-Knoten sich die
    ''' Selektion geändert hat.
    ''' </summary>
    Protected Sub OnSelectedDesignNodesChanged()
        RaiseEvent SelectedDesignNodesChanged()
    End Sub

#Region "UserControl zu ActiveX-Control machen"

    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComRegisterFunction>
    Private Shared Sub Register(ByVal t As Type)
        ' Registration and .reg generation pass the same bitmap id, so both describe the control
        ' alike.
        ComRegistration.RegisterControl(t, BitmapId.ToString)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComUnregisterFunction>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    <ComRegFileGenFunction>
    Private Shared Function RegFileGen(ByVal t As Type, ByVal customCodeBasePath As String) As String
        Return ComRegistration.RegFileGenControl(t, customCodeBasePath, BitmapId.ToString)
    End Function

    ''' <summary>
    ''' Parameterless events replace the inherited Click and DoubleClick for COM clients; the
    ''' handlers below forward the base events to them.
    ''' </summary>
    Public Shadows Event Click()
    Public Shadows Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ''' <summary>
    ''' Visible and Enabled only pass through to the base control; declaring them here puts them in
    ''' this class's COM interface.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set
            MyBase.Visible = Value
        End Set
    End Property

    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set
            MyBase.Enabled = Value
        End Set
    End Property

    Public Property ForegroundColor() As Integer
        Get
            ' Colors cross the COM boundary as OLE color integers and are converted both ways.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ' Disable background image
    Public Overrides Property BackgroundImage() As Image
        Get
            ' Always reports no image. The setter clears any image and shows a notice when one is
            ' given.
            Return Nothing
        End Get
        Set
            If Value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overloads Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

#End Region

#Region "Hacks to bring VB UserControls closer to VB6 UserControls"

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    <SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode:=True)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Raises Enter for the control as a whole in two cases: focus arrives on the window, or a
        ' mouse button is pressed on a child while focus is elsewhere.
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            MyBase.OnEnter(New EventArgs)
        ElseIf m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY Then
            If m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                If ContainsFocus = False Then
                    MyBase.OnEnter(New EventArgs)
                End If
            End If
        ElseIf m.Msg = ActiveXControlHelpers.WM_DESTROY Then
            ' The window is also destroyed when its handle is recreated or during disposal, so the
            ' control disposes itself only on a plain destroy.
            If Not IsDisposed AndAlso Not Disposing AndAlso Not RecreatingHandle Then
                Dispose()
            End If
        End If

        ' Every message, handled or not, still reaches the base procedure.
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each child control added is hooked to ValidationHandler.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf Me.ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs only once focus has left the whole control: Leave, then Validating. A cancel
        ' returns focus to the active child instead of raising Validated.
        If ContainsFocus = False Then
            MyBase.OnLeave(e)
            If CausesValidation Then
                Dim args As New System.ComponentModel.CancelEventArgs()
                MyBase.OnValidating(args)
                If args.Cancel Then
                    If ActiveControl IsNot Nothing Then ActiveControl.Focus()
                Else
                    MyBase.OnValidated(e)
                End If
            End If
        End If
    End Sub

#End Region

End Class
