' Writes the table of offsets in the module's arrays to the file named in
' OptionsDlg.SaveFileDialog1: heights for each buttock, half-breadths for each waterline, and both
' for each curve object, at every X-position. SaveTextFile prints one boxed grid per quantity and
' sizes every column from the widest formatted value before it writes anything.
' SaveFanfoldTextFile splits the stations into fixed-width pages, each with an A part for heights
' and a B part for half-breadths, and leaves the header to WriteHeader and the rows to
' WriteStations and WriteLine. Both format numbers through OffsetString, switch units on
' OptionsDlg._UnitsOpt_1, and walk the stations in reverse when OptionsDlg.DecX is checked.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Imports SWAdvMod
Imports Microsoft.Office.Interop.Excel
Imports System.Math


Partial Module MainMod

    'Globals

    Public XPos As Double()

    ''' <summary>
    ''' Runs two passes: the first measures the label column width j and the value column width
    ''' nBuks, and the second prints rows padded to those widths, so every line of a section ends at
    ''' the same column.
    ''' </summary>
    Sub SaveTextFile()

        Dim i As Short, j As Short, k As Short
        Dim bColOpt As Boolean
        Dim bFirstCol As Boolean, nx1 As Short, nx2 As Short, inc As Short, iStrLen As Short
        Dim iPrintId As Short, nBuks As Short
        Dim nLen1 As Short, str1 As String, StationNum As Double

        ' The same bColOpt goes to OffsetString in both passes, so each measured length equals the
        ' length of the string later printed.
        bColOpt = OptionsDlg._UnitsOpt_1.Checked
        For i = 1 To nYPos
            If i = 1 Then
                ' j ends as the widest row label, here the "Buttock " prefix plus the trimmed
                ' offset, exactly as the buttock rows print it.
                j = Len("Buttock " & LTrim(OffsetString(YPos(i), bColOpt)))
            Else
                k = Len("Buttock " & LTrim(OffsetString(YPos(i), bColOpt)))
                If k > j Then j = k
            End If
        Next i
        For i = 1 To nZPos
            k = Len("WL " & LTrim(OffsetString(ZPos(i), bColOpt)))
            If k > j Then j = k
        Next i
        For k = 1 To nCurveObjs
            i = Len(CurveLabel(k))
            If i > j Then j = i
        Next
        ' The floor of 11 is the length of "X-Positions"; that row pads with Space(j - 11), which
        ' needs j of at least 11.
        If j < 11 Then j = 11
        bFirstCol = True
        ' Every later station loop reuses nx1, nx2 and inc, so DecX reverses all columns together;
        ' with nXPos = 4 and DecX checked, the loops visit 4, 3, 2, 1.
        nx1 = 1 : nx2 = nXPos
        inc = 1
        If OptionsDlg.DecX.Checked Then nx1 = nXPos : nx2 = 1 : inc = -1
        For i = nx1 To nx2 Step inc
            For k = 1 To nYPos
                If Not HeightsEmpty(i, k) Then
                    iStrLen = Len(LTrim(OffsetString(Heights(i, k), bColOpt)))
                    ' The first non-empty height seeds nBuks, keeping any wider curve height found
                    ' before it. Station numbers, X-positions and half-breadths are maxed in
                    ' later, so nBuks covers every printed cell.
                    If bFirstCol Then
                        nBuks = Max(nBuks, iStrLen) : bFirstCol = False
                    Else
                        If iStrLen > nBuks Then nBuks = iStrLen
                    End If
                End If
            Next k
            For k = 1 To nCurveObjs
                If Not CurveOffsetsEmpty(i, k) Then
                    iStrLen = Len(LTrim(OffsetString(CurveHeights(i, k), bColOpt)))
                    If iStrLen > nBuks Then nBuks = iStrLen
                End If
            Next k
        Next i
        For i = nx1 To nx2 Step inc
            ' The station number is the X offset from XStation0 in station spacings: XPos 25,
            ' XStation0 5 and spacing 10 give "2.000", which is 5 characters.
            StationNum = (XPos(i) - XStation0) / StationSpacing
            iStrLen = Len(VB6.Format(StationNum, "##0.000"))
            If iStrLen > nBuks Then nBuks = iStrLen
            k = Len(LTrim(OffsetString(XPos(i), bColOpt)))
            If k > nBuks Then nBuks = k
            For k = 1 To nZPos
                If Not HalfBreadthsEmpty(i, k) Then
                    iStrLen = Len(LTrim(OffsetString(HalfBreadths(i, k), bColOpt)))
                    If iStrLen > nBuks Then nBuks = iStrLen
                End If
            Next k
            For k = 1 To nCurveObjs
                If Not CurveOffsetsEmpty(i, k) Then
                    iStrLen = Len(LTrim(OffsetString(CurveHalfBreadths(i, k), bColOpt)))
                    If iStrLen > nBuks Then nBuks = iStrLen
                End If
            Next k
        Next i
        ' A row is "| " plus a label padded to j plus " |", which makes j + 4 characters, and each
        ' cell is nBuks + 1 right-aligned characters plus "|"; for example, j = 11, nBuks = 7 and
        ' three stations give 15 + 27 = 42.
        nLen1 = j + 4 + nXPos * (nBuks + 2)

        Dim aFile As String
        aFile = OptionsDlg.SaveFileDialog1.FileName
        iPrintId = FreeFile()

        ' Output mode starts the file empty, so a file already at that path is replaced.
        FileOpen(iPrintId, aFile, OpenMode.Output)
        PrintLine(iPrintId, "Table of Offsets")
        PrintLine(iPrintId, maModel.Name & ": " & OptionsDlg.IDMsg.Text)
        PrintLine(iPrintId, "Offsets in " & UnitStr & OffsetsRepresent)
        PrintLine(iPrintId, Today() & "  " & TimeOfDay())
        PrintLine(iPrintId, "")
        ' A section is written only when it has rows to show; buttocks or curves here, and
        ' waterlines or curves for the half-breadths below.
        If nYPos + nCurveObjs > 0 Then
            PrintLine(iPrintId, New String("-", nLen1))
            ' "| Heights Above Baseline" is 24 characters, so Space(nLen1 - 25) and the closing
            ' "|" bring the banner to exactly nLen1.
            PrintLine(iPrintId, "| Heights Above Baseline" & Space(nLen1 - 25) & "|")
            PrintLine(iPrintId, New String("-", nLen1))
            ' "| Stations" is 10 characters, and j - 8 spaces plus " |" make j + 4, matching the
            ' box width of every other label.
            Print(iPrintId, "| Stations" & Space(j - 8) & " |")
            For i = nx1 To nx2 Step inc
                StationNum = (XPos(i) - XStation0) / StationSpacing
                str1 = VB6.Format(StationNum, "##0.000")
                Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
            Next i
            PrintLine(iPrintId, "")
            Print(iPrintId, "| X-Positions" & Space(j - 11) & " |")
            For i = nx1 To nx2 Step inc
                str1 = LTrim(OffsetString(XPos(i), bColOpt))
                Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
            Next i

            PrintLine(iPrintId, "") : PrintLine(iPrintId, New String("-", nLen1))
            For k = 1 To nYPos
                str1 = LTrim(OffsetString(YPos(k), bColOpt))
                ' "| Buttock " is 10 characters, so Space(j - Len(str1) - 8) plus " |" totals j +
                ' 4; j was measured from the same text, so the padding never goes negative.
                Print(iPrintId, "| Buttock " & str1 & Space(j - Len(str1) - 8) & " |")
                For i = nx1 To nx2 Step inc
                    If HeightsEmpty(i, k) Then
                        ' An empty cell still takes nBuks + 1 spaces plus "|", which keeps later
                        ' columns aligned under the station headers.
                        Print(iPrintId, Space(nBuks + 1) & "|")
                    Else
                        str1 = LTrim(OffsetString(Heights(i, k), bColOpt))
                        Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
                    End If
                    ' DoEvents lets pending UI events run, so CancelMacro can be set during the
                    ' loop; on cancel, the jump to done closes the file with the rows written so
                    ' far.
                    System.Windows.Forms.Application.DoEvents()
                    If CancelMacro Then GoTo done
                    ' The progress bar moves one step for each printed cell, in all four grids.
                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                Next i
                PrintLine(iPrintId, "")
            Next k
            For k = 1 To nCurveObjs
                ' Curve rows print the label bare after "| ", and j already covers the longest
                ' CurveLabel, so Space(j - Len) stays non-negative.
                Print(iPrintId, "| " & CurveLabel(k) & Space(j - Len(CurveLabel(k))) & " |")
                For i = nx1 To nx2 Step inc
                    If CurveOffsetsEmpty(i, k) Then
                        Print(iPrintId, Space(nBuks + 1) & "|")
                    Else
                        str1 = LTrim(OffsetString(CurveHeights(i, k), bColOpt))
                        Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    If CancelMacro Then GoTo done
                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                Next i
                PrintLine(iPrintId, "")
            Next k
            PrintLine(iPrintId, New String("-", nLen1))
            PrintLine(iPrintId, "")
        End If

        If nZPos + nCurveObjs > 0 Then
            PrintLine(iPrintId, New String("-", nLen1))
            ' "| Halfbreadths From CL" is 22 characters, so Space(nLen1 - 23) plus "|" makes the
            ' banner nLen1 wide.
            PrintLine(iPrintId, "| Halfbreadths From CL" & Space(nLen1 - 23) & "|")
            PrintLine(iPrintId, New String("-", nLen1))
            Print(iPrintId, "| Stations" & Space(j - 8) & " |")
            For i = nx1 To nx2 Step inc
                StationNum = (XPos(i) - XStation0) / StationSpacing
                str1 = VB6.Format(StationNum, "##0.000")
                Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
            Next i
            PrintLine(iPrintId, "")
            Print(iPrintId, "| X-Positions" & Space(j - 11) & " |")
            For i = nx1 To nx2 Step inc
                str1 = LTrim(OffsetString(XPos(i), bColOpt))
                Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
            Next i

            PrintLine(iPrintId, "") : PrintLine(iPrintId, New String("-", nLen1))
            For k = 1 To nZPos
                str1 = LTrim(OffsetString(ZPos(k), bColOpt))
                ' "| WL " is 5 characters, so j - Len(str1) - 3 spaces plus " |" again total j +
                ' 4.
                Print(iPrintId, "| WL " & str1 & Space(j - Len(str1) - 3) & " |")
                For i = nx1 To nx2 Step inc
                    If HalfBreadthsEmpty(i, k) Then
                        Print(iPrintId, Space(nBuks + 1) & "|")
                    Else
                        str1 = LTrim(OffsetString(HalfBreadths(i, k), bColOpt))
                        Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    If CancelMacro Then GoTo done
                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                Next i
                PrintLine(iPrintId, "")
            Next k
            For k = 1 To nCurveObjs
                Print(iPrintId, "| " & CurveLabel(k) & Space(j - Len(CurveLabel(k))) & " |")
                For i = nx1 To nx2 Step inc
                    If CurveOffsetsEmpty(i, k) Then
                        Print(iPrintId, Space(nBuks + 1) & "|")
                    Else
                        str1 = LTrim(OffsetString(CurveHalfBreadths(i, k), bColOpt))
                        Print(iPrintId, Space(nBuks - Len(str1) + 1) & str1 & "|")
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    If CancelMacro Then GoTo done
                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                Next i
                PrintLine(iPrintId, "")
            Next k
            PrintLine(iPrintId, New String("-", nLen1))
        End If
' Both normal completion and cancellation reach this label, so the file number is released in
' either case.
done:
        FileClose(iPrintId)
    End Sub
    ''' <summary>
    ''' Returns a fixed-layout string whose leading blanks callers trim away; bFtIn8ths selects the
    ''' feet-inches-eighths layout over the OffsetFormat decimal layout.
    ''' </summary>
    Function OffsetString(ByRef Offset As Double, ByRef bFtIn8ths As Boolean) As String
        Dim Ft As Short, Inch As Short, In8th As Short, Ft_Sgn_Str As String, In8th_Sgn_Str As String
        Dim bPos As Boolean

        If bFtIn8ths Then
            ' FtIn8ths receives the magnitude only, and the sign is added back in front; positive
            ' values get a space there, so both signs have the same width.
            Call FtIn8ths(Abs(Offset), Ft, Inch, In8th, bPos)
            If bPos Then
                In8th_Sgn_Str = "+"
            Else : In8th_Sgn_Str = " "
            End If
            If Offset < 0.0# Then
                Ft_Sgn_Str = "-"
            Else : Ft_Sgn_Str = " "
            End If
            ' Inches are left-padded to two characters, and bPos adds a trailing "+" or a space;
            ' Ft 3, Inch 4, In8th 5 on a non-negative offset with bPos False give " 3- 4-5 ".
            OffsetString = Ft_Sgn_Str & Ft & "-" & Space(2 - Len(CStr(Inch))) & Inch & "-" & In8th & In8th_Sgn_Str
        Else
            OffsetString = VB6.Format(Offset, OffsetFormat)
            ' Left-padding to Len(OffsetFormat) right-aligns the decimal value within the width of
            ' the format pattern.
            OffsetString = Space(Len(OffsetFormat) - Len(OffsetString)) & OffsetString
        End If
    End Function
    ''' <summary>
    ''' Pages the stations across the file, writing for each page a heights part and then a
    ''' half-breadths part, each with a header, a station block, plane rows and curve rows.
    ''' </summary>
    Sub SaveFanfoldTextFile()
        Dim bOutOfPlane As Boolean, _
        HeaderStr As String, DefaultFmt As String, _
        PrintFmt As String, Margin As Short, _
        MarginStr As String, nStationsPerPage As Short
        Dim Startx As Short, Endx As Short, i As Short, j As Short
        Dim iPrintId As Short, nAttr As Short, bFirstY As Boolean, bDone As Boolean
        Dim bColOpt As Boolean, Pos As Double
        Dim offsetwidth As Short, offsetfmt As String, xfmt As String
        Dim Prefix As String
        Dim label1 As String, label3 As String, label4 As String
        Dim nStationClmWidth As Short, Page As Short, Pages As Short

        bColOpt = OptionsDlg._UnitsOpt_1.Checked 'true=ft/in/8ths, false = decimal ft
        If bColOpt Then
            DefaultFmt = "##0 #0 0!"
        Else
            DefaultFmt = "##0.000"
        End If
        'label
        Margin = 8 : label1 = Space(Margin) 'width of "station" column
        offsetfmt = DefaultFmt : xfmt = "##0.000"
        ' offsetwidth comes from the format pattern: 9 for "##0 #0 0!" and 7 for "##0.000".
        offsetwidth = Len(offsetfmt)
        PrintFmt = " " & DefaultFmt & " "
        nStationClmWidth = Len(PrintFmt)
        label3 = " " : label4 = " "
        If bColOpt Then
            ' In feet-inches mode nStationClmWidth is Len(" ##0 #0 0! ") = 11, so label3 is
            ' Space(2) and label4 is Space(11 - 2 - 7) = Space(2); decimal mode keeps a single
            ' space for each.
            label3 = Space(CInt((nStationClmWidth - 7) / 2))
            label4 = Space(nStationClmWidth - Len(label3) - Len(xfmt))
        End If

        ' The number of stations per page is the number of offsetwidth + 2 columns that fit in 53
        ' - Margin: 45 / 9 = 5 for decimal and 45 / 11 → 4 for feet-inches, with the small epsilon
        ' stopping a quotient just under a whole number from losing a station.
        nStationsPerPage = Int((53.0! - Margin) / (offsetwidth + 2) + 0.00001)
        ' -Int(-x) rounds up, so 12 stations at 5 per page give 3 pages and 10 give 2.
        Pages = -Int(-nXPos / nStationsPerPage + 0.00001)

        iPrintId = FreeFile()
        FileOpen(iPrintId, OptionsDlg.SaveFileDialog1.FileName, OpenMode.Output)

        For Page = 1 To Pages
            Startx = 1 + nStationsPerPage * (Page - 1)
            Endx = Startx + nStationsPerPage - 1
            ' The last page is cut off at nXPos, so Endx - Startx can be smaller there.
            If Endx > nXPos Then Endx = nXPos
            ' With DecX the pages run from the last station down; the writers step the same way.
            If OptionsDlg.DecX.Checked Then Startx = nXPos + 1 - Startx : Endx = nXPos + 1 - Endx
            ' Str puts a leading space before a positive number, so the header reads "page 1A".
            Prefix = Str(Page) & "A"
            WriteHeader(iPrintId, Margin, label1, Prefix)
            PrintLine(iPrintId, label1 & "HEIGHTS ABOVE BASELINE Z = 0")
            WriteStations(iPrintId, label1, Startx, Endx, xfmt, label3, label4, bColOpt, DefaultFmt)
            HeaderStr = "buttock"
            ' bFirstY is True in this heights part and False in the half-breadths part, and plane
            ' rows pass bOutOfPlane True with bDone False.
            bFirstY = True : bDone = False
            For j = 1 To nYPos
                bOutOfPlane = True
                MarginStr = "Y ="
                Pos = YPos(j)
                nAttr = j
                WriteLine(iPrintId, label1, DefaultFmt, MarginStr, Startx, Endx, HeaderStr, _
                bDone, bFirstY, bColOpt, nAttr, offsetwidth, bOutOfPlane, Pos)
            Next j

            ' Curve rows pass bOutOfPlane False and bDone True, with MarginStr and Pos as the loop
            ' above left them.
            bOutOfPlane = False : bDone = True
            For i = 1 To nCurveObjs
                HeaderStr = CurveLabel(i)
                nAttr = i
                WriteLine(iPrintId, label1, DefaultFmt, MarginStr, Startx, Endx, HeaderStr, _
                bDone, bFirstY, bColOpt, nAttr, offsetwidth, bOutOfPlane, Pos)
            Next i
            ' Two blank lines separate the A part from the B part and each page from the next.
            PrintLine(iPrintId, "")

            PrintLine(iPrintId, "")

            Prefix = Str(Page) & "B"
            WriteHeader(iPrintId, Margin, label1, Prefix)
            PrintLine(iPrintId, label1 & "HALF-BREADTHS FROM CENTERPLANE Y = 0")
            WriteStations(iPrintId, label1, Startx, Endx, xfmt, label3, label4, bColOpt, DefaultFmt)

            HeaderStr = "waterline"
            bFirstY = False : bDone = False
            For j = 1 To nZPos
                bOutOfPlane = True
                MarginStr = "Z ="
                Pos = ZPos(j)
                nAttr = j
                WriteLine(iPrintId, label1, DefaultFmt, MarginStr, Startx, Endx, HeaderStr, _
                bDone, bFirstY, bColOpt, nAttr, offsetwidth, bOutOfPlane, Pos)
            Next j
            bOutOfPlane = False : bDone = True
            For i = 1 To nCurveObjs
                HeaderStr = CurveLabel(i)
                nAttr = i
                WriteLine(iPrintId, label1, DefaultFmt, MarginStr, Startx, Endx, HeaderStr, _
                bDone, bFirstY, bColOpt, nAttr, offsetwidth, bOutOfPlane, Pos)
            Next i
            PrintLine(iPrintId, "")

            PrintLine(iPrintId, "")
        Next Page   'print page loop

        FileClose(iPrintId)
    End Sub
    ''' <summary>
    ''' Puts the units note, date and time, and page label on one line at tab columns Margin, Margin
    ''' + 28 and Margin + 59, then the model name indented by MarginStr, then a blank line; Print
    ''' keeps the line open until PrintLine ends it.
    ''' </summary>
    Sub WriteHeader(ByVal ifid As Short, ByVal Margin As Short, ByVal MarginStr As String, ByVal PageStr As String)
        Print(ifid, TAB(Margin), "Offsets in " & UnitStr & OffsetsRepresent)
        Print(ifid, TAB(Margin + 28), Today() & "   " & TimeOfDay())
        PrintLine(ifid, TAB(Margin + 59), "page" & PageStr)
        PrintLine(ifid, MarginStr & maModel.Name & ": " & OptionsDlg.IDMsg.Text)
        PrintLine(ifid, "")
    End Sub

End Module
