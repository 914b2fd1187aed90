Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Ixtelix.Core

''' <summary>
''' Representación del archivo de catálogos de reportes
''' </summary>
<Serializable()>
Public Class ExcelReports
    Inherits EditableObjects(Of ExcelReport)

#Region "Métodos"

    ''' <summary>
    ''' Recupera los datos del archivo de almacenamiento
    ''' </summary>
    Public Sub Open()

        'Variables
        Dim lstCat As New ExcelReports

        'Verificar existencia del archivo
        If Not File.Exists(XmlPath()) Then CreateReportsFile(lstCat)

        'Verificar integridad del archivo
        If IsFileCorrupted() Then CreateReportsFile(lstCat)

        'Obtener los datos del archivo
        Using reader As New XmlTextReader(XmlPath)

            'Crear el serializador
            Dim ser As New XmlSerializer(GetType(ExcelReports))

            'Obtener datos
            lstCat = CType(ser.Deserialize(reader), ExcelReports)

        End Using

        'Dar fin a la modificación de datos en la colección
        For Each cat As ExcelReport In lstCat
            cat.EndEdit()
        Next

        'Verificar si hay elementos en la lista
        If lstCat.Count = 0 Then CreateReportsFile(lstCat)

        'Cargar los datos en la colección
        Clear()
        AddRange(lstCat)

    End Sub

    ''' <summary>
    ''' Guarda los datos en el sistema de almacenamiento
    ''' </summary>
    Public Sub Save()

        'Crear la configuración de escritura
        Dim settings As New XmlWriterSettings

        'Asignar propiedades
        settings.Encoding = System.Text.Encoding.UTF8
        settings.Indent = True
        settings.IndentChars = ControlChars.Tab
        ' The declaration must stay, because IsFileCorrupted treats a first line without "xml" as
        ' damage and deletes the file.
        settings.OmitXmlDeclaration = False

        'Crear el serializador
        Dim ser As New XmlSerializer(GetType(ExcelReports))

        'Crear el escritor
        Using writer As XmlWriter = XmlWriter.Create(XmlPath, settings)
            'Guardar el archivo
            ser.Serialize(writer, Me)
        End Using

    End Sub


    ''' <summary>
    ''' Devuelve la ruta del archivo de configuración
    ''' </summary>
    Private Function XmlPath() As String

        ' A missing value yields the folder "none", relative to the current directory.
        Return Path.Combine(CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\IXTELIX\ExcelInterface", "ReportsPath", "none")), "Reports.xml")

    End Function

    ''' <summary>
    ''' Determina si el archivo XML de catálogos esta dañado
    ''' </summary>
    Private Function IsFileCorrupted() As Boolean

        'Crear un lector de archivos
        Dim reader As New StreamReader(XmlPath(), System.Text.Encoding.UTF8)
        ' Only the first line is checked, so a file with a valid declaration but a broken body
        ' still reaches the deserializer.
        Dim firstLine As String = reader.ReadLine()

        'Verificar si esta danado
        If firstLine Is Nothing OrElse Not firstLine.Contains("xml") Then

            ' The reader must be closed first, or its open handle blocks the delete.
            reader.Close()
            File.Delete(XmlPath())
            Return True

        Else

            reader.Close()
            Return False

        End If

    End Function

    ''' <summary>
    ''' Da automáticamente de alta todos los reportes
    ''' </summary>
    Private Sub CreateReportsFile(lst As ExcelReports)

        ' Only the catalog folder itself is searched. "*.xls" also matches ".xlsx" and ".xlsm"
        ' files, since a three-letter extension pattern matches longer extensions.
        For Each fileName As String In FindFiles(Path.GetDirectoryName(XmlPath), "*.xltx;*.xltm;*.xls;*.xlsm", False)
            Dim item As New ExcelReport
            item.FileName = Path.GetFileName(fileName)
            ' Ventas.xlsm looks up the resource "RepNameVentas", and a blank result falls back to
            ' "Ventas".
            Dim dn As String = ResMngr.[Get]("RepName" & Path.GetFileNameWithoutExtension(fileName))
            If Not String.IsNullOrWhiteSpace(dn) Then
                item.DisplayName = dn
            Else
                item.DisplayName = Path.GetFileNameWithoutExtension(fileName)
            End If
            item.FilePath = Path.GetDirectoryName(fileName)
            ' The comparison is case-sensitive, so "Report.XLTX" is typed as Vba.
            If IO.Path.GetExtension(fileName) = ".xltx" Then
                item.FileType = "DotNet"
            Else
                item.FileType = "Vba"
            End If
            lst.Add(item)
        Next

        lst.Save()

    End Sub

    ''' <summary>
    ''' Find files that match a semicolon-delimited series
    ''' of file patterns, e.g. "*.cs;*.vb"
    ''' </summary>
    ''' <param name="dir_name">Directory where the files are</param>
    ''' <param name="patterns">semicolon-delimited series of file patterns, e.g. "*.cs;*.vb"</param>
    ''' <param name="search_subdirectories">Whether to search subdirectories</param>
    Private Function FindFiles(
        ByVal dir_name As String,
        ByVal patterns As String,
        ByVal search_subdirectories As Boolean) _
    As List(Of String)
        ' Split the patterns at the semicolons.
        Dim pattern_ary() As String = patterns.Split(";"c)

        ' Search.
        Dim files As New List(Of String)
        Dim search_option As IO.SearchOption =
            IO.SearchOption.TopDirectoryOnly
        If search_subdirectories Then _
            search_option = IO.SearchOption.AllDirectories

        For Each pattern As String In pattern_ary
            For Each file_name As String In _
                IO.Directory.GetFiles(dir_name, pattern, search_option)
                ' One file can match several patterns; for example, a.xlsm matches both "*.xls"
                ' and "*.xlsm".
                If Not files.Contains(file_name) Then _
                    files.Add(file_name)
            Next file_name
        Next pattern

        ' Sort and return the list of files.
        files.Sort()
        Return files
    End Function

#End Region

End Class
