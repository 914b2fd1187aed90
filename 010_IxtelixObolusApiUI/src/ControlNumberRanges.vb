' Provides a user control that shows a list of number ranges through NumberRangesBindingSource and
' grid selection, and exposes DataSource and DataMember so a host can bind it at design time.
' Whenever the grid selection or the binding source's current item changes, the selected
' NumberRange is pushed into the assigned ControlNumberRange. That property must be set before any
' selection happens, because the handler dereferences it. AddNew, Save, Delete and Close all act
' on the NumberRanges list, which is found by unwrapping any nested BindingSources.
Imports Ixtelix.Obolus
Imports Ixtelix.Data
Imports System.Windows.Forms.MessageBox
Imports System.ComponentModel

<ComplexBindingProperties("DataSource", "DataMember")> Public Class ControlNumberRanges
  Implements ISupportInitialize

  Private _controlNumberRange As ControlNumberRange
  Public Sub New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    Ixtelix.TextTranslation.GetLabelsMessages.ProductNumber = 21
    Ixtelix.TextTranslation.GetLabelsMessages.FileNameSuffix = ""
  End Sub

#Region " Properties "

  <Editor("System.Windows.Forms.Design.DataSourceListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing")> _
  <AttributeProvider(GetType(System.ComponentModel.IListSource))> _
  <RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
  Public Property DataSource() As Object
    Get
      Return Me.NumberRangesBindingSource.DataSource
    End Get
    Set(ByVal Value As Object)
      ' The value is assigned and DataSourceChanged is raised only on a real change, so setting
      ' the same source again neither rebinds nor fires the event.
      If Not Object.Equals(Me.NumberRangesBindingSource.DataSource, Value) Then
        Me.NumberRangesBindingSource.DataSource = Value
        OnDataSourceChanged()
      End If
    End Set
  End Property

  <Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", "System.Drawing.Design.UITypeEditor, System.Drawing")> _
  <DefaultValue("")> _
  Public Property DataMember() As String
    Get
      Return Me.NumberRangesBindingSource.DataMember
    End Get
    Set(ByVal Value As String)
      ' As with DataSource, an unchanged member name causes no rebinding and no DataMemberChanged
      ' event.
      If Me.NumberRangesBindingSource.DataMember <> Value Then
        Me.NumberRangesBindingSource.DataMember = Value
        OnDataMemberChanged()
      End If
    End Set
  End Property

  <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Private ReadOnly Property NumberRanges() As NumberRanges
    Get
      If Me.NumberRangesBindingSource Is Nothing Then Return Nothing
      If Me.NumberRangesBindingSource.DataSource Is Nothing Then Return Nothing
      If Me.NumberRangesBindingSource.List Is Nothing Then Return Nothing
      Dim Source As BindingSource = Me.NumberRangesBindingSource
      ' The loop follows chained BindingSources until their List is a NumberRanges. It returns
      ' Nothing at the first list that is neither. When DataSource is a NumberRanges directly, the
      ' loop body never runs.
      Do Until TypeOf Source.List Is NumberRanges
        If Not TypeOf Source.List Is BindingSource Then Return Nothing
        Source = CType(Source.List, BindingSource)
      Loop
      If Not TypeOf Source.List Is NumberRanges Then Return Nothing
      Return CType(Source.List, NumberRanges)

    End Get
  End Property
    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CurrentNumberRange() As NumberRange
        Get
            If Me.NumberRangesBindingSource Is Nothing Then Return Nothing
            If Me.NumberRangesBindingSource.DataSource Is Nothing Then Return Nothing
            If Me.NumberRangesBindingSource.Position < 0 Then Return Nothing
            ' This guards against a position past the end of the list. For example, with an empty
            ' list and Position 0, Count - 1 is -1, which is less than 0, so Nothing is returned.
            If Me.NumberRangesBindingSource.List.Count - 1 < Me.NumberRangesBindingSource.Position Then Return Nothing
            If Me.NumberRangesBindingSource.Current Is Nothing Then Return Nothing
            If Not TypeOf Me.NumberRangesBindingSource.Current Is NumberRange Then Return Nothing
            Return CType(Me.NumberRangesBindingSource.Current, NumberRange)
        End Get
    End Property

  <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(0)> _
  Public Property Position() As Integer
    Get
      Return Me.NumberRangesBindingSource.Position
    End Get
    Set(ByVal Value As Integer)
      Me.NumberRangesBindingSource.Position = Value
    End Set
  End Property
    Public Property ControlNumberRange() As ControlNumberRange
        Get
            Return _controlNumberRange
        End Get
        Set(ByVal value As ControlNumberRange)
            _controlNumberRange = value
        End Set
    End Property
