Imports System.IO

''' <summary>
''' Resource reads text files embedded in the running assembly.
''' </summary>
Class Resource
    ''' <summary>
    ''' path is a manifest resource name, not a file path. For an unknown name,
    ''' GetManifestResourceStream gives Nothing, the StreamReader constructor then throws
    ''' ArgumentNullException, and the ArgumentException catch returns Nothing.
    ''' </summary>
    Public Function OpenText(ByVal path As String)
        Dim str As String

        Try
            Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Using disposes both the reader and the stream, even if ReadToEnd throws.
            Using stream = assem.GetManifestResourceStream(path), sr As New IO.StreamReader(stream, System.Text.Encoding.GetEncoding("shift-jis"))


                str = sr.ReadToEnd()
            End Using

        Catch ex As FileNotFoundException
            Console.WriteLine("[Error]File not found!!")
            Console.WriteLine(ex.Message)
            Return Nothing

        Catch ex As UnauthorizedAccessException
            Console.WriteLine("[Error]Not permission to access!!")
            Console.WriteLine(ex.Message)
            Return Nothing

        Catch ex As NotSupportedException
            Console.WriteLine("[Error]Invalid path format!!")
            Console.WriteLine(ex.Message)
            Return Nothing
        Catch ex As ArgumentException
            Console.WriteLine("[Error]A path string of length 0, consists only of space or contains characters that can not be used!!")
            Console.WriteLine(ex.Message)
            Return Nothing
        Catch ex As DirectoryNotFoundException
            Console.WriteLine("[Error]Specified path invalid!!")
            Console.WriteLine(ex.Message)
            Return Nothing
        Catch ex As PathTooLongException
            Console.WriteLine("[Error]Specified path or file name is too long!!")
            Console.WriteLine(ex.Message)
            Return Nothing
        Catch ex As InvalidOperationException
            Console.WriteLine("Null type has assigned to command.")
            Console.WriteLine("[Error]A command string of length 0, file not found or contains characters that can not be used!!")
            Console.WriteLine(ex.Message)
            Return Nothing
        Catch ex As Exception
            Console.WriteLine("[Error]Unknown error!!")
            Console.WriteLine(ex.Message)
            Return Nothing
        End Try

        ' The whole decoded text is echoed to the console before it is returned.
        Console.WriteLine(str)

        Return str

    End Function


End Class
