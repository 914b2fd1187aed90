Imports System.Globalization
Imports System.Resources

''' <summary>
''' Reads the texts of this assembly from the GlobalStrings resource.
''' </summary>
Friend Module ResMngr

    Private s_resMgr As New ResourceManager("Ixtelix.Obolus.Controls.Office.GlobalStrings", GetType(ResMngr).Assembly)

    ''' <summary>
    ''' Returns the text in the UI culture, or Nothing when the key is missing.
    ''' </summary>
    Public Function [Get](ByVal resourceName As String) As String
        Return s_resMgr.GetString(resourceName, CultureInfo.CurrentUICulture)
    End Function

    Public Function Format(ByVal resourceName As String, ByVal ParamArray args() As Object) As String
        Return String.Format(CultureInfo.CurrentCulture, [Get](resourceName), args)
    End Function

End Module
