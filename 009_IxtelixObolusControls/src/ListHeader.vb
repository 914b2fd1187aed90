' User control drawn as a gradient bar with a collapse icon and a caption, which toggles between
' expanded and collapsed when clicked. A click on the bar or the picture box flips the stored
' state, raises ListHeaderStateChanged with the new state and swaps the icon between minus and
' plus. The event arguments class carries that state read-only.
Imports System.Drawing.Drawing2D

Friend Class ListHeader
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub
#Region "Private constant"

    ''' <summary>
    ''' True while expanded and showing the minus icon, so the first click collapses.
    ''' </summary>
    Private _IsMinus As Boolean = True

#End Region
#Region "Private Variables"
    Private _Text As String

    Private _section As CollapsingControlsSection
#End Region
#Region "Events"
    ''' <summary>
    ''' Evento che viene scatenato quando si cambia lo stato
    ''' da espanso a compresso o da compresso a espanso.
    ''' </summary>
    Public Event ListHeaderStateChanged As ListHeaderStateChangedEventHandler
#End Region

    ''' <summary>
    ''' Forwards to the icon handler, so a click anywhere on the header toggles in the same way.
    ''' </summary>
    Private Sub ListHeader_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        pictureBox1_Click(sender, e)
    End Sub

#Region "Public Property"

    ''' <summary>
    ''' Backed by its own field; Browsable and Visible serialization let the designer show and save
    ''' the caption that Paint draws.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property

    Public Property Section() As CollapsingControlsSection
        Get
            Return _section
        End Get
        Set(value As CollapsingControlsSection)
            _section = value
        End Set
    End Property
#End Region
#Region "Overrides Control"
    ''' <summary>
    ''' Disegna la sfumatura e la scritta
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListHeader_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A LinearGradientBrush cannot be built over an empty rectangle, so a zero-sized control
        ' draws nothing.
        If Width <= 0 OrElse Height <= 0 Then Return

        Using linear As LinearGradientBrush = New LinearGradientBrush(New Rectangle(0, 0, Width, Height), System.Drawing.Color.FromArgb(219, 217, 200), System.Drawing.Color.FromArgb(196, 193, 176), CSng(90))
            e.Graphics.FillRectangle(linear, New Rectangle(0, 0, Width, Height))
        End Using

        ' Text starts 4 pixels right of the icon's right edge and is centered vertically: with the
        ' icon at x 2 and 16 pixels wide, text begins at x 22.
        Dim pictureWidth As Integer = pictureBox1.Location.X + pictureBox1.Width
        Dim layoutArea As RectangleF = New RectangleF(CSng(pictureWidth + 4), 0, CSng((Width - pictureWidth)), CSng(Height))
        Using formatString As StringFormat = New StringFormat(), textBrush As SolidBrush = New SolidBrush(ForeColor)
            formatString.Alignment = StringAlignment.Near
            formatString.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(Text, Font, textBrush, layoutArea, formatString)
        End Using

    End Sub

#End Region
#Region "Private Method"

    Private Sub pictureBox1_Click(sender As Object, e As EventArgs) Handles pictureBox1.Click
        Dim NewVal As Image = Nothing
        ' Collapsing shows the plus icon and expanding shows the minus icon; the event is raised
        ' before the image changes.
        If _IsMinus Then
            NewVal = Symbols.plusbox
            _IsMinus = False
            OnListHeaderStateChanged(New ListHeaderStateChangedEventArgs(ListHeaderState.Collapsed))
        Else
            NewVal = Symbols.minus
            _IsMinus = True
            OnListHeaderStateChanged(New ListHeaderStateChangedEventArgs(ListHeaderState.Expanded))
        End If
        pictureBox1.Image = NewVal
    End Sub

    ''' <summary>
    ''' Overridable, so a derived header can act on the change or withhold the event; the header
    ''' itself is passed as the sender.
    ''' </summary>
    Protected Overridable Sub OnListHeaderStateChanged(e As ListHeaderStateChangedEventArgs)
        RaiseEvent ListHeaderStateChanged(Me, e)
    End Sub

#End Region
End Class
#Region "Other classes"
Public Class ListHeaderStateChangedEventArgs
    Inherits EventArgs

    Public Sub New(state As ListHeaderState)
        Me._State = state
    End Sub

    Public ReadOnly Property State() As ListHeaderState
        Get
            Return _State
        End Get
    End Property
    Private _State As ListHeaderState
End Class
#End Region
