''' <summary>
''' Asks the user how a report should be added. Each of three buttons stores a keyword and closes
''' the form, and ShowForm opens it modally and returns that keyword once it closes.
''' </summary>
Public Class AddReport
    ''' <summary>
    ''' Stays empty when the form is closed without a button, so callers get "" in that case.
    ''' </summary>
    Private chosenAction As String = ""

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.lblMessage.Text = ResMngr.Format("AddReportMessage", vbNewLine, vbNewLine)
        Me.cmdCopy.Text = ResMngr.Get("AddReportCopyText")
        Me.cmdMove.Text = ResMngr.Get("AddReportMoveText")
        Me.cmdOldDir.Text = ResMngr.Get("AddReportOldDirText")
        Me.Text = ResMngr.Get("AddReportTitle")
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Me.chosenAction = "copy"
        Me.Close()
    End Sub

    Private Sub cmdMove_Click(sender As Object, e As EventArgs) Handles cmdMove.Click
        Me.chosenAction = "move"
        Me.Close()
    End Sub

    Private Sub cmdOldDir_Click(sender As Object, e As EventArgs) Handles cmdOldDir.Click
        Me.chosenAction = "link"
        Me.Close()
    End Sub

    Public Function ShowForm() As String
        Me.ShowDialog()
        Return Me.chosenAction
    End Function
End Class
