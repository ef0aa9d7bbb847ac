' Test helpers: run the program from its start in a child process, through the Driver helper,
' on a model file, and read what it printed.

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Run

    ''' <summary>The repository's folder, found above the tests' build folder.</summary>
    Function Repo() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(d, "stubs", "SampleHull.txt"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return d
    End Function

    Function Sample() As String
        Return Path.Combine(Repo(), "stubs", "SampleHull.txt")
    End Function

    Function TempFile(ByVal Ending As String) As String
        Return Path.Combine(Path.GetTempPath(), "msexport-" & Guid.NewGuid().ToString("N") & Ending)
    End Function

    ''' <summary>Writes a model file of these lines.</summary>
    Function Model(ByVal ParamArray Lines() As String) As String
        Dim f As String = TempFile(".txt")
        File.WriteAllLines(f, Lines)
        Return f
    End Function

    ''' <summary>
    ''' A hull of n stations 2 apart, each the section (0, 0), (3, 1), (4, 4), with nLevels buttocks
    ''' and nLevels waterlines 0.25 apart.
    ''' </summary>
    Function Wide(ByVal n As Integer, ByVal nLevels As Integer) As String
        Dim lines As New List(Of String) From {"model WideHull.hul", "plane T 0,0,0 1,0,0", "plane P 0,0,0 0,1,0",
            "plane W 0,0,0 0,0,1", "contour S Contours T 1 0 " & (n - 1) & " 0 2",
            "contour B Contours P 2 1 " & nLevels & " 0 0.25", "contour WL Contours W 3 1 " & nLevels & " 0 0.25",
            "select S B WL"}
        For i = 0 To n - 1
            lines.Add(String.Format("line S {0} {1},0,0 {1},3,1 {1},4,4", i, 2 * i))
        Next
        Return Model(lines.ToArray())
    End Function

    ''' <summary>Runs the program on ModelFile with the Driver's steps; returns what it wrote.</summary>
    Function Program(ByVal ModelFile As String, ByVal ParamArray Steps() As String) As String
        Return ProgramIn(TempFile(""), ModelFile, Steps)
    End Function

    ''' <summary>The same, with Home as the home folder, where the saved settings live.</summary>
    Function ProgramIn(ByVal Home As String, ByVal ModelFile As String, ByVal ParamArray Steps() As String) As String
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Driver.exe") & """ " &
                                         String.Join(" ", Steps.Select(Function(s) """" & s & """")))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.EnvironmentVariables("AMS_MODEL") = ModelFile
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("HOME") = Home
        Directory.CreateDirectory(Home)
        Using p As Process = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEndAsync(), errors = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then
                p.Kill()
                Assert.True(False, "The program did not end: " & output.Result)
            End If
            Assert.True(p.ExitCode = 0, "The program failed: " & output.Result & errors.Result)
            Return output.Result
        End Using
    End Function

    ''' <summary>The lines of a file, or of what the program wrote.</summary>
    Function Lines(ByVal Text As String) As String()
        Return Text.Replace(vbCr, "").Split({vbLf}, StringSplitOptions.None)
    End Function

    ''' <summary>What pdfinfo says of the newest PDF printed since Since.</summary>
    Function PdfInfo(ByVal Since As DateTime) As String
        Return Tool("pdfinfo", """" & NewestPdf(Since) & """")
    End Function

    ''' <summary>
    ''' The text of pages First to Last of the newest PDF printed since Since, with runs of
    ''' blanks made one.
    ''' </summary>
    Function Printed(ByVal Since As DateTime, Optional ByVal First As Integer = 1, Optional ByVal Last As Integer = 999) As String
        Dim text As String = Tool("pdftotext", "-layout -f " & First & " -l " & Last & " """ & NewestPdf(Since) & """ -")
        Return System.Text.RegularExpressions.Regex.Replace(text, "[ \t]+", " ")
    End Function

    ''' <summary>The dark pixels of the first page of the newest PDF printed since Since, at 50 dpi.</summary>
    Function Inked(ByVal Since As DateTime) As Integer
        Dim image As String = TempFile("")
        Tool("pdftoppm", "-gray -r 50 -f 1 -l 1 -singlefile """ & NewestPdf(Since) & """ """ & image & """")
        Dim bytes() As Byte = File.ReadAllBytes(image & ".pgm")
        Dim start As Integer = 0
        For line = 1 To 3
            start = Array.IndexOf(bytes, CByte(10), start) + 1
        Next
        Return bytes.Skip(start).Count(Function(b) b < 128)
    End Function

    Private Function NewestPdf(ByVal Since As DateTime) As String
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim pdf As FileInfo = Nothing
        For i = 1 To 60
            If Directory.Exists(folder) Then
                pdf = New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= Since).OrderBy(Function(f) f.LastWriteTime).LastOrDefault()
            End If
            If pdf IsNot Nothing AndAlso pdf.Length > 0 AndAlso DateTime.Now - pdf.LastWriteTime > TimeSpan.FromSeconds(1) Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(pdf)
        Return pdf.FullName
    End Function

    Private Function Tool(ByVal Name As String, ByVal Arguments As String) As String
        Dim info As New ProcessStartInfo(Name, Arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            Dim found As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return found
        End Using
    End Function

End Module
