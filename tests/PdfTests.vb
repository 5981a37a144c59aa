Public Class PdfTests
    ''' <summary>
    ''' Mode 2 makes one A4 page for each .pc image in ddata, here at a path with a space, and
    ''' leaves no JPEG copy behind.
    ''' </summary>
    <Fact>
    Public Sub MakesAnA4PageForEachImage()
        Dim folder As String = NewFolder()
        WriteImage(folder, "a.pc", 300, 200, Drawing.Color.Red)
        WriteImage(folder, "b.pc", 120, 360, Drawing.Color.Blue)
        WriteImage(folder, "c.pc", 50, 50, Drawing.Color.Green)
        Dim pdf As String = Path.Combine(folder, "my out.pdf")
        Assert.Equal(0, Run(folder, $"1<>1<>2<>doc<>x<>{pdf}<>2"))

        Dim info As String = Tool("pdfinfo", "-f", "1", "-l", "9", pdf).Output
        Assert.Contains("Pages:           3", info)
        Assert.Equal(3, info.Split(vbLf).Count(Function(l) l.StartsWith("Page ") AndAlso l.EndsWith("(A4)")))
        ' pdfimages lists a row for each image: its page, then its kind and size.
        Dim images = Tool("pdfimages", "-list", pdf).Output.Split(vbLf).Skip(2).Where(Function(l) l <> "").
            Select(Function(l) l.Split(" "c, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal({"1", "2", "3"}, images.Select(Function(r) r(0)))
        Assert.Equal({"120x360", "300x200", "50x50"}, images.Select(Function(r) $"{r(3)}x{r(4)}").OrderBy(Function(s) s))
        Assert.Empty(Directory.GetFiles(Path.Combine(folder, "ddata"), "*.jpg"))
    End Sub
End Class
