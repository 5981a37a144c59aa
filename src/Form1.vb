' Turns image files in the ddata folder beside the executable into printed pages or a PDF, with no
' user interaction. On load, the command-line arguments are joined into one string whose
' "<>"-separated fields pick the printer, page range, output path and action. Field 6 selects
' printing (yazdir) or PDF building (pdfyap), and the application exits once that call returns.
' Both paths load each image into PictureBox1 first: PrintDoc_PrintPage draws whatever PictureBox1
' holds, so the image must be set before each Print call.
Imports System.Drawing
Imports System.Drawing.Text
Imports Gios.Pdf

Public Class Form1
    Dim commtex As String = ""
    Private WithEvents PrintDoc As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' A single A4 document built up by pdfyap and written once it has run.
    ''' </summary>
    Dim myPdfDocument As New Gios.Pdf.PdfDocument(Gios.Pdf.PdfDocumentFormat.InCentimeters(21, 29.7))

    ''' <summary>
    ''' Scales the image to the largest size that fits the page without changing its aspect ratio,
    ''' centred on the axis with room to spare.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim ImageHeight, ImageWidth As Integer
        Try
            Dim ImageAspect As Single = PictureBox1.Width / PictureBox1.Height
            ' Mono reports VisibleClipBounds as empty when printing; the page bounds stand in then.
            Dim PageArea As RectangleF = e.Graphics.VisibleClipBounds
            If PageArea.IsEmpty Then PageArea = e.PageBounds
            Dim PaperAspect As Single = PageArea.Width / PageArea.Height
            Dim ImageLeft As Integer
            Dim ImageTop As Integer
            ' For example, a 400x200 box (aspect 2) on an 800x1000 area (0.8) fills the width: 800
            ' wide, 400 high, top at 500-200=300, left left at 0.
            If ImageAspect > PaperAspect Then
                ImageWidth = PageArea.Width
                ImageHeight = ImageWidth / ImageAspect
                ImageTop = (PageArea.Height / 2) - (ImageHeight / 2)
            Else
                ImageHeight = PageArea.Height
                ImageWidth = ImageHeight * ImageAspect
                ImageLeft = (PageArea.Width / 2) - (ImageWidth / 2)
            End If
            ' Any error here, such as an empty PictureBox1, is swallowed by the Catch, so that
            ' page comes out blank.
            e.Graphics.DrawImage(PictureBox1.Image, ImageLeft, ImageTop, ImageWidth, ImageHeight)
        Catch
        End Try
    End Sub
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The fields as the caller passed them: Command() would keep the quotes around an argument
        ' that holds a space.
        commtex = String.Join(" ", My.Application.CommandLineArgs)
        ' With no arguments there is nothing to do, so the application closes at once.
        If commtex = "" Then
            Application.Exit()
            Application.ExitThread()
            Exit Sub
        End If
        Dim mode As String
        Try
            ' Fewer than seven fields makes this index throw, which ends in the message box below;
            ' any value other than "1" or "2" just exits.
            mode = Split(commtex, "<>")(6)
            If mode = "1" Then : Label1.Text = "Yazdırılıyor..." : Call yazdir() : End If
            If mode = "2" Then : Label1.Text = "Pdf Oluşturuluyor..." : Call pdfyap() : End If
            Application.Exit()
            Application.ExitThread()
        Catch
            MsgBox(Err.Description)
            Application.Exit()
            Application.ExitThread()
        End Try
    End Sub
    ''' <summary>
    ''' Field 0 picks the set: "1" prints every .pc file in directory listing order, "0" prints the
    ''' numbered files from field 1 to field 2.
    ''' </summary>
    Sub yazdir()
        Try
            Dim sira As String = Split(commtex, "<>")(0)
            Dim bas, son As Integer
            ' Fields 1 and 2 are converted to Integer even when the range is not used, so
            ' non-numeric text aborts the whole run.
            bas = Split(commtex, "<>")(1)
            son = Split(commtex, "<>")(2)
            Dim dosya As String = Split(commtex, "<>")(3)
            Dim yazici As String = Split(commtex, "<>")(4)
            Dim dInfo As New IO.DirectoryInfo(Application.StartupPath + "/ddata/")
            Dim fileInfo As IO.FileInfo() = dInfo.GetFiles()
            Dim fInfo2 As IO.FileInfo
            If sira = "1" Then
                For Each fInfo2 In fileInfo
                    If fInfo2.Extension = ".pc" Then
                        PictureBox1.Image = Image.FromFile(Application.StartupPath + "/ddata/" + fInfo2.Name)
                        PrintDoc.PrinterSettings.PrinterName = yazici
                        PrintDoc.DefaultPageSettings = PrintDialog1.PrinterSettings.DefaultPageSettings
                        PrintDoc.Print()
                    End If
                Next
            End If
            If sira = "0" Then
                ' Numbering starts at 1; if the end is below the start, nothing is printed.
                If bas < 1 Then : bas = 1 : End If
                For i = bas To son
                    ' A missing number in the range throws and stops the remaining pages.
                    PictureBox1.Image = Image.FromFile(Application.StartupPath + "/ddata/" & i & ".pc")
                    PrintDoc.PrinterSettings.PrinterName = yazici
                    PrintDoc.DefaultPageSettings = PrintDialog1.PrinterSettings.DefaultPageSettings
                    PrintDoc.Print()
                Next
            End If

        Catch
            MsgBox(Err.Description)
            Application.Exit()
            Application.ExitThread()
        End Try
    End Sub
    ''' <summary>
    ''' Each .pc file is re-saved as JPEG, and that copy becomes one page of the PDF, saved to the
    ''' path in field 5.
    ''' </summary>
    Sub pdfyap()
        Try
            Dim sira As String = Split(commtex, "<>")(0)
            Dim bas, son As Integer
            bas = Split(commtex, "<>")(1)
            son = Split(commtex, "<>")(2)
            Dim dosya As String = Split(commtex, "<>")(3)
            Dim yazici As String = Split(commtex, "<>")(4)
            Dim yol As String = Split(commtex, "<>")(5)
            Dim dInfo As New IO.DirectoryInfo(Application.StartupPath + "/ddata/")
            Dim fileInfo As IO.FileInfo() = dInfo.GetFiles()
            Dim fInfo2 As IO.FileInfo
            Dim myImage As Gios.Pdf.PdfImage
            Dim myPage As Gios.Pdf.PdfPage
            For Each fInfo2 In fileInfo
                If fInfo2.Extension = ".pc" Then
                    PictureBox1.Image = Image.FromFile(Application.StartupPath + "/ddata/" + fInfo2.Name)
                    PictureBox1.Image.Save(Application.StartupPath + "/ddata/" + fInfo2.Name + ".jpg", Imaging.ImageFormat.Jpeg)

                    myImage = myPdfDocument.NewImage(Application.StartupPath + "/ddata/" + fInfo2.Name + ".jpg")
                    myPage = myPdfDocument.NewPage()
                    myPage.Add(myImage, 0, 0, 200)
                    myPage.SaveToDocument()

                End If
            Next
            myPdfDocument.SaveToFile(yol)
            Try
                ' Deletes every .jpg in ddata, not only the ones written above; a failure here is
                ' ignored once the PDF is saved.
                For Each fInfo2 In dInfo.GetFiles()
                    If fInfo2.Extension = ".jpg" Then
                        IO.File.Delete(Application.StartupPath + "/ddata/" + fInfo2.Name)
                    End If
                Next
            Catch
            End Try
        Catch
            MsgBox(Err.Description)
            Application.Exit()
            Application.ExitThread()
        End Try
    End Sub
End Class
