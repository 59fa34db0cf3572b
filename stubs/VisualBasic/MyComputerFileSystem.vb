' Stand-in for one member of Visual Basic's run-time library under Mono, whose
' My.Computer.FileSystem.DeleteFile(file, showUI, recycle) deletes a directory of that name instead
' of the file. Compiled into TorviRen only where the OS is not Windows, it hands every
' My.Computer.FileSystem call the program makes on to Microsoft.VisualBasic.FileIO.FileSystem.
Imports Microsoft.VisualBasic.FileIO

Namespace My

    Partial Friend Class MyComputer

        Public Shadows ReadOnly Property FileSystem As FileSystemStandIn
            Get
                Return New FileSystemStandIn()
            End Get
        End Property
    End Class

    Friend Class FileSystemStandIn

        Public Sub DeleteFile(file As String, showUI As UIOption, recycle As RecycleOption)
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(file, showUI, recycle)
        End Sub

        Public Sub DeleteFile(file As String, showUI As UIOption, recycle As RecycleOption, onUserCancel As UICancelOption)
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(file, showUI, recycle, onUserCancel)
        End Sub

        Public Sub DeleteDirectory(directory As String, showUI As UIOption, recycle As RecycleOption, onUserCancel As UICancelOption)
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteDirectory(directory, showUI, recycle, onUserCancel)
        End Sub
    End Class
End Namespace
