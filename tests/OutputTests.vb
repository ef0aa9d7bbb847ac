' OK with each file output, from the program's start on the sample model, whose offsets are worked
' out by hand from its station lines: at X = 10 the section (0, 0), (3, 1), (4, 4) meets buttock
' Y = 1 at Z = 1/3 and waterline Z = 2 at Y = 3 + 1/3; the chine (5, 2, 2) - (15, 3.5, 1) passes
' X = 10 at Y = 2.75, Z = 1.5.
Public Class OutputTests

    ''' <summary>
    ''' Option steps come before the output choice and the OK click, so each setting is made while
    ''' the options dialog is still open; the save step then answers the save dialog that OK brings
    ''' up.
    ''' </summary>
    Private Shared Function Ok(ByVal Output As Integer, ByVal File As String, ByVal ParamArray Options() As String) As String
        Return Program(Sample(), Options.Concat({"_OutputOpt_" & Output & ".Checked=True", "click:OKButton", "save:" & File}).ToArray())
    End Function

    <Fact>
    Public Sub TextFile_HoldsTheWholeTable()
        Dim f = TempFile(".txt")
        ' Setting _OffsetsToOpt_1 turns the skin note to inside of skin, where the other tests
        ' read outside, and the IDMsg text follows the model name on the title line.
        Dim shown = Lines(Ok(1, f, "IDMsg.Text=Sample hull", "_OffsetsToOpt_1.Checked=True"))
        ' The save dialog starts in the repository's stubs folder with the model name plus
        ' Offsets.txt; the progress line is written once as the bar shows and once as it hides.
        Assert.Equal({"SAVE AS: " & Path.Combine(Repo(), "stubs") & " | SampleHull Offsets.txt", "PROGRESS: 0 of 52", "PROGRESS: 52 of 52", ""}, shown)
        Dim text = Lines(File.ReadAllText(f))
        Assert.Equal({"Table of Offsets", "SampleHull.hul: Sample hull", "Offsets in Decimal   Offsets are to inside of skin"}, text.Take(3))
        ' Station n sits at X = 10n here; worked at station 1, buttock Y = 1 meets the section at
        ' Z = 1/3, printed 0.333, and the chine passes at Z = 1.5.
        Assert.Equal({
            "| Stations      |  0.000|  1.000|  2.000|  3.000|",
            "| X-Positions   |  0.000| 10.000| 20.000| 30.000|",
            "-------------------------------------------------",
            "| Buttock 1.000 |  3.000|  0.333|  0.250|  0.833|",
            "| Buttock 2.000 |  4.000|  0.667|  0.500|  1.167|",
            "| Chine         |  2.750|  1.500|  1.000|  1.250|"}, text.Skip(8).Take(6))
        ' Halfbreadths follow the heights block; at X = 10 waterline Z = 2 gives Y = 3 + 1/3,
        ' printed 3.333, and a line with no value at a station leaves that cell blank.
        Assert.Equal({
            "| Halfbreadths From CL                          |",
            "-------------------------------------------------",
            "| Stations      |  0.000|  1.000|  2.000|  3.000|",
            "| X-Positions   |  0.000| 10.000| 20.000| 30.000|",
            "-------------------------------------------------",
            "| WL 1.000      |       |  3.000|  4.000|  1.500|",
            "| WL 2.000      |  0.000|  3.333|  4.333|  3.200|",
            "| WL 3.000      |  1.000|  3.667|  4.667|  3.600|",
            "| Chine         |  1.250|  2.750|  3.750|  3.500|",
            "-------------------------------------------------"}, text.Skip(17).Take(10))
    End Sub

    <Fact>
    Public Sub TiledFile_FeetInchesInDecreasingOrder()
        Dim f = TempFile(".txt")
        ' _UnitsOpt_1 switches to feet, inches and eighths, and DecX lists the stations from the
        ' highest down, so station 3 comes first.
        Ok(2, f, "_UnitsOpt_1.Checked=True", "DecX.Checked=True")
        Dim text = Lines(File.ReadAllText(f))
        Assert.Equal("       Offsets in Ft-In-8ths   Offsets are to outside of skin", text(0))
        Assert.EndsWith("page 1A", text(1))
        ' Worked: buttock 1 at station 1 is 1/3 ft, that is 4 inches, shown as 0 4 0; at station
        ' 3, 0.833 ft is 10 inches.
        Assert.Equal({
            "        station nos.    |    3.000      2.000      1.000      0.000  ",
            "                 X =    |  30  0 0    20  0 0    10  0 0     0  0 0  ",
            "        -----------------------------------------------------------------",
            "                        |",
            "        buttock         |   0 10 0     0  3 0     0  4 0     3  0 0  ",
            "        Y =  1  0 0     |"}, text.Skip(5).Take(6))
        Assert.Contains("        Chine           |   1  3 0     1  0 0     1  6 0     2  9 0  ", text)
        Assert.Contains("        waterline       |   1  6 0     4  0 0     3  0 0             ", text)
        ' Worked: 3.600 ft is 3 ft 7.2 in, and 0.2 in is 1.6 eighths, shown as 1+; the 3.2 ft of
        ' waterline 2 at station 3 is 3.2 eighths and shows as plain 3.
        Assert.Contains("        waterline       |   3  7 1+    4  8 0     3  8 0     1  0 0  ", text)
    End Sub

    ''' <summary>The datums, station 0 and the title move every value that depends on them.</summary>
    <Fact>
    Public Sub CommaFile_DatumsAndStationZero()
        Dim f = TempFile(".txt")
        ' Worked: with station 0 at X = 5 and spacing 20, X = 10 is station (10 - 5) / 20 = 0.25;
        ' heights drop by the 0.5 baseline, so buttock 0.333 becomes -0.167, and halfbreadths drop
        ' by 1, so 3.333 becomes 2.333.
        Ok(3, f, "YCL.Text=1", "ZBL.Text=0.5", "XPosSta0.Text=5", "StationSpacing.Text=20", "DecX.Checked=True")
        Assert.Equal({"Heights Above Baseline",
                      "Stations,1.250,0.750,0.250,-0.250",
                      "X-Positions,30.000,20.000,10.000,0.000",
                      "Buttock 0.000,0.333,-0.250,-0.167,2.500",
                      "Buttock 1.000,0.667,0.000,0.167,3.500",
                      "Chine,0.750,0.500,1.000,2.250",
                      "Halfbreadths From CL",
                      "Stations,1.250,0.750,0.250,-0.250",
                      "X-Positions,30.000,20.000,10.000,0.000",
                      "WL 0.500,0.500,3.000,2.000, ",
                      "WL 1.500,2.200,3.333,2.333,-1.000",
                      "WL 2.500,2.600,3.667,2.667,0.000",
                      "Chine,2.500,2.750,1.750,0.250", ""}, Lines(File.ReadAllText(f)).Skip(5))
    End Sub

    ''' <summary>Each line of a contour that is neither stations, buttocks nor waterlines is a curve row.</summary>
    <Fact>
    Public Sub ContourLines_AreCurveRows()
        Dim f = TempFile(".txt")
        Dim m = Model("model Snake.hul", "plane T 0,0,0 1,0,0", "plane D 0,0,0 0,1,1", "contour S Contours T 1 0 2 0 10",
                      "line S 0 0,0,0 0,1,1", "line S 1 10,0,0 10,1,1", "line S 2 20,0,0 20,1,1", "contour Snake Contours D 0 1 2 0 1", "line Snake 1 -5,1,1 25,2,1", "line Snake 2 -5,2,3 25,4,3",
                      "select S Snake")
        Program(m, "_OutputOpt_3.Checked=True", "click:OKButton", "save:" & f)
        ' Worked: Snake 2 runs from Y = 2 to 4 over 30 units, so at X = 0 it is 2 + 2 * 5/30 =
        ' 2.333 and at X = 10 it is halfway, 3.000; its Z stays at 3.
        Assert.Equal({"Snake 1,1.000,1.000,1.000", "Snake 2,3.000,3.000,3.000", "Halfbreadths From CL",
                      "Stations,0.000,1.000,2.000", "X-Positions,0.000,10.000,20.000",
                      "Snake 1,1.167,1.500,1.833", "Snake 2,2.333,3.000,3.667", ""}, Lines(File.ReadAllText(f)).Skip(8))
    End Sub

    ''' <summary>Cancel while the file is written stops the run and leaves the part written, closed.</summary>
    <Fact>
    Public Sub Cancel_StopsTheRunAndClosesTheFile()
        Dim f = TempFile(".txt")
        ' The cancel step waits until the bar reaches 1300 of its 1800 before clicking Cancel.
        Dim shown = Program(Wide(30, 15), "_OutputOpt_1.Checked=True", "click:OKButton", "save:" & f, "cancel:1300")
        Assert.DoesNotContain("PROGRESS: 1800 of 1800", shown)
        Dim text = File.ReadAllText(f)
        ' Heights precede halfbreadths in the text file, so a cut part-way keeps a buttock row and
        ' lacks the last waterline.
        Assert.Contains("| Buttock 0.250 ", text)
        Assert.DoesNotContain("| WL 3.750 ", text)
    End Sub

    <Fact>
    Public Sub Excel_ShowsTheSheet()
        Dim shown = Lines(Program(Sample(), "DecX.Checked=True", "click:OKButton"))
        Assert.Equal({"Table of Offsets", "SampleHull.hul: ", "Offsets in Decimal   Offsets are to outside of skin"}, shown.Skip(1).Take(3))
        ' Cells are tab-separated with numbers padded to seven characters; a section name fills
        ' the first column only on that section's first row.
        Assert.Equal({"Stations" & vbTab & vbTab & "3.000" & vbTab & "2.000" & vbTab & "1.000" & vbTab & "0.000",
                      "X-Positions" & vbTab & vbTab & " 30.000" & vbTab & " 20.000" & vbTab & " 10.000" & vbTab & "  0.000",
                      "Heights Above Baseline" & vbTab & "Buttock   1.000" & vbTab & "  0.833" & vbTab & "  0.250" & vbTab & "  0.333" & vbTab & "  3.000",
                      vbTab & "Buttock   2.000" & vbTab & "  1.167" & vbTab & "  0.500" & vbTab & "  0.667" & vbTab & "  4.000",
                      vbTab & "Chine" & vbTab & "  1.250" & vbTab & "  1.000" & vbTab & "  1.500" & vbTab & "  2.750",
                      "Half Breadths From CL" & vbTab & "WL   1.000" & vbTab & "  1.500" & vbTab & "  4.000" & vbTab & "  3.000",
                      vbTab & "WL   2.000" & vbTab & "  3.200" & vbTab & "  4.333" & vbTab & "  3.333" & vbTab & "  0.000"}, shown.Skip(5).Take(7))
    End Sub

    ''' <summary>Past 24 stations the sheet runs into the two-letter columns.</summary>
    <Fact>
    Public Sub Excel_TwoLetterColumns()
        ' The Stations row holds its label, an empty cell and one field for each of the 30
        ' stations, so station k is field k + 2.
        Dim stations = Lines(Program(Wide(30, 1), "click:OKButton")).First(Function(l) l.StartsWith("Stations")).Split(vbTab(0))
        Assert.Equal(32, stations.Length)
        ' Stations 0 to 23 fill columns C to Z, so station 24 is the first in column AA.
        Assert.Equal({"24.000", "25.000", "29.000"}, {stations(26), stations(27), stations(31)})
    End Sub

    ''' <summary>The DXF drawing's TEXT entities, row by row from the top, each row left to right.</summary>
    Private Shared Function DxfRows(ByVal File As String) As String()
        ' A DXF file is pairs of lines, a group code and then its value, so the scan steps by two.
        Dim codes = Lines(IO.File.ReadAllText(File))
        Dim texts As New List(Of Tuple(Of Double, Double, String))
        For i = 0 To codes.Length - 2 Step 2
            If codes(i) = "0" And codes(i + 1) = "TEXT" Then
                Dim entity As New Dictionary(Of String, String)
                ' An entity's pairs run until the next group code 0; a code given twice keeps its
                ' last value.
                For k = i + 2 To codes.Length - 2 Step 2
                    If codes(k) = "0" Then Exit For
                    entity(codes(k)) = codes(k + 1)
                Next
                ' Codes 11 and 21 are the text's second alignment point and code 1 its string; Y
                ' is negated so that sorting upward puts the top row first.
                texts.Add(Tuple.Create(-Val(entity("21")), Val(entity("11")), entity("1").Trim()))
            End If
        Next
        ' The trailing empty line that Lines yields is why the last four pairs are taken from five
        ' from the end.
        Assert.Equal({"0", "ENDSEC", "0", "EOF"}, codes.Skip(codes.Length - 5).Take(4))
        ' Rounding Y to three places groups texts on one baseline into a row, joined by bars in
        ' order of X.
        Return texts.GroupBy(Function(t) Math.Round(t.Item1, 3)).OrderBy(Function(g) g.Key).
            Select(Function(g) String.Join("|", g.OrderBy(Function(t) t.Item2).Select(Function(t) t.Item3))).ToArray()
    End Function

    <Fact>
    Public Sub Dxf_DrawsTheTable()
        Dim f = TempFile(".dxf")
        ' Without DecX the stations run upward, and lengths print as feet-inches-eighths with
        ' dashes.
        Ok(4, f, "_UnitsOpt_1.Checked=True")
        Dim rows = DxfRows(f)
        Assert.Equal({"Table of Offsets", "SampleHull.hul:", "Offsets in Ft-In-8ths   Offsets are to outside of skin"}, rows.Take(3))
        Assert.Equal({"Heights Above Baseline",
                      "Stations|0.000|1.000|2.000|3.000",
                      "X-Positions|0- 0-0|10- 0-0|20- 0-0|30- 0-0",
                      "Buttock 1- 0-0|3- 0-0|0- 4-0|0- 3-0|0-10-0",
                      "Buttock 2- 0-0|4- 0-0|0- 8-0|0- 6-0|1- 2-0",
                      "Chine|2- 9-0|1- 6-0|1- 0-0|1- 3-0",
                      "Halfbreadths From CL",
                      "Stations|0.000|1.000|2.000|3.000",
                      "X-Positions|0- 0-0|10- 0-0|20- 0-0|30- 0-0",
                      "WL 1- 0-0|3- 0-0|4- 0-0|1- 6-0",
                      "WL 2- 0-0|0- 0-0|3- 4-0|4- 4-0|3- 2-3",
                      "WL 3- 0-0|1- 0-0|3- 8-0|4- 8-0|3- 7-1+",
                      "Chine|1- 3-0|2- 9-0|3- 9-0|3- 6-0"}, rows.Skip(4))
    End Sub

    ''' <summary>Printed on the PDF printer, in landscape as set in Page Setup.</summary>
    <Fact>
    Public Sub Print_PrintsTheTable()
        Dim since = DateTime.Now.AddSeconds(-1)
        ' The PageSetup click opens the page setup dialog that the pagesetup step answers with
        ' landscape before OK starts the print.
        Program(Sample(), "_OutputOpt_5.Checked=True", "click:PageSetup", "pagesetup", "click:OKButton", "print")
        Dim text = Printed(since)
        Assert.Contains("Table of Offsets", text)
        Assert.Contains("Stations 0.000 1.000 2.000 3.000", text)
        Assert.Contains("Buttock 1.000 3.000 0.333 0.250 0.833", text)
        Assert.Contains("WL 1.000 3.000 4.000 1.500", text)
        Assert.Contains("Chine 1.250 2.750 3.750 3.500", text)
        ' The page is wider than tall, as landscape sets it.
        Assert.Contains("841 x 594 pts", PdfInfo(since))
    End Sub

    ''' <summary>
    ''' A table wider than a page goes on over numbered pages, and one taller than a page splits
    ''' into a heights table and a half-breadths table.
    ''' </summary>
    <Fact>
    Public Sub Print_WideAndTallTableGoesOverPages()
        Dim since = DateTime.Now.AddSeconds(-1)
        Program(Wide(30, 15), "_OutputOpt_5.Checked=True", "click:OKButton", "print")
        Dim first = Printed(since, 1, 1)
        Assert.Contains("Page 1", first)
        ' The first page holds only heights, since a table taller than a page puts its
        ' half-breadths on later pages.
        Assert.Contains("Buttock 3.750", first)
        Assert.DoesNotContain("WL", first)
        ' The last page number is the count of form feeds in the whole printed text.
        Dim last As Integer = Printed(since).Split(vbFormFeed(0)).Length - 1
        Dim final = Printed(since, last, last)
        Assert.Contains("Page " & last, final)
        Assert.Contains("29.000", final)
        Assert.Contains("WL 3.750", final)
        Assert.DoesNotContain("Buttock", final)
    End Sub

    ''' <summary>A curve label wider than the page leaves room for a station a page.</summary>
    <Fact>
    Public Sub Print_LongCurveLabelStillPrintsEveryStation()
        Dim since = DateTime.Now.AddSeconds(-1)
        ' Replacing the name in every line, the select line included, loads the same hull with a
        ' long chine label.
        Dim m = Model(File.ReadAllLines(Sample()).Select(Function(l) l.Replace("Chine", "ChineFromTheStemToTheTransomAlongTheLowerEdgeOfTheTopsidePlating")).ToArray())
        Dim shown = Program(m, "_OutputOpt_5.Checked=True", "click:OKButton", "print")
        Assert.DoesNotContain("MESSAGE", shown)
        Dim text = Printed(since)
        ' With four stations a page apiece, page 4 must exist, and it carries 0.833, buttock 1 at
        ' station 3.
        Assert.Contains("Page 4", text)
        Assert.Contains("0.833", text)
    End Sub

End Class
