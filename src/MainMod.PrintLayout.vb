Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Partial Module MainMod
#Region "Print Preview Routines"

    Enum ContourXYZ
        XCONTOUR = 1
        YCONTOUR = 2
        ZCONTOUR = 3
    End Enum

    Private Sub printDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles printDocument1.BeginPrint
        Dim UnitsInches As Boolean
        Dim g As Graphics
        Dim AvailHeight As Integer
        Dim l As Short, j As Short
        Dim w As Double, LabelWidth As Double, ValueWidth As Double
        Dim Msg As String

        ' Reset on every print job so each preview or print starts on page 1 with the first table.
        PageNum = 1
        nTable = 1
        UnitsInches = OptionsDlg._UnitsOpt_1.Checked
        ' Measured in the printer's units, 1/100 inch, so text sizes match the printed output.
        g = Graphics.FromImage(New Bitmap(1, 1)) : g.PageUnit = GraphicsUnit.Inch : g.PageScale = 0.01
        Msg = "Table of Offsets"
        ' Header height is the sum of four lines: title, ID message, units and date/time, with 4,
        ' 2 and 2 units of spacing after the last three.
        HeaderHeight = g.MeasureString(Msg, font16U).Height 'height of first line of header
        Msg = maModel.Name & ": " & OptionsDlg.IDMsg.Text 'get identification message, as PrintHeader draws it
        HeaderHeight = HeaderHeight + g.MeasureString(Msg, font12).Height + 4 'add height for second line of header and space
        Msg = "Offsets in " + UnitStr + OffsetsRepresent
        HeaderHeight = HeaderHeight + g.MeasureString(Msg, font12).Height + 2
        Msg = CStr(Today) + "  " + CStr(TimeOfDay)
        HeaderHeight = HeaderHeight + g.MeasureString(Msg, font12).Height + 2

        MarginLeft = printDocument1.DefaultPageSettings.Margins.Left
        MarginTop = printDocument1.DefaultPageSettings.Margins.Top
        ' Leaves room for the header, top and bottom margins, and the "Page 1" footer line plus 4
        ' units of spacing.
        AvailHeight = printDocument1.DefaultPageSettings.Bounds.Height - HeaderHeight - MarginTop - printDocument1.DefaultPageSettings.Margins.Bottom - g.MeasureString("Page 1", font10).Height - 4
        MaxTableWidth = printDocument1.DefaultPageSettings.Bounds.Width - printDocument1.DefaultPageSettings.Margins.Right - MarginLeft

        ' One line of font10 text plus 8 units of cell padding.
        Msg = "1" 'row height based on height of number 1 plus space for margins
        RowHeight = g.MeasureString(Msg, font10).Height + 8
        ' The column header spans two rows.
        ColHeaderHeight = 2 * RowHeight
        ''Find maximum width of first column
        Select Case nYPos + nCurveObjs
            Case 0
                Col1Width = 0
            Case 1
                Msg = "Heights Above Baseline"
                Col1Width = g.MeasureString(Msg, font10).Width
            Case 2
                Msg = "Heights Above"
                Col1Width = g.MeasureString(Msg, font10).Width
            Case Else
                Msg = "Baseline"
                Col1Width = g.MeasureString(Msg, font10).Width
        End Select
        Select Case nZPos + nCurveObjs
            Case 1
                Msg = "Half Breadths From CL"
                w = g.MeasureString(Msg, font10).Width
                If w > Col1Width Then Col1Width = w
            Case 2
                Msg = "Half Breadths"
                w = g.MeasureString(Msg, font10).Width
                If w > Col1Width Then Col1Width = w
            Case Else
                Msg = "Breadths"
                w = g.MeasureString(Msg, font10).Width
                If w > Col1Width Then Col1Width = w
        End Select
        Col1Width = Col1Width + 9


        For l = 1 To nYPos
            Msg = OffsetString(YPos(l), UnitsInches)
            ' Offsets are trimmed only when not in inches; inch strings are measured as
            ' OffsetString returns them.
            If Not UnitsInches Then Msg = VB.LTrim(Msg)
            Msg = "Buttock " + Msg
            w = g.MeasureString(Msg, font10).Width
            ' The first buttock seeds the maximum; with no buttocks LabelWidth keeps its initial
            ' 0.
            If l = 1 Then
                LabelWidth = w
            Else
                If w > LabelWidth Then LabelWidth = w
            End If
        Next l
        For l = 1 To nZPos
            Msg = OffsetString(ZPos(l), UnitsInches)
            If Not UnitsInches Then Msg = VB.LTrim(Msg)
            Msg = "WL " + Msg
            w = g.MeasureString(Msg, font10).Width
            If w > LabelWidth Then LabelWidth = w
        Next l
        For l = 1 To nCurveObjs
            w = g.MeasureString(CurveLabel(l), font10).Width
            If w > LabelWidth Then LabelWidth = w
        Next l
        Col2Width = LabelWidth + 9 'add margins

        ''Find minimum column width
        For l = 1 To nXPos 'find widest body station and half-breadth offset
            ' Station labels are always trimmed, whatever the units.
            Msg = VB.LTrim(OffsetString(XPos(l), UnitsInches))
            w = g.MeasureString(Msg, font10).Width
            If l = 1 Then
                ValueWidth = w
            Else
                If w > ValueWidth Then ValueWidth = w
            End If
        Next l
        For j = 1 To nYPos
            For l = 1 To nXPos
                If Not HeightsEmpty(l, j) Then
                    Msg = OffsetString(Heights(l, j), UnitsInches)
                    If Not UnitsInches Then Msg = VB.LTrim(Msg)
                    w = g.MeasureString(Msg, font10).Width
                    If w > ValueWidth Then ValueWidth = w
                End If
            Next l
        Next j

        For j = 1 To nZPos
            For l = 1 To nXPos
                If Not HalfBreadthsEmpty(l, j) Then
                    Msg = OffsetString(HalfBreadths(l, j), UnitsInches)
                    If Not UnitsInches Then Msg = VB.LTrim(Msg)
                    w = g.MeasureString(Msg, font10).Width
                    If w > ValueWidth Then ValueWidth = w
                End If
            Next l
        Next j

        For j = 1 To nCurveObjs 'find widest value for curve objects
            For l = 1 To nXPos
                ' Both curve values are skipped together when a curve has no offset at this
                ' station.
                If Not CurveOffsetsEmpty(l, j) Then
                    Msg = OffsetString(CurveHeights(l, j), UnitsInches)
                    If Not UnitsInches Then Msg = VB.LTrim(Msg)
                    w = g.MeasureString(Msg, font10).Width
                    If w > ValueWidth Then ValueWidth = w
                    Msg = OffsetString(CurveHalfBreadths(l, j), UnitsInches)
                    If Not UnitsInches Then Msg = VB.LTrim(Msg)
                    w = g.MeasureString(Msg, font10).Width
                    If w > ValueWidth Then ValueWidth = w
                End If
            Next l
        Next j

        ColnWidth = ValueWidth + 9 'add for margins
        ' Each curve object takes two rows, one for its height and one for its half breadth.
        FullTableHeight = ColHeaderHeight + (nYPos + nZPos + 2 * nCurveObjs) * RowHeight
        FullTableWidth = Col1Width + Col2Width + nXPos * ColnWidth
        nXPerPage = nXPos
        nPages = 1
        ' Strict comparison; a table exactly as wide as MaxTableWidth takes the paged branch,
        ' where nXPerPage then works out to nXPos.
        If FullTableWidth < MaxTableWidth Then
            TableWidth = FullTableWidth
        Else
            ' Int floors, so only whole station columns are placed beside the two label columns on
            ' each page, and at least one where the label columns leave no room for a whole one.
            nXPerPage = Math.Max(1, Int((MaxTableWidth - Col1Width - Col2Width) / ColnWidth))
            TableWidth = Col1Width + Col2Width + nXPerPage * ColnWidth
            ' CInt rounds to nearest (even on .5), so the quotient can come out low; the next line
            ' adds the missing page. E.g. nXPos=10, nXPerPage=4: 2.5 rounds to 2, 2*4=8<10, so
            ' nPages=3.
            nPages = CInt(nXPos / nXPerPage)
            If nPages * nXPerPage < nXPos Then nPages = nPages + 1
        End If
        FirstTableWidth = TableWidth
        ' If all rows do not fit below the header, the heights and half breadths are split into
        ' two tables.
        If FullTableHeight <= AvailHeight Then
            nTables = 1
        Else
            nTables = 2
        End If
        ' Centres the table between the margins. E.g. MarginLeft=100, MaxTableWidth=750,
        ' TableWidth=600 gives 100+75=175.
        TableLeft = MarginLeft + 0.5 * (MaxTableWidth - TableWidth)
        If nTables = 1 Then
            TableHeight = FullTableHeight
        Else
            ' A split table is as tall as its larger half; curve rows count in both halves, since
            ' each curve has a height row and a half breadth row.
            If nYPos > nZPos Then
                TableHeight = ColHeaderHeight + (nYPos + nCurveObjs) * RowHeight
            Else
                TableHeight = ColHeaderHeight + (nZPos + nCurveObjs) * RowHeight
            End If
        End If
        TableTop = MarginTop + HeaderHeight 'start at top margin + header height

    End Sub

    Private Sub printDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDocument1.PrintPage
        ' Draws in 1/100 inch, the units BeginPrint measures in, for the text as well as the lines.
        e.Graphics.PageUnit = GraphicsUnit.Point : e.Graphics.Transform = New Drawing2D.Matrix(0.72, 0, 0, 0.72, 0, 0)
        ' PrintTable draws each page with the layout set in BeginPrint.
        PrintTable(e)
    End Sub

    ''' <summary>
    ''' Hands the document to the print dialog and prints it when the user says OK; BeginPrint and
    ''' PrintPage lay out and draw the pages.
    ''' </summary>
    Sub PrintOffsetTable()
        OptionsDlg.PrintDialog1.Document = printDocument1
        If OptionsDlg.PrintDialog1.ShowDialog() = DialogResult.OK Then printDocument1.Print()
    End Sub

#End Region
End Module
