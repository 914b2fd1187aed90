<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLastCreatedBookings
    Inherits System.Windows.Forms.Form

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
        Me.CtrlLastCreatedBookings1 = New CtrlLastCreatedBookings
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver
        Me.cmdOk = New System.Windows.Forms.Button
        Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider
        CType(Me.CtrlLastCreatedBookings1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CtrlLastCreatedBookings1
        '
        Me.CtrlLastCreatedBookings1.App = Nothing
        Me.CtrlLastCreatedBookings1.CtrlDocumentCollection = Nothing
        Me.CtrlLastCreatedBookings1.DataSource = GetType(Booking)
        Me.CtrlLastCreatedBookings1.DefaultBookings = Nothing
        Me.CtrlLastCreatedBookings1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlLastCreatedBookings1.Location = New System.Drawing.Point(0, 0)
        Me.CtrlLastCreatedBookings1.Name = "CtrlLastCreatedBookings1"
        Me.CtrlLastCreatedBookings1.Size = New System.Drawing.Size(627, 421)
        Me.CtrlLastCreatedBookings1.TabIndex = 0
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOk.Location = New System.Drawing.Point(540, 386)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "OK"
        Me.TxtLabelProvider1.SetTxtLabel1(Me.cmdOk, New Ixtelix.TextTranslation.Component.TxtLabelKey(35, 4))
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'TxtLabelProvider1
        '
        Me.TxtLabelProvider1.ProductNumber = 21
        '
        'FormLastCreatedBookings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOk
        Me.ClientSize = New System.Drawing.Size(627, 421)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.CtrlLastCreatedBookings1)
        Me.MinimumSize = New System.Drawing.Size(597, 406)
        Me.Name = "FormLastCreatedBookings"
        Me.Text = "Belegliste von Importbuchungen"
        Me.TxtLabelProvider1.SetTxtLabel1(Me, New Ixtelix.TextTranslation.Component.TxtLabelKey(35, 1))
        CType(Me.CtrlLastCreatedBookings1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtrlLastCreatedBookings1 As Ixtelix.Obolus.Api.UI.CtrlLastCreatedBookings
    Friend WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents TxtLabelProvider1 As Ixtelix.TextTranslation.Component.TxtLabelProvider
End Class
