'Stand-in for My.Computer.FileSystem inside the converter, for Mono's Visual Basic run-time
'library only. There, My.Computer.FileSystem.DeleteFile looks for a directory of the given name
'and throws DirectoryNotFoundException for an existing file, so ConvertToFile could not replace
'an output file. FileExists and OpenTextFileReader are handed on to the real
'My.Computer.FileSystem; DeleteFile deletes the file permanently.
Namespace My

    Partial Friend Class MyComputer

        Private m_FileSystem As MyFileSystemProxy

        Public Shadows ReadOnly Property FileSystem() As MyFileSystemProxy
            Get
                If m_FileSystem Is Nothing Then
                    m_FileSystem = New MyFileSystemProxy(MyBase.FileSystem)
                End If
                Return m_FileSystem
            End Get
        End Property

    End Class

    Friend Class MyFileSystemProxy

        'The real My.Computer.FileSystem.
        Private m_FileSystem As Global.Microsoft.VisualBasic.MyServices.FileSystemProxy

        Public Sub New(ByVal FileSystem As Global.Microsoft.VisualBasic.MyServices.FileSystemProxy)
            m_FileSystem = FileSystem
        End Sub

        Public Function FileExists(ByVal file As String) As Boolean
            Return m_FileSystem.FileExists(file)
        End Function

        Public Function OpenTextFileReader(ByVal file As String) As System.IO.StreamReader
            Return m_FileSystem.OpenTextFileReader(file)
        End Function

        'No dialog is shown and nothing goes to a recycle bin: the file is deleted permanently.
        Public Sub DeleteFile(ByVal file As String, ByVal showUI As FileIO.UIOption, ByVal recycle As FileIO.RecycleOption)
            System.IO.File.Delete(file)
        End Sub

    End Class

End Namespace
