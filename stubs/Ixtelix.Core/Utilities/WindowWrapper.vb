' Stand-in for the maker's Ixtelix.Utilities.WindowWrapper: hands a host's window handle to WinForms as the owner of a dialog.
Imports System
Imports System.Windows.Forms

Namespace Ixtelix.Utilities

    ''' <summary>
    ''' Wraps the handle of the host's window so that it can own a dialog. A handle that belongs to
    ''' no window of this process gives IntPtr.Zero, so the dialog then opens without an owner.
    ''' </summary>
    Public Class WindowWrapper
        Implements IWin32Window

        Private ReadOnly _hwnd As IntPtr

        Public Sub New(ByVal handle As Integer)
            _hwnd = New IntPtr(handle)
        End Sub

        Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
            Get
                If _hwnd = IntPtr.Zero OrElse Control.FromHandle(_hwnd) Is Nothing Then Return IntPtr.Zero
                Return _hwnd
            End Get
        End Property

    End Class

End Namespace
