''' <summary>
''' Prints on the printer stand-in, the queue PDF that stubs/printer.sh sets up: each printed page
''' lands as a PDF file in cups-pdf's Out folder.
''' </summary>
Public Class PrintTests
    Private ReadOnly Printed As String = File.ReadLines("/etc/cups/cups-pdf.conf").First(Function(l) l.StartsWith("Out ")).Substring(4)

    Public Sub New()
        For Each f In Directory.GetFiles(Printed)
            File.Delete(f)
        Next
    End Sub

    ''' <summary>Waits until CUPS has finished every job, then renders each printed page at 10 dpi.</summary>
    Private Function Pages() As List(Of Page)
        For i = 1 To 120
            If Tool("lpstat", "-o", "PDF").Output = "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Return Directory.GetFiles(Printed, "*.pdf").Select(Function(f) New Page(f)).ToList()
    End Function

    <Fact>
    Public Sub PrintsEveryImageFillingThePageCentred()
        Dim folder As String = NewFolder()
        WriteImage(folder, "wide.pc", 400, 100, Drawing.Color.Red)
        WriteImage(folder, "tall.pc", 100, 400, Drawing.Color.Blue)
        Assert.Equal(0, Run(folder, "1<>1<>1<>doc<>PDF<>x<>1"))

        Dim printed As List(Of Page) = Pages()
        Assert.Equal(2, printed.Count)
        Dim wide As Page = printed.Single(Function(p) p.Colour(p.Width \ 2, p.Height \ 2) = "red")
        Dim middle As Integer = wide.Height \ 2
        Assert.Equal({"red", "red", "white", "white"}, {wide.Colour(1, middle), wide.Colour(wide.Width - 2, middle), wide.Colour(1, 1), wide.Colour(wide.Width - 2, wide.Height - 2)})
        Dim tall As Page = printed.Single(Function(p) p.Colour(p.Width \ 2, p.Height \ 2) = "blue")
        Dim centre As Integer = tall.Width \ 2
        Assert.Equal({"blue", "blue", "white", "white"}, {tall.Colour(centre, 1), tall.Colour(centre, tall.Height - 2), tall.Colour(1, 1), tall.Colour(tall.Width - 2, tall.Height - 2)})
    End Sub

    ''' <summary>
    ''' Field 0 "0" prints the pages bas.pc to son.pc, bas below 1 starting at 1; a missing page
    ''' shows a message and stops the rest.
    ''' </summary>
    <Theory>
    <InlineData("0<>0<>2<>doc<>PDF<>x<>1", "3", "green red")>
    <InlineData("0<>1<>3<>doc<>PDF<>x<>1", "2", "red")>
    Public Sub PrintsARangeOfPages(argument As String, missing As String, expected As String)
        Dim folder As String = NewFolder()
        WriteImage(folder, "1.pc", 100, 100, Drawing.Color.Red)
        WriteImage(folder, "2.pc", 100, 100, Drawing.Color.Lime)
        WriteImage(folder, "3.pc", 100, 100, Drawing.Color.Blue)
        File.Delete(Path.Combine(folder, "ddata", missing & ".pc"))
        Assert.Equal(0, Run(folder, argument, dismiss:=missing = "2"))
        Assert.Equal(expected, String.Join(" ", Pages().Select(Function(p) p.Colour(p.Width \ 2, p.Height \ 2)).OrderBy(Function(c) c)))
    End Sub

    ''' <summary>A printed page rendered by pdftoppm.</summary>
    Private Class Page
        Public ReadOnly Width, Height As Integer
        Private ReadOnly Pixels As Byte()

        Sub New(pdf As String)
            Dim root As String = Path.Combine(Directory.CreateTempSubdirectory().FullName, "page")
            Assert.Equal("", Tool("pdftoppm", "-r", "10", "-singlefile", pdf, root).Error)
            Dim data As Byte() = File.ReadAllBytes(root & ".ppm")
            ' A PPM file: "P6", width, height and 255, each followed by one white-space byte, then RGB bytes.
            Dim fields As String() = Text.Encoding.ASCII.GetString(data, 0, 20).Split({" "c, vbLf(0)}, 5)
            Width = fields(1) : Height = fields(2)
            Pixels = data.Skip(data.Length - Width * Height * 3).ToArray()
        End Sub

        ''' <summary>"white", "red", "green", "blue", or "other" for the pixel.</summary>
        Function Colour(x As Integer, y As Integer) As String
            Dim at As Integer = (y * Width + x) * 3
            Select Case String.Concat(Pixels.Skip(at).Take(3).Select(Function(b) If(b > 200, "1", "0")))
                Case "111" : Return "white"
                Case "100" : Return "red"
                Case "010" : Return "green"
                Case "001" : Return "blue"
            End Select
            Return "other"
        End Function
    End Class
End Class
