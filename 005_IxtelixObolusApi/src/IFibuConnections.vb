Option Explicit On

Public Interface IFibuConnections
    Property Client As Client
    ReadOnly Property Count As Int32
    ''' <summary>
    ''' Like ItembyUk, Item takes a directory number, not a position. ItemByPk takes the Id.
    ''' </summary>
    ReadOnly Property Item(ByVal directoryNumber As Int32) As FibuConnection
    ReadOnly Property ItemByPk(ByVal id As Int32) As FibuConnection
    ReadOnly Property ItembyUk(ByVal directoryNumber As Int32) As FibuConnection
    Sub Add(ByVal fibuConnection As FibuConnection)
    Sub Remove(ByVal fibuConnection As FibuConnection)
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator
End Interface
