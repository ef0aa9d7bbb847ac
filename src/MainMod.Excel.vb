' Builds a formatted table of offsets in a new Excel workbook from the module's station, buttock,
' waterline and curve data. It starts Excel and adds a one-sheet workbook. It then lays out a
' title block and a bordered grid whose size is set by nXPos, nYPos, nZPos and nCurveObjs, and
' writes the row labels and station headers. Finally it fills in the heights and half breadths
' cell by cell through OffsetString. The fill loops yield to the UI, advance ProgressDlg and stop
' early when CancelMacro is set, and Excel is shown only at the end, whether the table finished or
' was cancelled.
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module MainMod

    ''' <summary>
    ''' Expects the counts and offset arrays to be filled beforehand. Each data array is indexed by
    ''' station first and row second, both starting at 1.
    ''' </summary>
    Sub MakeTableInExcel()
        ' Error handling is staged. A failure here reports that Excel could not be started, and a
        ' failure in the next three steps quits Excel and reports that the workbook could not be
        ' opened. Later errors quit Excel and are raised to the caller.
        On Error GoTo MakeTableError
        ' Starts a new Excel instance through late binding. It stays hidden until ExitSub makes it
        ' visible.
        Dim ExcelApp As Excel.Application = CreateObject("Excel.Application")
        On Error GoTo OpenExcelError
        Dim WB As Excel.Workbook
        ' The xlWBATWorksheet template gives a workbook with a single worksheet.
        WB = ExcelApp.Workbooks.Add(Excel.XlWBATemplate.xlWBATWorksheet)
        WB.Worksheets("sheet1").Activate()
        On Error GoTo WriteError
        Dim RangeStr As String
        Dim FromCell As String
        Dim LastColLetter As String
        Dim r As Excel.Range
        Dim FirstRow As Short
        Dim LastRow As Short
        Dim lastcol As Integer
        ' Every table row is placed relative to FirstRow. Rows 1 to 4 hold the title block and row
        ' 5 is left blank.
        FirstRow = 6
        Dim VertTable As Boolean
        Dim iCol As Integer
        Dim iCol0 As Short
        Dim ColStep As Integer
        Dim firstcol As Integer
        Dim iCol2 As Short
        Dim CalcNum As Short

        ' Turns the last table column number, nXPos + 2 (columns A and B hold labels), into one or
        ' two letters. iCol0 is the leading letter's position in the alphabet. For example, nXPos
        ' = 3 gives iCol0 = 0 and "E", while nXPos = 25 gives iCol0 = 1, a prefix of "A" and
        ' Chr(66 - 26 + 25) = "A", so "AA", which is column 27.
        iCol0 = Int((nXPos + 1) / 26)
        If iCol0 > 0 Then
            LastColLetter = Chr(Asc("A") - 1 + iCol0)
        Else
            LastColLetter = ""
        End If
        LastColLetter = LastColLetter & Chr(Asc("B") - iCol0 * 26 + nXPos)
        ' Makes the whole table area text-formatted, so the strings written below stay as text.
        ' Arithmetic binds tighter than &, so FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs is
        ' summed first and gives the last row of the half-breadth block.
        UpgradeSupport.ExcelGlobal_definst.Range("A1:" & LastColLetter & FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs).NumberFormat = "@"
        r = UpgradeSupport.ExcelGlobal_definst.Range("A1")
        r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        r.Font.Size = 16
        r.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingle
        r.Value = "Table of Offsets"
        r = Nothing
        r = UpgradeSupport.ExcelGlobal_definst.Range("A2")
        r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        r.Value = maModel.Name & ": " & OptionsDlg.IDMsg.Text
        r = Nothing
        r = UpgradeSupport.ExcelGlobal_definst.Range("A3")
        r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        r.Value = "Offsets in " & UnitStr & OffsetsRepresent
        r = Nothing
        r = UpgradeSupport.ExcelGlobal_definst.Range("A4")
        r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        r.Value = Today & "  " & TimeOfDay
        r = Nothing
        ' Merging each title row across the full table width lets the centred text span the table.
        UpgradeSupport.ExcelGlobal_definst.Range("A1:" & LastColLetter & "1").Merge()
        UpgradeSupport.ExcelGlobal_definst.Range("A2:" & LastColLetter & "2").Merge()
        UpgradeSupport.ExcelGlobal_definst.Range("A3:" & LastColLetter & "3").Merge()
        UpgradeSupport.ExcelGlobal_definst.Range("A4:" & LastColLetter & "4").Merge()
        Dim Edge As Excel.Border
        ' Draws an outer frame around each of three blocks: the two header rows, the heights block
        ' and the half-breadth block. With nYPos = 2, nZPos = 3 and nCurveObjs = 1, these are rows
        ' 6-7, 8-10 and 11-14.
        For iCol2 = 1 To 3
            Select Case iCol2
                Case 1
                    RangeStr = "A" & FirstRow & ":" & LastColLetter & FirstRow + 1
                    VertTable = True
                Case 2
                    RangeStr = "A" & FirstRow + 2 & ":" & LastColLetter & FirstRow + 1 + nYPos + nCurveObjs
                    ' An empty block gets no frame, because its range would run backwards.
                    If nYPos + nCurveObjs > 0 Then VertTable = True Else VertTable = False
                Case 3
                    RangeStr = "A" & FirstRow + 1 + nYPos + nCurveObjs + 1 & ":" & LastColLetter & FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs
                    If nZPos + nCurveObjs > 0 Then VertTable = True Else VertTable = False
            End Select
            If VertTable Then
                Edge = UpgradeSupport.ExcelGlobal_definst.Range(RangeStr).Borders(Excel.XlBordersIndex.xlEdgeTop)
                Edge.LineStyle = Excel.XlLineStyle.xlContinuous
                Edge.Weight = Excel.XlBorderWeight.xlThin
                Edge = Nothing
                Edge = UpgradeSupport.ExcelGlobal_definst.Range(RangeStr).Borders(Excel.XlBordersIndex.xlEdgeBottom)
                Edge.LineStyle = Excel.XlLineStyle.xlContinuous
                Edge.Weight = Excel.XlBorderWeight.xlThin
                Edge = Nothing
                Edge = UpgradeSupport.ExcelGlobal_definst.Range(RangeStr).Borders(Excel.XlBordersIndex.xlEdgeLeft)
                Edge.LineStyle = Excel.XlLineStyle.xlContinuous
                Edge.Weight = Excel.XlBorderWeight.xlThin
                Edge = Nothing
                Edge = UpgradeSupport.ExcelGlobal_definst.Range(RangeStr).Borders(Excel.XlBordersIndex.xlEdgeRight)
                Edge.LineStyle = Excel.XlLineStyle.xlContinuous
                Edge.Weight = Excel.XlBorderWeight.xlThin
                Edge = Nothing
            End If
        Next iCol2

        ' adjust column widths accordingly
        UpgradeSupport.ExcelGlobal_definst.Columns("A").ColumnWidth = 5
        UpgradeSupport.ExcelGlobal_definst.Columns("B").ColumnWidth = 19
        ' Station columns start at C, so station position i is column 2 + i.
        For iCol2 = 1 To nXPos
            UpgradeSupport.ExcelGlobal_definst.Columns(2 + iCol2).ColumnWidth = 8
        Next iCol2
        ' X-positions
        r = UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow)
        r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        r.Value = "Stations"
        r = Nothing
        ' The row labels span columns A and B, so their header cells are merged across both.
        UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow & ":B" & FirstRow).Merge()
        r = UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow + 1)
        r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        r.Value = "X-Positions"
        r.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
        r.Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThin
        r = Nothing
        UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow + 1 & ":B" & FirstRow + 1).Merge()
        With UpgradeSupport.ExcelGlobal_definst.Range("C" & FirstRow & ":" & LastColLetter & FirstRow + 1)
            .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
            .Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThin
            ' LastColLetter is "C" only when nXPos is 1, and a single column has no inside
            ' vertical border.
            If LastColLetter <> "C" Then
                .Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
                .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlHairline
            End If
        End With
        ' Heights or Buttocks
        If nYPos + nCurveObjs > 0 Then
            r = UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow + 2)
            r.VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            r.Orientation = Excel.XlOrientation.xlUpward
            r.Value = "Heights Above Baseline"
            r.WrapText = True
            r = Nothing
            ' Column A is merged down the whole block so the rotated label spans it.
            UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow + 2 & ":A" & FirstRow + 1 + nYPos + nCurveObjs).Merge()
            With UpgradeSupport.ExcelGlobal_definst.Range("B" & FirstRow + 2 & ":B" & FirstRow + 1 + nYPos + nCurveObjs)
                .Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
                .Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThin
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThin
                ' Inside horizontal borders are only drawn when the block has more than one row.
                If nYPos + nCurveObjs > 1 Then
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlHairline
                End If
            End With
            With UpgradeSupport.ExcelGlobal_definst.Range("C" & FirstRow + 2 & ":" & LastColLetter & FirstRow + 1 + nYPos + nCurveObjs)
                If nYPos + nCurveObjs > 1 Then
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlHairline
                End If
                If LastColLetter <> "C" Then
                    .Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
                    .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlHairline
                End If
            End With
        End If
        ' Half Breadths
        If nZPos + nCurveObjs > 0 Then
            r = UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow + 1 + nYPos + nCurveObjs + 1)
            r.VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            r.Orientation = Excel.XlOrientation.xlUpward
            r.Value = "Half Breadths From CL"
            r.WrapText = True
            r = Nothing
            UpgradeSupport.ExcelGlobal_definst.Range("A" & FirstRow + 1 + nYPos + nCurveObjs + 1 & ":A" & FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs).Merge()
            With UpgradeSupport.ExcelGlobal_definst.Range("B" & FirstRow + 1 + nYPos + nCurveObjs + 1 & ":B" & FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs)
                .Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
                .Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThin
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThin
                ' This test reduces to nZPos + nCurveObjs > 1, meaning the half-breadth block has
                ' more than one row.
                If nZPos + 2 * nCurveObjs > nCurveObjs + 1 Then
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlHairline
                End If
            End With

            With UpgradeSupport.ExcelGlobal_definst.Range("C" & FirstRow + 1 + nYPos + nCurveObjs + 1 & ":" & LastColLetter & FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs)
                If nZPos + 2 * nCurveObjs > nCurveObjs + 1 Then
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
                    .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlHairline
                End If
                If LastColLetter <> "C" Then
                    .Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
                    .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlHairline
                End If
            End With
        End If
        ' set row height
        LastRow = FirstRow + 1 + nYPos + nZPos + 2 * nCurveObjs
        ' Gives every table row, from the station header to the last half-breadth row, the same
        ' fixed height.
        For iCol2 = FirstRow To LastRow
            UpgradeSupport.ExcelGlobal_definst.Rows(iCol2).RowHeight = 12.75
        Next iCol2
        Dim IsFeetInches As Boolean
        ' This flag is passed to every OffsetString call below, so all values and labels use the
        ' same unit style.
        IsFeetInches = OptionsDlg._UnitsOpt_1.Checked
        For iCol2 = 1 To nYPos
            ' Buttock rows sit directly under the X-position row, at FirstRow + 1 + i.
            UpgradeSupport.ExcelGlobal_definst.Range("B" & FirstRow + 1 + iCol2).Value = "Buttock " & OffsetString(YPos(iCol2), IsFeetInches)
        Next iCol2
        ' Curve labels are written twice, once in each block. This is why the table has 2 *
        ' nCurveObjs curve rows.
        For iCol2 = 1 To nCurveObjs
            UpgradeSupport.ExcelGlobal_definst.Range("B" & FirstRow + 1 + nYPos + iCol2).Value = CurveLabel(iCol2)
        Next iCol2
        For iCol2 = 1 To nZPos
            UpgradeSupport.ExcelGlobal_definst.Range("B" & FirstRow + 1 + nYPos + nCurveObjs + iCol2).Value = "WL " & OffsetString(ZPos(iCol2), IsFeetInches)
        Next iCol2
        For iCol2 = 1 To nCurveObjs
            UpgradeSupport.ExcelGlobal_definst.Range("B" & FirstRow + 1 + nYPos + nCurveObjs + nZPos _
                + iCol2).Value = CurveLabel(iCol2)
        Next iCol2
        ' DecX only reverses the order in which stations are visited. Placement is decided by
        ' IncX, but the order still decides which columns are filled if the run is cancelled.
        firstcol = 1
        lastcol = nXPos
        ColStep = 1
        If OptionsDlg.DecX.Checked Then
            firstcol = nXPos
            lastcol = 1
            ColStep = -1
        End If

        For iCol2 = firstcol To lastcol Step ColStep ' column counter
            ' iCol2 indexes the data and iCol is the output column position. When IncX is
            ' unchecked the columns are mirrored; for example, with nXPos = 4, data station 1
            ' lands at position 4, which is column "F".
            If OptionsDlg.IncX.Checked Then
                iCol = iCol2
            Else
                iCol = nXPos - iCol2 + 1
            End If
            ' Gives the station number relative to XStation0 in units of StationSpacing. For
            ' example, XPos = 30, XStation0 = 0 and StationSpacing = 10 give 3.000 once formatted.
            Dim stationAsDecimal As Double = (XPos(iCol2) - XStation0) / StationSpacing
            iCol0 = Int((iCol + 1) / 26)
            If iCol0 > 0 Then
                FromCell = Chr(Asc("A") - 1 + iCol0)
            Else
                FromCell = ""
            End If
            ' Uses the same letter arithmetic as LastColLetter, so position iCol lands in column
            ' iCol + 2; for example, iCol = 1 gives "C".
            FromCell = FromCell & Chr(Asc("B") - iCol0 * 26 + iCol)
            ' station
            r = UpgradeSupport.ExcelGlobal_definst.Range(FromCell & FirstRow)
            r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            r.Value = VB6.Format(stationAsDecimal, "##0.000")
            r = Nothing
            ' X-position
            r = UpgradeSupport.ExcelGlobal_definst.Range(FromCell & FirstRow + 1)
            r.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            r.Value = OffsetString(XPos(iCol2), IsFeetInches)
            r = Nothing
        Next iCol2
        ' Heights
        For iCol2 = firstcol To lastcol Step ColStep 'column counter
            If OptionsDlg.IncX.Checked Then
                iCol = iCol2
            Else
                iCol = nXPos - iCol2 + 1
            End If
            iCol0 = Int((iCol + 1) / 26)
            If iCol0 > 0 Then
                FromCell = Chr(Asc("A") - 1 + iCol0)
            Else
                FromCell = ""
            End If
            FromCell = FromCell & Chr(Asc("B") - iCol0 * 26 + iCol)
            For CalcNum = 1 To nYPos ' vertical loop
                ' Empty offsets leave their cell blank, but they are still counted toward progress
                ' below.
                If Not HeightsEmpty(iCol2, CalcNum) Then
                    r = UpgradeSupport.ExcelGlobal_definst.Range(FromCell & FirstRow + 1 + CalcNum)
                    r.Value = OffsetString(Heights(iCol2, CalcNum), IsFeetInches)
                    r = Nothing
                End If
                ' Lets pending UI events run between cells, so a cancel click can set CancelMacro
                ' before the next cell is written.
                System.Windows.Forms.Application.DoEvents()
                If CancelMacro Then GoTo ExitSub
                ' The progress bar advances once per row per station, adding nXPos * (nYPos +
                ' nZPos + 2 * nCurveObjs) over a full run.
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1 ' one iteration
            Next CalcNum
            ' Curve heights fill the rows after the buttocks. The same CurveOffsetsEmpty test
            ' controls both the height and the half-breadth of a curve.
            For CalcNum = 1 To nCurveObjs
                If Not CurveOffsetsEmpty(iCol2, CalcNum) Then
                    r = UpgradeSupport.ExcelGlobal_definst.Range(FromCell & FirstRow + 1 + nYPos + CalcNum)
                    r.Value = OffsetString(CurveHeights(iCol2, CalcNum), IsFeetInches)
                    r = Nothing
                End If
                System.Windows.Forms.Application.DoEvents()
                If CancelMacro Then GoTo ExitSub
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1 ' one iteration
            Next CalcNum
        Next iCol2
        ' Half breadths
        For iCol2 = firstcol To lastcol Step ColStep 'column iteration
            If OptionsDlg.IncX.Checked Then
                iCol = iCol2
            Else
                iCol = nXPos - iCol2 + 1
            End If
            iCol0 = Int((iCol + 1) / 26)
            If iCol0 > 0 Then
                FromCell = Chr(Asc("A") - 1 + iCol0)
            Else
                FromCell = ""
            End If
            FromCell = FromCell & Chr(Asc("B") - iCol0 * 26 + iCol)

            For CalcNum = 1 To nZPos
                If Not HalfBreadthsEmpty(iCol2, CalcNum) Then
                    ' Waterline rows follow the heights block, which takes up nYPos + nCurveObjs
                    ' rows.
                    r = UpgradeSupport.ExcelGlobal_definst.Range(FromCell & FirstRow + 1 + nYPos + nCurveObjs + CalcNum)
                    r.Value = OffsetString(HalfBreadths(iCol2, CalcNum), IsFeetInches)
                    r = Nothing
                End If
                System.Windows.Forms.Application.DoEvents()
                If CancelMacro Then GoTo ExitSub
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1 ' one iteration
            Next CalcNum
            ' Curve half breadths fill the bottom rows, below the waterlines.
            For CalcNum = 1 To nCurveObjs
                If Not CurveOffsetsEmpty(iCol2, CalcNum) Then
                    With UpgradeSupport.ExcelGlobal_definst.Range(FromCell & FirstRow + 1 + nYPos + nCurveObjs + nZPos + CalcNum)
                        .Value = OffsetString(CurveHalfBreadths(iCol2, CalcNum), IsFeetInches)
                    End With
                End If
                System.Windows.Forms.Application.DoEvents()
                If CancelMacro Then GoTo ExitSub
                ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1 ' one iteration
            Next CalcNum
        Next iCol2
' Both normal completion and a cancel arrive here. A cancelled run shows a partly filled table,
' and Excel is left running for the user.
ExitSub:
        ExcelApp.Visible = True
        Exit Sub
MakeTableError:
        ' At this point ExcelApp was never created, so there is no instance to quit.
        MsgBox("Error " & Err.Number & ": " & Err.Description & ". Could not open Excel.", MsgBoxStyle.Exclamation)
        Exit Sub
OpenExcelError:
        ' Closes the hidden instance so it does not keep running without a window.
        ExcelApp.Quit()
        MsgBox("Error " & Err.Number & ": " & Err.Description & ". Could not open workbook in Excel.", MsgBoxStyle.Exclamation)
        Exit Sub
WriteError:
        ExcelApp.Quit()
        ' Raises the error again with its original number, source and description, so the caller
        ' can handle it.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

End Module
