' Collects the name and a numeric Umlagezeile for a new design in a modal dialog. Save checks
' three fields in a fixed order, converts the row text, and only then stores the name and row in
' the fields that NewName and Umlagezeile return. It then closes with DialogResult OK. After
' Cancel or a failed check, those properties keep their earlier values, which are Nothing and 0 on
' a fresh instance. The Load handler fills the period list and sets the starting values.
Imports Ixtelix
Imports Ixtelix.Obolus.Api

Public Class FormCreatNewDesign
    Private _newname As String
    Private _description As String
    Private _umlagezeile As Integer
    ''' <summary>
    ''' get the new name 
    ''' </summary>
    ''' <returns>Rückgabe ist der neue Name</returns>
    Public ReadOnly Property NewName As String
        Get
            Return _newname
        End Get
    End Property

    ''' <summary>
    ''' get umlagezeile by BAB
    ''' </summary>
    ''' <returns>Rückgabe ist durchalufzeile</returns>
    Public ReadOnly Property Umlagezeile As Integer
        Get
            Return _umlagezeile
        End Get
    End Property

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmsSave_Click(sender As Object, e As EventArgs) Handles cmsSave.Click

        ' The checks run in the order name, period, row. The first empty field shows a warning,
        ' takes the focus and ends the handler before any field is changed.
        If txtDesignation.Text = "" Then
            MessageBox.Show("Bitte geben sie einen Namen an.", "Eingabe erforderlich", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtDesignation.Focus()
            Exit Sub
        End If

        If cboBerechnung.Text = "" Then
            MessageBox.Show("Bitte geben sie eine Periode an.", "Eingabe erforderlich", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cboBerechnung.Focus()
            Exit Sub
        End If

        If txtUmlagezeile.Text = "" Then
            MessageBox.Show("Bitte geben sie eine Umlagezeile an.", "Eingabe erforderlich", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUmlagezeile.Focus()
            Exit Sub
        End If

        Dim umlagezeile As Integer
        Try
            ' CInt parses the text as a number and rounds it, so "7" gives 7 and text with a
            ' fraction is rounded rather than rejected. Non-numeric text raises
            ' InvalidCastException, and a number outside the Integer range raises
            ' OverflowException.
            umlagezeile = CInt(txtUmlagezeile.Text)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            MessageBox.Show("Bitte geben sie eine gültige Umlagezeile an.", "Eingabe erforderlich", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUmlagezeile.Focus()
            Exit Sub
        End Try

        ' Both fields are written only after every check has passed, so a caller that sees OK gets
        ' a complete entry.
        _newname = txtDesignation.Text
        _umlagezeile = umlagezeile
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FormCreatNewDesign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strValue() As String = New String() {"Monat", "Quartal", "Semester", "Jahr"}
        ' Sizing the list to the four periods lets the drop-down show all of them without
        ' scrolling.
        cboBerechnung.MaxDropDownItems = strValue.Length

        For Each item As String In strValue
            cboBerechnung.Items.Add(item)
        Next
        ' These defaults let the dialog pass its checks unless the user clears a field or enters a
        ' row that is not a number.
        cboBerechnung.Text = "Monat"
        txtUmlagezeile.Text = "5"
        nudKonto.Value = 2

        ' The account control and its label are hidden, but the value 2 set above stays in place.
        Label4.Visible = False
        nudKonto.Visible = False
    End Sub

End Class
