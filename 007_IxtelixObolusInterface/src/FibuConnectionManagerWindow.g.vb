'------------------------------------------------------------------------------
' The generated half of FibuConnectionManagerWindow.xaml, written by hand: XAML is not compiled here.
'------------------------------------------------------------------------------

Partial Public Class FibuConnectionManagerWindow
	Inherits System.Windows.Window

	Friend WithEvents control As Global.Ixtelix.ThirdParty.PreInterface.FibuConnectionManagerControl

	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Builds the window as FibuConnectionManagerWindow.xaml describes it.
	''' </summary>
	Public Sub InitializeComponent()
		Me.BeginInit()
		Me.Title = "Fibu-Verbindungen"
		Me.Height = 400
		Me.Width = 600
		Me.WindowStartupLocation = Global.System.Windows.WindowStartupLocation.CenterOwner

		Me.control = New Global.Ixtelix.ThirdParty.PreInterface.FibuConnectionManagerControl() With {.Name = "control"}
		Me.Content = Me.control
		Me.EndInit()
	End Sub

End Class
