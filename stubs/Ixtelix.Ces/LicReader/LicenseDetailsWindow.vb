' Stand-in for the maker's licence details window (WPF): shows the reader's execution mode and customer.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data

Namespace Ixtelix.LicReader

    ''' <summary>
    ''' DataContext: a LicReaderManager.
    ''' </summary>
    Public Class LicenseDetailsWindow
        Inherits Window

        Public Sub New()
            Title = "Lizenz"
            SizeToContent = SizeToContent.WidthAndHeight
            Dim panel As New StackPanel() With {.Margin = New Thickness(12)}
            Dim mode As New TextBlock()
            mode.SetBinding(TextBlock.TextProperty, New Binding("ExecutionMode"))
            Dim customer As New TextBlock()
            customer.SetBinding(TextBlock.TextProperty, New Binding("License.FullCustomerName"))
            panel.Children.Add(mode)
            panel.Children.Add(customer)
            Content = panel
        End Sub

    End Class

End Namespace
