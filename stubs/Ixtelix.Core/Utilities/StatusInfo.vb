' Stand-in for the maker's Ixtelix.Utilities.StatusInfo: a small modeless window with a status line and a progress bar.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Namespace Ixtelix.Utilities

    ''' <summary>
    ''' Progress window of a long job: InfoText is the status line, Minimum, Maximum and Value
    ''' drive the progress bar.
    ''' </summary>
    Public Class StatusInfo
        Inherits Form

        Private ReadOnly _label As New Label()
        Private ReadOnly _bar As New ProgressBar()

        Public Sub New()
            Me.Text = "Status"
            Me.ClientSize = New Size(400, 60)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            _bar.Dock = DockStyle.Bottom
            _label.Dock = DockStyle.Fill
            Me.Controls.Add(_label)
            Me.Controls.Add(_bar)
        End Sub

        ''' <summary>
        ''' Shows the window owned by the given window when that is a window of this process,
        ''' otherwise without an owner.
        ''' </summary>
        Public Overloads Sub Show(ByVal owner As IWin32Window)
            If owner Is Nothing OrElse Control.FromHandle(owner.Handle) Is Nothing Then
                MyBase.Show()
            Else
                MyBase.Show(owner)
            End If
        End Sub

        Public Property InfoText As String
            Get
                Return _label.Text
            End Get
            Set(ByVal value As String)
                _label.Text = value
            End Set
        End Property

        Public Property Minimum As Integer
            Get
                Return _bar.Minimum
            End Get
            Set(ByVal value As Integer)
                _bar.Minimum = value
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _bar.Maximum
            End Get
            Set(ByVal value As Integer)
                _bar.Maximum = value
            End Set
        End Property

        ''' <summary>
        ''' Kept between Minimum and Maximum: callers count on past a Maximum they set per phase.
        ''' </summary>
        Public Property Value As Integer
            Get
                Return _bar.Value
            End Get
            Set(ByVal value As Integer)
                _bar.Value = Math.Max(_bar.Minimum, Math.Min(_bar.Maximum, value))
            End Set
        End Property

    End Class

End Namespace
