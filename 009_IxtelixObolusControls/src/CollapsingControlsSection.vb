Imports System.Runtime.InteropServices

''' <summary>
''' One section of ControlCollapsible: a header text and the host's controls shown below it. A
''' blank SectionName gives the section no header, so it cannot be collapsed.
''' </summary>
<ComVisible(True)>
Public Class CollapsingControlsSection

    Public Sub New()
    End Sub

    Public Sub New(sectionName As String, ParamArray controls() As Control)
        Me.SectionName = sectionName
        ControlCollection.AddRange(controls)
    End Sub

    ''' <summary>
    ''' The text of the section's header.
    ''' </summary>
    Public Property SectionName As String

    ''' <summary>
    ''' The controls of the section, in the order they are shown.
    ''' </summary>
    Public ReadOnly Property ControlCollection As New List(Of Control)

End Class
