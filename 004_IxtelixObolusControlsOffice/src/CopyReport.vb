''' <summary>
''' Lets the user give a copied report a new display name and file name. The caller sets DisplayName
''' and FileName, shows the form, and reads both back after Save. The Shown handler records the
''' starting values and extension, Save refuses names that match them, and FormClosing then restores
''' the extension if the typed name lacks it.
''' </summary>
Public Class CopyReport
    ''' <summary>
    ''' Filled by the Shown handler, so they hold whatever the properties were set to before the
    ''' form appeared.
    ''' </summary>
    Private oldFileName As String
    Private oldDisplayName As String
    Private extension As String

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.cmdSave.Text = ResMngr.Get("cmdSaveText")
        Me.cmdCancel.Text = ResMngr.Get("cmdCancelText")
        Me.lblDisplayName.Text = ResMngr.Format("lblDisplayNameText")
        Me.lblFileName.Text = ResMngr.Format("lblFileNameText")
        Me.Text = ResMngr.Format("CopyReportTitle")
    End Sub

    ''' <summary>
    ''' The report's display name: set it before showing the dialog, read the new one after Save.
    ''' </summary>
    Public Property DisplayName As String
        Get
            Return Me.txtDisplayName.Text
        End Get
        Set(value As String)
            Me.txtDisplayName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The report's file name with its extension: set it before showing the dialog, read the new
    ''' one after Save.
    ''' </summary>
    Public Property FileName As String
        Get
            Return Me.txtFileName.Text
        End Get
        Set(value As String)
            Me.txtFileName.Text = value
        End Set
    End Property

    Private Sub CopyReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close. With extension ".xlsx", "Q1" becomes "Q1.xlsx", "Q1.csv" becomes
        ' "Q1.csv.xlsx", and "Q1.XLSX" is kept because case is ignored.
        If Not Me.txtFileName.Text.Contains(".") OrElse
                Not String.Equals(Me.txtFileName.Text.Substring(Me.txtFileName.Text.LastIndexOf(".")), extension, StringComparison.OrdinalIgnoreCase) Then
            Me.txtFileName.Text &= extension
        End If
    End Sub

    Private Sub CopyReport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        oldDisplayName = Me.txtDisplayName.Text
        oldFileName = Me.txtFileName.Text
        ' The extension runs from the last dot, so "a.b.xlsx" gives ".xlsx". The starting file
        ' name must contain a dot for this Substring call.
        extension = Me.txtFileName.Text.Substring(Me.txtFileName.Text.LastIndexOf("."))
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' The comparison ignores case, so changing only capitalisation still counts as the same
        ' name.
        If String.Equals(txtDisplayName.Text, Me.oldDisplayName, StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show(ResMngr.Get("ErrorDisplayName"),
                            ResMngr.Get("ErrorDisplayNameTitle"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Also catches a name that only lacks the extension. With old name "Sales.xlsx", typing
        ' "sales" gives "sales.xlsx", which FormClosing would turn back into the old name.
        If String.Equals(txtFileName.Text, Me.oldFileName, StringComparison.OrdinalIgnoreCase) OrElse
                (Not txtFileName.Text.EndsWith(extension, StringComparison.OrdinalIgnoreCase) AndAlso
                 String.Equals(txtFileName.Text & extension, Me.oldFileName, StringComparison.OrdinalIgnoreCase)) Then
            MessageBox.Show(ResMngr.Get("ErrorFileName"),
                            ResMngr.Get("ErrorFileNameTitle"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Closes only here, after both checks passed.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
