''' <summary>
''' One AccountElement ("KART", cost type) or CostCentreElement ("KST", cost centre) as ReadXml
''' reads it from the file.
''' </summary>
Friend Class AccountImport
    Public Property TypeAccountImport As String = ""
    Public Property Id As String = ""
    Public Property Name As String = ""
    Public Property Text1 As String = ""
    Public Property Text2 As String = ""
    Public Property ClassificationArea As String = ""
    Public Property CostCentreType As String = ""

    ''' <summary>
    ''' Written to the log for an account that already exists.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0} | {1} | {2}", Id, Name, TypeAccountImport)
    End Function
End Class
