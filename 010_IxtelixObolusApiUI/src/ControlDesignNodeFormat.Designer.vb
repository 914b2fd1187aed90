<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlDesignNodeFormat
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmdBold = New System.Windows.Forms.ToolStripButton()
        Me.cmdItalic = New System.Windows.Forms.ToolStripButton()
        Me.cmdUnderline = New System.Windows.Forms.ToolStripButton()
        Me.cmdForeColor = New System.Windows.Forms.ToolStripButton()
        Me.cmdBackColor = New System.Windows.Forms.ToolStripButton()
        Me.cmdFontDialog = New System.Windows.Forms.ToolStripButton()
        Me.tssbBorders = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmiBotBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLeftBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRightBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiNoBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAllBorders = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOutsideBorders = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiThickOutsideBorders = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiBotDoubleBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiThickBottomBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopAndBotBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopAndThickBotBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopAndDoubleBotBorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ControlCell1 = New Ixtelix.Obolus.Api.UI.ControlCell()
        Me.ControlColorSelect1 = New Ixtelix.Obolus.Api.UI.ControlColorSelect()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 44)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdBold, Me.cmdItalic, Me.cmdUnderline, Me.cmdForeColor, Me.cmdBackColor, Me.cmdFontDialog, Me.tssbBorders})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 16)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(274, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdBold
        '
        Me.cmdBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdBold.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.bold
        Me.cmdBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBold.Name = "cmdBold"
        Me.cmdBold.Size = New System.Drawing.Size(23, 22)
        Me.cmdBold.Text = "ToolStripButton1"
        '
        'cmdItalic
        '
        Me.cmdItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdItalic.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.italic
        Me.cmdItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdItalic.Name = "cmdItalic"
        Me.cmdItalic.Size = New System.Drawing.Size(23, 22)
        Me.cmdItalic.Text = "ToolStripButton1"
        '
        'cmdUnderline
        '
        Me.cmdUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdUnderline.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.underline
        Me.cmdUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUnderline.Name = "cmdUnderline"
        Me.cmdUnderline.Size = New System.Drawing.Size(23, 22)
        Me.cmdUnderline.Text = "ToolStripButton1"
        '
        'cmdForeColor
        '
        Me.cmdForeColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdForeColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdForeColor.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.fontColorIcon
        Me.cmdForeColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdForeColor.Name = "cmdForeColor"
        Me.cmdForeColor.Size = New System.Drawing.Size(23, 22)
        Me.cmdForeColor.Text = "ToolStripButton1"
        '
        'cmdBackColor
        '
        Me.cmdBackColor.BackColor = System.Drawing.Color.Red
        Me.cmdBackColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdBackColor.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.backColorIcon
        Me.cmdBackColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBackColor.Name = "cmdBackColor"
        Me.cmdBackColor.Size = New System.Drawing.Size(23, 22)
        Me.cmdBackColor.Text = "ToolStripButton1"
        '
        'cmdFontDialog
        '
        Me.cmdFontDialog.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdFontDialog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdFontDialog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdFontDialog.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.man0
        Me.cmdFontDialog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdFontDialog.Name = "cmdFontDialog"
        Me.cmdFontDialog.Size = New System.Drawing.Size(23, 22)
        Me.cmdFontDialog.Text = "ToolStripButton1"
        '
        'tssbBorders
        '
        Me.tssbBorders.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssbBorders.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiBotBorder, Me.tsmiTopBorder, Me.tsmiLeftBorder, Me.tsmiRightBorder, Me.ToolStripSeparator1, Me.tsmiNoBorder, Me.tsmiAllBorders, Me.tsmiOutsideBorders, Me.tsmiThickOutsideBorders, Me.ToolStripSeparator2, Me.tsmiBotDoubleBorder, Me.tsmiThickBottomBorder, Me.tsmiTopAndBotBorder, Me.tsmiTopAndThickBotBorder, Me.tsmiTopAndDoubleBotBorder})
        Me.tssbBorders.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.rahmenlinie_unten
        Me.tssbBorders.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssbBorders.Name = "tssbBorders"
        Me.tssbBorders.Size = New System.Drawing.Size(32, 22)
        Me.tssbBorders.Text = "Borders"
        '
        'tsmiBotBorder
        '
        Me.tsmiBotBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.rahmenlinie_unten
        Me.tsmiBotBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiBotBorder.Name = "tsmiBotBorder"
        Me.tsmiBotBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiBotBorder.Text = "Bottom Border "
        Me.tsmiBotBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiTopBorder
        '
        Me.tsmiTopBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.top
        Me.tsmiTopBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiTopBorder.Name = "tsmiTopBorder"
        Me.tsmiTopBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiTopBorder.Text = "Top Border"
        Me.tsmiTopBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiLeftBorder
        '
        Me.tsmiLeftBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.rahmenlinie_links
        Me.tsmiLeftBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiLeftBorder.Name = "tsmiLeftBorder"
        Me.tsmiLeftBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiLeftBorder.Text = "Left Border"
        Me.tsmiLeftBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiRightBorder
        '
        Me.tsmiRightBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.rahmenlinie_rechts
        Me.tsmiRightBorder.Name = "tsmiRightBorder"
        Me.tsmiRightBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiRightBorder.Text = "Right Border"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(236, 6)
        '
        'tsmiNoBorder
        '
        Me.tsmiNoBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.kein_rahmen
        Me.tsmiNoBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiNoBorder.Name = "tsmiNoBorder"
        Me.tsmiNoBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiNoBorder.Text = "No Border"
        Me.tsmiNoBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiAllBorders
        '
        Me.tsmiAllBorders.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.allerahmenlinien
        Me.tsmiAllBorders.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiAllBorders.Name = "tsmiAllBorders"
        Me.tsmiAllBorders.Size = New System.Drawing.Size(239, 22)
        Me.tsmiAllBorders.Text = "All Borders"
        Me.tsmiAllBorders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiOutsideBorders
        '
        Me.tsmiOutsideBorders.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.rahmen
        Me.tsmiOutsideBorders.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiOutsideBorders.Name = "tsmiOutsideBorders"
        Me.tsmiOutsideBorders.Size = New System.Drawing.Size(239, 22)
        Me.tsmiOutsideBorders.Text = "Outside Borders"
        Me.tsmiOutsideBorders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiThickOutsideBorders
        '
        Me.tsmiThickOutsideBorders.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.rahmenfett
        Me.tsmiThickOutsideBorders.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiThickOutsideBorders.Name = "tsmiThickOutsideBorders"
        Me.tsmiThickOutsideBorders.Size = New System.Drawing.Size(239, 22)
        Me.tsmiThickOutsideBorders.Text = "Thick Outside Borders"
        Me.tsmiThickOutsideBorders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(236, 6)
        '
        'tsmiBotDoubleBorder
        '
        Me.tsmiBotDoubleBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.doppelt_unten
        Me.tsmiBotDoubleBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiBotDoubleBorder.Name = "tsmiBotDoubleBorder"
        Me.tsmiBotDoubleBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiBotDoubleBorder.Text = "Bottom Double Border"
        Me.tsmiBotDoubleBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiThickBottomBorder
        '
        Me.tsmiThickBottomBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.fett_unten
        Me.tsmiThickBottomBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiThickBottomBorder.Name = "tsmiThickBottomBorder"
        Me.tsmiThickBottomBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiThickBottomBorder.Text = "Thick Bottom Border"
        Me.tsmiThickBottomBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiTopAndBotBorder
        '
        Me.tsmiTopAndBotBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.oben_unten
        Me.tsmiTopAndBotBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiTopAndBotBorder.Name = "tsmiTopAndBotBorder"
        Me.tsmiTopAndBotBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiTopAndBotBorder.Text = "Top and Bottom Border"
        Me.tsmiTopAndBotBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiTopAndThickBotBorder
        '
        Me.tsmiTopAndThickBotBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.oben_untenfett
        Me.tsmiTopAndThickBotBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiTopAndThickBotBorder.Name = "tsmiTopAndThickBotBorder"
        Me.tsmiTopAndThickBotBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiTopAndThickBotBorder.Text = "Top and Thick Bottom Border"
        Me.tsmiTopAndThickBotBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiTopAndDoubleBotBorder
        '
        Me.tsmiTopAndDoubleBotBorder.Image = Global.Ixtelix.Obolus.Api.UI.My.Resources.Icons.oben_untendoppelt
        Me.tsmiTopAndDoubleBotBorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiTopAndDoubleBotBorder.Name = "tsmiTopAndDoubleBotBorder"
        Me.tsmiTopAndDoubleBotBorder.Size = New System.Drawing.Size(239, 22)
        Me.tsmiTopAndDoubleBotBorder.Text = "Top and Double Bottom Border"
        Me.tsmiTopAndDoubleBotBorder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FontDialog1
        '
        Me.FontDialog1.AllowScriptChange = False
        Me.FontDialog1.AllowSimulations = False
        Me.FontDialog1.AllowVectorFonts = False
        Me.FontDialog1.AllowVerticalFonts = False
        Me.FontDialog1.ShowEffects = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(27, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(228, 42)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Default Text"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlCell1
        '
        Me.ControlCell1.BackColor = System.Drawing.SystemColors.Control
        Me.ControlCell1.Location = New System.Drawing.Point(11, 11)
        Me.ControlCell1.MaximumSize = New System.Drawing.Size(259, 63)
        Me.ControlCell1.MinimumSize = New System.Drawing.Size(259, 63)
        Me.ControlCell1.Name = "ControlCell1"
        Me.ControlCell1.Size = New System.Drawing.Size(259, 63)
        Me.ControlCell1.TabIndex = 3
        '
        'ControlColorSelect1
        '
        Me.ControlColorSelect1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlColorSelect1.Color = System.Drawing.Color.Empty
        Me.ControlColorSelect1.Location = New System.Drawing.Point(83, 127)
        Me.ControlColorSelect1.MaximumSize = New System.Drawing.Size(198, 174)
        Me.ControlColorSelect1.MinimumSize = New System.Drawing.Size(198, 174)
        Me.ControlColorSelect1.Name = "ControlColorSelect1"
        Me.ControlColorSelect1.Size = New System.Drawing.Size(198, 174)
        Me.ControlColorSelect1.TabIndex = 5
        Me.ControlColorSelect1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.ControlCell1)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 80)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'ControlDesignNodeFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ControlColorSelect1)
        Me.Name = "ControlDesignNodeFormat"
        Me.Size = New System.Drawing.Size(286, 304)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdForeColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdBackColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdFontDialog As System.Windows.Forms.ToolStripButton
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ControlCell1 As Ixtelix.Obolus.Api.UI.ControlCell
    Private WithEvents tssbBorders As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmiBotBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLeftBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRightBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiNoBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAllBorders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOutsideBorders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiThickOutsideBorders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiBotDoubleBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiThickBottomBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopAndBotBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopAndThickBotBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopAndDoubleBotBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlColorSelect1 As Ixtelix.Obolus.Api.UI.ControlColorSelect
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
