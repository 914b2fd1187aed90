' A Windows Forms control for editing a collection of cost center manager records through an
' internal binding source, with complex data binding (DataSource and DataMember) passed straight
' to that source. Setting DataSource or DataMember raises its change event only when the value
' really changes. The private CostCenterManagers property follows nested binding sources down to
' the underlying collection, and the save, delete and account-dialog handlers all act on it.
' CurrentCostCenterManager gives the record at the binding position. SaveChangedDialog commits the
' cell being edited by moving focus, then offers to save or discard pending changes.
Imports Ixtelix.Data
Imports Ixtelix.Core
Imports Ixtelix.TextTranslation
<System.ComponentModel.ComplexBindingProperties("DataSource", "DataMember")> _
Public Class ControlCostCenterManagers
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New()
        MyBase.New()
        InitializeComponent()

		GetLabelsMessages.ProductNumber = 21
		GetLabelsMessages.FileNameSuffix = ""
	End Sub

    <System.ComponentModel.Editor("System.Windows.Forms.Design.DataSourceListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing"), _
    System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint), _
    System.ComponentModel.AttributeProvider(GetType(System.ComponentModel.IListSource))> _
    Public Property DataSource() As Object
        Get
            Return CostCenterManagersBindingSource.DataSource
        End Get
        Set(ByVal value As Object)
            ' Object.Equals copes with Nothing on either side, so assigning the same source again,
            ' or Nothing twice, raises no DataSourceChanged.
            If Not Object.Equals(CostCenterManagersBindingSource.DataSource, value) Then
                CostCenterManagersBindingSource.DataSource = value
                OnDataSourceChanged()
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing")> _
    Public Property DataMember() As String
        Get
            Return CostCenterManagersBindingSource.DataMember
        End Get
        Set(ByVal value As String)
            ' VB string comparison with <> treats Nothing and "" as equal, so switching between
            ' those two raises no DataMemberChanged.
            If CostCenterManagersBindingSource.DataMember <> value Then
                CostCenterManagersBindingSource.DataMember = value
                OnDataMemberChanged()
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.Bindable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private ReadOnly Property CostCenterManagers() As CostCenterManagers
        Get
            ' Each missing link in the chain yields Nothing instead of an exception, so callers
            ' must check the result.
            If CostCenterManagersBindingSource Is Nothing Then Return Nothing
            If CostCenterManagersBindingSource.DataSource Is Nothing Then Return Nothing
            If CostCenterManagersBindingSource.List Is Nothing Then Return Nothing

            Dim Bs As System.Windows.Forms.BindingSource = CostCenterManagersBindingSource
            ' Follows chained binding sources: if this source's List is another BindingSource
            ' whose List is a CostCenterManagers collection, the loop takes two passes and returns
            ' that collection; any other list type returns Nothing.
            Do
                If TypeOf (Bs.List) Is CostCenterManagers Then
                    Exit Do
                ElseIf TypeOf (Bs.List) Is System.Windows.Forms.BindingSource Then
                    Bs = Bs.List
                Else
                    Return Nothing
                End If
            Loop

            If Not TypeOf (Bs.List) Is CostCenterManagers Then Return Nothing
            Return DirectCast(Bs.List, CostCenterManagers)

        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.Bindable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CurrentCostCenterManager() As CostCenterManager
        Get
            If CostCenterManagersBindingSource Is Nothing Then Return Nothing
            If CostCenterManagersBindingSource.DataSource Is Nothing Then Return Nothing
            ' Position is -1 when the list is empty or nothing is bound.
            If CostCenterManagersBindingSource.Position < 0 Then Return Nothing
            ' Catches a position past the end of the list, e.g. Count 3 and Position 3 gives 2 <
            ' 3, so Nothing is returned.
            If CostCenterManagersBindingSource.List.Count - 1 < CostCenterManagersBindingSource.Position Then Return Nothing
            If CostCenterManagersBindingSource.Current Is Nothing Then Return Nothing
            If Not TypeOf (CostCenterManagersBindingSource.Current) Is CostCenterManager Then Return Nothing
            Return DirectCast(CostCenterManagersBindingSource.Current, CostCenterManager)
        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.Bindable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.DefaultValue(0)> _
    Public Property Position() As Integer
        Get
            Return CostCenterManagersBindingSource.Position
        End Get
        Set(ByVal value As Integer)
            ' Moving the position changes which record CurrentCostCenterManager returns.
            CostCenterManagersBindingSource.Position = value
        End Set
    End Property

    Public Event DataSourceChanged As System.EventHandler

    Protected Overridable Sub OnDataSourceChanged()
        RaiseEvent DataSourceChanged(Me, EventArgs.Empty)
    End Sub

    Public Event DataMemberChanged As System.EventHandler

    Protected Overridable Sub OnDataMemberChanged()
        RaiseEvent DataMemberChanged(Me, EventArgs.Empty)
    End Sub

    Public Event PositionChanged As System.EventHandler

    Protected Overridable Sub OnPositionChanged()
        RaiseEvent PositionChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        ' Passing BeginInit and EndInit to the binding source lets designer-generated code batch
        ' its setup of the source.
        CType(CostCenterManagersBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        CType(CostCenterManagersBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        Dim HasErrors As Boolean

        ' Every record is checked before saving, and a single record with errors blocks the whole
        ' save.
        For Each cco As CostCenterManager In CostCenterManagers
            If cco.HasErrors Then HasErrors = True
        Next

        If Not HasErrors Then
            CostCenterManagers.Save(False)
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        If Not CurrentCostCenterManager Is Nothing Then
            ' Removing from the collection itself means the record only leaves the store when the
            ' collection is saved.
            CostCenterManagers.Remove(CurrentCostCenterManager)
        End If
    End Sub

    ''' <summary>
    ''' "Konten zuordnen": the accounts of the selected manager, in their own dialog.
    ''' </summary>
    Private Sub cmdCustomers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCustomers.Click
        If CostCenterManagers Is Nothing Then Return
        ' The Using block disposes the modal form once ShowDialog returns.
        Using frm As New FormCostCenterManagersAndAccounts()
            frm.ControlCostCenterManagersAndAccounts1.App = CostCenterManagers.Manager
            ' This may be Nothing when no row is selected.
            frm.ControlCostCenterManagersAndAccounts1.CostCenterManager = CurrentCostCenterManager
            ' FindForm makes the form hosting this control the owner of the dialog.
            frm.ShowDialog(FindForm())
        End Using
    End Sub

    Public Sub SaveChangedDialog()
        cmdSave.Focus()

        'Focus is nessesary, otherwise last changed cell will loose data!

        Dim HasErrors As Boolean
        ' The records are scanned for errors before HasChanges is checked, so the error state is
        ' known when deciding what to show.
        For Each ccm As CostCenterManager In CostCenterManagers
            If ccm.HasErrors Then HasErrors = True
        Next

        ' Without pending changes the method does nothing beyond moving focus.
        If CostCenterManagers.HasChanges Then
            If Not HasErrors Then
                Select Case MessageBox.Show("Save changes ?", "Cost Center Managers", MessageBoxButtons.YesNo)
                    Case Windows.Forms.DialogResult.No
                        CostCenterManagers.Cancel()
                    Case Windows.Forms.DialogResult.Yes
                        CostCenterManagers.Save(False)
                End Select
            Else
                ' When any record has errors, only the first error is shown and the changes are
                ' kept, neither saved nor cancelled.
                MessageBox.Show(CostCenterManagers.FirstError)
            End If
        End If

    End Sub

End Class
