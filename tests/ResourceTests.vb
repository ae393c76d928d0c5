Public Class ResourceTests

    <Fact>
    Public Sub OpenTextReadsAnEmbeddedShiftJisText()
        Dim rsrc As New Resource
        Assert.Equal("日本語のテキスト" & vbCrLf & "二行目" & vbCrLf, rsrc.OpenText("ShiftJis.txt"))
        Assert.Null(rsrc.OpenText("Missing.txt"))
    End Sub

End Class
