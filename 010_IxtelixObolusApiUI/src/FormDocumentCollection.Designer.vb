<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDocumentCollection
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
        Me.CtrlDocumentCollection1 = New Ixtelix.Obolus.Api.UI.CtrlDocumentCollection()
        Me.FormStateSaver1 = New Ixtelix.Utilities.PositionSaver.FormStateSaver()
        Me.TxtLabelProvider1 = New Ixtelix.TextTranslation.Component.TxtLabelProvider()
        CType(Me.CtrlDocumentCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CtrlDocumentCollection1
        '
        Me.CtrlDocumentCollection1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrlDocumentCollection1.AutoSize = True
        Me.CtrlDocumentCollection1.DataSource = GetType(Ixtelix.Obolus.Api.Bookings)
        Me.CtrlDocumentCollection1.FilteredDataSource = GetType(Ixtelix.Obolus.Api.Bookings)
        Me.CtrlDocumentCollection1.Location = New System.Drawing.Point(12, 12)
        Me.CtrlDocumentCollection1.MinimumSize = New System.Drawing.Size(709, 500)
        Me.CtrlDocumentCollection1.Name = "CtrlDocumentCollection1"
        Me.CtrlDocumentCollection1.RecommendedDocNum = 0
        Me.CtrlDocumentCollection1.RecommendedDocNumManual = 0
        Me.CtrlDocumentCollection1.Size = New System.Drawing.Size(787, 518)
        Me.CtrlDocumentCollection1.TabIndex = 0
        '
        'FormStateSaver1
        '
        Me.FormStateSaver1.FormToSave = Me
        '
        'TxtLabelProvider1
        '
        Me.TxtLabelProvider1.ProductNumber = 21
        '
        'FormDocumentCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 538)
        Me.Controls.Add(Me.CtrlDocumentCollection1)
        Me.MinimumSize = New System.Drawing.Size(826, 577)
        Me.Name = "FormDocumentCollection"
        Me.Text = "Sammelbeleg"
        Me.TxtLabelProvider1.SetTxtLabel1(Me, New Ixtelix.TextTranslation.Component.TxtLabelKey(407, 14))
        CType(Me.CtrlDocumentCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLabelProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents CtrlDocumentCollection1 As Ixtelix.Obolus.Api.UI.CtrlDocumentCollection
    Friend WithEvents FormStateSaver1 As Ixtelix.Utilities.PositionSaver.FormStateSaver
    Friend WithEvents TxtLabelProvider1 As Ixtelix.TextTranslation.Component.TxtLabelProvider
End Class
