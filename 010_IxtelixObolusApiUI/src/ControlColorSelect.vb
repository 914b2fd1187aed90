Imports System.ComponentModel

''' <summary>
''' The 56 colours a design node's Format takes (its colour ids 1 to 56), eight in a row. A click
''' on a swatch makes it the Color and raises ColorSelected; Color.Empty means that nothing is
''' chosen.
''' </summary>
<DefaultEvent("ColorSelected")>
Public Class ControlColorSelect
    Inherits UserControl

    ''' <summary>
    ''' Columns times Rows is both the number of swatches and the last colour id read in New, so
    ''' changing either constant changes which ids the palette holds.
    ''' </summary>
    Private Const Columns As Integer = 8
    Private Const Rows As Integer = 7
    Private Const CellSize As Integer = 24
    Private Const Gap As Integer = 3

    Private ReadOnly _palette As New List(Of Color)
    Private _color As Color = Color.Empty

    ''' <summary>
    ''' Raised when the user picks a colour.
    ''' </summary>
    Public Event ColorSelected(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        DoubleBuffered = True
        ' Eight cells of 24 plus a gap of 3 on each side give 198 pixels wide; seven rows give 174
        ' high.
        Size = New Size(Columns * CellSize + 2 * Gap, Rows * CellSize + 2 * Gap)
        ' One Format is reused: each id is set and its BackColor read at once, so _palette(index)
        ' is the colour of id index + 1.
        Dim format As New Format()
        For id As Integer = 1 To Columns * Rows
            format.BackColorId = id
            _palette.Add(format.BackColor)
        Next
    End Sub

    <Category("Appearance")>
    Public Property Color As Color
        Get
            Return _color
        End Get
        Set(ByVal value As Color)
            _color = value
            Invalidate()
        End Set
    End Property

    Protected Overridable Sub OnColorSelected(ByVal e As EventArgs)
        RaiseEvent ColorSelected(Me, e)
    End Sub

    Private Function CellBounds(ByVal index As Integer) As Rectangle
        ' Each swatch is 20 by 20, inset 2 pixels in its 24-pixel cell; index 10 lies in column 2,
        ' row 1, at x 3 + 48 + 2 = 53 and y 3 + 24 + 2 = 29.
        Return New Rectangle(Gap + (index Mod Columns) * CellSize + 2, Gap + (index \ Columns) * CellSize + 2, CellSize - 4, CellSize - 4)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        For index As Integer = 0 To _palette.Count - 1
            Dim bounds As Rectangle = CellBounds(index)
            Using brush As New SolidBrush(_palette(index))
                e.Graphics.FillRectangle(brush, bounds)
            End Using
            e.Graphics.DrawRectangle(Pens.Gray, bounds)
            ' Comparing ARGB values marks a swatch even when Color was set from a differently
            ' named colour of the same value; the IsEmpty test leaves every swatch unmarked while
            ' nothing is chosen.
            If _palette(index).ToArgb() = _color.ToArgb() AndAlso Not _color.IsEmpty Then
                bounds.Inflate(2, 2)
                e.Graphics.DrawRectangle(SystemPens.Highlight, bounds)
            End If
        Next
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        For index As Integer = 0 To _palette.Count - 1
            Dim bounds As Rectangle = CellBounds(index)
            ' Inflated by 2, the hit areas become whole 24-pixel cells that tile without overlap
            ' (index 0 covers x 3 to 26, index 1 starts at 27), so a click between swatches still
            ' counts and only one cell can match.
            bounds.Inflate(2, 2)
            If bounds.Contains(e.Location) Then
                ' Going through the property redraws the frame before listeners run, and clicking
                ' the swatch already chosen still raises the event.
                Color = _palette(index)
                OnColorSelected(EventArgs.Empty)
                Exit For
            End If
        Next
    End Sub

End Class
