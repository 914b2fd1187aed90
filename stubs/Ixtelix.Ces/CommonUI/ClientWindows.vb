' Stand-in for the maker's common client/business-year UI library: plain client and business-year windows with their view models.
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data

Namespace Ixtelix.Common.UI

    ''' <summary>
    ''' The clients of the manager; choosing one makes it the current client.
    ''' </summary>
    Public Class ViewModelClient

        Private ReadOnly _manager As ICommonManager

        Public Sub New(ByVal manager As ICommonManager)
            _manager = manager
        End Sub

        Public ReadOnly Property Clients As IEnumerable(Of IClient)
            Get
                Return _manager.ClientsSrc
            End Get
        End Property

        Public Property SelectedClient As IClient
            Get
                Return _manager.CurrentClient
            End Get
            Set(ByVal value As IClient)
                If value IsNot Nothing Then _manager.SetClient(value.ClientId)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The business years of the current client; choosing one makes it the current year.
    ''' </summary>
    Public Class ViewModelBusinessYear

        Private ReadOnly _manager As ICommonManager

        Public Sub New(ByVal manager As ICommonManager)
            _manager = manager
        End Sub

        Public ReadOnly Property BusinessYears As IEnumerable(Of IBusinessYear)
            Get
                Return _manager.BusinessYearsSrc
            End Get
        End Property

        Public Property SelectedBusinessYear As IBusinessYear
            Get
                Return _manager.CurrentBusinessYear
            End Get
            Set(ByVal value As IBusinessYear)
                If value IsNot Nothing Then _manager.SetBusinessYear(value.YearId)
            End Set
        End Property

    End Class

    Public Class WindowClient
        Inherits Window

        Public Sub New()
            Title = "Mandanten"
            Width = 320
            Height = 360
            Content = CreateList("Clients", "SelectedClient", "ClientName")
        End Sub

        Friend Shared Function CreateList(ByVal itemsPath As String, ByVal selectedPath As String, ByVal displayPath As String) As ListBox
            Dim list As New ListBox() With {.DisplayMemberPath = displayPath}
            list.SetBinding(ItemsControl.ItemsSourceProperty, New Binding(itemsPath))
            list.SetBinding(Primitives.Selector.SelectedItemProperty, New Binding(selectedPath) With {.Mode = BindingMode.TwoWay})
            Return list
        End Function

    End Class

    Public Class WindowBusinessYears
        Inherits Window

        Public Sub New()
            Title = "Geschäftsjahre"
            Width = 320
            Height = 360
            Content = WindowClient.CreateList("BusinessYears", "SelectedBusinessYear", "YearBeginning")
        End Sub

    End Class

End Namespace
