''' <summary>
''' Declares the form class; this declaration adds no members or event handlers.
''' </summary>
Public Class FormTreeSearch

End Class
