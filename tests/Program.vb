Imports System.Diagnostics

''' <summary>
''' Runs the built EDYSPRINT.exe under mono as the calling program does, each time in its own copy
''' of the output folder with its own ddata.
''' </summary>
Module Program
    Private ReadOnly Output As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../src/bin/Debug/net48"))

    ''' <summary>A new copy of the output folder, with an empty ddata.</summary>
    Function NewFolder() As String
        Dim folder As String = Directory.CreateTempSubdirectory("edysprint").FullName
        For Each f In Directory.GetFiles(Output)
            File.Copy(f, Path.Combine(folder, Path.GetFileName(f)))
        Next
        Directory.CreateDirectory(Path.Combine(folder, "ddata"))
        Return folder
    End Function

    ''' <summary>
    ''' Runs the program with the argument (none for Nothing) and returns its exit code once it
    ''' has ended. With dismiss, its message box must show, and Return closes it.
    ''' </summary>
    Function Run(folder As String, argument As String, Optional dismiss As Boolean = False) As Integer
        Dim start As New ProcessStartInfo("mono")
        start.ArgumentList.Add(Path.Combine(folder, "EDYSPRINT.exe"))
        If argument IsNot Nothing Then start.ArgumentList.Add(argument)
        Using p As Process = Process.Start(start)
            Try
                If dismiss Then
                    Assert.Equal("", Tool("timeout", "30", "xdotool", "search", "--sync", "--onlyvisible", "--name", "^EDYSPRINT$").Error)
                    Threading.Thread.Sleep(500)
                    Tool("xdotool", "key", "Return")
                End If
                Assert.True(p.WaitForExit(60000), "the program did not end")
                Return p.ExitCode
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Function

    ''' <summary>Runs a command to its end; its output, and its error text with its exit code when it fails.</summary>
    Function Tool(ParamArray command As String()) As (Output As String, [Error] As String)
        Dim start As New ProcessStartInfo(command(0)) With {.RedirectStandardOutput = True, .RedirectStandardError = True}
        For Each a In command.Skip(1)
            start.ArgumentList.Add(a)
        Next
        Using p As Process = Process.Start(start)
            Dim out As String = p.StandardOutput.ReadToEnd()
            Dim err As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            Return (out, If(p.ExitCode = 0, "", $"{String.Join(" ", command)}: exit {p.ExitCode} {err}"))
        End Using
    End Function

    ''' <summary>Writes a 24-bit BMP image of one colour to ddata.</summary>
    Sub WriteImage(folder As String, name As String, width As Integer, height As Integer, colour As Drawing.Color)
        Dim stride As Integer = (width * 3 + 3) And Not 3
        Dim data(54 + stride * height - 1) As Byte
        ' BITMAPINFOHEADER: its size, width, height, one plane with 24 bits a pixel, no compression, data size.
        Dim header As Integer() = {40, width, height, &H180001, 0, stride * height}
        data(0) = AscW("B"c) : data(1) = AscW("M"c)
        BitConverter.GetBytes(data.Length).CopyTo(data, 2)
        BitConverter.GetBytes(54).CopyTo(data, 10)
        For i = 0 To header.Length - 1
            BitConverter.GetBytes(header(i)).CopyTo(data, 14 + 4 * i)
        Next
        For y = 0 To height - 1
            For x = 0 To width - 1
                Dim at As Integer = 54 + y * stride + x * 3
                data(at) = colour.B : data(at + 1) = colour.G : data(at + 2) = colour.R
            Next
        Next
        File.WriteAllBytes(Path.Combine(folder, "ddata", name), data)
    End Sub

    ''' <summary>Every file under the folder, with its size.</summary>
    Function Files(folder As String) As String()
        Return Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(Function(f) $"{f} {New FileInfo(f).Length}").OrderBy(Function(f) f).ToArray()
    End Function
End Module
