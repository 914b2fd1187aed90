Public Class CopyReport
    Private oldFileName As String
    Private oldDisplayName As String
    Private extension As String
    ''' <summary>
    ''' Set by a rejected Save so that the close triggered by Save's DialogResult is cancelled.
    ''' </summary>
    Private err As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.cmdSave.Text = ResMngr.Get("cmdSaveText")
        Me.cmdCancel.Text = ResMngr.Get("cmdCancelText")
        Me.lblDisplayName.Text = ResMngr.Format("lblDisplayNameText")
        Me.lblFileName.Text = ResMngr.Format("lblFileNameText")
        Me.Text = ResMngr.Format("CopyReportTitle")
    End Sub

    Private Sub CopyReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If err Then
            e.Cancel = True
            ' Reset so the next close attempt, such as Cancel, is not blocked.
            err = False
            Exit Sub
        End If
        ' Appends the original extension when it is missing or different, e.g. "Sales2" becomes
        ' "Sales2.xlsx".
        If Not Me.txtFileName.Text.Contains(".") OrElse
                Not String.Equals(Me.txtFileName.Text.Substring(Me.txtFileName.Text.LastIndexOf(".")), extension, StringComparison.OrdinalIgnoreCase) Then
            Me.txtFileName.Text &= extension
        End If
    End Sub

    Private Sub CopyReport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        oldDisplayName = Me.txtDisplayName.Text
        oldFileName = Me.txtFileName.Text
        ' The initial file name must contain a dot, or LastIndexOf gives -1 and Substring throws.
        extension = Me.txtFileName.Text.Substring(Me.txtFileName.Text.LastIndexOf("."))
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' Comparison ignores case, so "Sales" and "SALES" count as the same name.
        If String.Equals(txtDisplayName.Text, Me.oldDisplayName, StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show(ResMngr.Get("ErrorDisplayName"),
                            ResMngr.Get("ErrorDisplayNameTitle"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            err = True
            Exit Sub
        End If
        If String.Equals(txtFileName.Text, Me.oldFileName, StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show(ResMngr.Get("ErrorFileName"),
                            ResMngr.Get("ErrorFileNameTitle"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            err = True
        End If
    End Sub
End Class
