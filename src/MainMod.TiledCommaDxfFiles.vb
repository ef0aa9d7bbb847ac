' Exports the offsets table held in the module's shared arrays (XPos, Heights, HalfBreadths, the
' curve arrays and their Empty flags) as fixed-width rows, as comma-delimited text or as an ASCII
' DXF drawing. WriteStations and WriteLine print the header and body rows of a column-aligned
' table to a file the caller has already opened. SaveCommaDelimitedTextFile and SaveDxfFile each
' open the file named in OptionsDlg.SaveFileDialog1 and write the whole table. While writing
' offset cells, each loop yields with DoEvents, reads CancelMacro and advances
' ProgressDlg.ProgressBar1 by one per cell, so the bar's Maximum must cover every such cell of a
' run. The heights block is written when there are buttocks or curves, and the half-breadths block
' when there are waterlines or curves.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module MainMod

    ''' <summary>
    ''' Prints the two header rows for columns ix1 to ix2, then a rule of dashes. Station numbers
    ''' are (XPos(i) - XStation0) / StationSpacing: XPos 25, XStation0 5 and StationSpacing 10 give
    ''' station 2, shown as "2.000" under "##0.000". Each cell is right-aligned to the width of its
    ''' format string, so PadBefore, PadAfter and the format widths decide whether these columns
    ''' line up with WriteLine's body rows.
    ''' </summary>
    Sub WriteStations(ByVal ifid As Short, ByVal MarginStr As String, ByVal ix1 As Short, ByVal ix2 As Short, ByVal StaFmt As String, ByVal PadBefore As String, ByVal PadAfter As String, ByVal bFtIn8ths As Boolean, ByVal Fmt As String)

        Dim bPos As Boolean
        Dim eighths As Short
        Dim feet As Short
        Dim inches As Short
        Dim s As String
        Dim sPos As String
        Dim sNeg As String
        Dim i As Short
        Dim val As String

        Print(ifid, MarginStr + "station nos.    |")
        ' The step is fixed once when the loop starts, so a reversed range such as ix1 = 10, ix2 =
        ' 1 prints columns 10 down to 1.
        For i = ix1 To ix2 Step IIf(ix2 < ix1, -1, 1)
            val = VB6.Format((XPos(i) - XStation0) / StationSpacing, StaFmt)
            ' Left-pads to Len(StaFmt): "2.500" under "##0.000" gets two spaces to fill seven
            ' characters.
            val = Space(Len(StaFmt) - Len(val)) + val
            Print(ifid, PadBefore + val + PadAfter)
        Next i
        PrintLine(ifid)
        Print(ifid, MarginStr + "         X =    |")
        For i = ix1 To ix2 Step IIf(ix2 < ix1, -1, 1)

            ' A feet-inches cell is a space, sign and feet padded to 3, a space, inches padded to
            ' 2, a space, the eighths, the + flag and a space: eleven characters while feet and
            ' eighths stay within those widths.
            If bFtIn8ths Then

                ' Only the magnitude is passed, so the sign is added separately through sNeg ahead
                ' of feet.
                FtIn8ths(System.Math.Abs(XPos(i)), feet, inches, eighths, bPos)

                If bPos Then
                    sPos = "+"
                Else
                    sPos = " "
                End If
                If XPos(i) < 0.0# Then
                    sNeg = "-"
                Else
                    sNeg = " "
                End If

                ' For a negative XPos that FtIn8ths splits into 12 ft 6 in 3 eighths with bPos
                ' False, the cell reads " -12  6 3  ".
                s = sNeg & VB6.Format(feet, "##0")
                Print(ifid, " " & Space(3 - Len(s)) & s & " " & Space(2 - Len(CStr(inches))) & CStr(inches) & " " & CStr(eighths) & sPos & " ")
            Else
                ' A decimal cell is Len(Fmt) + 2 wide, the width WriteLine's blank cells take
                ' through nLenFmtStr.
                val = VB6.Format(XPos(i), Fmt)
                val = Space(Len(Fmt) - Len(val)) + val
                Print(ifid, " " + val + " ")
            End If
        Next i
        PrintLine(ifid)
        ' The rule is always 65 dashes after MarginStr, whatever the number of columns.
        PrintLine(ifid, MarginStr + New String("-", 65))

        Exit Sub


    End Sub

    ''' <summary>
    ''' Writes one line of the table in two rows. The first row holds the offsets at stations ix1 to
    ''' ix2. The second holds PosLabel followed by the value Pos, or a blank margin when bShowPos is
    ''' False. RowLabel and the PosLabel column must fit in 16 characters.
    ''' </summary>
    Sub WriteLine(ByVal ifid As Short, ByVal MarginStr As String, ByVal Fmt As String, ByVal PosLabel As String, ByVal ix1 As Short, ByVal ix2 As Short, ByVal RowLabel As String, ByVal bCurves As Boolean, ByVal bHeights As Boolean, ByVal bFtIn8ths As Boolean, ByVal i As Short, ByVal nLenFmtStr As Short, ByVal bShowPos As Boolean, ByVal Pos As Double)

        Dim j As Short
        Dim k As Short
        Dim bDefined As Boolean
        Dim r As Double
        Dim lSp As String
        Dim s As String
        Dim nLenLabel As Short
        Dim bPos As Boolean
        Dim eighths As Short
        Dim feet As Short
        Dim inches As Short
        Dim s1 As String
        Dim sPos As String
        Dim sNeg As String
        ' A spacer row carrying only the label column's bar comes before every table line.
        PrintLine(ifid, MarginStr + Space(16) + "|")
        ' lSp pads the position label plus a value of Len(Fmt) characters out to the 16-wide label
        ' column, then adds the bar. PosLabel "WL " and Fmt "##0.000" make 10 characters, so six
        ' spaces follow. At 16 or more no padding is added.
        nLenLabel = Len(PosLabel + Fmt)
        lSp = ""
        If nLenLabel < 16 Then
            lSp = Space(16 - nLenLabel)
        End If
        lSp &= "|"

        ' Pass 1 prints the offsets row and pass 2 the position row, so a line's position sits
        ' beneath its offsets.
        For k = 1 To 2

            Select Case k
                Case 1
                    Print(ifid, MarginStr & RowLabel & Space(16 - Len(RowLabel)) & "|")
                    ' j walks the station columns; i stays the fixed row index into the offset
                    ' arrays.
                    For j = ix1 To ix2 Step IIf(ix2 < ix1, -1, 1)
                        ' Curves use one CurveOffsetsEmpty flag for both heights and
                        ' half-breadths, while buttock heights and waterline half-breadths each
                        ' have their own flags.
                        If bCurves Then
                            bDefined = Not CurveOffsetsEmpty(j, i)
                        ElseIf bHeights Then
                            bDefined = Not HeightsEmpty(j, i)
                        Else
                            bDefined = Not HalfBreadthsEmpty(j, i)
                        End If

                        If bDefined Then

                            If bCurves Then
                                If bHeights Then
                                    r = CurveHeights(j, i)
                                Else
                                    r = CurveHalfBreadths(j, i)
                                End If
                            Else
                                If bHeights Then
                                    r = Heights(j, i)
                                Else
                                    r = HalfBreadths(j, i)
                                End If
                            End If

                            If bFtIn8ths Then

                                FtIn8ths(System.Math.Abs(r), feet, inches, eighths, bPos)

                                If bPos Then
                                    sPos = "+"
                                Else
                                    sPos = " "
                                End If
                                If r < 0.0# Then
                                    sNeg = "-"
                                Else
                                    sNeg = " "
                                End If

                                s1 = sNeg & VB6.Format(feet, "##0")
                                Print(ifid, " " & Space(3 - Len(s1)) & s1 & " " & Space(2 - Len(CStr(inches))) & CStr(inches) & " " & CStr(eighths) & sPos & " ")
                            Else
                                s = VB6.Format(r, Fmt)
                                s = Space(Len(Fmt) - Len(s)) + s
                                Print(ifid, " " + s + " ")
                            End If
                        Else
                            ' A blank cell is as wide as a filled one only if nLenFmtStr is
                            ' Len(Fmt) in decimal mode, or 9 in feet-inches mode where filled
                            ' cells are 11 wide.
                            Print(ifid, Space(nLenFmtStr + 2))
                        End If

                        ' Pending UI events run here before CancelMacro is read. On cancel ifid is
                        ' closed before returning, so a caller that goes on writing must test
                        ' CancelMacro first.
                        System.Windows.Forms.Application.DoEvents()
                        If CancelMacro Then
                            FileClose(ifid)
                            Exit Sub
                        End If
                        ' One step per cell. ProgressBar rejects a Value above its Maximum, so the
                        ' caller must size the bar for every cell it will write.
                        ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                    Next j

                    PrintLine(ifid)

                Case 2
                    If bShowPos Then

                        If bFtIn8ths Then
                            FtIn8ths(System.Math.Abs(Pos), feet, inches, eighths, bPos)
                            If bPos Then
                                sPos = "+"
                            Else
                                sPos = " "
                            End If
                            If Pos < 0.0# Then
                                sNeg = "-"
                            Else
                                sNeg = " "
                            End If
                            s1 = sNeg & VB6.Format(feet, "##0")
                            ' Same layout as an offset cell, but led by PosLabel and closed by
                            ' lSp.
                            PrintLine(ifid, MarginStr & PosLabel & Space(3 - Len(s1)) & s1 & " " & Space(2 - Len(CStr(inches))) & CStr(inches) & " " & CStr(eighths) & sPos + lSp)
                        Else
                            s = VB6.Format(Pos, Fmt)
                            s = Space(Len(Fmt) - Len(s)) + s
                            PrintLine(ifid, MarginStr + PosLabel + s + lSp)
                        End If
                    Else
                        ' Without a position the row is blank apart from the label column's bar,
                        ' keeping the two-row rhythm.
                        PrintLine(ifid, MarginStr + Space(16) + "|")
                    End If

                Case Else
                    Print(ifid, Space(16) & "|")

            End Select

        Next k

        Exit Sub


    End Sub

    ''' <summary>
    ''' Writes the table as comma-separated rows after four heading lines and a blank line. Each row
    ''' starts with its label and every column adds a comma and a value, so all rows of a section
    ''' have nXPos + 1 fields; an empty offset is written as ", " to keep that count. Offsets go
    ''' through OffsetString, in feet-inches when _UnitsOpt_1 is checked, with leading spaces
    ''' trimmed.
    ''' </summary>
    Sub SaveCommaDelimitedTextFile()
        Dim bFtIn8ths As Boolean
        Dim xs As Integer
        Dim xe As Integer
        Dim dx As Integer
        Dim i As Short
        Dim j As Short
        Dim val As String
        Dim id As Short
        Dim x As Double

        bFtIn8ths = OptionsDlg._UnitsOpt_1.Checked

        ' FreeFile gives an unused file number; OpenMode.Output replaces any existing file of that
        ' name.
        id = FreeFile()
        FileOpen(id, OptionsDlg.SaveFileDialog1.FileName, OpenMode.Output)

        PrintLine(id, "Table of Offsets")
        PrintLine(id, maModel.Name & ": " & OptionsDlg.IDMsg.Text)
        PrintLine(id, "Offsets in " & UnitStr & OffsetsRepresent)
        PrintLine(id, CStr(Today) & "  " & CStr(TimeOfDay))
        PrintLine(id)

        xs = 1
        xe = nXPos
        dx = 1

        ' DecX reverses the columns: with nXPos 5 the loops run 5, 4, 3, 2, 1.
        If OptionsDlg.DecX.Checked Then
            xs = nXPos
            xe = 1
            dx = -1
        End If


        ' Curves appear in both sections, so either section is written when curves exist even with
        ' no buttocks or waterlines.
        If (nYPos + nCurveObjs) > 0 Then


            'write heights above baseline
            PrintLine(id, "Heights Above Baseline")

            Print(id, "Stations")
            For i = xs To xe Step dx
                ' The same station number as in WriteStations, here always with three decimals.
                x = (XPos(i) - XStation0) / StationSpacing
                val = VB6.Format((x), "##0.000")
                Print(id, "," & val)
            Next i
            PrintLine(id)
            Print(id, "X-Positions")
            For i = xs To xe Step dx

                val = LTrim(OffsetString(XPos(i), bFtIn8ths))
                Print(id, "," & val)

            Next i
            PrintLine(id)
            For j = 1 To nYPos
                val = LTrim(OffsetString(YPos(j), bFtIn8ths))
                Print(id, "Buttock " & val)
                For i = xs To xe Step dx

                    ' Heights and its Empty flags are indexed station first, buttock second.
                    If HeightsEmpty(i, j) Then
                        Print(id, ", ")
                    Else

                        val = LTrim(OffsetString(Heights(i, j), bFtIn8ths))
                        Print(id, "," & val)
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    ' A cancel closes the file and returns, keeping the rows written so far and
                    ' leaving the current row unfinished.
                    If CancelMacro Then
                        FileClose(id)
                        Exit Sub
                    End If

                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1

                Next i
                PrintLine(id)

            Next j

            For j = 1 To nCurveObjs
                Print(id, CurveLabel(j))
                For i = xs To xe Step dx

                    If CurveOffsetsEmpty(i, j) Then
                        Print(id, ", ")
                    Else
                        val = LTrim(OffsetString(CurveHeights(i, j), bFtIn8ths))

                        Print(id, "," & val)
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    If CancelMacro Then
                        FileClose(id)
                        Exit Sub
                    End If

                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1

                Next i
                PrintLine(id)

            Next j


        End If

        ' This section mirrors the heights one, with a row per waterline from ZPos labelled "WL"
        ' and the half-breadth arrays.
        If (nZPos + nCurveObjs) > 0 Then

            'write half-breadths from CL
            PrintLine(id, "Halfbreadths From CL")

            Print(id, "Stations")
            For i = xs To xe Step dx
                x = (XPos(i) - XStation0) / StationSpacing
                val = VB6.Format((x), "##0.000")
                Print(id, "," & val)
            Next i
            PrintLine(id)
            Print(id, "X-Positions")
            For i = xs To xe Step dx

                val = LTrim(OffsetString(XPos(i), bFtIn8ths))
                Print(id, "," & val)

            Next i
            PrintLine(id)
            For j = 1 To nZPos
                val = LTrim(OffsetString(ZPos(j), bFtIn8ths))
                Print(id, "WL " & val)
                For i = xs To xe Step dx

                    If HalfBreadthsEmpty(i, j) Then
                        Print(id, ", ")
                    Else

                        val = LTrim(OffsetString(HalfBreadths(i, j), bFtIn8ths))
                        Print(id, "," & val)
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    If CancelMacro Then
                        FileClose(id)
                        Exit Sub
                    End If

                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1

                Next i
                PrintLine(id)

            Next j

            ' Curve rows repeat here with their half-breadths, under the same labels as in the
            ' heights section.
            For j = 1 To nCurveObjs
                Print(id, CurveLabel(j))
                For i = xs To xe Step dx

                    If CurveOffsetsEmpty(i, j) Then
                        Print(id, ", ")
                    Else
                        val = LTrim(OffsetString(CurveHalfBreadths(i, j), bFtIn8ths))

                        Print(id, "," & val)
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    If CancelMacro Then
                        FileClose(id)
                        Exit Sub
                    End If

                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1

                Next i
                PrintLine(id)

            Next j
        End If

        FileClose(id)

    End Sub

    ''' <summary>
    ''' Writes the table as an ASCII DXF drawing: the heading lines, then the heights block and the
    ''' half-breadths block, each a grid of LINE entities with a TEXT entity per filled cell.
    ''' </summary>
    Sub SaveDxfFile()
        Dim id As Short
        Dim Y As Double

        id = FreeFile()
        FileOpen(id, OptionsDlg.SaveFileDialog1.FileName, OpenMode.Output)
        ' The drawing is a single ENTITIES section. Y falls downward from the title at 0 through
        ' the heading lines, and the tables start at Y = -2.
        DxfWrite(id, 0, "SECTION", 2, "ENTITIES")
        DxfText(id, 0.0#, 0.0#, 0.3, "Table of Offsets", DXF_TEXT_LEFT)
        DxfText(id, 0.0#, -0.5, 0.2, maModel.Name & ": " & OptionsDlg.IDMsg.Text, DXF_TEXT_LEFT)
        DxfText(id, 0.0#, -0.9, 0.2, "Offsets in " & UnitStr & OffsetsRepresent, DXF_TEXT_LEFT)
        DxfText(id, 0.0#, -1.3, 0.2, CStr(Today) & "  " & CStr(TimeOfDay), DXF_TEXT_LEFT)
        ' Y goes ByRef to DxfBlock, which leaves it below the block just drawn, so the
        ' half-breadths block starts beneath the heights block.
        Y = -2.0#

        ' Like the other writers, a cancelled run leaves the rows written so far; the sections are
        ' still closed so that the drawing opens.
        If nYPos + nCurveObjs > 0 Then
            If Not DxfBlock(id, Y, True) Then GoTo done
        End If
        If nZPos + nCurveObjs > 0 Then
            ' Its result is not needed: cancelled or not, control reaches done next.
            DxfBlock(id, Y, False)
        End If
done:
        ' Ends the ENTITIES section and the file with the 0 / EOF pair.
        DxfWrite(id, 0, "ENDSEC", 0, "EOF")
        FileClose(id)
    End Sub

    ''' <summary>
    ''' Writes one block of the DXF table from its top Y down, and leaves Y below it: the title, the
    ''' Stations and X-Positions rows, a row per buttock (bHeights) or waterline, then a row per
    ''' curve. Returns False when the user cancelled.
    ''' </summary>
    Private Function DxfBlock(ByVal id As Short, ByRef Y As Double, ByVal bHeights As Boolean) As Boolean
        ' Drawing units: each row is 0.3 high, the label column 3 wide and each station column 1.5
        ' wide.
        Const RowH As Double = 0.3, TextH As Double = 0.15, LabelW As Double = 3.0#, CellW As Double = 1.5
        Dim i As Short, k As Short, Col As Short, nx1 As Short, nx2 As Short, inc As Short
        Dim nPos As Short, nRows As Short, bFtIn8ths As Boolean, bEmpty As Boolean
        Dim Offset As Double, RowY As Double, RowLabel As String

        bFtIn8ths = OptionsDlg._UnitsOpt_1.Checked
        nx1 = 1 : nx2 = nXPos : inc = 1
        If OptionsDlg.DecX.Checked Then nx1 = nXPos : nx2 = 1 : inc = -1
        nPos = If(bHeights, nYPos, nZPos)
        ' Two heading rows plus one row per buttock or waterline and per curve: 3 buttocks and 1
        ' curve give 6.
        nRows = nPos + nCurveObjs + 2

        DxfText(id, 0.0#, Y, 0.2, If(bHeights, "Heights Above Baseline", "Halfbreadths From CL"), DXF_TEXT_LEFT)
        Y = Y - RowH
        ' nRows + 1 horizontal lines bound the nRows rows, each running the full width LabelW +
        ' nXPos * CellW; with nXPos 4 that is 9.
        For k = 0 To nRows
            DxfWrite(id, 0, "LINE", 8, 0, 10, 0.0#, 20, Y - k * RowH, 11, LabelW + nXPos * CellW, 21, Y - k * RowH)
        Next k
        ' The left edge at x = 0, then nXPos + 1 column lines starting at the label column's right
        ' edge, x = 3.
        DxfWrite(id, 0, "LINE", 8, 0, 10, 0.0#, 20, Y, 11, 0.0#, 21, Y - nRows * RowH)
        For Col = 0 To nXPos
            DxfWrite(id, 0, "LINE", 8, 0, 10, LabelW + Col * CellW, 20, Y, 11, LabelW + Col * CellW, 21, Y - nRows * RowH)
        Next Col

        ' A baseline 0.7 of a row down leaves 0.09 below the 0.15-high text in its 0.3 row.
        DxfText(id, 0.1, Y - 0.7 * RowH, TextH, "Stations", DXF_TEXT_LEFT)
        DxfText(id, 0.1, Y - 1.7 * RowH, TextH, "X-Positions", DXF_TEXT_LEFT)
        ' Col counts drawn columns from 0 in either direction, so with DecX the last station lands
        ' in the leftmost column. Header text is centred at LabelW + (Col + 0.5) * CellW, which is
        ' 3.75 for the first column.
        Col = 0
        For i = nx1 To nx2 Step inc
            DxfText(id, LabelW + (Col + 0.5) * CellW, Y - 0.7 * RowH, TextH, VB6.Format((XPos(i) - XStation0) / StationSpacing, "##0.000"), DXF_TEXT_CENTER)
            DxfText(id, LabelW + (Col + 0.5) * CellW, Y - 1.7 * RowH, TextH, LTrim(OffsetString(XPos(i), bFtIn8ths)), DXF_TEXT_CENTER)
            Col = Col + 1
        Next i

        For k = 1 To nPos + nCurveObjs
            ' Row k sits below the two heading rows. With Y at -2.3, k = 1 gives a baseline of
            ' -3.11 inside the row from -2.9 to -3.2.
            RowY = Y - (k + 1.7) * RowH
            ' Indexes past nPos select curve k - nPos, so the curve rows follow the buttocks or
            ' waterlines.
            If k > nPos Then
                RowLabel = CurveLabel(k - nPos)
            ElseIf bHeights Then
                RowLabel = "Buttock " & LTrim(OffsetString(YPos(k), bFtIn8ths))
            Else
                RowLabel = "WL " & LTrim(OffsetString(ZPos(k), bFtIn8ths))
            End If
            DxfText(id, 0.1, RowY, TextH, RowLabel, DXF_TEXT_LEFT)
            Col = 0
            For i = nx1 To nx2 Step inc
                If k > nPos Then
                    bEmpty = CurveOffsetsEmpty(i, k - nPos)
                    Offset = If(bHeights, CurveHeights(i, k - nPos), CurveHalfBreadths(i, k - nPos))
                ElseIf bHeights Then
                    bEmpty = HeightsEmpty(i, k)
                    Offset = Heights(i, k)
                Else
                    bEmpty = HalfBreadthsEmpty(i, k)
                    Offset = HalfBreadths(i, k)
                End If
                If Not bEmpty Then
                    ' Offsets are right-aligned 0.1 inside the column's right edge, which is 4.4
                    ' for the first column.
                    DxfText(id, LabelW + (Col + 1) * CellW - 0.1, RowY, TextH, LTrim(OffsetString(Offset, bFtIn8ths)), DXF_TEXT_RIGHT)
                End If
                Col = Col + 1
                System.Windows.Forms.Application.DoEvents()
                ' On cancel the block stops mid-row with the grid already drawn and Y unchanged;
                ' SaveDxfFile then goes straight to closing the file.
                If CancelMacro Then Return False
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
            Next i
        Next k
        ' Moves Y one row below the grid's bottom line, Y - nRows * RowH. From -2.3 with nRows 6
        ' the grid ends at -4.1 and Y becomes -4.4, where the next title goes.
        Y = Y - (nRows + 1) * RowH
        Return True
    End Function

    ''' <summary>
    ''' A TEXT entity whose alignment point (X, Y) lies left, centre or right of the text as Justify
    ''' says.
    ''' </summary>
    Private Sub DxfText(ByVal id As Short, ByVal X As Double, ByVal Y As Double, ByVal Height As Double, ByVal Text As String, ByVal Justify As Short)
        ' Group 72 takes the justification. Both the first point (10, 20) and the alignment point
        ' (11, 21) are (X, Y), so the text lands there whichever point a reader uses for that
        ' alignment. The entity goes on layer 0.
        DxfWrite(id, 0, "TEXT", 8, 0, 10, X, 20, Y, 40, Height, 1, Text, 72, Justify, 11, X, 21, Y)
    End Sub

    ''' <summary>
    ''' Writes DXF groups given as code, value, code, value ...; numbers with a decimal point.
    ''' </summary>
    Private Sub DxfWrite(ByVal id As Short, ByVal ParamArray Groups() As Object)
        Dim i As Short
        ' Each item goes on its own line, so the arguments come out as the alternating code and
        ' value lines of ASCII DXF.
        For i = 0 To UBound(Groups)
            ' Doubles are written in the invariant culture with a point and one to four decimals,
            ' so -3.11 gives "-3.11" and 2 gives "2.0" in any locale. Group codes, layer 0,
            ' Justify and strings go through CStr.
            If TypeOf Groups(i) Is Double Then
                PrintLine(id, CDbl(Groups(i)).ToString("0.0###", System.Globalization.CultureInfo.InvariantCulture))
            Else
                PrintLine(id, CStr(Groups(i)))
            End If
        Next i
    End Sub

End Module
