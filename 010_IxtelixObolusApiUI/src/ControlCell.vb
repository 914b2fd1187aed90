''' <summary>
''' Draws a cell border out of child line controls. SetBorder first hides every child through
''' InvisAll, then handles each of the four sides on its own: Thin shows one line, Double shows an
''' outer and an inner line, and Thick shows outer, middle and inner lines. Visibility is reset on
''' every call, so each call replaces the previous border rather than adding to it.
''' </summary>
Public Class ControlCell

#Region "Funktionen"


    ''' <summary>
    ''' Parameters come in left, right, bottom, top order, so callers must pass the bottom style
    ''' before the top one. None, and any value none of the Case branches match, leave that side
    ''' hidden.
    ''' </summary>
    Public Sub SetBorder(ByVal left As BorderLineTypes, ByVal right As BorderLineTypes, _
                         ByVal bot As BorderLineTypes, ByVal top As BorderLineTypes)
        ' Must run before the Select blocks. Without it, lines from an earlier call would stay on;
        ' for example, Thick on the left followed by Thin would keep the middle and inner lines
        ' visible.
        Me.InvisAll()

        Select Case left
            Case BorderLineTypes.None

            Case BorderLineTypes.Thin
                Me.ControlLineLeftOne.Visible = True
            Case BorderLineTypes.Double
                Me.ControlLineLeftOne.Visible = True
                Me.ControlLineLeftTwo.Visible = True
            ' Left side example: outer covers x 0-1, inner x 3-4, so Double leaves a gap at x
            ' 2; the middle line at x 2-3 fills 0-4 solid.
            Case BorderLineTypes.Thick
                Me.ControlLineLeftOne.Visible = True
                Me.ControlLineLeftMiddle.Visible = True
                Me.ControlLineLeftTwo.Visible = True

        End Select
        Select Case right
            Case BorderLineTypes.None

            Case BorderLineTypes.Thin
                Me.ControlLineRightOne.Visible = True
            Case BorderLineTypes.Double
                Me.ControlLineRightOne.Visible = True
                Me.ControlLineRightTwo.Visible = True
            Case BorderLineTypes.Thick
                Me.ControlLineRightOne.Visible = True
                Me.ControlLineRigthMiddle.Visible = True
                Me.ControlLineRightTwo.Visible = True

        End Select
        Select Case top
            Case BorderLineTypes.None

            Case BorderLineTypes.Thin
                Me.ControlLineTopOne.Visible = True
            Case BorderLineTypes.Double
                Me.ControlLineTopOne.Visible = True
                Me.ControlLineTopTwo.Visible = True
            Case BorderLineTypes.Thick
                Me.ControlLineTopOne.Visible = True
                Me.ControlLineTopMiddle.Visible = True
                Me.ControlLineTopTwo.Visible = True

        End Select

        Select Case bot
            Case BorderLineTypes.None

            Case BorderLineTypes.Thin
                Me.ControlLineBottomOne.Visible = True
            Case BorderLineTypes.Double
                Me.ControlLineBottomOne.Visible = True
                Me.ControlLineBottomTwo.Visible = True
            Case BorderLineTypes.Thick
                Me.ControlLineBottomOne.Visible = True
                Me.ControlLineBottMiddle.Visible = True
                Me.ControlLineBottomTwo.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' Clears visibility for every control in Me.Controls, not only the border lines, so any other
    ''' child placed in this cell is hidden as well.
    ''' </summary>
    Private Sub InvisAll()
        For Each ctl As Control In Me.Controls
            ctl.Visible = False
        Next
    End Sub
#End Region


End Class
