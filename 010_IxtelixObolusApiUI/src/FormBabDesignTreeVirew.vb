''' <summary>
''' Declares a form class that adds no members, handlers or logic of its own.
''' </summary>
Public Class FormBabDesignTreeVirew

End Class
