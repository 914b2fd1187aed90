' Declares the COM-visible contract for a diff definition: its active flag, caption, DiffTypes
' calculation, position, and the two column indexes it compares.
Imports System.Runtime.InteropServices
Imports Ixtelix.Core

<Guid("ABE8D14F-8D53-4378-A450-F4B4F34F8743"),
ComVisible(True)>
Public Interface IDiffDefinition

#Region "diffenition definitions"

    Property Active() As Boolean
    Property Caption() As String
    Property DiffType() As DiffTypes
    Property Position() As Integer
    Property ColumnFrom() As Integer
    Property ColumnTo() As Integer

#End Region

End Interface
