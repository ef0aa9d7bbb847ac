' Builds an offset table for a list of stations. For each X position it gathers the Y/Z runs of
' the selected XYZ contours that start at that station, cuts them with every Y and Z position, and
' cuts each chosen curve object with the station plane. FindCrossings supplies the crossing
' points; heights are the lowest crossing Z less the Z datum, half-breadths the widest crossing Y
' less the Y datum, and cells with no crossing are flagged in parallel Boolean arrays. Inputs come
' from the options dialog and from module-level counts, positions and model objects. After all
' stations it shifts the Y and Z positions to the datums, builds OffsetFormat from the largest
' absolute value, runs the chosen output routine, then releases the model objects and ends the
' program.
Option Strict Off
Option Explicit On

Imports SWAdvMod
Imports Microsoft.VisualBasic.Compatibility

Partial Module MainMod

    Sub CreateOffsetTable()
        ' An error on this first touch of maApp goes to ModelGone, which reports the model as
        ' gone; the handler is then switched to MacroErr for the rest of the method.
        On Error GoTo ModelGone
        maApp.Interactive = False
        On Error GoTo MacroErr

        Dim bRunEnd As Boolean
        Dim ObjTable As Object
        Dim Coords As Object
        Dim RealNums() As Double
        Dim Table(,) As Double '4XN array
        Dim CrossPts(,) As Double
        Dim CurveTable As Object
        Dim iTemp As Short
        Dim iCoordPt As Short
        Dim iPos As Short
        Dim MaxOffset As Double
        Dim NumStr As String
        Dim iPt As Short
        Dim nCntr As Short
        Dim iCurve As Short
        Dim nPosCnt As Short
        Dim NumCrossings As Short
        Dim CurveCnt As Short
        Dim nPts As Short
        Dim Contour(,) As Double
        Dim maEntity As AMSEntity
        Dim PosStations As Object
        Dim Values As Object
        Dim RunYPnts As Object
        Dim RunZPnts As Object
        Dim XPnt As Double
        Dim YDatum As Double
        Dim ZDatum As Double
        Dim WidestY As Double
        Dim LowestZ As Double
        Dim YPnts() As Double
        Dim ZPnts() As Double

        'Set label strings
        If nCurveObjs > 0 Then
            ' CurveLabel is 1-based, so label iTemp takes the text of list item iTemp - 1.
            ReDim CurveLabel(nCurveObjs)
            For iTemp = 1 To nCurveObjs
                CurveLabel(iTemp) = OptionsDlg.CurveList.Items(iTemp - 1).Text
            Next
        End If

        'Get Values
        If OptionsDlg.XPosSta0.Enabled = True Then
            XStation0 = Val(OptionsDlg.XPosSta0.Text)
        Else
            XStation0 = Val(OptionsDlg.cbXSta0.Text)
        End If
        If OptionsDlg.StationSpacing.Enabled = True Then
            StationSpacing = Val(OptionsDlg.StationSpacing.Text)
        Else
            StationSpacing = Val(OptionsDlg.cbStaSpacing.Text)
        End If
        YDatum = Val(OptionsDlg.YCL.Text)
        ZDatum = Val(OptionsDlg.ZBL.Text)

        'Get System of Units
        If OptionsDlg._UnitsOpt_0.Checked Then
            ' If neither option is checked, UnitStr keeps whatever value it already had.
            UnitStr = OptionsDlg._UnitsOpt_0.Text
        ElseIf OptionsDlg._UnitsOpt_1.Checked Then
            UnitStr = OptionsDlg._UnitsOpt_1.Text
        End If

        'Get What Offsets Are To
        If OptionsDlg._OffsetsToOpt_0.Checked = True Then
            ' The prefix has three leading spaces and the option text is lowercased; with no
            ' option checked the string is left empty.
            OffsetsRepresent = "   Offsets are to " & LCase(OptionsDlg._OffsetsToOpt_0.Text)
        ElseIf OptionsDlg._OffsetsToOpt_1.Checked = True Then
            OffsetsRepresent = "   Offsets are to " & LCase(OptionsDlg._OffsetsToOpt_1.Text)
        ElseIf OptionsDlg._OffsetsToOpt_2.Checked = True Then
            OffsetsRepresent = "   Offsets are to " & LCase(OptionsDlg._OffsetsToOpt_2.Text)
        Else
            OffsetsRepresent = ""
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        maViews = maModel.Views
        maViews.SuppressErrorView = True
        ' Table is regrown per run in the non-curve branch below, and RealNums uses slots 1 to 4
        ' only.
        ReDim Table(3, 1)
        ReDim RealNums(4)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' The bar is advanced once per Y position, Z position and curve object at each station.
        ' Example: nYPos 2, nZPos 3, nCurveObjs 1 and nXPos 10 give (6 * 2 * 10) + (1 * 10) = 130.
        ProgressDlg.ProgressBar1.Maximum = ((nYPos + nZPos + nCurveObjs) * 2 * nXPos) + (nCurveObjs * nXPos)
        ProgressDlg.ProgressBar1.Value = 0
        ' Cleared before the dialog is shown, so a True left over from an earlier run cannot stop
        ' this one.
        CancelMacro = False
        ProgressDlg.Show()
        ProgressDlg.Refresh()

        If nYPos > 0 Then
            ' All result arrays are indexed (station, position) from 1. ReDim clears them, so a
            ' cell with no crossing keeps 0 and only its flag in the matching Empty array tells it
            ' apart.
            ReDim Heights(nXPos, nYPos)
            ReDim HeightsEmpty(nXPos, nYPos)
        End If
        If nZPos > 0 Then
            ReDim HalfBreadths(nXPos, nZPos)
            ReDim HalfBreadthsEmpty(nXPos, nZPos)
        End If
        If nCurveObjs > 0 Then
            ReDim CurveHalfBreadths(nXPos, nCurveObjs)
            ReDim CurveHeights(nXPos, nCurveObjs)
            ReDim CurveOffsetsEmpty(nXPos, nCurveObjs)
        End If
        MaxOffset = 0
        For iTemp = 1 To nXPos
            ' MaxOffset tracks the largest absolute value that will be printed. It sets how
            ' many integer digits the number format allows.
            If Math.Abs(XPos(iTemp)) > MaxOffset Then
                MaxOffset = Math.Abs(XPos(iTemp))
            End If
            ' PosStations is rebuilt for each station and holds nPosCnt pairs of arrays: run n
            ' keeps its Y values in slot 2n - 1 and its Z values in slot 2n.
            ReDim PosStations(1)
            nPosCnt = 0
            For Each maEntity In SelectedObjects
                With maEntity
                    If .Class = "Contour" Then
                        If .IsContourXYZ = SWAContourType.XYZ Then
                            Coords = .Table
                            ' In a contour table, row 1 of the first index is a flag whose 0 marks
                            ' the first point of a run, and rows 2, 3 and 4 are X, Y and Z. Points
                            ' are read from index 1 up to nPts.
                            nPts = UBound(Coords, 3)
                            iCoordPt = 1
                            Do
                                If Coords(1, 0, iCoordPt) = 0 Then
                                    XPnt = Coords(2, 0, iCoordPt)
                                    ' A run is kept only if its first point lies within 0.0001 of
                                    ' the station. Example: XPos 12.5 and a first X of 12.50004
                                    ' match, while 12.5002 does not.
                                    If Math.Abs(XPos(iTemp) - XPnt) < 0.0001 Then
                                        nPosCnt = nPosCnt + 1
                                        ReDim Preserve PosStations(2 * nPosCnt)
                                        ' YPnts and ZPnts are rebuilt for each run and filled from
                                        ' index 1, so UBound later gives the point count.
                                        ReDim YPnts(1)
                                        ReDim ZPnts(1)
                                        nCntr = 0
                                        ' Copies points until the next run start or the last
                                        ' point. When a run ends on a flag of 0, iCoordPt is left
                                        ' on that next run start, so the outer loop tests it
                                        ' without skipping it.
                                        Do
                                            nCntr = nCntr + 1
                                            ReDim Preserve YPnts(nCntr)
                                            ReDim Preserve ZPnts(nCntr)
                                            YPnts(nCntr) = Coords(3, 0, iCoordPt)
                                            ZPnts(nCntr) = Coords(4, 0, iCoordPt)
                                            ' Keeps iCoordPt from passing nPts, so the stop test
                                            ' never indexes past the table.
                                            If iCoordPt < nPts Then
                                                iCoordPt = iCoordPt + 1
                                            End If
                                        Loop Until iCoordPt = nPts Or Coords(1, 0, iCoordPt) = 0
                                        'Check if curve ends at end of set of coordinates
                                        If iCoordPt = nPts And Coords(1, 0, iCoordPt) > 0 Then
                                            nCntr = nCntr + 1
                                            ReDim Preserve YPnts(nCntr)
                                            ReDim Preserve ZPnts(nCntr)
                                            YPnts(nCntr) = Coords(3, 0, iCoordPt)
                                            ZPnts(nCntr) = Coords(4, 0, iCoordPt)
                                        End If
                                        PosStations(2 * nPosCnt - 1) = VB6.CopyArray(YPnts)
                                        PosStations(2 * nPosCnt) = VB6.CopyArray(ZPnts)
                                    Else
                                        ' Moves past a run start whose X is not at this station;
                                        ' its remaining points are then skipped one by one because
                                        ' their flags are not 0.
                                        iCoordPt = iCoordPt + 1
                                    End If
                                Else
                                    iCoordPt = iCoordPt + 1
                                End If
                            Loop Until iCoordPt = nPts
                        End If
                    End If
                End With
            Next
            If nYPos > 0 Then
                For iPos = 1 To nYPos
                    ' NumCrossings and CrossPts are reset only here and not between runs, so every
                    ' FindCrossings call for this Y position gets the same counter and array.
                    ' Afterwards rows 2 and 3 of CrossPts are read as the Y and Z of each
                    ' crossing.
                    NumCrossings = 0
                    ReDim CrossPts(3, 1)
                    For nCntr = 1 To nPosCnt
                        RunYPnts = PosStations(2 * nCntr - 1)
                        RunZPnts = PosStations(2 * nCntr)
                        nPts = UBound(RunYPnts)
                        ReDim Contour(nPts, 3)
                        For iPt = 1 To nPts
                            Contour(iPt, 1) = XPos(iTemp)
                            Contour(iPt, 2) = RunYPnts(iPt)
                            Contour(iPt, 3) = RunZPnts(iPt)
                            ' Column 0 holds the signed distance from the plane Y = YPos(iPos),
                            ' and columns 1 to 3 hold X, Y and Z for FindCrossings.
                            Contour(iPt, 0) = Contour(iPt, 2) - YPos(iPos)
                        Next iPt
                        Call FindCrossings(nPts, Contour, NumCrossings, CrossPts)
                    Next
                    If NumCrossings > 0 Then
                        'have one or more crossings
                        HeightsEmpty(iTemp, iPos) = False
                        For nCntr = 1 To NumCrossings
                            If nCntr = 1 Then
                                LowestZ = CrossPts(3, nCntr)
                            Else
                                If CrossPts(3, nCntr) < LowestZ Then
                                    LowestZ = CrossPts(3, nCntr)
                                End If
                            End If
                        Next
                        ' Example: crossings at Z 1.2 and 3.5 with ZDatum 0.5 give a height of
                        ' 0.7.
                        Heights(iTemp, iPos) = LowestZ - ZDatum
                        If Math.Abs(Heights(iTemp, iPos)) > MaxOffset Then
                            MaxOffset = Math.Abs(Heights(iTemp, iPos))
                        End If
                    Else
                        'no crossings
                        HeightsEmpty(iTemp, iPos) = True
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    ' DoEvents lets the progress dialog handle input so CancelMacro can change; it
                    ' is checked once per position.
                    If CancelMacro = True Then GoTo CancelGoto
                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                Next
            End If
            If nZPos > 0 Then
                For iPos = 1 To nZPos
                    NumCrossings = 0
                    ReDim CrossPts(3, 1)
                    For nCntr = 1 To nPosCnt
                        RunYPnts = PosStations(2 * nCntr - 1)
                        RunZPnts = PosStations(2 * nCntr)
                        nPts = UBound(RunYPnts)
                        ReDim Contour(nPts, 3)
                        For iPt = 1 To nPts
                            Contour(iPt, 1) = XPos(iTemp)
                            Contour(iPt, 2) = RunYPnts(iPt)
                            Contour(iPt, 3) = RunZPnts(iPt)
                            ' Here column 0 is the signed distance from the plane Z = ZPos(iPos).
                            Contour(iPt, 0) = Contour(iPt, 3) - ZPos(iPos)
                        Next iPt
                        Call FindCrossings(nPts, Contour, NumCrossings, CrossPts)
                    Next nCntr
                    If NumCrossings > 0 Then
                        'have one or more crossings
                        HalfBreadthsEmpty(iTemp, iPos) = False
                        For nCntr = 1 To NumCrossings
                            If nCntr = 1 Then
                                WidestY = CrossPts(2, nCntr)
                            Else
                                If CrossPts(2, nCntr) > WidestY Then
                                    WidestY = CrossPts(2, nCntr)
                                End If
                            End If
                        Next
                        ' Example: crossings at Y 2.0 and 4.25 with YDatum 0.25 give a
                        ' half-breadth of 4.0.
                        HalfBreadths(iTemp, iPos) = WidestY - YDatum
                        If Math.Abs(HalfBreadths(iTemp, iPos)) > MaxOffset Then
                            MaxOffset = Math.Abs(HalfBreadths(iTemp, iPos))
                        End If
                    Else
                        'No crossings
                        HalfBreadthsEmpty(iTemp, iPos) = True
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    If CancelMacro = True Then GoTo CancelGoto
                    ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                Next
            End If
            If nCurveObjs > 0 Then
                For iPos = 1 To nCurveObjs
                    If CurveObjs(iPos).Class = "Curve" Then
                        CurveTable = CurveObjs(iPos).Table
                        ' A curve table is read from index 0, with rows 1, 2 and 3 as X, Y and Z,
                        ' and is moved into Contour rows 1 to nPts. Hence the + 1.
                        nPts = UBound(CurveTable, 3) + 1
                        ReDim Contour(nPts, 3)
                        For nCntr = 1 To nPts
                            Contour(nCntr, 1) = CurveTable(1, 0, nCntr - 1)
                            Contour(nCntr, 2) = CurveTable(2, 0, nCntr - 1)
                            Contour(nCntr, 3) = CurveTable(3, 0, nCntr - 1)
                            ' Column 0 is the distance from the station plane X = XPos(iTemp), so
                            ' each crossing yields both a Z and a Y for this curve.
                            Contour(nCntr, 0) = Contour(nCntr, 1) - XPos(iTemp)
                        Next
                        NumCrossings = 0
                        ReDim CrossPts(3, 1)
                        Call FindCrossings(nPts, Contour, NumCrossings, CrossPts)
                        If NumCrossings > 0 Then
                            CurveOffsetsEmpty(iTemp, iPos) = False
                            For nCntr = 1 To NumCrossings
                                If nCntr = 1 Then
                                    LowestZ = CrossPts(3, nCntr)
                                    WidestY = CrossPts(2, nCntr)
                                Else
                                    If CrossPts(3, nCntr) < LowestZ Then
                                        LowestZ = CrossPts(3, nCntr)
                                    End If
                                    If CrossPts(2, nCntr) > WidestY Then
                                        WidestY = CrossPts(2, nCntr)
                                    End If
                                End If
                            Next
                            CurveHeights(iTemp, iPos) = LowestZ - ZDatum
                            CurveHalfBreadths(iTemp, iPos) = WidestY - YDatum
                            If Math.Abs(CurveHeights(iTemp, iPos)) > MaxOffset Then
                                MaxOffset = Math.Abs(CurveHeights(iTemp, iPos))
                            End If
                            If Math.Abs(CurveHalfBreadths(iTemp, iPos)) > MaxOffset Then
                                MaxOffset = Math.Abs(CurveHalfBreadths(iTemp, iPos))
                            End If
                        Else
                            CurveOffsetsEmpty(iTemp, iPos) = True
                        End If
                        System.Windows.Forms.Application.DoEvents()
                        If CancelMacro = True Then GoTo CancelGoto
                        ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                    Else
                        ' Other objects are read by setting FixedReals to a 1-based array with
                        ' ContourIndex(iPos) in slots 1 and 2 and the current slots 3 and 4,
                        ' reading Table, and then putting the original FixedReals back. The
                        ' restore has to come after the Table read.
                        Values = CurveObjs(iPos).FixedReals
                        RealNums(1) = ContourIndex(iPos)
                        RealNums(2) = ContourIndex(iPos)
                        RealNums(3) = Values(3, 1)
                        RealNums(4) = Values(4, 1)
                        CurveObjs(iPos).FixedReals = VB6.CopyArray(RealNums)
                        ObjTable = CurveObjs(iPos).Table
                        CurveObjs(iPos).FixedReals = Values
                        ' This table uses the contour layout, with the flag in row 1 and X, Y and
                        ' Z in rows 2 to 4. Points run from 1 to nPts, and CurveCnt carries on
                        ' across runs.
                        nPts = UBound(ObjTable, 3)
                        CurveCnt = 0
                        NumCrossings = 0
                        ReDim CrossPts(3, 1)
                        Do
                            iCurve = 0
                            ReDim Table(3, 1)
                            ' A run ends at the last point or just before a point whose flag is 0.
                            ' Example: with nPts 5 and flags 0,1,1,0,1, the first run reads points
                            ' 1 to 3 and the second reads points 4 and 5.
                            Do
                                CurveCnt = CurveCnt + 1
                                iCurve = iCurve + 1
                                ReDim Preserve Table(3, iCurve)
                                Table(1, iCurve) = ObjTable(2, 0, CurveCnt)
                                Table(2, iCurve) = ObjTable(3, 0, CurveCnt)
                                Table(3, iCurve) = ObjTable(4, 0, CurveCnt)
                                If CurveCnt = nPts Then
                                    bRunEnd = True
                                ElseIf ObjTable(1, 0, CurveCnt + 1) = 0 Then
                                    bRunEnd = True
                                Else
                                    bRunEnd = False
                                End If
                            Loop Until bRunEnd
                            ' A one-point run is given a second point shifted by TOLERANCE in X,
                            ' so FindCrossings always receives at least two points.
                            If bRunEnd And iCurve = 1 Then
                                iCurve = 2
                                ReDim Preserve Table(3, 2)
                                Table(1, 2) = Table(1, 1) + TOLERANCE
                                Table(2, 2) = Table(2, 1)
                                Table(3, 2) = Table(3, 1)
                            End If
                            ReDim Contour(iCurve, 3)
                            For nCntr = 1 To iCurve
                                Contour(nCntr, 1) = Table(1, nCntr)
                                Contour(nCntr, 2) = Table(2, nCntr)
                                Contour(nCntr, 3) = Table(3, nCntr)
                                Contour(nCntr, 0) = Contour(nCntr, 1) - XPos(iTemp)
                            Next
                            ' iCurve is passed as the point count of this run. Crossings from
                            ' every run of the object add to the same NumCrossings and CrossPts,
                            ' which are reset only before the run loop.
                            Call FindCrossings(iCurve, Contour, NumCrossings, CrossPts)
                        Loop Until CurveCnt = nPts
                        If NumCrossings > 0 Then
                            CurveOffsetsEmpty(iTemp, iPos) = False
                            For nCntr = 1 To NumCrossings
                                If nCntr = 1 Then
                                    LowestZ = CrossPts(3, nCntr)
                                    WidestY = CrossPts(2, nCntr)
                                Else
                                    If CrossPts(3, nCntr) < LowestZ Then
                                        LowestZ = CrossPts(3, nCntr)
                                    End If
                                    If CrossPts(2, nCntr) > WidestY Then
                                        WidestY = CrossPts(2, nCntr)
                                    End If
                                End If
                            Next
                            CurveHeights(iTemp, iPos) = LowestZ - ZDatum
                            CurveHalfBreadths(iTemp, iPos) = WidestY - YDatum
                            If Math.Abs(CurveHeights(iTemp, iPos)) > MaxOffset Then
                                MaxOffset = Math.Abs(CurveHeights(iTemp, iPos))
                            End If
                            If Math.Abs(CurveHalfBreadths(iTemp, iPos)) > MaxOffset Then
                                MaxOffset = Math.Abs(CurveHalfBreadths(iTemp, iPos))
                            End If
                        Else
                            CurveOffsetsEmpty(iTemp, iPos) = True
                        End If
                        System.Windows.Forms.Application.DoEvents()
                        If CancelMacro = True Then GoTo CancelGoto
                        ProgressDlg.ProgressBar1.Value = ProgressDlg.ProgressBar1.Value + 1
                    End If
                Next
            End If
        Next
        ' Error views and interactive mode are restored only once every station is done. A cancel
        ' restores the error view at CancelGoto instead, an error at MacroErr.
        maViews.SuppressErrorView = False
        maApp.Interactive = True

        ' YPos and ZPos are changed in place, so after this the module-level arrays hold values
        ' measured from the datums, and these values also count toward MaxOffset.
        For iPos = 1 To nYPos
            YPos(iPos) = YPos(iPos) - YDatum
            If Math.Abs(YPos(iPos)) > MaxOffset Then
                MaxOffset = Math.Abs(YPos(iPos))
            End If
        Next
        For iPos = 1 To nZPos
            ZPos(iPos) = ZPos(iPos) - ZDatum
            If Math.Abs(ZPos(iPos)) > MaxOffset Then
                MaxOffset = Math.Abs(ZPos(iPos))
            End If
        Next

        'Determine how many digits before the decimal
        NumStr = MaxOffset
        ' The number of integer digits is the position of "." less one, or the whole string length
        ' when InStr finds no "." and returns 0.
        nCntr = InStr(NumStr, ".")
        If nCntr > 1 Then
            nCntr = nCntr - 1
        Else
            nCntr = Len(NumStr)
        End If
        ' Example: MaxOffset 123.456 gives "123.456", a "." at position 4, three digits and the
        ' format "###0.000"; MaxOffset 45 gives "##0.000", and 0 gives "#0.000".
        OffsetFormat = New String("#"c, nCntr) & "0.000"

        ' Only the first checked option is acted on; if none is checked, nothing is written or
        ' printed.
        If OptionsDlg._OutputOpt_0.Checked = True Then
            Call MakeTableInExcel()
        ElseIf OptionsDlg._OutputOpt_1.Checked = True Then
            Call SaveTextFile()
        ElseIf OptionsDlg._OutputOpt_2.Checked = True Then
            Call SaveFanfoldTextFile()
        ElseIf OptionsDlg._OutputOpt_3.Checked = True Then
            Call SaveCommaDelimitedTextFile()
        ElseIf OptionsDlg._OutputOpt_4.Checked = True Then
            Call SaveDxfFile()
        ElseIf OptionsDlg._OutputOpt_5.Checked = True Then
            Call PrintOffsetTable()
        End If
        ProgressDlg.Hide()

        GoTo Done

CancelGoto:
        ' A cancel leaves through Done, so Interactive is set again there as well.
        maViews.SuppressErrorView = False
        ProgressDlg.Hide()
        GoTo Done

ModelGone:
        ' Reached only from the first Interactive assignment. It jumps past Done, so Interactive
        ' is not touched again.
        MsgBox("Model no longer available.", MsgBoxStyle.Exclamation)
        GoTo Formclose

' Closes any file an output left open and shows the error views again, then falls through into
' Done, which sets Interactive again, and then into Formclose.
MacroErr:
        maApp.Interactive = True
        maViews.SuppressErrorView = False
        FileClose()
        MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation)

Done:
        maApp.Interactive = True
Formclose:
        ' Each path through the method arrives here, whether it finishes, is cancelled or fails.
        ' Curve objects are released from index 1, matching how CurveObjs is read above.
        For iTemp = 1 To nCurveObjs
            CurveObjs(iTemp) = Nothing
        Next
        maViews = Nothing
        maEntity = Nothing
        maSelSet = Nothing
        maModel = Nothing
        ' After the references are released, the End statement stops the whole program, so nothing
        ' runs after this method returns.
        maApp = Nothing
        End
    End Sub

End Module