#End Region

#Region "Events"

#Region " DataSourceChanged "

  Protected Overridable Sub OnDataSourceChanged()
    RaiseEvent DataSourceChanged(Me, EventArgs.Empty)
  End Sub

  Public Event DataSourceChanged As EventHandler

#End Region

#Region " DataMemeberChanged "

  Protected Overridable Sub OnDataMemberChanged()
    RaiseEvent DataMemberChanged(Me, EventArgs.Empty)
  End Sub

  Public Event DataMemberChanged As EventHandler

#End Region

#Region " PositionChanged "

  Protected Overridable Sub OnPositionChanged()
    RaiseEvent PositionChanged(Me, EventArgs.Empty)
  End Sub

  Public Event PositionChanged As EventHandler

#End Region

#End Region

#Region " ISupportInitialize implementation "

  ''' <summary>
  ''' BeginInit and EndInit are forwarded so that the designer's batch of DataSource and DataMember
  ''' assignments reaches the binding source as one initialization.
  ''' </summary>
  Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    CType(Me.NumberRangesBindingSource, ISupportInitialize).BeginInit()
  End Sub

  Public Sub EndInit() Implements ISupportInitialize.EndInit
    CType(Me.NumberRangesBindingSource, ISupportInitialize).EndInit()
  End Sub

#End Region

  ''' <summary>
  ''' Both grid selection changes and current-item changes keep the editor in sync. When no valid
  ''' row is current, the editor receives Nothing.
  ''' </summary>
  Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged, NumberRangesBindingSource.CurrentChanged
      Me.ControlNumberRange.NumberRange = CurrentNumberRange
  End Sub

#Region " Methods"

  Public Sub AddNew()
    Me.NumberRanges.AddNew()
    ' The new item is appended, so Count - 1 is its index. For example, three existing ranges give
    ' Count 4 and Position 3.
    Me.Position = Me.NumberRanges.Count - 1
    ' Selecting the first row of an empty list raises no change of the selection.
    Me.ControlNumberRange.NumberRange = CurrentNumberRange
  End Sub
  Public Sub [Save]()
    ' A newly created range starts with NumberToUse equal to NumberFrom. This value is filled in
    ' just before validation and saving.
    If Me.CurrentNumberRange IsNot Nothing AndAlso Me.CurrentNumberRange.IsNew Then Me.CurrentNumberRange.NumberToUse = Me.CurrentNumberRange.NumberFrom
    Dim HasErrors As Boolean
    ' Every range is checked, and any single error blocks the save. In that case only the list's
    ' first error is shown.
    For Each NumberRange As NumberRange In Me.NumberRanges
      If NumberRange.HasErrors Then
        HasErrors = True
      End If
    Next
    ' Without pending changes nothing is saved and no message appears, even if some ranges have
    ' errors.
    If Me.NumberRanges.HasChanges Then
      If Not HasErrors Then
        Me.NumberRanges.Save(False)
      Else
        MessageBox.Show(Me.NumberRanges.FirstError)
      End If
    End If
  End Sub

  Public Sub Delete()
    ' With no valid current row, Delete does nothing.
    If Me.CurrentNumberRange Is Nothing Then Exit Sub
    Me.NumberRanges.Remove(Me.CurrentNumberRange)
  End Sub

  Public Sub Close()
    Dim HasErrors As Boolean
    For Each NumberRange As NumberRange In Me.NumberRanges
      If NumberRange.HasErrors Then
        HasErrors = True
      End If
    Next
    ' With pending changes and no errors, the user chooses between discarding them through Cancel
    ' and saving them. When errors exist, only the first error is shown and the changes stay
    ' pending.
    If Me.NumberRanges.HasChanges Then
      If Not HasErrors Then
        Select Case MessageBox.Show("Save changes ?", "Number ranges", MessageBoxButtons.YesNo)
          Case Windows.Forms.DialogResult.No
            Me.NumberRanges.Cancel()
          Case Windows.Forms.DialogResult.Yes
            Me.NumberRanges.Save(False)
        End Select
      Else
        MessageBox.Show(Me.NumberRanges.FirstError)
      End If
    End If
  End Sub

#End Region

End Class
