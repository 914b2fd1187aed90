<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlBookingsFilter
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim lblDocument As System.Windows.Forms.Label
        Dim lblDocFrom As System.Windows.Forms.Label
        Dim lblDocTo As System.Windows.Forms.Label
        Dim lblDate As System.Windows.Forms.Label
        Dim lblDateFrom As System.Windows.Forms.Label
        Dim lblDateTo As System.Windows.Forms.Label
        Dim lblKar As System.Windows.Forms.Label
        Dim lblKarFrom As System.Windows.Forms.Label
        Dim lblKarTo As System.Windows.Forms.Label
        Dim lblTotal As System.Windows.Forms.Label
        Dim lblTotalFrom As System.Windows.Forms.Label
        Dim lblTotalTo As System.Windows.Forms.Label
        Dim lblDescription As System.Windows.Forms.Label
        Dim lblId As System.Windows.Forms.Label
        Dim lblIdFrom As System.Windows.Forms.Label
        Dim lblIdTo As System.Windows.Forms.Label
        Dim lblKst As System.Windows.Forms.Label
        Dim lblKstFrom As System.Windows.Forms.Label
        Dim lblKstTo As System.Windows.Forms.Label
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim lblUser As System.Windows.Forms.Label
        Me.txtDocFrom = New System.Windows.Forms.TextBox()
        Me.FilterBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FiltersBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtDocTo = New System.Windows.Forms.TextBox()
        Me.txtDateFrom = New System.Windows.Forms.TextBox()
        Me.txtDateTo = New System.Windows.Forms.TextBox()
        Me.txtKarFrom = New System.Windows.Forms.TextBox()
        Me.txtKarTo = New System.Windows.Forms.TextBox()
        Me.txtTotalFrom = New System.Windows.Forms.TextBox()
        Me.txtTotalTo = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtIdFrom = New System.Windows.Forms.TextBox()
        Me.txtIdTo = New System.Windows.Forms.TextBox()
        Me.txtKstFrom = New System.Windows.Forms.TextBox()
        Me.txtKstTo = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdFilter = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdHide = New System.Windows.Forms.Button()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.txtNewFilterName = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider()
        lblDocument = New System.Windows.Forms.Label()
        lblDocFrom = New System.Windows.Forms.Label()
        lblDocTo = New System.Windows.Forms.Label()
        lblDate = New System.Windows.Forms.Label()
        lblDateFrom = New System.Windows.Forms.Label()
        lblDateTo = New System.Windows.Forms.Label()
        lblKar = New System.Windows.Forms.Label()
        lblKarFrom = New System.Windows.Forms.Label()
        lblKarTo = New System.Windows.Forms.Label()
        lblTotal = New System.Windows.Forms.Label()
        lblTotalFrom = New System.Windows.Forms.Label()
        lblTotalTo = New System.Windows.Forms.Label()
        lblDescription = New System.Windows.Forms.Label()
        lblId = New System.Windows.Forms.Label()
        lblIdFrom = New System.Windows.Forms.Label()
        lblIdTo = New System.Windows.Forms.Label()
        lblKst = New System.Windows.Forms.Label()
        lblKstFrom = New System.Windows.Forms.Label()
        lblKstTo = New System.Windows.Forms.Label()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        lblUser = New System.Windows.Forms.Label()
        CType(Me.FilterBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FiltersBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDocument
        '
        lblDocument.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDocument.AutoSize = True
        lblDocument.Location = New System.Drawing.Point(3, 7)
        lblDocument.Margin = New System.Windows.Forms.Padding(3)
        lblDocument.Name = "lblDocument"
        lblDocument.Size = New System.Drawing.Size(93, 13)
        lblDocument.TabIndex = 99
        lblDocument.Text = "Beleg"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDocument, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 11))
        '
        'lblDocFrom
        '
        lblDocFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDocFrom.AutoSize = True
        lblDocFrom.Location = New System.Drawing.Point(102, 7)
        lblDocFrom.Margin = New System.Windows.Forms.Padding(3)
        lblDocFrom.Name = "lblDocFrom"
        lblDocFrom.Size = New System.Drawing.Size(25, 13)
        lblDocFrom.TabIndex = 99
        lblDocFrom.Text = "von"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDocFrom, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 5))
        '
        'txtDocFrom
        '
        Me.txtDocFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocFrom.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "DocumentNumberFrom", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtDocFrom.Location = New System.Drawing.Point(133, 3)
        Me.txtDocFrom.Name = "txtDocFrom"
        Me.txtDocFrom.Size = New System.Drawing.Size(127, 20)
        Me.txtDocFrom.TabIndex = 1
        '
        'FilterBindingSource
        '
        Me.FilterBindingSource.DataSource = GetType(Filter)
        '
        'FiltersBindingSource
        '
        Me.FiltersBindingSource.DataSource = GetType(Filters)
        '
        'txtDocTo
        '
        Me.txtDocTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocTo.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "DocumentNumberTo", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtDocTo.Location = New System.Drawing.Point(292, 3)
        Me.txtDocTo.Name = "txtDocTo"
        Me.txtDocTo.Size = New System.Drawing.Size(127, 20)
        Me.txtDocTo.TabIndex = 2
        '
        'lblDocTo
        '
        lblDocTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDocTo.AutoSize = True
        lblDocTo.Location = New System.Drawing.Point(266, 7)
        lblDocTo.Margin = New System.Windows.Forms.Padding(3)
        lblDocTo.Name = "lblDocTo"
        lblDocTo.Size = New System.Drawing.Size(20, 13)
        lblDocTo.TabIndex = 99
        lblDocTo.Text = "bis"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDocTo, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 6))
        '
        'lblDate
        '
        lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDate.AutoSize = True
        lblDate.Location = New System.Drawing.Point(3, 34)
        lblDate.Margin = New System.Windows.Forms.Padding(3)
        lblDate.Name = "lblDate"
        lblDate.Size = New System.Drawing.Size(93, 13)
        lblDate.TabIndex = 99
        lblDate.Text = "Datum"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDate, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 12))
        '
        'lblDateFrom
        '
        lblDateFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDateFrom.AutoSize = True
        lblDateFrom.Location = New System.Drawing.Point(102, 34)
        lblDateFrom.Margin = New System.Windows.Forms.Padding(3)
        lblDateFrom.Name = "lblDateFrom"
        lblDateFrom.Size = New System.Drawing.Size(25, 13)
        lblDateFrom.TabIndex = 99
        lblDateFrom.Text = "von"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDateFrom, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 5))
        '
        'txtDateFrom
        '
        Me.txtDateFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateFrom.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "DateFrom", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtDateFrom.Location = New System.Drawing.Point(133, 30)
        Me.txtDateFrom.Name = "txtDateFrom"
        Me.txtDateFrom.Size = New System.Drawing.Size(127, 20)
        Me.txtDateFrom.TabIndex = 3
        '
        'lblDateTo
        '
        lblDateTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDateTo.AutoSize = True
        lblDateTo.Location = New System.Drawing.Point(266, 34)
        lblDateTo.Margin = New System.Windows.Forms.Padding(3)
        lblDateTo.Name = "lblDateTo"
        lblDateTo.Size = New System.Drawing.Size(20, 13)
        lblDateTo.TabIndex = 99
        lblDateTo.Text = "bis"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDateTo, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 6))
        '
        'txtDateTo
        '
        Me.txtDateTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateTo.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "DateTo", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtDateTo.Location = New System.Drawing.Point(292, 30)
        Me.txtDateTo.Name = "txtDateTo"
        Me.txtDateTo.Size = New System.Drawing.Size(127, 20)
        Me.txtDateTo.TabIndex = 4
        '
        'lblKar
        '
        lblKar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKar.AutoSize = True
        lblKar.Location = New System.Drawing.Point(3, 60)
        lblKar.Margin = New System.Windows.Forms.Padding(3)
        lblKar.Name = "lblKar"
        lblKar.Size = New System.Drawing.Size(93, 13)
        lblKar.TabIndex = 99
        lblKar.Text = "Kar"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKar, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 13))
        '
        'lblKarFrom
        '
        lblKarFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKarFrom.AutoSize = True
        lblKarFrom.Location = New System.Drawing.Point(102, 60)
        lblKarFrom.Margin = New System.Windows.Forms.Padding(3)
        lblKarFrom.Name = "lblKarFrom"
        lblKarFrom.Size = New System.Drawing.Size(25, 13)
        lblKarFrom.TabIndex = 99
        lblKarFrom.Text = "von"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKarFrom, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 5))
        '
        'txtKarFrom
        '
        Me.txtKarFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKarFrom.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "CostTypeFrom", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtKarFrom.Location = New System.Drawing.Point(133, 57)
        Me.txtKarFrom.Name = "txtKarFrom"
        Me.txtKarFrom.Size = New System.Drawing.Size(127, 20)
        Me.txtKarFrom.TabIndex = 5
        '
        'lblKarTo
        '
        lblKarTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKarTo.AutoSize = True
        lblKarTo.Location = New System.Drawing.Point(266, 60)
        lblKarTo.Margin = New System.Windows.Forms.Padding(3)
        lblKarTo.Name = "lblKarTo"
        lblKarTo.Size = New System.Drawing.Size(20, 13)
        lblKarTo.TabIndex = 99
        lblKarTo.Text = "bis"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKarTo, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 6))
        '
        'txtKarTo
        '
        Me.txtKarTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKarTo.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "CostTypeTo", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtKarTo.Location = New System.Drawing.Point(292, 57)
        Me.txtKarTo.Name = "txtKarTo"
        Me.txtKarTo.Size = New System.Drawing.Size(127, 20)
        Me.txtKarTo.TabIndex = 6
        '
        'lblTotal
        '
        lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblTotal.AutoSize = True
        lblTotal.Location = New System.Drawing.Point(3, 87)
        lblTotal.Margin = New System.Windows.Forms.Padding(3)
        lblTotal.Name = "lblTotal"
        lblTotal.Size = New System.Drawing.Size(93, 13)
        lblTotal.TabIndex = 99
        lblTotal.Text = "Total"
        Me.TxtLabelProvider1.SetTxtLabel1(lblTotal, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 14))
        '
        'lblTotalFrom
        '
        lblTotalFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblTotalFrom.AutoSize = True
        lblTotalFrom.Location = New System.Drawing.Point(102, 87)
        lblTotalFrom.Margin = New System.Windows.Forms.Padding(3)
        lblTotalFrom.Name = "lblTotalFrom"
        lblTotalFrom.Size = New System.Drawing.Size(25, 13)
        lblTotalFrom.TabIndex = 99
        lblTotalFrom.Text = "von"
        Me.TxtLabelProvider1.SetTxtLabel1(lblTotalFrom, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 5))
        '
        'txtTotalFrom
        '
        Me.txtTotalFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalFrom.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "TotalFrom", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtTotalFrom.Location = New System.Drawing.Point(133, 84)
        Me.txtTotalFrom.Name = "txtTotalFrom"
        Me.txtTotalFrom.Size = New System.Drawing.Size(127, 20)
        Me.txtTotalFrom.TabIndex = 7
        '
        'lblTotalTo
        '
        lblTotalTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblTotalTo.AutoSize = True
        lblTotalTo.Location = New System.Drawing.Point(266, 87)
        lblTotalTo.Margin = New System.Windows.Forms.Padding(3)
        lblTotalTo.Name = "lblTotalTo"
        lblTotalTo.Size = New System.Drawing.Size(20, 13)
        lblTotalTo.TabIndex = 99
        lblTotalTo.Text = "bis"
        Me.TxtLabelProvider1.SetTxtLabel1(lblTotalTo, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 6))
        '
        'txtTotalTo
        '
        Me.txtTotalTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalTo.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "TotalTo", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtTotalTo.Location = New System.Drawing.Point(292, 84)
        Me.txtTotalTo.Name = "txtTotalTo"
        Me.txtTotalTo.Size = New System.Drawing.Size(127, 20)
        Me.txtTotalTo.TabIndex = 8
        '
        'lblDescription
        '
        lblDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDescription.AutoSize = True
        lblDescription.Location = New System.Drawing.Point(3, 115)
        lblDescription.Margin = New System.Windows.Forms.Padding(3)
        lblDescription.Name = "lblDescription"
        lblDescription.Size = New System.Drawing.Size(93, 13)
        lblDescription.TabIndex = 99
        lblDescription.Text = "Bezeichnung"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDescription, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 15))
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.SetColumnSpan(Me.txtDescription, 3)
        Me.txtDescription.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "BookingText", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtDescription.Location = New System.Drawing.Point(133, 111)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(286, 20)
        Me.txtDescription.TabIndex = 9
        '
        'lblId
        '
        lblId.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblId.AutoSize = True
        lblId.Location = New System.Drawing.Point(3, 142)
        lblId.Margin = New System.Windows.Forms.Padding(3)
        lblId.Name = "lblId"
        lblId.Size = New System.Drawing.Size(93, 13)
        lblId.TabIndex = 99
        lblId.Text = "ID"
        Me.TxtLabelProvider1.SetTxtLabel1(lblId, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 16))
        '
        'lblIdFrom
        '
        lblIdFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblIdFrom.AutoSize = True
        lblIdFrom.Location = New System.Drawing.Point(102, 142)
        lblIdFrom.Margin = New System.Windows.Forms.Padding(3)
        lblIdFrom.Name = "lblIdFrom"
        lblIdFrom.Size = New System.Drawing.Size(25, 13)
        lblIdFrom.TabIndex = 99
        lblIdFrom.Text = "von"
        Me.TxtLabelProvider1.SetTxtLabel1(lblIdFrom, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 5))
        '
        'txtIdFrom
        '
        Me.txtIdFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIdFrom.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "MergeIdFrom", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtIdFrom.Location = New System.Drawing.Point(133, 138)
        Me.txtIdFrom.Name = "txtIdFrom"
        Me.txtIdFrom.Size = New System.Drawing.Size(127, 20)
        Me.txtIdFrom.TabIndex = 10
        '
        'lblIdTo
        '
        lblIdTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblIdTo.AutoSize = True
        lblIdTo.Location = New System.Drawing.Point(266, 142)
        lblIdTo.Margin = New System.Windows.Forms.Padding(3)
        lblIdTo.Name = "lblIdTo"
        lblIdTo.Size = New System.Drawing.Size(20, 13)
        lblIdTo.TabIndex = 99
        lblIdTo.Text = "bis"
        Me.TxtLabelProvider1.SetTxtLabel1(lblIdTo, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 6))
        '
        'txtIdTo
        '
        Me.txtIdTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIdTo.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "MergeIdTo", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtIdTo.Location = New System.Drawing.Point(292, 138)
        Me.txtIdTo.Name = "txtIdTo"
        Me.txtIdTo.Size = New System.Drawing.Size(127, 20)
        Me.txtIdTo.TabIndex = 11
        '
        'lblKst
        '
        lblKst.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKst.AutoSize = True
        lblKst.Location = New System.Drawing.Point(3, 169)
        lblKst.Margin = New System.Windows.Forms.Padding(3)
        lblKst.Name = "lblKst"
        lblKst.Size = New System.Drawing.Size(93, 13)
        lblKst.TabIndex = 99
        lblKst.Text = "Kst/Ktr/Methoden"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKst, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 17))
        '
        'lblKstFrom
        '
        lblKstFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKstFrom.AutoSize = True
        lblKstFrom.Location = New System.Drawing.Point(102, 169)
        lblKstFrom.Margin = New System.Windows.Forms.Padding(3)
        lblKstFrom.Name = "lblKstFrom"
        lblKstFrom.Size = New System.Drawing.Size(25, 13)
        lblKstFrom.TabIndex = 99
        lblKstFrom.Text = "von"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKstFrom, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 5))
        '
        'txtKstFrom
        '
        Me.txtKstFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKstFrom.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "CostProfitCenterMethodFrom", True))
        Me.txtKstFrom.Location = New System.Drawing.Point(133, 165)
        Me.txtKstFrom.Name = "txtKstFrom"
        Me.txtKstFrom.Size = New System.Drawing.Size(127, 20)
        Me.txtKstFrom.TabIndex = 12
        '
        'lblKstTo
        '
        lblKstTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKstTo.AutoSize = True
        lblKstTo.Location = New System.Drawing.Point(266, 169)
        lblKstTo.Margin = New System.Windows.Forms.Padding(3)
        lblKstTo.Name = "lblKstTo"
        lblKstTo.Size = New System.Drawing.Size(20, 13)
        lblKstTo.TabIndex = 99
        lblKstTo.Text = "bis"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKstTo, New Ixtelix.TextTranslation.Component.TxtLabelKey(224, 6))
        '
        'txtKstTo
        '
        Me.txtKstTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKstTo.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "CostProfitCenterMethodTo", True))
        Me.txtKstTo.Location = New System.Drawing.Point(292, 165)
        Me.txtKstTo.Name = "txtKstTo"
        Me.txtKstTo.Size = New System.Drawing.Size(127, 20)
        Me.txtKstTo.TabIndex = 14
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 7
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        TableLayoutPanel1.Controls.Add(lblDocument, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.txtKstTo, 4, 6)
        TableLayoutPanel1.Controls.Add(lblKstTo, 3, 6)
        TableLayoutPanel1.Controls.Add(Me.txtKstFrom, 2, 6)
        TableLayoutPanel1.Controls.Add(lblKstFrom, 1, 6)
        TableLayoutPanel1.Controls.Add(lblKst, 0, 6)
        TableLayoutPanel1.Controls.Add(lblId, 0, 5)
        TableLayoutPanel1.Controls.Add(Me.txtDescription, 2, 4)
        TableLayoutPanel1.Controls.Add(lblIdFrom, 1, 5)
        TableLayoutPanel1.Controls.Add(lblDescription, 0, 4)
        TableLayoutPanel1.Controls.Add(Me.txtIdFrom, 2, 5)
        TableLayoutPanel1.Controls.Add(lblDocFrom, 1, 0)
        TableLayoutPanel1.Controls.Add(lblIdTo, 3, 5)
        TableLayoutPanel1.Controls.Add(Me.txtDocFrom, 2, 0)
        TableLayoutPanel1.Controls.Add(Me.txtIdTo, 4, 5)
        TableLayoutPanel1.Controls.Add(lblDocTo, 3, 0)
        TableLayoutPanel1.Controls.Add(Me.txtDocTo, 4, 0)
        TableLayoutPanel1.Controls.Add(lblDate, 0, 1)
        TableLayoutPanel1.Controls.Add(lblDateFrom, 1, 1)
        TableLayoutPanel1.Controls.Add(Me.txtDateFrom, 2, 1)
        TableLayoutPanel1.Controls.Add(lblDateTo, 3, 1)
        TableLayoutPanel1.Controls.Add(Me.txtDateTo, 4, 1)
        TableLayoutPanel1.Controls.Add(lblKar, 0, 2)
        TableLayoutPanel1.Controls.Add(lblKarFrom, 1, 2)
        TableLayoutPanel1.Controls.Add(Me.txtKarFrom, 2, 2)
        TableLayoutPanel1.Controls.Add(Me.txtTotalTo, 4, 3)
        TableLayoutPanel1.Controls.Add(lblTotalTo, 3, 3)
        TableLayoutPanel1.Controls.Add(Me.txtTotalFrom, 2, 3)
        TableLayoutPanel1.Controls.Add(lblTotalFrom, 1, 3)
        TableLayoutPanel1.Controls.Add(lblTotal, 0, 3)
        TableLayoutPanel1.Controls.Add(Me.txtKarTo, 4, 2)
        TableLayoutPanel1.Controls.Add(lblKarTo, 3, 2)
        TableLayoutPanel1.Controls.Add(Me.GroupBox1, 5, 0)
        TableLayoutPanel1.Controls.Add(Me.cmdHide, 6, 0)
        TableLayoutPanel1.Controls.Add(lblUser, 0, 7)
        TableLayoutPanel1.Controls.Add(Me.txtUser, 2, 7)
        TableLayoutPanel1.Controls.Add(Me.GroupBox2, 5, 3)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 9
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(696, 233)
        TableLayoutPanel1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdFilter)
        Me.GroupBox1.Controls.Add(Me.cmdClear)
        Me.GroupBox1.Controls.Add(Me.cmdSelect)
        Me.GroupBox1.Location = New System.Drawing.Point(425, 3)
        Me.GroupBox1.Name = "GroupBox1"
        TableLayoutPanel1.SetRowSpan(Me.GroupBox1, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(237, 48)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        '
        'cmdFilter
        '
        Me.cmdFilter.Location = New System.Drawing.Point(82, 19)
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Size = New System.Drawing.Size(70, 21)
        Me.cmdFilter.TabIndex = 16
        Me.cmdFilter.Text = "Filtern"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdFilter, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 5))
        Me.cmdFilter.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(158, 19)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(70, 21)
        Me.cmdClear.TabIndex = 17
        Me.cmdClear.Text = "Leeren"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdClear, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 6))
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(6, 19)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(70, 21)
        Me.cmdSelect.TabIndex = 15
        Me.cmdSelect.Text = "Suchen"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdSelect, New Ixtelix.TextTranslation.Component.TxtLabelKey(167, 6))
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmdHide
        '
        Me.cmdHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHide.Location = New System.Drawing.Point(668, 3)
        Me.cmdHide.Name = "cmdHide"
        Me.cmdHide.Size = New System.Drawing.Size(23, 21)
        Me.cmdHide.TabIndex = 25
        Me.cmdHide.Text = "⯅"
        Me.cmdHide.UseVisualStyleBackColor = True
        '
        'lblUser
        '
        lblUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblUser.AutoSize = True
        lblUser.Location = New System.Drawing.Point(3, 200)
        lblUser.Margin = New System.Windows.Forms.Padding(3)
        lblUser.Name = "lblUser"
        lblUser.Size = New System.Drawing.Size(93, 13)
        lblUser.TabIndex = 99
        lblUser.Text = "Benutzer"
        Me.TxtLabelProvider1.SetTxtLabel1(lblUser, New Ixtelix.TextTranslation.Component.TxtLabelKey(434, 5))
        '
        'txtUser
        '
        Me.txtUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TableLayoutPanel1.SetColumnSpan(Me.txtUser, 3)
        Me.txtUser.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FilterBindingSource, "User", True))
        Me.txtUser.Location = New System.Drawing.Point(133, 197)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(286, 20)
        Me.txtUser.TabIndex = 14
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdCancel)
        Me.GroupBox2.Controls.Add(Me.cmdSave)
        Me.GroupBox2.Controls.Add(Me.cmdDelete)
        Me.GroupBox2.Controls.Add(Me.cmdNew)
        Me.GroupBox2.Controls.Add(Me.txtNewFilterName)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(425, 83)
        Me.GroupBox2.Name = "GroupBox2"
        TableLayoutPanel1.SetRowSpan(Me.GroupBox2, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(237, 134)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filter"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.GroupBox2, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 1))
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(161, 101)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 21)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Abbrechen"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdCancel, New Ixtelix.TextTranslation.Component.TxtLabelKey(434, 8))
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(6, 101)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(70, 21)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "Speichern"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdSave, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 7))
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Visible = False
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(82, 101)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(70, 21)
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Text = "Löschen"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdDelete, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 4))
        Me.cmdDelete.UseVisualStyleBackColor = True
        Me.cmdDelete.Visible = False
        '
        'cmdNew
        '
        Me.cmdNew.Location = New System.Drawing.Point(6, 16)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(70, 21)
        Me.cmdNew.TabIndex = 1
        Me.cmdNew.Text = "Neu"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdNew, New Ixtelix.TextTranslation.Component.TxtLabelKey(362, 3))
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'txtNewFilterName
        '
        Me.txtNewFilterName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewFilterName.Location = New System.Drawing.Point(6, 70)
        Me.txtNewFilterName.Name = "txtNewFilterName"
        Me.txtNewFilterName.Size = New System.Drawing.Size(225, 20)
        Me.txtNewFilterName.TabIndex = 2
        Me.txtNewFilterName.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.DataSource = Me.FiltersBindingSource
        Me.ComboBox1.DisplayMember = "Name"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(6, 43)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(225, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'TxtLabelProvider1
        '
        Me.TxtLabelProvider1.ProductNumber = 21
        '
        'CtrlBookingsFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(TableLayoutPanel1)
        Me.Name = "CtrlBookingsFilter"
        Me.Size = New System.Drawing.Size(696, 233)
        CType(Me.FilterBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FiltersBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents txtDocFrom As TextBox
    Private WithEvents txtDocTo As TextBox
    Private WithEvents txtDateFrom As TextBox
    Private WithEvents txtDateTo As TextBox
    Private WithEvents txtKarFrom As TextBox
    Private WithEvents txtKarTo As TextBox
    Private WithEvents txtTotalFrom As TextBox
    Private WithEvents txtTotalTo As TextBox
    Private WithEvents txtDescription As TextBox
    Private WithEvents txtIdFrom As TextBox
    Private WithEvents txtIdTo As TextBox
    Private WithEvents txtKstFrom As TextBox
    Private WithEvents txtKstTo As TextBox
    Private WithEvents cmdHide As Button
    Private WithEvents cmdClear As Button
    Private WithEvents cmdFilter As Button
    Private WithEvents ComboBox1 As ComboBox
    Private WithEvents cmdCancel As Button
    Private WithEvents GroupBox1 As GroupBox
    Private WithEvents GroupBox2 As GroupBox
    Private WithEvents cmdSave As Button
    Private WithEvents cmdDelete As Button
    Private WithEvents cmdNew As Button
    Private WithEvents txtNewFilterName As TextBox
    Private WithEvents FiltersBindingSource As BindingSource
    Private WithEvents FilterBindingSource As BindingSource
    Private WithEvents cmdSelect As Button
    Private WithEvents txtUser As TextBox
    Private WithEvents TxtLabelProvider1 As TextTranslation.Component.TxtLabelProvider
End Class
