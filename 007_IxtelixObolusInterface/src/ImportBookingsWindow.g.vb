'------------------------------------------------------------------------------
' The generated half of ImportBookingsWindow.xaml, written by hand: XAML is not compiled here.
'------------------------------------------------------------------------------

Partial Public Class ImportBookingsWindow
	Inherits System.Windows.Window

	Friend WithEvents optMutationen As Global.System.Windows.Controls.RadioButton
	Friend WithEvents optAll As Global.System.Windows.Controls.RadioButton
	Friend WithEvents txtLastUpdate As Global.System.Windows.Controls.TextBlock
	Friend WithEvents cmdImportAndDistribute As Global.System.Windows.Controls.Button
	Friend WithEvents cmdImport As Global.System.Windows.Controls.Button
	Friend WithEvents cmdCancel As Global.System.Windows.Controls.Button

	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Builds the window as ImportBookingsWindow.xaml describes it.
	''' </summary>
	Public Sub InitializeComponent()
		Me.BeginInit()
		Me.Title = "Buchungen importieren"
		Me.SizeToContent = Global.System.Windows.SizeToContent.WidthAndHeight
		Me.ResizeMode = Global.System.Windows.ResizeMode.NoResize
		Me.WindowStartupLocation = Global.System.Windows.WindowStartupLocation.CenterOwner

		Me.optMutationen = New Global.System.Windows.Controls.RadioButton() With {.Name = "optMutationen", .Content = "Nur Mutationen seit dem letzten Import", .Margin = New Global.System.Windows.Thickness(0, 2, 0, 2)}
		Me.optAll = New Global.System.Windows.Controls.RadioButton() With {.Name = "optAll", .Content = "Alle Buchungen", .Margin = New Global.System.Windows.Thickness(0, 2, 0, 2)}
		Me.txtLastUpdate = New Global.System.Windows.Controls.TextBlock() With {.Name = "txtLastUpdate"}

		Dim lastUpdatePanel As New Global.System.Windows.Controls.StackPanel() With {.Orientation = Global.System.Windows.Controls.Orientation.Horizontal, .Margin = New Global.System.Windows.Thickness(0, 6, 0, 0)}
		lastUpdatePanel.Children.Add(New Global.System.Windows.Controls.TextBlock() With {.Text = "Letzter Import: "})
		lastUpdatePanel.Children.Add(Me.txtLastUpdate)

		Dim optionsPanel As New Global.System.Windows.Controls.StackPanel() With {.Margin = New Global.System.Windows.Thickness(5)}
		optionsPanel.Children.Add(Me.optMutationen)
		optionsPanel.Children.Add(Me.optAll)
		optionsPanel.Children.Add(lastUpdatePanel)

		Me.cmdImportAndDistribute = New Global.System.Windows.Controls.Button() With {.Name = "cmdImportAndDistribute", .Content = "Importieren und verteilen", .Padding = New Global.System.Windows.Thickness(8, 2, 8, 2), .Margin = New Global.System.Windows.Thickness(0, 0, 5, 0)}
		Me.cmdImport = New Global.System.Windows.Controls.Button() With {.Name = "cmdImport", .Content = "Importieren", .Padding = New Global.System.Windows.Thickness(8, 2, 8, 2), .Margin = New Global.System.Windows.Thickness(0, 0, 5, 0), .IsDefault = True}
		Me.cmdCancel = New Global.System.Windows.Controls.Button() With {.Name = "cmdCancel", .Content = "Abbrechen", .Padding = New Global.System.Windows.Thickness(8, 2, 8, 2), .IsCancel = True}

		Dim buttonPanel As New Global.System.Windows.Controls.StackPanel() With {.Orientation = Global.System.Windows.Controls.Orientation.Horizontal, .HorizontalAlignment = Global.System.Windows.HorizontalAlignment.Right, .Margin = New Global.System.Windows.Thickness(0, 10, 0, 0)}
		buttonPanel.Children.Add(Me.cmdImportAndDistribute)
		buttonPanel.Children.Add(Me.cmdImport)
		buttonPanel.Children.Add(Me.cmdCancel)

		Dim root As New Global.System.Windows.Controls.StackPanel() With {.Margin = New Global.System.Windows.Thickness(10)}
		root.Children.Add(New Global.System.Windows.Controls.GroupBox() With {.Header = "Import", .Content = optionsPanel})
		root.Children.Add(buttonPanel)
		Me.Content = root
		Me.EndInit()
	End Sub

End Class
