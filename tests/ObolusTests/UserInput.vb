Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' How the WinForms tests reach a control inside a window and act on it as the user would.
''' </summary>
Friend Module UserInput

    ''' <summary>The control of that name inside the parent, at any depth.</summary>
    Friend Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises a protected event method of a control as the user's mouse or keyboard would.</summary>
    Friend Sub Raise(target As Control, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

End Module
