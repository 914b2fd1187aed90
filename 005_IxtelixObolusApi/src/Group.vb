' Exposes a design node as a group to COM through IGroup; the constructor binds the given node's
' data row and copies its view and hidden-node setting.
Imports Ixtelix.Data
Imports System.Runtime.InteropServices
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IGroup))>
<Guid("59817FE9-B128-406E-A960-A3453E3E8993")>
Public Class Group
    Inherits DesignNode
    Implements IGroup

    ''' <summary>
    ''' Use Group objects only via Design.Groups collection!
    ''' </summary>
    Public Sub New(app As Application, node As DesignNode)
        MyBase.New(node.DataRow, app)
        SetView(node.View, node.HiddenInVisibleNodes)
    End Sub
End Class
