' Prints one page of a table of offsets each time PrintTable is called from a print-page handler,
' and carries the position in the job across calls in module-level counters. PrintTable picks the
' slice of station columns for the current page, centres the table, and then calls the drawing
' routines in order: header titles, grid lines, column headers, and row headers with their values.
' The heights section belongs to the first table and the half-breadths section to the second
' table; when nTables is 1, both sections are stacked in one table. The two value-filling
' functions pump the message loop after each cell so that a cancel flag can stop the job.
' FindCrossings and RemoveFirstSupport are standalone array helpers.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module MainMod

    ''' <summary>
    ''' Reads and advances the shared counters PageNum (page within the current table) and nTable
    ''' (which table), so a job must begin with both at 1. It sets e.HasMorePages to tell the
    ''' printing loop whether to call it again.
    ''' </summary>
    Public Sub PrintTable(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim PageNumText As String
        Dim PageNumX, PageNumY As Double
        Dim PageNumRel As Integer
        ' Page numbers continue across tables: with nPages = 3, page 1 of the second table is
        ' printed as page 4.
        PageNumRel = PageNum + (nTable - 1) * nPages
        Dim Brush As Brush = Brushes.Black
        Dim FirstXPos, LastXPos As Short
        ' Each page holds nXPerPage consecutive stations. With nXPerPage = 8 and PageNum = 2 this
        ' gives 9..16, and if nXPos is 13 the next lines clip it to 9..13.
        FirstXPos = (PageNum - 1) * nXPerPage + 1
        LastXPos = PageNum * nXPerPage
        If LastXPos > nXPos Then LastXPos = nXPos
        ' Only the last page of a multi-page table can hold fewer station columns, so only there
        ' is the width rebuilt from the real column count. Every other page uses the full
        ' FirstTableWidth.
        If (PageNum = nPages) And (nPages > 1) Then
            TableWidth = Col1Width + Col2Width + ((LastXPos - FirstXPos) + 1) * ColnWidth
        Else
            TableWidth = FirstTableWidth
        End If
        ' Centres the table inside the MaxTableWidth band that starts at the left margin. A
        ' full-width table sits exactly at MarginLeft.
        TableLeft = MarginLeft + 0.5 * (MaxTableWidth - TableWidth)
        PrintHeader(e, HeaderHeight, MaxTableWidth, TableTop, MarginLeft)
        PrintGrid(e, TableLeft, TableTop, TableWidth, TableHeight, ColHeaderHeight, Col1Width, Col2Width, ColnWidth, RowHeight, FirstXPos, LastXPos, nTable, nTables)

        PrintColHeaders(e, TableLeft, TableTop, Col1Width, Col2Width, ColnWidth, RowHeight, FirstXPos, LastXPos)

        ' With two tables, heights go only on the first table and half-breadths only on the
        ' second. A single table carries both sections, one below the other.
        If (nTables = 2 And nTable = 1) Or nTables = 1 Then
            PrintRowHeadersHeights(e, TableLeft, TableTop, ColHeaderHeight, Col1Width, RowHeight)
            'If needed, print heights. If the user cancelled, stop printing.
            If PrintHeights(e, TableLeft, TableTop, Col1Width, Col2Width, ColnWidth, RowHeight, FirstXPos, LastXPos) = False Then
                ' Clearing HasMorePages ends the whole job, not just this page, and the page
                ' number and counter updates below are skipped.
                e.HasMorePages = False
                Exit Sub
            End If

        End If
        If (nTables = 2 And nTable = 2) Or nTables = 1 Then
            'adapted from PrtRowHeadersHeights
            PrintRowHeadersHalfBreadths(e, TableLeft, TableTop, ColHeaderHeight, Col1Width, RowHeight, nTables)
            'If needed, print half-breadths. If the user cancelled, stop printing.
            If PrintHalfBreadths(e, TableLeft, TableTop, Col1Width, Col2Width, ColnWidth, ColHeaderHeight, RowHeight, FirstXPos, LastXPos, nTables) = False Then
                e.HasMorePages = False
                Exit Sub
            End If

        End If

        ' The page number is printed only when the job spans more than one page. It is centred on
        ' the full paper width and its bottom edge rests on the bottom margin.
        If (nPages > 1) Or (nTables > 1) Then
            PageNumText = "Page " & CStr(PageNumRel)
            PageNumX = 0.5 * (e.PageSettings.PaperSize.Width - e.Graphics.MeasureString(PageNumText, font10).Width)
            PageNumY = (e.PageSettings.PaperSize.Height - e.PageSettings.Margins.Bottom) - e.Graphics.MeasureString(PageNumText, font10).Height

            e.Graphics.DrawString(PageNumText, font10, Brush, PageNumX, PageNumY)

        End If
        ' First steps through the pages of the current table. After its last page, it switches to
        ' page 1 of the second table if there is one; otherwise the job ends.
        If PageNum < nPages Then
            e.HasMorePages = True
            PageNum = PageNum + 1
        ElseIf (nTables > 1) And (nTable = 1) Then
            nTable = nTable + 1
            PageNum = 1
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If


    End Sub

    ''' <summary>
    ''' Draws four centred lines: the title, the model name with the ID text, the units line, and
    ''' the current date and time. Each line's top is the top margin plus the heights of the lines
    ''' above it plus a 2-unit gap.
    ''' </summary>
    Public Sub PrintHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef HeaderHeight As Double, ByRef MaxTableWidth As Double, ByRef TableTop As Double, ByRef MargLeft As Double)
        Dim TextString As String
        Dim Brush As Brush = Brushes.Black
        Dim Title1Height, Title2Height, Title3Height, TitleLeft As Double

        'Center relative to area of the page between L and R margins
        Dim PageWidth As Double
        ' The horizontal centre comes from printDocument1's default page bounds and margins, while
        ' the vertical positions below use the margins of the page being printed.
        PageWidth = printDocument1.DefaultPageSettings.Bounds.Width - printDocument1.DefaultPageSettings.Margins.Right - printDocument1.DefaultPageSettings.Margins.Left
        TitleLeft = MargLeft + 0.5 * PageWidth
        TextString = "Table of Offsets"
        Title1Height = e.Graphics.MeasureString(TextString, font16U).Height
        Dim TextLeft As Double
        Dim TitleTop As Double
        TextLeft = TitleLeft - 0.5 * (e.Graphics.MeasureString(TextString, font16U).Width)
        TitleTop = e.PageSettings.Margins.Top
        e.Graphics.DrawString(TextString, font16U, Brush, TextLeft, TitleTop)
        TextString = maModel.Name & ": " & OptionsDlg.IDMsg.Text
        Title2Height = e.Graphics.MeasureString(TextString, font12).Height
        TextLeft = TitleLeft - 0.5 * (e.Graphics.MeasureString(TextString, font12).Width)
        TitleTop = e.PageSettings.Margins.Top + Title1Height + 2
        e.Graphics.DrawString(TextString, font12, Brush, TextLeft, TitleTop)
        TextString = "Offsets in " & UnitStr & OffsetsRepresent
        Title3Height = e.Graphics.MeasureString(TextString, font12).Height
        TextLeft = TitleLeft - 0.5 * (e.Graphics.MeasureString(TextString, font12).Width)
        TitleTop = e.PageSettings.Margins.Top + Title1Height + Title2Height + 2
        e.Graphics.DrawString(TextString, font12, Brush, TextLeft, TitleTop)
        ' Today and TimeOfDay are formatted separately and joined with two spaces, so the stamp
        ' shows the moment this page is drawn.
        TextString = CStr(Today) & "  " & CStr(TimeOfDay)
        TextLeft = TitleLeft - 0.5 * (e.Graphics.MeasureString(TextString, font12).Width)
        TitleTop = e.PageSettings.Margins.Top + Title1Height + Title2Height + Title3Height + 2

        e.Graphics.DrawString(TextString, font12, Brush, TextLeft, TitleTop)

    End Sub

    ''' <summary>
    ''' Draws the table's rule lines. Thick lines form the border, the bottom of the column-header
    ''' band, the two label-column dividers and, for a single table, the divider between sections.
    ''' Thin lines separate station columns and data rows.
    ''' </summary>
    Public Sub PrintGrid(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef TableLeft As Double, ByRef TableTop As Double, ByRef TableWidth As Double, ByRef TableHeight As Double, ByRef ColHeaderHeight As Double, ByRef Col1Width As Double, ByRef Col2Width As Double, ByRef ColnWidth As Double, ByRef RowHeight As Double, ByRef FirstX As Short, ByRef LastX As Short, ByRef iTable As Short, ByRef nTables As Short)

        Dim ThickWidth, ThinWidth As Single
        Dim pxFrom, pxTo, pyFrom, pyTo As Single
        Dim ThinPen As Pen
        Dim ThickPen As Pen
        Dim VertLineX As Short
        Dim LastRowNum As Short
        ' Line widths are parsed with Val from the options dialog text, so text that is not a
        ' number gives a width of 0.
        ThickWidth = VB.Val(OptionsDlg.ThickWidth.Text)
        ThickPen = New Pen(Color.Black, ThickWidth)
        pxFrom = TableLeft
        pyFrom = TableTop
        pxTo = TableLeft + TableWidth
        pyTo = TableTop
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        pxFrom = pxTo
        pyFrom = pyTo
        pxTo = TableLeft + TableWidth
        pyTo = TableTop + TableHeight
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        pxFrom = pxTo
        pyFrom = pyTo
        pxTo = TableLeft
        pyTo = TableTop + TableHeight
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        pxFrom = pxTo
        pyFrom = pyTo
        pxTo = TableLeft
        pyTo = TableTop
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        pxFrom = TableLeft
        pyFrom = TableTop + ColHeaderHeight
        pxTo = TableLeft + TableWidth
        pyTo = TableTop + ColHeaderHeight
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)

        'add horizontal line at end of Y-positions
        If nTables = 1 Then
            pxFrom = TableLeft
            ' The section divider sits after nYPos + nCurveObjs rows: the buttock rows plus one
            ' row for each curve object.
            pyFrom = TableTop + ColHeaderHeight + (nYPos + nCurveObjs) * RowHeight
            pxTo = TableLeft + TableWidth
            pyTo = TableTop + ColHeaderHeight + (nYPos + nCurveObjs) * RowHeight
            e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        End If
        ' The Col1 divider starts below the header band, because column 1 holds merged row-header
        ' labels. The Col2 divider runs the full height.
        pxFrom = TableLeft + Col1Width
        pyFrom = TableTop + ColHeaderHeight
        pxTo = TableLeft + Col1Width
        pyTo = TableTop + TableHeight
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        pxFrom = TableLeft + Col1Width + Col2Width
        pyFrom = TableTop
        pxTo = TableLeft + Col1Width + Col2Width
        pyTo = TableTop + TableHeight
        e.Graphics.DrawLine(ThickPen, pxFrom, pyFrom, pxTo, pyTo)
        ThinWidth = VB.Val(OptionsDlg.ThinWidth.Text)
        ThinPen = New Pen(Color.Black, ThinWidth)
        ' Draws one thin line between each pair of adjacent station columns, so 8 stations need 7
        ' lines. Positions are measured from the first column on the page, not from the absolute
        ' station index.
        For VertLineX = FirstX To (LastX - 1)
            pxFrom = TableLeft + Col1Width + Col2Width + ((VertLineX - FirstX) + 1) * ColnWidth
            pyFrom = TableTop
            pxTo = pxFrom
            pyTo = TableTop + TableHeight
            e.Graphics.DrawLine(ThinPen, pxFrom, pyFrom, pxTo, pyTo)
        Next VertLineX

        If nTables = 1 Then
            ' LastRowNum counts the inner row boundaries. A single table has nYPos + nZPos +
            ' 2*nCurveObjs rows, because curve objects appear in both sections. For example, 4 + 5
            ' + 2*1 = 11 rows gives 10 boundaries.
            LastRowNum = (nYPos + nZPos) + 2 * nCurveObjs - 1
        ElseIf iTable = 1 Then
            LastRowNum = (nYPos + nCurveObjs) - 1
        Else
            LastRowNum = (nZPos + nCurveObjs) - 1
        End If
        For VertLineX = 1 To LastRowNum
            ' Skips the boundary already drawn thick as the section divider; in the example above
            ' that is boundary 5.
            If ((nTables = 1) And (VertLineX = nYPos + nCurveObjs)) Then GoTo MainCont
            ' Row lines start at the Col1 divider, so the label column stays one merged cell for
            ' each section.
            pxFrom = TableLeft + Col1Width
            pyFrom = TableTop + ColHeaderHeight + VertLineX * RowHeight
            pxTo = TableLeft + TableWidth
            pyTo = pyFrom
            e.Graphics.DrawLine(ThinPen, pxFrom, pyFrom, pxTo, pyTo)
MainCont:
        Next VertLineX
        ThickPen.Dispose() : ThinPen.Dispose()

    End Sub

    ''' <summary>
    ''' Centres the section label in column 1 and splits it over more lines as the section gets more
    ''' rows. Zero rows prints nothing, and one row prints the label on a single line.
    ''' </summary>
    Public Sub PrintRowHeadersHeights(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef TableLeft As Double, ByRef TableTop As Double, ByRef ColHeaderHeight As Double, ByRef Col1Width As Double, ByRef RowHeight As Double)

        Dim TextString As String
        Dim Brush As Brush = Brushes.Black
        Dim X, Y As Double
        Select Case (nYPos + nCurveObjs)
            Case 0
            Case 1
                TextString = "Heights Above Baseline"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
            Case 2
                TextString = "Heights Above"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
                TextString = "Baseline"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)

            ' For three or more rows, "Above" is centred on the middle of the whole section, with
            ' "Heights" one row above it and "Baseline" one row below. For example, 6 rows of
            ' height 20 give a 120-unit section with "Above" centred about 60 units down.
            Case Else
                TextString = "Heights"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight - RowHeight + 0.5 * ((nYPos + nCurveObjs) * RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
                TextString = "Above"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + 0.5 * ((nYPos + nCurveObjs) * RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
                TextString = "Baseline"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + RowHeight + 0.5 * ((nYPos + nCurveObjs) * RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
        End Select
    End Sub

    ''' <summary>
    ''' Fills the two header rows. The top row holds "Stations" with each station number, and the
    ''' second row holds "X-Positions" with each X offset. The first two columns are merged for the
    ''' row titles.
    ''' </summary>
    Public Sub PrintColHeaders(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef TableLeft As Double, ByRef TableTop As Double, ByRef Col1Width As Double, ByRef Col2Width As Double, ByRef ColnWidth As Double, ByRef RowHeight As Double, ByRef FirstX As Short, ByRef LastX As Short)
        Dim TextString As String
        Dim Brush As Brush = Brushes.Black

        'print stations and X positions
        'Stations
        Dim X, Y As Double
        Dim i As Short
        Dim OutStr As String
        Dim Col As Integer
        Dim dStation As Double
        Dim startval, iIncr As Integer
        Dim EndValue As Integer
        Dim bFtIn8ths As Boolean
        ' The second units option selects the OffsetString format that, in the value routines, is
        ' left-aligned instead of trimmed and right-aligned.
        bFtIn8ths = OptionsDlg._UnitsOpt_1.Checked
        TextString = "Stations"
        X = TableLeft + 0.5 * (Col1Width + Col2Width - e.Graphics.MeasureString(TextString, font10).Width)
        Y = TableTop + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
        e.Graphics.DrawString(TextString, font10, Brush, X, Y)
        startval = FirstX
        EndValue = LastX
        iIncr = 1
        Col = -1
        ' With DecX checked, the page's column range is mirrored to index stations from the far
        ' end. With nXPos = 20 and columns 1..8, i runs 20 down to 13, while Col still counts 0,
        ' 1, 2 from the left.
        If OptionsDlg.DecX.Checked Then
            startval = (nXPos - FirstX) + 1
            EndValue = (nXPos - LastX) + 1
            iIncr = -1
        End If
        For i = startval To EndValue Step iIncr
            Col = Col + 1
            ' Station number = distance from XStation0 in units of StationSpacing, printed with
            ' three decimals. For example, an XPos of 15 with XStation0 = 0 and spacing 5 prints
            ' 3.000.
            dStation = (XPos(i) - XStation0) / StationSpacing
            TextString = VB.Compatibility.VB6.Format(dStation, "##0.000")
            X = TableLeft + Col1Width + Col2Width + Col * ColnWidth + 0.5 * (ColnWidth - e.Graphics.MeasureString(TextString, font10).Width)

            e.Graphics.DrawString(TextString, font10, Brush, X, Y)
        Next i

        'X Positions
        TextString = "X-Positions"
        X = TableLeft + 0.5 * (Col1Width + Col2Width - e.Graphics.MeasureString(TextString, font10).Width)
        ' Y is reset to the second header row. The station loop above reuses the Y that was
        ' computed for "Stations".
        Y = TableTop + RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
        e.Graphics.DrawString(TextString, font10, Brush, X, Y)
        Col = -1
        For i = startval To EndValue Step iIncr
            Col = Col + 1
            OutStr = OffsetString(XPos(i), bFtIn8ths)
            OutStr = LTrim(OutStr)
            X = TableLeft + Col1Width + Col2Width + Col * ColnWidth + 0.5 * (ColnWidth - e.Graphics.MeasureString(OutStr, font10).Width)
            e.Graphics.DrawString(OutStr, font10, Brush, X, Y)
        Next i

    End Sub

    ''' <summary>
    ''' Writes the heights section: one row per buttock, then one row per curve object, with one
    ''' cell per station column on this page. Returns False as soon as CancelMacro is seen, and True
    ''' after every cell is done.
    ''' </summary>
    Public Function PrintHeights(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef TableLeft As Double, ByRef TableTop As Double, ByRef Col1Width As Double, ByRef Col2Width As Double, ByRef ColnWidth As Double, ByRef RowHeight As Double, ByRef FirstX As Short, ByRef LastX As Short) As Boolean

        Dim Brush As Brush = Brushes.Black
        Dim bFtIn8ths As Boolean
        bFtIn8ths = OptionsDlg._UnitsOpt_1.Checked
        Dim i, j As Short, jstart, jend As Integer
        Dim Col, jIncr As Integer
        Dim OutStr As String, TextStr As String
        Dim X, Y As Double
        'First, write heights above baseline
        Col = -1
        jstart = FirstX
        jend = LastX
        jIncr = 1
        If OptionsDlg.DecX.Checked Then
            jstart = (nXPos - FirstX) + 1
            jend = (nXPos - LastX) + 1
            jIncr = -1
        End If
        ' Labels the row "Buttock" with its Y position. Only the unit mode without eighths trims
        ' the leading spaces.
        For j = 1 To nYPos
            OutStr = OffsetString(YPos(j), bFtIn8ths)
            If Not bFtIn8ths Then
                OutStr = LTrim(OutStr)
            End If
            TextStr = "Buttock " & OutStr
            X = TableLeft + Col1Width + 4.5
            Y = TableTop + ColHeaderHeight + (j - 1) * RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextStr, font10).Height)
            e.Graphics.DrawString(TextStr, font10, Brush, X, Y)
            Col = -1
            For i = jstart To jend Step jIncr
                Col = Col + 1
                ' Cells flagged empty are left blank, but they still count toward cancel polling
                ' and the progress bar.
                If Not HeightsEmpty(i, j) Then
                    OutStr = OffsetString(Heights(i, j), bFtIn8ths)
                    ' With bFtIn8ths the value is left-aligned 4.5 in from the column's left
                    ' edge. Otherwise it is trimmed and right-aligned 4.5 in from the right edge.
                    If bFtIn8ths Then
                        X = TableLeft + Col1Width + Col2Width + Col * ColnWidth + 4.5
                    Else
                        OutStr = LTrim(OutStr)
                        X = TableLeft + Col1Width + Col2Width + (Col + 1) * ColnWidth - 4.5 - e.Graphics.MeasureString(OutStr, font10).Width
                    End If

                    e.Graphics.DrawString(OutStr, font10, Brush, X, Y)
                End If
                ' DoEvents lets a pending cancel-button click run its handler and set CancelMacro
                ' before the flag is read.
                Application.DoEvents() 'check for cancel
                'If user clicked cancel button, CancelMacro will now be True
                If CancelMacro Then
                    PrintHeights = False
                    Exit Function
                End If
                ' The progress bar rises by one for each cell visited, empty or not, on every
                ' page.
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
            Next i
        Next j

        'second, write heights of curve objects
        For j = 1 To nCurveObjs
            X = TableLeft + Col1Width + 4.5
            ' The curve-row position counts the two RowHeight header rows drawn by PrintColHeaders
            ' plus nYPos rows, instead of adding ColHeaderHeight as the buttock rows do. Curve j
            ' therefore lands on row nYPos + j of the section only when those two measures agree.
            Y = TableTop + (j + 1 + nYPos) * RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(CurveLabel(j), font10).Height)
            e.Graphics.DrawString(CurveLabel(j), font10, Brush, X, Y)
            Col = -1
            For i = jstart To jend Step jIncr
                Col = Col + 1
                If Not CurveOffsetsEmpty(i, j) Then
                    OutStr = OffsetString(CurveHeights(i, j), bFtIn8ths)
                    If bFtIn8ths Then
                        X = TableLeft + Col1Width + Col2Width + Col * ColnWidth + 4.5
                    Else
                        OutStr = LTrim(OutStr)
                        X = TableLeft + Col1Width + Col2Width + (Col + 1) * ColnWidth - 4.5 - e.Graphics.MeasureString(OutStr, font10).Width
                    End If

                    e.Graphics.DrawString(OutStr, font10, Brush, X, Y)
                End If
                Application.DoEvents() 'check for cancel
                'If user clicked cancel button, CancelMacro will now be True
                If CancelMacro Then
                    PrintHeights = False
                    Exit Function
                End If
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
            Next i
        Next j

        PrintHeights = True

    End Function

    ''' <summary>
    ''' Writes the half-breadths section: one row per waterline, then one row per curve object.
    ''' Cancelling and progress work as in PrintHeights.
    ''' </summary>
    Public Function PrintHalfBreadths(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef TableLeft As Double, ByRef TableTop As Double, ByRef Col1Width As Double, ByRef Col2Width As Double, ByRef ColnWidth As Double, ByRef ColHeaderHeight As Double, ByRef RowHeight As Double, ByRef FirstX As Short, ByRef LastX As Short, ByRef nTables As Short) As Boolean
        Dim i, j As Short, jstart, jend As Integer
        Dim Col, jIncr As Integer
        Dim TextStr, OutStr As String
        Dim X, Y, YOffset As Double
        Dim Brush As Brush = Brushes.Black
        Dim bFtIn8ths As Boolean
        bFtIn8ths = OptionsDlg._UnitsOpt_1.Checked

        ' YOffset is a row count here. A single table starts this section below the heights rows,
        ' and the second of two tables starts it at the top.
        If nTables = 1 Then
            YOffset = nYPos + nCurveObjs
        Else
            YOffset = 0
        End If
        'first, write half-breadths at waterlines
        jstart = FirstX
        jend = LastX
        jIncr = 1
        Col = -1
        If OptionsDlg.DecX.Checked Then
            jstart = (nXPos - FirstX) + 1
            jend = (nXPos - LastX) + 1
            jIncr = -1
        End If
        For j = 1 To nZPos
            OutStr = OffsetString(ZPos(j), bFtIn8ths)
            If Not bFtIn8ths Then
                OutStr = LTrim(OutStr)
            End If
            ' Rows are labelled "WL" with the waterline's Z position.
            TextStr = "WL " & OutStr

            X = TableLeft + Col1Width + 4.5
            Y = TableTop + ColHeaderHeight + (YOffset + j - 1) * RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextStr, font10).Height)
            e.Graphics.DrawString(TextStr, font10, Brush, X, Y)
            Col = -1
            For i = jstart To jend Step jIncr
                Col = Col + 1
                If Not HalfBreadthsEmpty(i, j) Then
                    OutStr = OffsetString(HalfBreadths(i, j), bFtIn8ths)
                    If bFtIn8ths Then
                        X = TableLeft + Col1Width + Col2Width + Col * ColnWidth + 4.5
                    Else
                        OutStr = LTrim(OutStr)
                        X = TableLeft + Col1Width + Col2Width + (Col + 1) * ColnWidth - 4.5 - e.Graphics.MeasureString(OutStr, font10).Width
                    End If
                    e.Graphics.DrawString(OutStr, font10, Brush, X, Y)
                End If
                Application.DoEvents() 'check for cancel
                'If user clicked cancel button, CancelMacro will now be True
                If CancelMacro Then
                    PrintHalfBreadths = False
                    Exit Function
                End If
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
            Next i
        Next j
        'second, write half-breadths of curve objects
        For j = 1 To nCurveObjs
            X = TableLeft + Col1Width + 4.5
            ' Curve rows follow the waterline rows, so curve j sits on section row nZPos + j.
            Y = TableTop + ColHeaderHeight + (YOffset + nZPos + j - 1) * RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(CurveLabel(j), font10).Height)
            e.Graphics.DrawString(CurveLabel(j), font10, Brush, X, Y)
            Col = -1
            For i = jstart To jend Step jIncr
                Col = Col + 1
                If Not CurveOffsetsEmpty(i, j) Then
                    OutStr = OffsetString(CurveHalfBreadths(i, j), bFtIn8ths)
                    If bFtIn8ths Then
                        X = TableLeft + Col1Width + Col2Width + Col * ColnWidth + 4.5
                    Else
                        OutStr = LTrim(OutStr)
                        X = TableLeft + Col1Width + Col2Width + (Col + 1) * ColnWidth - 4.5 - e.Graphics.MeasureString(OutStr, font10).Width
                    End If
                    e.Graphics.DrawString(OutStr, font10, Brush, X, Y)
                End If
                Application.DoEvents() 'check for cancel
                'If user clicked cancel button, CancelMacro will now be True
                If CancelMacro Then
                    PrintHalfBreadths = False
                    Exit Function
                End If
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
            Next i
        Next j

        PrintHalfBreadths = True

    End Function
    'add function to print row headers when two tables appear on a page
    Public Sub PrintRowHeadersHalfBreadths(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef TableLeft As Double, ByRef TableTop As Double, ByRef ColHeaderHeight As Double, ByRef Col1Width As Double, ByRef RowHeight As Double, ByRef nTables As Short)

        Dim TextString As String
        Dim Brush As Brush = Brushes.Black
        Dim X, Y, YOffset As Double

        ' Unlike PrintHalfBreadths, YOffset here is already multiplied by RowHeight, so it is
        ' added directly to a page coordinate.
        If nTables = 1 Then
            YOffset = (nYPos + nCurveObjs) * RowHeight
        Else
            YOffset = 0
        End If
        ' Follows the same layout as PrintRowHeadersHeights. For three or more rows, "Breadths" is
        ' centred on the section, with "Half" one row above it and "From CL" one row below.
        Select Case (nZPos + nCurveObjs)
            Case 0
            Case 1
                TextString = "Half Breadths From CL"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + YOffset + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
            Case 2
                TextString = "Half Breadths"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + YOffset + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
                TextString = "From CL"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + YOffset + RowHeight + 0.5 * (RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
            Case Else
                TextString = "Half"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + YOffset - RowHeight + 0.5 * ((nZPos + nCurveObjs) * RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
                TextString = "Breadths"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + YOffset + 0.5 * ((nZPos + nCurveObjs) * RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
                TextString = "From CL"
                X = TableLeft + 0.5 * (Col1Width - e.Graphics.MeasureString(TextString, font10).Width)
                Y = TableTop + ColHeaderHeight + YOffset + RowHeight + 0.5 * ((nZPos + nCurveObjs) * RowHeight - e.Graphics.MeasureString(TextString, font10).Height)
                e.Graphics.DrawString(TextString, font10, Brush, X, Y)
        End Select
    End Sub

    ''' <summary>
    ''' nCross is not reset, so crossings are appended after whatever the caller already holds, and
    ''' Cross is grown by one column per crossing. Points are read from rows 1 to nPts, so fewer
    ''' than two points adds nothing.
    ''' </summary>
    Public Sub FindCrossings(ByRef nPts As Short, ByRef qxyz(,) As Double, ByRef nCross As Short, ByRef Cross(,) As Double)
        'find sign changes of the first column of Qxyz between successive points
        'and interpolate the remaining coordinates at each crossing
        Dim nSt As Double
        Dim QSt As Double
        Dim Sn As Double
        Dim SnoW As Short
        Dim iCoord As Short
        Dim AllCoords As Boolean
        For SnoW = 2 To nPts
            Sn = qxyz(SnoW - 1, 0)
            ' Values within 1e-5 of zero count as exactly zero, so tiny noise is not treated as a
            ' sign change.
            If Math.Abs(Sn) < 0.00001 Then Sn = 0
            QSt = qxyz(SnoW, 0)
            If Math.Abs(QSt) < 0.00001 Then QSt = 0
            ' The code 3*sign(Q) + sign(S) tells the cases apart. A value of ±4 (same sign) or 0
            ' (both zero) records nothing. A value of ±3 means only the earlier point is zero, and
            ' ±1 means only the later point is zero.
            Select Case 3 * Math.Sign(QSt) + Math.Sign(Sn)
                Case -3, 3
                    AllCoords = True
                    ' The earlier point is zero, so the crossing is taken at the earlier point
                    ' exactly.
                    nSt = 0
                Case -1, 1
                    AllCoords = True
                    ' The later point is zero, so the crossing is taken there. A zero point
                    ' between two non-zero neighbours is therefore recorded twice, once by each
                    ' pair that contains it.
                    nSt = 1
                Case -2, 2
                    AllCoords = True
                    ' The signs are opposite, so the crossing comes from linear interpolation:
                    ' with S = -2 and Q = 6, nSt = 2/8 = 0.25, a quarter of the way toward the
                    ' later point.
                    nSt = -(Sn / (QSt - Sn))
                Case Else
                    AllCoords = False
            End Select
            If AllCoords Then
                nCross = nCross + 1
                ' ReDim Preserve can grow only the last dimension, which is why crossings are
                ' stored as columns.
                ReDim Preserve Cross(3, nCross)
                For iCoord = 1 To 3
                    ' Only coordinates 1 to 3 are blended. Row 0 of Cross, where the zero-valued
                    ' coordinate would go, is never written.
                    Cross(iCoord, nCross) = ((1 - nSt) * qxyz(SnoW - 1, iCoord)) + (nSt * qxyz(SnoW, iCoord))
                Next iCoord
            End If 'AllCoords
        Next SnoW
    End Sub

    ''' <summary>
    ''' Treats SupList as 1-based and drops its element 1. For example, a, b, c, d at indexes 1..4
    ''' become b, c, d at 1..3. Index 0 of the result stays Nothing.
    ''' </summary>
    Public Sub RemoveFirstSupport(ByRef SupList As Object)
        Dim NewQ() As Object
        Dim i As Short
        ReDim NewQ(UBound(SupList) - 1)
        For i = 2 To UBound(SupList)
            NewQ(i - 1) = SupList(i)
        Next i
        ' The caller's variable is replaced with a copy of the shortened array.
        SupList = VB.Compatibility.VB6.CopyArray(NewQ)

    End Sub
End Module
