Imports System.Windows.Markup
Imports System.IO
Imports System.Diagnostics
Imports Microsoft.Win32

''' <summary>
''' Execution runs each line of a multi-line string through the command interpreter named by the
''' ComSpec variable, writes text to files through echo redirection, and creates or deletes registry
''' values under a root given by its full name; caught failures are printed to the console instead
''' of being thrown.
''' </summary>
Class Execution

    ''' <summary>
    ''' Cmd runs every line of command as its own "/c" call on one reused Process object and returns
    ''' the concatenated standard output of all lines. An empty command starts nothing, so
    ''' WaitForExit throws InvalidOperationException and the method returns the text "null".
    ''' </summary>
    Public Function Cmd(ByVal command As String)
        Dim p As New Process

        ' ComSpec normally holds the cmd.exe path. Redirecting output requires UseShellExecute to
        ' be False, and CreateNoWindow keeps the console hidden.
        p.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.CreateNoWindow = True

        Try
            Dim line As String = Nothing
            Dim results As String = Nothing
            ' ReadLine splits on CR, LF or CRLF, so one call can carry several commands.
            Dim reader As StringReader = New StringReader(command)
            While True
                line = reader.ReadLine()
                If line Is Nothing Then
                    Exit While
                End If
                Console.WriteLine(line)
                ' No space follows "/c": the line "dir" becomes "/cdir", which cmd accepts.
                p.StartInfo.Arguments = "/c" & line

                p.Start()
                ' ReadToEnd blocks until the child closes its output, so the lines run strictly
                ' one after another. For example, "echo a" and "echo b" give "a\r\nb\r\n". If
                ' results is still Nothing, the first append treats it as empty.
                results &= p.StandardOutput.ReadToEnd()
            End While

            ' Only the last started process is waited for and closed here.
            p.WaitForExit()
            p.Close()

            Return results
        Catch ex As ArgumentNullException
            Console.WriteLine("Null type has assigned to command.")
            Console.WriteLine("[Error]Null type assigned to command. File not found or File open error!!")
            Console.WriteLine(ex.Message)
        Catch ex As InvalidOperationException
            Console.WriteLine("[Error]A command string of length 0 or contains characters that can not be used!!")
            Console.WriteLine(ex.Message)
        Catch ex As Exception
            Console.WriteLine("[Error]Unknown error!!")
            Console.WriteLine(ex.Message)
        End Try
        ' This line is reached only after a catch. It returns the literal text "null", not
        ' Nothing.
        Return "null"
    End Function

    ''' <summary>
    ''' EchoTxt writes each line of command into the file name through cmd echo. The first line
    ''' overwrites the file unless key is True, and every later line appends. key is ByVal, so the
    ''' caller's flag is left unchanged. An empty command returns Nothing.
    ''' </summary>
    Public Function EchoTxt(ByVal command As String, ByVal name As String, Optional key As Boolean = False)
        Dim p As New Process

        p.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.CreateNoWindow = True

        Try
            Dim reader As StringReader
            Dim line As String
            Dim results As String = Nothing
            reader = New StringReader(command)
            While True
                line = reader.ReadLine()
                If line Is Nothing Then
                    Exit While
                End If
                Console.WriteLine(line)
                ' An invalid or Nothing name raises ArgumentException. Only the general catch
                ' handles it, so the method returns "null".
                If name Is Nothing OrElse name.IndexOfAny(Path.GetInvalidPathChars()) >= 0 Then
                    Throw New ArgumentException("Invalid file name.", "name")
                End If
                If key Then
                    ' "echo(" prints the text even when it is empty or reads "on" or "off". The
                    ' space before ">>" becomes part of the echoed text, so each written line ends
                    ' in a space.
                    p.StartInfo.Arguments = "/cecho(" & EscapeShellText(line) & " >> """ & name & """"

                Else
                    p.StartInfo.Arguments = "/cecho(" & EscapeShellText(line) & " > """ & name & """"
                    ' Switching to append after the first line keeps the later lines from
                    ' overwriting the earlier ones.
                    key = True
                End If

                p.Start()

                ' This assignment replaces the previous value, so only the last process's output
                ' is returned. That output is usually empty because echo goes to the file.
                results = p.StandardOutput.ReadToEnd()

                ' The wait and close happen inside the loop, so the next Start reuses a closed
                ' Process with the new Arguments.
                p.WaitForExit()
                p.Close()

            End While

            Return results
        Catch ex As ArgumentNullException
            Console.WriteLine("Null type has assigned to command.")
            Console.WriteLine("[Error]Null type assigned to command. File not found or File open error!!")
            Console.WriteLine(ex.Message)
        Catch ex As InvalidOperationException
            Console.WriteLine("[Error]A command string of length 0 or contains characters that can not be used!!")
            Console.WriteLine(ex.Message)
        Catch ex As Exception
            Console.WriteLine("[Error]Unknown error!!")
            Console.WriteLine(ex.Message)
        End Try
        Return "null"
    End Function

    ''' <summary>
    ''' EscapeShellText puts a caret before each of ^ &amp; | &lt; &gt; ( ) % and ". For example,
    ''' "50% (a)" becomes "50^% ^(a^)". The buffer is sized for the worst case, where every
    ''' character is escaped.
    ''' </summary>
    Private Shared Function EscapeShellText(ByVal text As String) As String
        Dim sb As New System.Text.StringBuilder(text.Length * 2)
        For Each c As Char In text
            If "^&|<>()%""".IndexOf(c) >= 0 Then
                sb.Append("^"c)
            End If
            sb.Append(c)
        Next
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' RegSet creates or opens a subkey under the named root, converts data according to the type
    ''' name and stores it as value name. override is passed as the writable flag of CreateSubKey.
    ''' If the root is unknown or opening fails, RegOpenKey stays Nothing, SetValue then throws
    ''' inside its own Try, and "reg set-error" is printed.
    ''' </summary>
    Public Sub RegSet(ByVal hkey As String, ByVal key As String, ByVal name As String, ByVal type As String, ByVal data As String, Optional ByRef override As Boolean = True)
        Dim RegOpenKey As RegistryKey = Nothing
        Console.WriteLine("import:" & hkey & "/" & key & " key:" & name & " type:" & type & " value:" & data)
        Try
            ' hkey must be one of these full root names; a short form such as "HKLM" falls to Case
            ' Else.
            Select Case hkey
                Case "HKEY_LOCAL_MACHINE"
                    Try
                        RegOpenKey = Registry.LocalMachine.CreateSubKey(key, override)
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "HKEY_CURRENT_USER"
                    Try
                        RegOpenKey = Registry.CurrentUser.CreateSubKey(key, override)
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "HKEY_CLASSES_ROOT"
                    Try
                        RegOpenKey = Registry.ClassesRoot.CreateSubKey(key, override)
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "HKEY_USERS"
                    Try
                        RegOpenKey = Registry.Users.CreateSubKey(key, override)
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "HKEY_CURRENT_CONFIG"
                    Try
                        RegOpenKey = Registry.CurrentConfig.CreateSubKey(key, override)
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case Else
                    Console.WriteLine("Pathエラー")
            End Select
        Catch ex As InvalidOperationException
            Console.WriteLine("PathObjectエラー")
        End Try
        Try
            Select Case type
                Case "REG_BINARY"
                    Try
                        ' data is read as hex pairs, so "0A1F" gives bytes &H0A and &H1F. Integer
                        ' division drops an odd final digit, so "ABC" gives only &HAB.
                        RegOpenKey.SetValue(name, Enumerable.Range(0, data.Length \ 2).Select(Function(i) Convert.ToByte(data.Substring(i * 2, 2), 16)).ToArray(), RegistryValueKind.Binary)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "REG_DWORD"
                    Try
                        ' Convert.ToInt32 parses decimal text. "4294967295" overflows, which is
                        ' caught below.
                        RegOpenKey.SetValue(name, Convert.ToInt32(data), RegistryValueKind.DWord)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "REG_EXPAND_SZ"
                    Try
                        RegOpenKey.SetValue(name, data, RegistryValueKind.ExpandString)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "REG_MULTI_SZ"
                    Try
                        ' "\0" here is the two characters backslash and zero, not a null
                        ' character, so "a\0b" is stored as {"a", "b"}.
                        RegOpenKey.SetValue(name, data.Split({"\0"}, StringSplitOptions.None), RegistryValueKind.MultiString)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "REG_QWORD"
                    Try
                        RegOpenKey.SetValue(name, Convert.ToInt64(data), RegistryValueKind.QWord)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "REG_SZ"
                    Try
                        RegOpenKey.SetValue(name, data, RegistryValueKind.String)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case "Unknown"
                    Try
                        RegOpenKey.SetValue(name, data, RegistryValueKind.Unknown)
                        Console.WriteLine("import success!")
                    Catch ex As Exception
                        Console.WriteLine("reg set-error")
                    End Try
                Case Else
                    Console.WriteLine("RegDataTypeエラー")
            End Select
        Catch ex As InsufficientMemoryException
            Console.WriteLine("DataValueエラー")
        End Try
        RegOpenKey?.Close()
    End Sub

    ''' <summary>
    ''' RegDel opens an existing subkey for writing. OpenSubKey returns Nothing for a missing key,
    ''' so the ?. calls do nothing in that case. Only InvalidOperationException is caught; other
    ''' exceptions, such as one from a Nothing key, reach the caller.
    ''' </summary>
    Public Sub RegDel(ByVal hkey As String, ByVal key As String, ByVal name As String)
        Dim RegOpenKey As RegistryKey = Nothing
        Try
            Select Case hkey
                Case "HKEY_LOCAL_MACHINE"
                    RegOpenKey = Registry.LocalMachine.OpenSubKey(key, True)
                Case "HKEY_CURRENT_USER"
                    RegOpenKey = Registry.CurrentUser.OpenSubKey(key, True)
                Case "HKEY_CLASSES_ROOT"
                    RegOpenKey = Registry.ClassesRoot.OpenSubKey(key, True)
                Case "HKEY_USERS"
                    RegOpenKey = Registry.Users.OpenSubKey(key, True)
                Case "HKEY_CURRENT_CONFIG"
                    RegOpenKey = Registry.CurrentConfig.OpenSubKey(key, True)
                Case Else
                    Console.WriteLine("Pathエラー")
            End Select
        Catch ex As InvalidOperationException
            Console.WriteLine("PathObjectエラー")
        End Try
        Try
            ' The False argument makes DeleteValue quietly do nothing when the value does not
            ' exist.
            RegOpenKey?.DeleteValue(name, False)
        Catch ex As InvalidOperationException
            Console.WriteLine("RegDeleteエラー")
        End Try
        RegOpenKey?.Close()
    End Sub

End Class
