' Stand-in compiled into the tests only, never into the program: under Mono, the Visual Basic
' run-time's My.Computer.FileSystem.CopyFile with UIOption and UICancelOption copies nothing, so
' My.Computer.FileSystem hands the members that FileHelper.vb calls on to
' Microsoft.VisualBasic.FileIO.FileSystem, which does the work.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As New FileSystemStandIn
    End Class

    Friend Class FileSystemStandIn
        Public Sub CopyDirectory(source As String, destination As String, ui As FileIO.UIOption, cancel As FileIO.UICancelOption)
            FileIO.FileSystem.CopyDirectory(source, destination, ui, cancel)
        End Sub

        Public Sub CopyFile(source As String, destination As String, ui As FileIO.UIOption, cancel As FileIO.UICancelOption)
            FileIO.FileSystem.CopyFile(source, destination, ui, cancel)
        End Sub

        Public Function GetName(path As String) As String
            Return FileIO.FileSystem.GetName(path)
        End Function
    End Class
End Namespace
