' Stand-in for the Gios PDF library, which no registry serves. It holds only the members that
' src/Form1.vb calls and hands the PDF work on to PDFsharp.
Imports PdfSharp.Drawing

''' <summary>The size of every page of a document.</summary>
Public Class PdfDocumentFormat
    Friend Width, Height As XUnit

    Public Shared Function InCentimeters(ByVal width As Double, ByVal height As Double) As PdfDocumentFormat
        Return New PdfDocumentFormat With {.Width = XUnit.FromCentimeter(width), .Height = XUnit.FromCentimeter(height)}
    End Function
End Class

Public Class PdfDocument
    Friend ReadOnly Format As PdfDocumentFormat
    Friend ReadOnly Document As New PdfSharp.Pdf.PdfDocument

    Public Sub New(ByVal format As PdfDocumentFormat)
        Me.Format = format
    End Sub

    ''' <summary>Reads the image file into memory, so the file may be deleted afterwards.</summary>
    Public Function NewImage(ByVal path As String) As PdfImage
        Return New PdfImage With {.Image = XImage.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path)))}
    End Function

    ''' <summary>A page of the document's format; it joins the document at SaveToDocument.</summary>
    Public Function NewPage() As PdfPage
        Return New PdfPage(Me)
    End Function

    Public Sub SaveToFile(ByVal path As String)
        Document.Save(path)
    End Sub
End Class

Public Class PdfImage
    Friend Image As XImage
End Class

Public Class PdfPage
    Private ReadOnly Owner As PdfDocument
    Private ReadOnly Drawings As New List(Of Action(Of XGraphics))

    Friend Sub New(ByVal owner As PdfDocument)
        Me.Owner = owner
    End Sub

    ''' <summary>
    ''' Places the image with its top-left corner x, y points from the page's top-left corner, its
    ''' pixels laid out at dpi dots per inch.
    ''' </summary>
    Public Sub Add(ByVal image As PdfImage, ByVal x As Double, ByVal y As Double, ByVal dpi As Double)
        Dim img As XImage = image.Image
        Drawings.Add(Sub(g) g.DrawImage(img, x, y, img.PixelWidth * 72 / dpi, img.PixelHeight * 72 / dpi))
    End Sub

    ''' <summary>Ends the page and adds it to the document.</summary>
    Public Sub SaveToDocument()
        Dim page As PdfSharp.Pdf.PdfPage = Owner.Document.AddPage()
        page.Width = Owner.Format.Width
        page.Height = Owner.Format.Height
        Using g As XGraphics = XGraphics.FromPdfPage(page)
            For Each draw In Drawings
                draw(g)
            Next
        End Using
    End Sub
End Class
