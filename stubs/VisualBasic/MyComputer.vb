' Stand-in for two members of Mono's Visual Basic run-time that fail here: its
' My.Computer.FileSystem.CopyFile and DeleteFile overloads with UI options treat the file as a
' folder and throw DirectoryNotFoundException. Compiled into ContCtrlLIB, this partial
' My.MyComputer hands those calls on to Microsoft.VisualBasic.FileIO.FileSystem, whose overloads
' of the same form work under Mono.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem() As FileSystemStandIn
            Get
                Return New FileSystemStandIn
            End Get
        End Property
    End Class

    Friend Class FileSystemStandIn
        Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal showUI As FileIO.UIOption, ByVal onUserCancel As FileIO.UICancelOption)
            FileIO.FileSystem.CopyFile(sourceFileName, destinationFileName, showUI, onUserCancel)
        End Sub

        Public Sub DeleteFile(ByVal file As String, ByVal showUI As FileIO.UIOption, ByVal recycle As FileIO.RecycleOption)
            FileIO.FileSystem.DeleteFile(file, showUI, recycle)
        End Sub
    End Class
End Namespace
