<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlBookingDetails
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim lblBel As System.Windows.Forms.Label
        Dim lblBuc As System.Windows.Forms.Label
        Dim lblVer As System.Windows.Forms.Label
        Dim lblBet As System.Windows.Forms.Label
        Dim lblMergeId As System.Windows.Forms.Label
        Dim lblNum As System.Windows.Forms.Label
        Dim lblDat As System.Windows.Forms.Label
        Dim lblKar As System.Windows.Forms.Label
        Dim lblKst As System.Windows.Forms.Label
        Dim lblMethode As System.Windows.Forms.Label
        Dim lblText As System.Windows.Forms.Label
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Me.txtDocNum = New System.Windows.Forms.TextBox()
        Me.BookingBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtDocIndex = New System.Windows.Forms.TextBox()
        Me.txtId = New System.Windows.Forms.TextBox()
        Me.txtDocDate = New System.Windows.Forms.TextBox()
        Me.txtPeriodDate = New System.Windows.Forms.TextBox()
        Me.txtCreationDate = New System.Windows.Forms.TextBox()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.txtKar = New System.Windows.Forms.TextBox()
        Me.txtKst = New System.Windows.Forms.TextBox()
        Me.txtMethode = New System.Windows.Forms.TextBox()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.EnumEditor1 = New Ixtelix.Utilities.EnumEditor()
        Me.EnumEditor2 = New Ixtelix.Utilities.EnumEditor()
        Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider()
        Me.lblErrMsg = New System.Windows.Forms.Label()
        lblBel = New System.Windows.Forms.Label()
        lblBuc = New System.Windows.Forms.Label()
        lblVer = New System.Windows.Forms.Label()
        lblBet = New System.Windows.Forms.Label()
        lblMergeId = New System.Windows.Forms.Label()
        lblNum = New System.Windows.Forms.Label()
        lblDat = New System.Windows.Forms.Label()
        lblKar = New System.Windows.Forms.Label()
        lblKst = New System.Windows.Forms.Label()
        lblMethode = New System.Windows.Forms.Label()
        lblText = New System.Windows.Forms.Label()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.BookingBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBel
        '
        lblBel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblBel.AutoSize = True
        lblBel.Location = New System.Drawing.Point(3, 28)
        lblBel.Name = "lblBel"
        lblBel.Size = New System.Drawing.Size(54, 13)
        lblBel.TabIndex = 2
        lblBel.Text = "Beleg"
        Me.TxtLabelProvider1.SetTxtLabel1(lblBel, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 3))
        '
        'lblBuc
        '
        lblBuc.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblBuc.AutoSize = True
        lblBuc.Location = New System.Drawing.Point(3, 55)
        lblBuc.Name = "lblBuc"
        lblBuc.Size = New System.Drawing.Size(54, 13)
        lblBuc.TabIndex = 7
        lblBuc.Text = "Buchung"
        Me.TxtLabelProvider1.SetTxtLabel1(lblBuc, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 4))
        '
        'lblVer
        '
        lblVer.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblVer.AutoSize = True
        lblVer.Location = New System.Drawing.Point(3, 82)
        lblVer.Name = "lblVer"
        lblVer.Size = New System.Drawing.Size(54, 13)
        lblVer.TabIndex = 12
        lblVer.Text = "Verteilung"
        Me.TxtLabelProvider1.SetTxtLabel1(lblVer, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 5))
        '
        'lblBet
        '
        lblBet.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblBet.AutoSize = True
        lblBet.Location = New System.Drawing.Point(3, 109)
        lblBet.Name = "lblBet"
        lblBet.Size = New System.Drawing.Size(54, 13)
        lblBet.TabIndex = 16
        lblBet.Text = "Betrag"
        Me.TxtLabelProvider1.SetTxtLabel1(lblBet, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 9))
        '
        'lblMergeId
        '
        lblMergeId.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblMergeId.AutoSize = True
        lblMergeId.Location = New System.Drawing.Point(3, 136)
        lblMergeId.Name = "lblMergeId"
        lblMergeId.Size = New System.Drawing.Size(54, 13)
        lblMergeId.TabIndex = 20
        lblMergeId.Text = "Merge Id"
        '
        'lblNum
        '
        lblNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblNum.AutoSize = True
        lblNum.Location = New System.Drawing.Point(63, 4)
        lblNum.Name = "lblNum"
        lblNum.Size = New System.Drawing.Size(104, 13)
        lblNum.TabIndex = 0
        lblNum.Text = "Nummer"
        Me.TxtLabelProvider1.SetTxtLabel1(lblNum, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 1))
        '
        'lblDat
        '
        lblDat.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblDat.AutoSize = True
        lblDat.Location = New System.Drawing.Point(173, 4)
        lblDat.Name = "lblDat"
        lblDat.Size = New System.Drawing.Size(104, 13)
        lblDat.TabIndex = 1
        lblDat.Text = "Datum"
        Me.TxtLabelProvider1.SetTxtLabel1(lblDat, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 2))
        '
        'lblKar
        '
        lblKar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKar.AutoSize = True
        lblKar.Location = New System.Drawing.Point(298, 28)
        lblKar.Name = "lblKar"
        lblKar.Size = New System.Drawing.Size(49, 13)
        lblKar.TabIndex = 5
        lblKar.Text = "Kar"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKar, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 16))
        '
        'lblKst
        '
        lblKst.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblKst.AutoSize = True
        lblKst.Location = New System.Drawing.Point(298, 55)
        lblKst.Name = "lblKst"
        lblKst.Size = New System.Drawing.Size(49, 13)
        lblKst.TabIndex = 10
        lblKst.Text = "Kst"
        Me.TxtLabelProvider1.SetTxtLabel1(lblKst, New Ixtelix.TextTranslation.Component.TxtLabelKey(402, 17))
        '
        'lblMethode
        '
        lblMethode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblMethode.AutoSize = True
        lblMethode.Location = New System.Drawing.Point(298, 82)
        lblMethode.Name = "lblMethode"
        lblMethode.Size = New System.Drawing.Size(49, 13)
        lblMethode.TabIndex = 14
        lblMethode.Text = "Methode"
        '
        'lblText
        '
        lblText.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblText.AutoSize = True
        lblText.Location = New System.Drawing.Point(298, 109)
        lblText.Name = "lblText"
        lblText.Size = New System.Drawing.Size(49, 13)
        lblText.TabIndex = 18
        lblText.Text = "Text"
        '
        'txtDocNum
        '
        Me.txtDocNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNum.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "DocumentNumber", True))
        Me.txtDocNum.Enabled = False
        Me.txtDocNum.Location = New System.Drawing.Point(63, 24)
        Me.txtDocNum.Name = "txtDocNum"
        Me.txtDocNum.Size = New System.Drawing.Size(104, 20)
        Me.txtDocNum.TabIndex = 3
        '
        'BookingBindingSource
        '
        Me.BookingBindingSource.DataSource = GetType(Booking)
        '
        'txtDocIndex
        '
        Me.txtDocIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocIndex.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "DocumentIndex", True))
        Me.txtDocIndex.Enabled = False
        Me.txtDocIndex.Location = New System.Drawing.Point(63, 51)
        Me.txtDocIndex.Name = "txtDocIndex"
        Me.txtDocIndex.Size = New System.Drawing.Size(104, 20)
        Me.txtDocIndex.TabIndex = 8
        '
        'txtId
        '
        Me.txtId.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtId.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "MergeId", True))
        Me.txtId.Enabled = False
        Me.txtId.Location = New System.Drawing.Point(63, 132)
        Me.txtId.Name = "txtId"
        Me.txtId.Size = New System.Drawing.Size(104, 20)
        Me.txtId.TabIndex = 21
        '
        'txtDocDate
        '
        Me.txtDocDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "DocumentDate", True))
        Me.txtDocDate.Enabled = False
        Me.txtDocDate.Location = New System.Drawing.Point(173, 24)
        Me.txtDocDate.Name = "txtDocDate"
        Me.txtDocDate.Size = New System.Drawing.Size(104, 20)
        Me.txtDocDate.TabIndex = 4
        '
        'txtPeriodDate
        '
        Me.txtPeriodDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPeriodDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "PeriodDate", True))
        Me.txtPeriodDate.Enabled = False
        Me.txtPeriodDate.Location = New System.Drawing.Point(173, 51)
        Me.txtPeriodDate.Name = "txtPeriodDate"
        Me.txtPeriodDate.Size = New System.Drawing.Size(104, 20)
        Me.txtPeriodDate.TabIndex = 9
        '
        'txtCreationDate
        '
        Me.txtCreationDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreationDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "CreationDate", True))
        Me.txtCreationDate.Enabled = False
        Me.txtCreationDate.Location = New System.Drawing.Point(173, 78)
        Me.txtCreationDate.Name = "txtCreationDate"
        Me.txtCreationDate.Size = New System.Drawing.Size(104, 20)
        Me.txtCreationDate.TabIndex = 13
        '
        'txtTotal
        '
        Me.txtTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotal.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "Total", True))
        Me.txtTotal.Enabled = False
        Me.txtTotal.Location = New System.Drawing.Point(63, 105)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(104, 20)
        Me.txtTotal.TabIndex = 17
        '
        'txtKar
        '
        Me.txtKar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKar.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "CostType", True))
        Me.txtKar.Enabled = False
        Me.txtKar.Location = New System.Drawing.Point(353, 24)
        Me.txtKar.Name = "txtKar"
        Me.txtKar.Size = New System.Drawing.Size(225, 20)
        Me.txtKar.TabIndex = 6
        '
        'txtKst
        '
        Me.txtKst.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKst.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "CostProfitCenter", True))
        Me.txtKst.Enabled = False
        Me.txtKst.Location = New System.Drawing.Point(353, 51)
        Me.txtKst.Name = "txtKst"
        Me.txtKst.Size = New System.Drawing.Size(225, 20)
        Me.txtKst.TabIndex = 11
        '
        'txtMethode
        '
        Me.txtMethode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMethode.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "Method", True))
        Me.txtMethode.Enabled = False
        Me.txtMethode.Location = New System.Drawing.Point(353, 78)
        Me.txtMethode.Name = "txtMethode"
        Me.txtMethode.Size = New System.Drawing.Size(225, 20)
        Me.txtMethode.TabIndex = 15
        '
        'txtText
        '
        Me.txtText.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtText.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "BookingText", True))
        Me.txtText.Enabled = False
        Me.txtText.Location = New System.Drawing.Point(353, 107)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        TableLayoutPanel1.SetRowSpan(Me.txtText, 2)
        Me.txtText.Size = New System.Drawing.Size(225, 44)
        Me.txtText.TabIndex = 19
        '
        'txtUser
        '
        Me.txtUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUser.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "LastChangedUserName", True))
        Me.txtUser.Enabled = False
        Me.txtUser.Location = New System.Drawing.Point(353, 184)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(225, 20)
        Me.txtUser.TabIndex = 25
        '
        'lblUser
        '
        Me.lblUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(298, 188)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(49, 13)
        Me.lblUser.TabIndex = 24
        Me.lblUser.Text = "User"
        '
        'EnumEditor1
        '
        Me.EnumEditor1.DataBindings.Add(New System.Windows.Forms.Binding("EnumValue", Me.BookingBindingSource, "Type", True))
        Me.EnumEditor1.Enabled = False
        Me.EnumEditor1.EnumType = Nothing
        Me.EnumEditor1.GroupText = "Buchunqsart"
        Me.EnumEditor1.LabelFormat = "{1}"
        Me.EnumEditor1.Location = New System.Drawing.Point(173, 159)
        Me.EnumEditor1.Name = "EnumEditor1"
        Me.EnumEditor1.Size = New System.Drawing.Size(104, 71)
        Me.EnumEditor1.TabIndex = 23
        '
        'EnumEditor2
        '
        Me.EnumEditor2.DataBindings.Add(New System.Windows.Forms.Binding("EnumValue", Me.BookingBindingSource, "BalanceType", True))
        Me.EnumEditor2.Enabled = False
        Me.EnumEditor2.EnumType = Nothing
        Me.EnumEditor2.GroupText = "Soll/Haben"
        Me.EnumEditor2.LabelFormat = "{1}"
        Me.EnumEditor2.Location = New System.Drawing.Point(63, 159)
        Me.EnumEditor2.Name = "EnumEditor2"
        Me.EnumEditor2.Size = New System.Drawing.Size(104, 71)
        Me.EnumEditor2.TabIndex = 22
        '
        'TxtLabelProvider1
        '
        Me.TxtLabelProvider1.ProductNumber = 21
        '
        'lblErrMsg
        '
        Me.lblErrMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrMsg.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Me.lblErrMsg, 6)
        Me.lblErrMsg.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.BookingBindingSource, "ErrorMessage", True))
        Me.lblErrMsg.Location = New System.Drawing.Point(3, 269)
        Me.lblErrMsg.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblErrMsg.Name = "lblErrMsg"
        Me.lblErrMsg.Size = New System.Drawing.Size(575, 13)
        Me.lblErrMsg.TabIndex = 26
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 6
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.Controls.Add(Me.lblErrMsg, 0, 7)
        TableLayoutPanel1.Controls.Add(Me.EnumEditor1, 2, 6)
        TableLayoutPanel1.Controls.Add(lblKar, 4, 1)
        TableLayoutPanel1.Controls.Add(Me.EnumEditor2, 1, 6)
        TableLayoutPanel1.Controls.Add(Me.txtKar, 5, 1)
        TableLayoutPanel1.Controls.Add(Me.txtKst, 5, 2)
        TableLayoutPanel1.Controls.Add(lblKst, 4, 2)
        TableLayoutPanel1.Controls.Add(Me.txtMethode, 5, 3)
        TableLayoutPanel1.Controls.Add(Me.txtText, 5, 4)
        TableLayoutPanel1.Controls.Add(Me.lblUser, 4, 6)
        TableLayoutPanel1.Controls.Add(Me.txtUser, 5, 6)
        TableLayoutPanel1.Controls.Add(lblMethode, 4, 3)
        TableLayoutPanel1.Controls.Add(lblText, 4, 4)
        TableLayoutPanel1.Controls.Add(lblNum, 1, 0)
        TableLayoutPanel1.Controls.Add(lblDat, 2, 0)
        TableLayoutPanel1.Controls.Add(Me.txtDocDate, 2, 1)
        TableLayoutPanel1.Controls.Add(Me.txtDocNum, 1, 1)
        TableLayoutPanel1.Controls.Add(lblBel, 0, 1)
        TableLayoutPanel1.Controls.Add(lblBuc, 0, 2)
        TableLayoutPanel1.Controls.Add(Me.txtDocIndex, 1, 2)
        TableLayoutPanel1.Controls.Add(Me.txtPeriodDate, 2, 2)
        TableLayoutPanel1.Controls.Add(lblVer, 0, 3)
        TableLayoutPanel1.Controls.Add(lblBet, 0, 4)
        TableLayoutPanel1.Controls.Add(Me.txtTotal, 1, 4)
        TableLayoutPanel1.Controls.Add(Me.txtId, 1, 5)
        TableLayoutPanel1.Controls.Add(lblMergeId, 0, 5)
        TableLayoutPanel1.Controls.Add(Me.txtCreationDate, 2, 3)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 8
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(581, 316)
        TableLayoutPanel1.TabIndex = 0
        '
        'CtrlBookingDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(TableLayoutPanel1)
        Me.Name = "CtrlBookingDetails"
        Me.Size = New System.Drawing.Size(581, 316)
        CType(Me.BookingBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtDocNum As System.Windows.Forms.TextBox
    Friend WithEvents txtDocIndex As System.Windows.Forms.TextBox
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents txtDocDate As System.Windows.Forms.TextBox
    Friend WithEvents txtPeriodDate As System.Windows.Forms.TextBox
    Friend WithEvents txtCreationDate As System.Windows.Forms.TextBox
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtKar As System.Windows.Forms.TextBox
    Friend WithEvents txtKst As System.Windows.Forms.TextBox
    Friend WithEvents txtMethode As System.Windows.Forms.TextBox
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Public WithEvents BookingBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents EnumEditor1 As Ixtelix.Utilities.EnumEditor
    Friend WithEvents EnumEditor2 As Ixtelix.Utilities.EnumEditor
    Friend WithEvents TxtLabelProvider1 As Ixtelix.TextTranslation.Component.TxtLabelProvider
    Friend WithEvents lblErrMsg As System.Windows.Forms.Label

End Class
