' Stand-in of the Fibu system's interface: its plain set-up dialogs (address and login; client and fiscal year).
Imports System.Windows.Forms

Namespace Ixtelix.ThirdParty.FibuInterface

    ''' <summary>Asks for the web-service address (a local data folder or file: URI) and the login.</summary>
    Friend Class BaseConnectionDialog
        Inherits Form

        Private ReadOnly txtUrl As New TextBox With {.Width = 320}
        Private ReadOnly txtBenutzer As New TextBox With {.Width = 320}
        Private ReadOnly txtPasswort As New TextBox With {.Width = 320, .UseSystemPasswordChar = True}

        Public Sub New(current As NConnection)
            Text = "Fibu-Verbindung"
            txtUrl.Text = current.Url
            txtBenutzer.Text = current.Benutzer
            txtPasswort.Text = current.Passwort
            StackControls(Me, {New Label With {.Text = "Adresse (URL):", .AutoSize = True}, txtUrl,
                        New Label With {.Text = "Benutzer:", .AutoSize = True}, txtBenutzer,
                        New Label With {.Text = "Passwort:", .AutoSize = True}, txtPasswort})
        End Sub

        Public ReadOnly Property Url As String
            Get
                Return txtUrl.Text.Trim()
            End Get
        End Property

        Public ReadOnly Property Benutzer As String
            Get
                Return txtBenutzer.Text.Trim()
            End Get
        End Property

        Public ReadOnly Property Passwort As String
            Get
                Return txtPasswort.Text
            End Get
        End Property

        ''' <summary>Stacks the controls, adds OK and Abbrechen, and sizes the form to them.</summary>
        Friend Shared Sub StackControls(form As Form, controls As Control())
            Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8), .Dock = DockStyle.Fill, .WrapContents = False}
            panel.Controls.AddRange(controls)
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
            Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.LeftToRight, .AutoSize = True}
            buttons.Controls.AddRange({ok, cancel})
            panel.Controls.Add(buttons)
            form.Controls.Add(panel)
            form.AcceptButton = ok
            form.CancelButton = cancel
            form.FormBorderStyle = FormBorderStyle.FixedDialog
            form.MaximizeBox = False
            form.MinimizeBox = False
            form.StartPosition = FormStartPosition.CenterScreen
            form.AutoSize = True
            form.AutoSizeMode = AutoSizeMode.GrowAndShrink
        End Sub
    End Class

    ''' <summary>Lists every fiscal year of every client of the data folder; the chosen one is returned.</summary>
    Friend Class ManGjahrDialog
        Inherits Form

        Private ReadOnly lstJahre As New ListBox With {.Width = 360, .Height = 160}
        Private ReadOnly _entries As New List(Of Tuple(Of FibuStore.Client, FibuStore.FiscalYear))

        Public Sub New(clients As List(Of FibuStore.Client), current As NConnection)
            Text = "Fibu-Mandant und Geschäftsjahr"
            For Each c In clients
                For Each j In c.Jahre
                    _entries.Add(Tuple.Create(c, j))
                    lstJahre.Items.Add(String.Format("{0} {1}: {2:dd.MM.yyyy} - {3:dd.MM.yyyy}", c.Nr, c.Name, j.Beginn, j.Ende))
                    If c.Nr = current.MandantNr AndAlso j.Beginn = current.GjBeginn Then lstJahre.SelectedIndex = lstJahre.Items.Count - 1
                Next
            Next
            If lstJahre.SelectedIndex < 0 AndAlso lstJahre.Items.Count > 0 Then lstJahre.SelectedIndex = 0
            BaseConnectionDialog.StackControls(Me, {New Label With {.Text = "Mandant und Geschäftsjahr:", .AutoSize = True}, lstJahre})
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            If DialogResult = DialogResult.OK AndAlso lstJahre.SelectedIndex < 0 Then e.Cancel = True
            MyBase.OnFormClosing(e)
        End Sub

        Public ReadOnly Property Mandant As FibuStore.Client
            Get
                Return _entries(lstJahre.SelectedIndex).Item1
            End Get
        End Property

        Public ReadOnly Property Jahr As FibuStore.FiscalYear
            Get
                Return _entries(lstJahre.SelectedIndex).Item2
            End Get
        End Property
    End Class

End Namespace
