' Stand-in for the one member of System.Diagnostics.Process that the program calls. Mono 6.8's
' Process.Start of a page or address fails ("Access denied", "Cannot find the specified file")
' without opening it. Compiled into TorviRen only where the OS is not Windows, it hands the page or
' address to the desktop's opener, xdg-open, through VB's Shell.
Namespace Global.System.Diagnostics

    Public Class Process

        ''' <summary>Opens a page or address with the desktop's handler; a path's backslashes are folder separators.</summary>
        Public Shared Sub Start(fileName As String)
            Shell("xdg-open """ & fileName.Replace("\", "/") & """", AppWinStyle.NormalFocus)
        End Sub
    End Class
End Namespace
