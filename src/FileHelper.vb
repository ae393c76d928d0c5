Imports System.Windows.Markup
Imports System.IO
Imports System.Text
Imports System.Configuration
''' <summary>
''' File reads and writes Shift_JIS text files and copies files and directories through the Windows
''' shell copy dialogs.
''' </summary>
Class File


    ''' <summary>
    ''' OpenText returns the whole file decoded as Shift_JIS, or Nothing after printing the cause
    ''' when the file cannot be opened. A Nothing path raises ArgumentNullException, which reaches
    ''' the ArgumentException catch.
    ''' </summary>
    Public Function OpenText(ByVal path As String)
        Dim R As StreamReader

        Try

            R = New StreamReader(path, System.Text.Encoding.GetEncoding("shift_jis"))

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

        ' Reading happens outside the Try, so an error here reaches the caller.
        Dim str As String = R.ReadToEnd()
        R.Close()
        Return str
    End Function

    ''' <summary>
    ''' AllDialogs shows the shell progress and conflict dialogs. With DoNothing, a user cancel
    ''' returns without throwing.
    ''' </summary>
    Public Sub CopyDir(ByVal CopyPath As String, ByVal TargetPath As String)
        Try
            My.Computer.FileSystem.CopyDirectory(CopyPath, TargetPath,
             Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
        Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

        Catch ex As Exception
            Console.WriteLine("[Error]FileCopy-1")
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' FileName is a search pattern for the top level of CopyPath, for example "*.dll". A failure
    ''' on one file is printed and does not stop the remaining copies.
    ''' </summary>
    Public Sub CopyFile(ByVal CopyPath As String, ByVal FileName As String, ByVal TargetPath As String)
        Try
            Dim di As New System.IO.DirectoryInfo(CopyPath)

            '指定したフォルダの中にある該当ファイルをすべて列挙する
            Dim fileInfos As System.IO.FileInfo() = di.GetFiles(FileName)

            'すべてのファイルをコピーする
            For Each f As System.IO.FileInfo In fileInfos
                Try
                    ' The destination keeps each file's name, so TargetPath "C:\out" and "a.dll"
                    ' give "C:\out\a.dll".
                    My.Computer.FileSystem.CopyFile(f.FullName, TargetPath & "\" & My.Computer.FileSystem.GetName(f.FullName),
                                        Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
                                              Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                Catch ex As Exception
                    Console.WriteLine("[Error]FileCopy-1")
                    Console.WriteLine(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Console.WriteLine("[Error]DirectoryCopy-1")
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' OutText writes str line by line to name as Shift_JIS. It appends when key is True and
    ''' creates the parent folder first if needed.
    ''' </summary>
    Public Sub OutText(ByVal str As String, ByVal name As String, Optional ByVal key As Boolean = False)
        Dim sArray() As String = name.Split("\")
        Dim folder As String = Nothing
        Dim fileName As String = Nothing
        For Each Dstr As String In sArray
            fileName = Dstr
            folder += Dstr & "\"
        Next
        ' For "logs\sub\a.txt", folder becomes "logs\sub\a.txt\", and removing 5+1 characters
        ' leaves "logs\sub\". A name with no backslash leaves an empty folder.
        folder = folder.Substring(0, folder.Length - fileName.Length - 1)

        Console.WriteLine(folder)



        ' Create does nothing if the folder already exists.
        If name.IndexOf("\") >= 0 Then
            Dim di As New System.IO.DirectoryInfo(folder)
            'フォルダが存在しないときは作成する
            di.Create()
        End If

        Dim sw As New StreamWriter(name, key, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim sr As New StringReader(str)

        Dim str_line As String = Nothing

        ' ReadLine drops line endings, so every line, including the last, gets NewLine. "a\nb" is
        ' written as "a\r\nb\r\n". An empty str still truncates the file when key is False.
        Do While sr.Peek() >= 0
            str_line = sr.ReadLine()
            Console.WriteLine("Write : " & str_line)
            sw.Write(str_line & Environment.NewLine)
        Loop

        sw.Close()


    End Sub
End Class

''' <summary>
''' The Synchronized wrapper gives one shared Settings instance that every caller reaches through
''' Default.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.3.0"),
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
NotInheritable Class Settings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings), Settings)

    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property
End Class
