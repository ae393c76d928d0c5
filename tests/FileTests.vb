Public Class FileTests
    Implements IDisposable

    Private ReadOnly helper As New File
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub OutTextWritesShiftJisThatOpenTextReadsBack()
        Dim written = Path.Combine(dir, "sub", "file.txt")
        helper.OutText("日本語", dir & "/sub\file.txt")
        Assert.Equal(New Byte() {&H93, &HFA, &H96, &H7B, &H8C, &HEA}.Concat(Text.Encoding.ASCII.GetBytes(Environment.NewLine)), IO.File.ReadAllBytes(written))
        helper.OutText("二行目", written, True)
        Assert.Equal("日本語" & Environment.NewLine & "二行目" & Environment.NewLine, helper.OpenText(written))
        Assert.Null(helper.OpenText(Path.Combine(dir, "missing.txt")))
    End Sub

    <Fact>
    Public Sub CopyDirCopiesANestedTree()
        Directory.CreateDirectory(Path.Combine(dir, "from", "inner"))
        IO.File.WriteAllText(Path.Combine(dir, "from", "inner", "a.txt"), "a")
        helper.CopyDir(Path.Combine(dir, "from"), Path.Combine(dir, "to"))
        Assert.Equal("a", IO.File.ReadAllText(Path.Combine(dir, "to", "inner", "a.txt")))
    End Sub

    <Fact>
    Public Sub CopyFileCopiesOnlyTheMatchingFiles()
        Dim from = Directory.CreateDirectory(Path.Combine(dir, "from")).FullName
        Dim target = Directory.CreateDirectory(Path.Combine(dir, "to")).FullName
        For Each name In {"a.txt", "b.txt", "c.log"}
            IO.File.WriteAllText(Path.Combine(from, name), name)
        Next
        helper.CopyFile(from, "*.txt", target)
        Assert.Equal({"a.txt", "b.txt"}, Directory.GetFiles(target).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Assert.Equal("b.txt", IO.File.ReadAllText(Path.Combine(target, "b.txt")))
    End Sub

End Class
