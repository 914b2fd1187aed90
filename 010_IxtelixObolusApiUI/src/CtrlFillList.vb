' A text box paired with a drop-down list lets the user pick one item from a bound collection,
' either by typing or by opening the list with the button. Typing selects the first item whose
' text contains the input and shows the list, and Enter or Tab copies that item's text into the
' box. Picking from the open list copies its text and closes the list. Callers' values are matched
' to items by their ToString text.
Imports System.Windows.Forms
Public Class CtrlFillList
    Private _isBlocked As Boolean = False
    ''' <summary>
    ''' Set only around the selection made in KeyUp, so the selection handler can tell that the
    ''' change came from typing.
    ''' </summary>
    Dim selectingFromText As Boolean

    Public Property isBlocked() As Boolean
        Get
            Return _isBlocked
        End Get
        Set(value As Boolean)
            ' Blocking stops typing and the button, but leaves the list as it is, so an open list
            ' stays open.
            _isBlocked = value
            TextBox1.ReadOnly = value
            Button1.Enabled = Not value
        End Set
    End Property


    Public Property Data As Object
        Get
            Return ListBox1.SelectedItem
        End Get
        Set(value As Object)
            ' Items are matched by ToString text, and the loop does not stop at a match, so with
            ' duplicate texts the last one stays selected. A Nothing value leaves the selection
            ' unchanged.
            If Not value Is Nothing AndAlso Not Items Is Nothing Then
                For Each itm As Object In Items
                    If itm.ToString = value.ToString Then
                        ListBox1.SelectedItem = itm
                    End If
                Next
            End If
            ' An empty-text value is the way to clear both the selection and the text.
            If Not value Is Nothing AndAlso value.ToString = "" Then
                ListBox1.SelectedItem = Nothing
                TextBox1.Text = ""
            End If
        End Set
    End Property

    Public Property Items As IEnumerable(Of Object)
        Get
            Return ListBox1.DataSource
        End Get
        Set(value As IEnumerable(Of Object))
            ListBox1.DataSource = value
        End Set
    End Property

    Public ReadOnly Property SelectedItem As Object
        Get
            Return ListBox1.SelectedItem
        End Get
    End Property

    Private Sub TextBox1_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyUp

        ' The list is hidden first, so it only reappears when a match is found below.
        ListBox1.Visible = False
        Dim itemtext As String = Nothing
        If String.IsNullOrEmpty(TextBox1.Text) Then
            ListBox1.SelectedItem = Nothing
        Else
            For Each itm In ListBox1.Items
                ' The match is a case-insensitive substring test. With items "Apple" and "Banana",
                ' typing "an" selects "Banana", the first item that contains it.
                If itm.ToString.ToLower.Contains(TextBox1.Text.ToLower) Then
                    ' While selectingFromText is True, SelectedIndexChanged leaves the text as typed. Without it,
                    ' typing "ba" would be replaced by "Banana" mid-entry.
                    selectingFromText = True
                    ListBox1.SelectedItem = itm
                    selectingFromText = False
                    ListBox1.Visible = True
                    itemtext = itm.ToString
                    Exit For
                End If
            Next
            If itemtext Is Nothing Then
                ListBox1.SelectedItem = Nothing
            End If
        End If
        ' Enter or Tab commits the match into the box and puts the cursor at the end. With no
        ' match, the typed text stays.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            If Not itemtext Is Nothing Then
                TextBox1.Text = itemtext
                TextBox1.SelectionStart = TextBox1.TextLength
                ListBox1.Visible = False
            End If
        End If

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If ListBox1.Visible Then
            ListBox1.Visible = False
        Else
            ListBox1.Visible = True
        End If

    End Sub

    Private Sub ListBox1_SelectedChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

        ' A selection made while the list is open counts as a user pick, so the list closes after
        ' its text is copied.
        If ListBox1.Visible Then
            If Not ListBox1.SelectedItem Is Nothing Then
                If Not selectingFromText Then
                    TextBox1.Text = ListBox1.SelectedItem.ToString
                End If
                    ListBox1.Visible = False
            End If
        Else
            If Not ListBox1.SelectedItem Is Nothing Then
                If Not selectingFromText Then
                    TextBox1.Text = ListBox1.SelectedItem.ToString
                End If
            End If
        End If


    End Sub

    Public Sub SetEmptyDefaultValue()
        ListBox1.SelectedItem = Nothing
        TextBox1.Text = ""
    End Sub


End Class
