' Lets the user choose between creating a new design (rbNew) and the other option, with the name
' box enabled only for a new design. OK sets SelectedResult to 1 or 2 and closes with DialogResult
' OK. Cancel leaves SelectedResult unchanged, which is 0 on a fresh form. DesignName reads and
' writes the text box directly, so a caller can preset the name before showing the form.
Imports Ixtelix
Imports Ixtelix.Obolus.Api

Public Class FormSelectNewOrConvert

    ''' <summary>
    ''' Stays 0 until OK passes its check.
    ''' </summary>
    Private _selectedResult As Integer

    Public Property DesignName As String
        Get
            Return txtDesignName.Text
        End Get
        Set(ByVal value As String)
            txtDesignName.Text = value
        End Set
    End Property
    ''' <summary>
    ''' 1=create new Design, 2 = merge File to Datasource
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property SelectedResult As Integer
        Get
            Return _selectedResult
        End Get
    End Property

    ''' <summary>
    ''' Applies the same enabling as rbNew_CheckedChanged to the radio state the form opens with,
    ''' once the form is visible and Focus can take effect.
    ''' </summary>
    Private Sub FormSelectNewOrConvert_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If rbNew.Checked Then
            txtDesignName.Enabled = True
            lblDesignName.Enabled = True
            txtDesignName.Focus()
        Else
            txtDesignName.Enabled = False
            lblDesignName.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Runs both when rbNew becomes checked and when it becomes unchecked, so the name box follows
    ''' each change.
    ''' </summary>
    Private Sub rbNew_CheckedChanged(sender As Object, e As EventArgs) Handles rbNew.CheckedChanged
        If rbNew.Checked Then
            txtDesignName.Enabled = True
            lblDesignName.Enabled = True
            txtDesignName.Focus()
        Else
            txtDesignName.Enabled = False
            lblDesignName.Enabled = False
        End If
    End Sub

    Public Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' The name check applies only when a new design is created.
        If rbNew.Checked AndAlso String.IsNullOrWhiteSpace(txtDesignName.Text) Then
            MessageBox.Show(Me, "Sie müssen einen Namen eingeben!")
            txtDesignName.Focus()
            Exit Sub
        End If

        ' Any state other than rbNew checked maps to 2.
        If rbNew.Checked Then
            _selectedResult = 1
        Else
            _selectedResult = 2
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
