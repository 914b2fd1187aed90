' Stand-in for the maker's Ixtelix.Utilities library: zip archives with System.IO.Compression.
Imports System
Imports System.IO
Imports System.IO.Compression
Imports System.IO.Packaging

Namespace Ixtelix.Utilities

    Public NotInheritable Class ZipHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Folder the entry names are made relative to. Relative source paths are read from it.
        ''' </summary>
        Public Shared Property RootSourceDir As String

        ''' <summary>
        ''' Writes a new archive (an existing one is replaced) holding the given files. A file under
        ''' RootSourceDir keeps its path relative to it, any other file is stored by its name.
        ''' </summary>
        Public Shared Sub ZipFiles(ByVal zipFile As String, ByVal files As String(), ByVal compression As CompressionOption)
            If String.IsNullOrWhiteSpace(zipFile) Then Throw New ArgumentNullException(NameOf(zipFile))

            Dim level As CompressionLevel = ToCompressionLevel(compression)
            Dim root As String = Nothing
            If Not String.IsNullOrWhiteSpace(RootSourceDir) Then
                root = Path.GetFullPath(RootSourceDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            End If

            Dim zipDir As String = Path.GetDirectoryName(Path.GetFullPath(zipFile))
            If Not String.IsNullOrEmpty(zipDir) Then Directory.CreateDirectory(zipDir)

            Using stream As New FileStream(zipFile, FileMode.Create, FileAccess.Write)
                Using archive As New ZipArchive(stream, ZipArchiveMode.Create)
                    If files Is Nothing Then Return
                    For Each file As String In files
                        If String.IsNullOrWhiteSpace(file) Then Continue For

                        Dim fullPath As String = If(root IsNot Nothing AndAlso Not Path.IsPathRooted(file), Path.Combine(root, file), Path.GetFullPath(file))
                        Dim entryName As String
                        If root IsNot Nothing AndAlso fullPath.StartsWith(root, StringComparison.OrdinalIgnoreCase) Then
                            entryName = fullPath.Substring(root.Length)
                        Else
                            entryName = Path.GetFileName(fullPath)
                        End If
                        archive.CreateEntryFromFile(fullPath, entryName.Replace(Path.DirectorySeparatorChar, "/"c), level)
                    Next
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Extracts the whole archive below destinationDir and returns the number of files written.
        ''' </summary>
        Public Shared Function Unzip(ByVal zipFile As String, ByVal destinationDir As String) As Integer
            Dim count As Integer = 0
            Using archive As ZipArchive = System.IO.Compression.ZipFile.OpenRead(zipFile)
                For Each entry As ZipArchiveEntry In archive.Entries
                    If entry.Name <> "" Then count += 1
                Next
            End Using
            System.IO.Compression.ZipFile.ExtractToDirectory(zipFile, destinationDir)
            Return count
        End Function

        Private Shared Function ToCompressionLevel(ByVal compression As CompressionOption) As CompressionLevel
            Select Case compression
                Case CompressionOption.NotCompressed
                    Return CompressionLevel.NoCompression
                Case CompressionOption.Fast, CompressionOption.SuperFast
                    Return CompressionLevel.Fastest
                Case Else
                    Return CompressionLevel.Optimal
            End Select
        End Function

    End Class

End Namespace
