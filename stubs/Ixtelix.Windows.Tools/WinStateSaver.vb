' Stand-in for the maker's Ixtelix.Windows.Tools.WinStateSaver: keeps the size and position of WPF windows in a small file of the user's settings.
Imports System.Globalization
Imports System.IO
Imports System.Windows

Namespace Ixtelix.Windows.Tools

    ''' <summary>
    ''' Stores a window's bounds under its type name when it closes and restores them when it
    ''' opens again. A window that sizes to its content or cannot be resized gets its position only.
    ''' </summary>
    Public Class WinStateSaver

        Private Shared ReadOnly _current As New WinStateSaver(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Ixtelix", "WinState.txt"))

        Private ReadOnly _file As String

        Private Sub New(file As String)
            _file = file
        End Sub

        Public Shared ReadOnly Property Current As WinStateSaver
            Get
                Return _current
            End Get
        End Property

        Public Sub GetWindowSizeAndPosition(window As Window)
            Dim bounds As Rect
            If window Is Nothing OrElse Not Load().TryGetValue(window.GetType().FullName, bounds) Then Return
            window.WindowStartupLocation = WindowStartupLocation.Manual
            window.Left = bounds.Left
            window.Top = bounds.Top
            If window.SizeToContent = SizeToContent.Manual AndAlso window.ResizeMode <> ResizeMode.NoResize Then
                window.Width = bounds.Width
                window.Height = bounds.Height
            End If
        End Sub

        Public Sub SetWindowSizeAndPosition(window As Window)
            If window Is Nothing OrElse window.WindowState <> WindowState.Normal Then Return
            Dim states = Load()
            states(window.GetType().FullName) = New Rect(window.Left, window.Top, window.ActualWidth, window.ActualHeight)
            Directory.CreateDirectory(Path.GetDirectoryName(_file))
            File.WriteAllLines(_file, states.Select(Function(s) s.Key & ";" & s.Value.ToString(CultureInfo.InvariantCulture)))
        End Sub

        ''' <summary>One line per window: type name;left,top,width,height.</summary>
        Private Function Load() As Dictionary(Of String, Rect)
            Dim states As New Dictionary(Of String, Rect)
            If Not File.Exists(_file) Then Return states
            For Each line In File.ReadAllLines(_file)
                Dim parts = line.Split(";"c)
                If parts.Length <> 2 Then Continue For
                states(parts(0)) = Rect.Parse(parts(1))
            Next
            Return states
        End Function

    End Class

End Namespace
