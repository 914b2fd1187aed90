' Stand-in for the maker's module activation window (WPF): lists the activable modules; nothing can be activated, so the dialog ends as Cancel.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports Ixtelix.LicReader

Namespace Ixtelix.LicenseCheckManager

    Public Enum ActivatedLicensesDialogResult
        Cancel = 0
    End Enum

    Public Class ActivatedLicensesViewModel

        ''' <summary>
        ''' The last argument is a caller switch the stand-in has no use for.
        ''' </summary>
        Public Sub New(ByVal activableModules As List(Of LicensedModule), ByVal licCheckManager As LicCheckManager, ByVal licReaderManager As LicReaderManager, ByVal adminMode As Boolean, ByVal isViewOnly As Boolean, ByVal flag As Boolean)
            Me.ActivableModules = If(activableModules, New List(Of LicensedModule)())
        End Sub

        Public ReadOnly Property ActivableModules As List(Of LicensedModule)

        ''' <summary>
        ''' Always Cancel: the licence stand-in activates nothing.
        ''' </summary>
        Public ReadOnly Property DialogResult As ActivatedLicensesDialogResult = ActivatedLicensesDialogResult.Cancel

    End Class

    ''' <summary>
    ''' DataContext: an ActivatedLicensesViewModel.
    ''' </summary>
    Public Class ActivatedLicensesWindow
        Inherits Window

        Public Sub New()
            Title = "Module"
            Width = 320
            Height = 240
            Dim list As New ListBox() With {.DisplayMemberPath = "Code"}
            list.SetBinding(ItemsControl.ItemsSourceProperty, New Binding("ActivableModules"))
            Content = list
        End Sub

    End Class

End Namespace
