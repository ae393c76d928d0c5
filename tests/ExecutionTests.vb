Imports Microsoft.Win32

''' <summary>Execution, with ComSpec pointed at stubs/cmd.</summary>
Public Class ExecutionTests
    Implements IDisposable

    Private ReadOnly exe As New Execution
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly keyPath As String = "Software\GameAssistanceTests\" & Path.GetRandomFileName()

    Public Sub New()
        Environment.SetEnvironmentVariable("ComSpec", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/cmd")))
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
        Registry.CurrentUser.DeleteSubKeyTree(keyPath, False)
    End Sub

    <Fact>
    Public Sub CmdReturnsTheCommandsOutput()
        Assert.Equal("hello" & vbLf, exe.Cmd("echo hello"))
    End Sub

    <Fact>
    Public Sub CmdRunsEveryLineAndReturnsAllTheirOutput()
        Assert.Equal("first" & vbLf & "last" & vbLf, exe.Cmd("echo first" & vbLf & vbLf & "echo last"))
        Assert.Equal("null", exe.Cmd(""))
    End Sub

    <Fact>
    Public Sub EchoTxtWritesEscapedLinesToAFile()
        Dim name = Path.Combine(dir, "echo out.txt")
        IO.File.WriteAllText(name, "old" & vbLf)
        exe.EchoTxt("a&b<c>d" & vbLf & vbLf & "(e)|f%g%", name)
        Assert.Equal({"a&b<c>d", "", "(e)|f%g%"}, IO.File.ReadAllLines(name))
        exe.EchoTxt("more", name, True)
        Assert.Equal({"a&b<c>d", "", "(e)|f%g%", "more"}, IO.File.ReadAllLines(name))
        Assert.Equal("null", exe.EchoTxt("x", "a" & vbNullChar & "b"))
    End Sub

    <Fact>
    Public Sub RegSetWritesEachKindAndRegDelRemovesAValue()
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "sz", "REG_SZ", "text")
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "dword", "REG_DWORD", "42")
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "qword", "REG_QWORD", "5000000000")
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "expand", "REG_EXPAND_SZ", "%HOME%/x")
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "binary", "REG_BINARY", "0102FF")
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "multi", "REG_MULTI_SZ", "a\0b")
        exe.RegDel("HKEY_CURRENT_USER", keyPath, "sz")
        Using key = Registry.CurrentUser.OpenSubKey(keyPath)
            Assert.Null(key.GetValue("sz"))
            Assert.Equal(42, key.GetValue("dword"))
            Assert.Equal(RegistryValueKind.DWord, key.GetValueKind("dword"))
            Assert.Equal(5000000000L, key.GetValue("qword"))
            Assert.Equal(RegistryValueKind.QWord, key.GetValueKind("qword"))
            Assert.Equal("%HOME%/x", key.GetValue("expand", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
            Assert.Equal(RegistryValueKind.ExpandString, key.GetValueKind("expand"))
            Assert.Equal(New Byte() {1, 2, 255}, key.GetValue("binary"))
            Assert.Equal({"a", "b"}, key.GetValue("multi"))
        End Using
    End Sub

    <Fact>
    Public Sub RegSetWritesStringsAndNothingUnderAnUnknownHive()
        exe.RegSet("HKEY_NOWHERE", keyPath, "sz", "REG_SZ", "text")
        exe.RegDel("HKEY_NOWHERE", keyPath, "sz")
        Assert.Null(Registry.CurrentUser.OpenSubKey(keyPath))
        exe.RegSet("HKEY_CURRENT_USER", keyPath, "sz", "REG_SZ", "text")
        Using key = Registry.CurrentUser.OpenSubKey(keyPath)
            Assert.Equal("text", key.GetValue("sz"))
            Assert.Equal(RegistryValueKind.String, key.GetValueKind("sz"))
        End Using
    End Sub

End Class
