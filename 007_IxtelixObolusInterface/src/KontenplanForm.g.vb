'------------------------------------------------------------------------------
' The generated half of KontenplanForm.xaml, written by hand: XAML is not compiled here.
'------------------------------------------------------------------------------

Partial Public Class KontenplanForm
	Inherits System.Windows.Window

	Friend WithEvents txt_name As Global.System.Windows.Controls.TextBox
	Friend WithEvents rBabDesign As Global.System.Windows.Controls.RadioButton
	Friend WithEvents rBudgetDesign As Global.System.Windows.Controls.RadioButton
	Friend WithEvents rBabBudgetDesign As Global.System.Windows.Controls.RadioButton
	Friend WithEvents btn_confirm As Global.System.Windows.Controls.Button
	Friend WithEvents btn_cancel As Global.System.Windows.Controls.Button

	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Builds the window as KontenplanForm.xaml describes it.
	''' </summary>
	Public Sub InitializeComponent()
		Me.BeginInit()
		Me.Title = "Kontenplan importieren"
		Me.SizeToContent = Global.System.Windows.SizeToContent.WidthAndHeight
		Me.ResizeMode = Global.System.Windows.ResizeMode.NoResize
		Me.WindowStartupLocation = Global.System.Windows.WindowStartupLocation.CenterOwner

		Me.txt_name = New Global.System.Windows.Controls.TextBox() With {.Name = "txt_name", .MinWidth = 250, .Margin = New Global.System.Windows.Thickness(0, 2, 0, 8)}
		Me.rBabDesign = New Global.System.Windows.Controls.RadioButton() With {.Name = "rBabDesign", .Content = "BAB", .Margin = New Global.System.Windows.Thickness(0, 2, 0, 2), .IsChecked = True}
		Me.rBudgetDesign = New Global.System.Windows.Controls.RadioButton() With {.Name = "rBudgetDesign", .Content = "Budget", .Margin = New Global.System.Windows.Thickness(0, 2, 0, 2)}
		Me.rBabBudgetDesign = New Global.System.Windows.Controls.RadioButton() With {.Name = "rBabBudgetDesign", .Content = "BAB und Budget", .Margin = New Global.System.Windows.Thickness(0, 2, 0, 2)}

		Dim typePanel As New Global.System.Windows.Controls.StackPanel() With {.Margin = New Global.System.Windows.Thickness(5)}
		typePanel.Children.Add(Me.rBabDesign)
		typePanel.Children.Add(Me.rBudgetDesign)
		typePanel.Children.Add(Me.rBabBudgetDesign)

		Me.btn_confirm = New Global.System.Windows.Controls.Button() With {.Name = "btn_confirm", .Content = "OK", .MinWidth = 80, .Margin = New Global.System.Windows.Thickness(0, 0, 5, 0)}
		Me.btn_cancel = New Global.System.Windows.Controls.Button() With {.Name = "btn_cancel", .Content = "Abbrechen", .MinWidth = 80, .IsCancel = True}

		Dim buttonPanel As New Global.System.Windows.Controls.StackPanel() With {.Orientation = Global.System.Windows.Controls.Orientation.Horizontal, .HorizontalAlignment = Global.System.Windows.HorizontalAlignment.Right, .Margin = New Global.System.Windows.Thickness(0, 10, 0, 0)}
		buttonPanel.Children.Add(Me.btn_confirm)
		buttonPanel.Children.Add(Me.btn_cancel)

		Dim root As New Global.System.Windows.Controls.StackPanel() With {.Margin = New Global.System.Windows.Thickness(10)}
		root.Children.Add(New Global.System.Windows.Controls.TextBlock() With {.Text = "Name:"})
		root.Children.Add(Me.txt_name)
		root.Children.Add(New Global.System.Windows.Controls.GroupBox() With {.Header = "Typ", .Content = typePanel})
		root.Children.Add(buttonPanel)
		Me.Content = root
		Me.EndInit()
	End Sub

End Class
