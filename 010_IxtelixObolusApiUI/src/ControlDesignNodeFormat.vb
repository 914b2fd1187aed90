' Provides a editor panel for one Format object, with Label1 as a text sample and ControlCell1 as
' a border and fill preview. The DesignNodeFormat setter loads a format into the previews. The
' button, font-dialog and menu handlers then write each choice straight into that same object and
' repaint the affected preview, so the caller keeps the edited values without any save step. One
' ControlColorSelect1 serves both colour buttons: the isBackgrnd flag records which button opened
' it, and ColorSelected reads that flag to route the picked colour. Set DesignNodeFormat before
' any handler runs, because every handler dereferences it.
Imports Ixtelix.Obolus.Api

Public Class ControlDesignNodeFormat

    ''' <summary>
    ''' Bold, italic and underline state for the sample font; the format setter does not read these
    ''' from the loaded Format, so a new control starts with all three off.
    ''' </summary>
    Private isBold As Boolean
    Private isItalic As Boolean
    Private isUnderline As Boolean
    Private _format As Format
    ''' <summary>
    ''' True when the colour picker was opened by the back-colour button, False when opened by the
    ''' fore-colour button; read only by ControlColorSelect1_ColorSelected.
    ''' </summary>
    Private isBackgrnd As Boolean

    Public Property DesignNodeFormat As Format
        Get
            Return _format
        End Get

        Set(value As Format)
            ' Assigning the object already held is a no-op, so the previews are refreshed only
            ' when a different Format (by Object.Equals) arrives.
            If Not Object.Equals(_format, value) Then
                _format = value
                ' SetBorder takes its sides as left, right, bottom, top, not top before bottom;
                ' every handler below passes them in this order.
                ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
                cmdBackColor.BackColor = DesignNodeFormat.BackColor
                ControlCell1.BackColor = DesignNodeFormat.BackColor
                Label1.BackColor = DesignNodeFormat.BackColor
                Label1.ForeColor = DesignNodeFormat.FontColor
                cmdForeColor.BackColor = DesignNodeFormat.FontColor
                Label1.Text = DesignNodeFormat.FontType
                ' The sample keeps its font when no installed font family has the name in FontType.
                Dim familyName As String = (From c In FontFamily.Families Where c.Name = DesignNodeFormat.FontType Select c.Name).FirstOrDefault
                ' The sample is rebuilt with FontStyle.Regular, so any bold, italic or underline
                ' on the sample is dropped when a format is loaded.
                If Not familyName Is Nothing Then Label1.Font = New Font(familyName, DesignNodeFormat.FontSize, FontStyle.Regular)
            End If
        End Set
    End Property

    Private Sub cmdForeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdForeColor.Click
        ' Resetting to Color.Empty lets ColorSelected tell an untouched picker from a real choice;
        ' this runs even when the click only hides the picker.
        ControlColorSelect1.Color = Color.Empty
        ' A second click on either colour button closes the picker without changing isBackgrnd, so
        ' the target stays whatever the opening button set.
        If ControlColorSelect1.Visible = True Then
            ControlColorSelect1.Visible = False
        Else
            isBackgrnd = False
            ControlColorSelect1.Visible = True
        End If
    End Sub

    Private Sub cmdBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBackColor.Click
        ControlColorSelect1.Color = Color.Empty
        If ControlColorSelect1.Visible = True Then
            ControlColorSelect1.Visible = False
        Else
            isBackgrnd = True
            ControlColorSelect1.Visible = True
        End If
    End Sub

    Private Sub cmdFontDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFontDialog.Click
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Label1.Font = FontDialog1.Font
            Label1.Text = FontDialog1.Font.FontFamily.Name
            ' CInt rounds the point size to the nearest whole number, ties going to even: 9.75
            ' becomes 10, 10.5 becomes 10 and 11.5 becomes 12, so the stored size can differ from
            ' what the sample shows.
            DesignNodeFormat.FontSize = CInt(FontDialog1.Font.Size)
            DesignNodeFormat.FontType = FontDialog1.Font.FontFamily.Name
        End If
    End Sub

    ''' <summary>
    ''' Each style button flips its own flag, rebuilds the sample from all three flags so the other
    ''' two styles persist, then writes only its own flag into the format.
    ''' </summary>
    Private Sub cmdBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBold.Click
        If isBold = True Then
            isBold = False
        Else
            isBold = True
        End If
        Label1.Font = CreateFont(isBold, isItalic, isUnderline)
        DesignNodeFormat.Bold = isBold
    End Sub

    Private Sub cmdItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdItalic.Click
        If isItalic = True Then
            isItalic = False
        Else
            isItalic = True
        End If
        Label1.Font = CreateFont(isBold, isItalic, isUnderline)
        DesignNodeFormat.Italic = isItalic
    End Sub

    Private Sub cmdUnderline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnderline.Click
        If isUnderline = True Then
            isUnderline = False
        Else
            isUnderline = True
        End If
        Label1.Font = CreateFont(isBold, isItalic, isUnderline)
        DesignNodeFormat.Underline = isUnderline
    End Sub

    ''' <summary>
    ''' Builds the style by OR-ing flags onto Regular (0); bold plus underline gives 1 Or 4 = 5. The
    ''' family name passed is the empty string and the size is fixed at 12, so the sample's family
    ''' and size are replaced.
    ''' </summary>
    Public Function CreateFont(ByVal isBold As Boolean, ByVal isItalic As Boolean, ByVal isUnderline As Boolean) As Font
        Dim style As FontStyle = FontStyle.Regular
        If isBold Then style = style Or FontStyle.Bold
        If isItalic Then style = style Or FontStyle.Italic
        If isUnderline Then style = style Or FontStyle.Underline
        Return New Font("", 12, style)
    End Function

    ''' <summary>
    ''' Each single-pattern menu item clears all four sides first, so a new choice replaces the
    ''' previous one instead of adding to it; after All Borders, choosing Bottom leaves only a thin
    ''' bottom line.
    ''' </summary>
    Private Sub tsmiBotBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBotBorder.Click
        ' The split button's image is switched to the chosen pattern's icon so it shows the
        ' current selection.
        tssbBorders.Image = My.Resources.Icons.rahmenlinie_unten
        ClearBorders()
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiTopBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTopBorder.Click
        tssbBorders.Image = My.Resources.Icons.top
        ClearBorders()
        DesignNodeFormat.BorderTop = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiLeftBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiLeftBorder.Click
        tssbBorders.Image = My.Resources.Icons.rahmenlinie_links
        ClearBorders()
        DesignNodeFormat.BorderLeft = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiRightBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRightBorder.Click
        tssbBorders.Image = My.Resources.Icons.rahmenlinie_rechts
        ClearBorders()
        DesignNodeFormat.BorderRight = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    ''' <summary>
    ''' Only clearing is needed here; the preview then receives None on all four sides.
    ''' </summary>
    Private Sub tsmiNoBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiNoBorder.Click
        tssbBorders.Image = My.Resources.Icons.kein_rahmen
        ClearBorders()
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    ''' <summary>
    ''' All four sides are assigned, so the previous pattern is fully overwritten without a
    ''' ClearBorders call.
    ''' </summary>
    Private Sub tsmiAllBorders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAllBorders.Click
        tssbBorders.Image = My.Resources.Icons.allerahmenlinien
        DesignNodeFormat.BorderLeft = BorderLineTypes.Thin
        DesignNodeFormat.BorderRight = BorderLineTypes.Thin
        DesignNodeFormat.BorderTop = BorderLineTypes.Thin
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    ''' <summary>
    ''' Sets the same four thin sides as All Borders, so the stored format and the preview come out
    ''' identical for both items.
    ''' </summary>
    Private Sub tsmiOutsideBorders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOutsideBorders.Click
        tssbBorders.Image = My.Resources.Icons.rahmen
        DesignNodeFormat.BorderLeft = BorderLineTypes.Thin
        DesignNodeFormat.BorderRight = BorderLineTypes.Thin
        DesignNodeFormat.BorderTop = BorderLineTypes.Thin
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiThickOutsideBorders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiThickOutsideBorders.Click
        tssbBorders.Image = My.Resources.Icons.rahmenfett

        ClearBorders()
        DesignNodeFormat.BorderLeft = BorderLineTypes.Thick
        DesignNodeFormat.BorderRight = BorderLineTypes.Thick
        DesignNodeFormat.BorderTop = BorderLineTypes.Thick
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thick
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    ''' <summary>
    ''' Double is kept for the bottom edge alone; the other three sides end as None after the clear.
    ''' </summary>
    Private Sub tsmiBotDoubleBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBotDoubleBorder.Click
        tssbBorders.Image = My.Resources.Icons.doppelt_unten
        ClearBorders()
        DesignNodeFormat.BorderBottom = BorderLineTypes.Double
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiThickBottomBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiThickBottomBorder.Click
        tssbBorders.Image = My.Resources.Icons.fett_unten
        ClearBorders()
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thick
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    ''' <summary>
    ''' The two-side patterns set top thin and vary only the bottom: thin here, then Thick and
    ''' Double in the next two handlers.
    ''' </summary>
    Private Sub tsmiTopAndBotBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTopAndBotBorder.Click
        tssbBorders.Image = My.Resources.Icons.oben_unten
        ClearBorders()
        DesignNodeFormat.BorderTop = BorderLineTypes.Thin
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thin
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiTopAndThickBotBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTopAndThickBotBorder.Click
        tssbBorders.Image = My.Resources.Icons.oben_untenfett
        ClearBorders()
        DesignNodeFormat.BorderTop = BorderLineTypes.Thin
        DesignNodeFormat.BorderBottom = BorderLineTypes.Thick
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    Private Sub tsmiTopAndDoubleBotBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTopAndDoubleBotBorder.Click
        tssbBorders.Image = My.Resources.Icons.oben_untendoppelt
        ClearBorders()
        DesignNodeFormat.BorderTop = BorderLineTypes.Thin
        DesignNodeFormat.BorderBottom = BorderLineTypes.Double
        ControlCell1.SetBorder(DesignNodeFormat.BorderLeft, DesignNodeFormat.BorderRight, DesignNodeFormat.BorderBottom, DesignNodeFormat.BorderTop)
    End Sub

    ''' <summary>
    ''' Sets every side to None in the format only; callers must still call SetBorder to update the
    ''' preview.
    ''' </summary>
    Private Sub ClearBorders()
        ' No Border relies on BorderLineTypes.None to remove every line.
        DesignNodeFormat.BorderLeft = BorderLineTypes.None
        DesignNodeFormat.BorderRight = BorderLineTypes.None
        DesignNodeFormat.BorderTop = BorderLineTypes.None
        DesignNodeFormat.BorderBottom = BorderLineTypes.None
    End Sub

    ''' <summary>
    ''' Fires for both colour buttons; a selection still equal to Color.Empty, as reset on opening,
    ''' changes nothing.
    ''' </summary>
    Private Sub ControlColorSelect1_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlColorSelect1.ColorSelected
        If Not ControlColorSelect1.Color = Color.Empty Then
            ' A background colour goes to the format, the sample, the cell preview and the button
            ' swatch; a font colour goes to the format, its button swatch and the sample text.
            If isBackgrnd = True Then
                DesignNodeFormat.BackColor = ControlColorSelect1.Color
                Label1.BackColor = ControlColorSelect1.Color
                ControlCell1.BackColor = ControlColorSelect1.Color
                cmdBackColor.BackColor = ControlColorSelect1.Color
            Else
                DesignNodeFormat.FontColor = ControlColorSelect1.Color
                cmdForeColor.BackColor = ControlColorSelect1.Color
                Label1.ForeColor = ControlColorSelect1.Color
            End If
        End If
    End Sub
End Class
