' Stand-in for the maker's Ixtelix.Utilities.PositionSaver.FormStateSaver: keeps a form's position and size while the process runs.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Ixtelix.Utilities.PositionSaver

    ''' <summary>
    ''' Designer component of a form: when the form closes, its bounds and window state are kept
    ''' under the form's Name, and the next form of that Name opens with them.
    ''' </summary>
    Public Class FormStateSaver
        Inherits Component

        Private Shared ReadOnly _states As New Dictionary(Of String, KeyValuePair(Of Rectangle, FormWindowState))
        Private _form As Form

        Public Property FormToSave As Form
            Get
                Return _form
            End Get
            Set(ByVal value As Form)
                If _form IsNot Nothing Then
                    RemoveHandler _form.Load, AddressOf OnFormLoad
                    RemoveHandler _form.FormClosing, AddressOf OnFormClosing
                End If
                _form = value
                If _form IsNot Nothing Then
                    AddHandler _form.Load, AddressOf OnFormLoad
                    AddHandler _form.FormClosing, AddressOf OnFormClosing
                End If
            End Set
        End Property

        Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs)
            Dim state As KeyValuePair(Of Rectangle, FormWindowState)
            SyncLock _states
                If Not _states.TryGetValue(_form.Name, state) Then Return
            End SyncLock
            _form.Bounds = state.Key
            _form.WindowState = state.Value
        End Sub

        Private Sub OnFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            If e.Cancel Then Return
            Dim bounds As Rectangle = If(_form.WindowState = FormWindowState.Normal, _form.Bounds, _form.RestoreBounds)
            SyncLock _states
                _states(_form.Name) = New KeyValuePair(Of Rectangle, FormWindowState)(bounds, If(_form.WindowState = FormWindowState.Minimized, FormWindowState.Normal, _form.WindowState))
            End SyncLock
        End Sub

    End Class

End Namespace
