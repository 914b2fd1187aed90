' Stand-in of the Fibu system's interface: its WPF control for a list of Fibu connections, built in code.
Imports System.Windows
Imports System.Windows.Controls

Namespace Ixtelix.ThirdParty.PreInterface

    ''' <summary>How bookings are condensed on import.</summary>
    Public Enum VerdichtOption
        Keine = 0
        ProPeriode = 1
    End Enum

    ''' <summary>Option buttons for the VerdichtOption values; raises SelectedOptionChanged on a change.</summary>
    Public Class VerdichtungControl
        Inherits UserControl

        Public Event SelectedOptionChanged(opt As VerdichtOption)

        Public Sub New()
            Dim panel As New StackPanel With {.Orientation = Orientation.Horizontal, .Margin = New Thickness(0, 0, 0, 5)}
            panel.Children.Add(New TextBlock With {.Text = "Verdichtung: ", .VerticalAlignment = VerticalAlignment.Center})
            For Each opt As VerdichtOption In [Enum].GetValues(GetType(VerdichtOption))
                Dim value = opt
                Dim radio As New RadioButton With {.Content = value.ToString(), .GroupName = "Verdichtung", .Margin = New Thickness(0, 0, 8, 0), .IsChecked = (value = VerdichtOption.Keine)}
                AddHandler radio.Checked, Sub() RaiseEvent SelectedOptionChanged(value)
                panel.Children.Add(radio)
            Next
            Content = panel
        End Sub
    End Class

    ''' <summary>
    ''' A grid of connections with the buttons Neu, Löschen, Passwort and Schliessen; the host window
    ''' fills the grid and handles the buttons.
    ''' </summary>
    Public Class FibuConnectionManagerControl
        Inherits UserControl

        Public ReadOnly dgFibuConnection As New DataGrid With {.AutoGenerateColumns = False, .IsReadOnly = True, .SelectionMode = DataGridSelectionMode.Single, .CanUserAddRows = False}
        Public ReadOnly btn_new As New Button With {.Content = "Neu", .MinWidth = 80, .Margin = New Thickness(0, 0, 5, 0)}
        Public ReadOnly btn_delete As New Button With {.Content = "Löschen", .MinWidth = 80, .Margin = New Thickness(0, 0, 5, 0)}
        Public ReadOnly btn_password As New Button With {.Content = "Passwort", .MinWidth = 80, .Margin = New Thickness(0, 0, 5, 0)}
        Public ReadOnly btn_close As New Button With {.Content = "Schliessen", .MinWidth = 80, .IsCancel = True}
        Public ReadOnly control_verdichtung As New VerdichtungControl
        ''' <summary>Number range the bookings are taken from.</summary>
        Public ReadOnly control_nrKreis As New ComboBox With {.Margin = New Thickness(0, 0, 0, 5)}

        Public Sub New()
            Dim buttons As New StackPanel With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = HorizontalAlignment.Right, .Margin = New Thickness(0, 8, 0, 0)}
            buttons.Children.Add(btn_new)
            buttons.Children.Add(btn_delete)
            buttons.Children.Add(btn_password)
            buttons.Children.Add(btn_close)

            Dim root As New DockPanel With {.Margin = New Thickness(10)}
            DockPanel.SetDock(control_verdichtung, Dock.Top)
            DockPanel.SetDock(control_nrKreis, Dock.Top)
            DockPanel.SetDock(buttons, Dock.Bottom)
            root.Children.Add(control_verdichtung)
            root.Children.Add(control_nrKreis)
            root.Children.Add(buttons)
            root.Children.Add(dgFibuConnection)
            Content = root
        End Sub
    End Class

End Namespace
