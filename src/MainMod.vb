' Reads the current selection from the SurfaceWorks host over COM, gathers the positions of
' station, buttock and waterline contours into module-level arrays, and then hands control to the
' options dialog. Main connects to the host and calls GetContourPositions once for each axis. That
' routine expands each contour into one position per line, then calls Sort and RemoveDuplicates,
' which keep an optional parallel array of parent lists in step with the positions. Main also
' lists curves and the remaining contours in CurveObjs and ContourIndex, and these arrays are
' filled from index 1. FtIn8ths, NAR and MinimumZ are standalone helpers for feet-and-inches
' splitting, COM release and a minimum over surface tables.
#Region " Imports "


Option Strict Off
Option Explicit On

Imports SWAdvMod
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop


Imports System.Drawing.Printing
Imports System.Math


#End Region

Partial Module MainMod

#Region " Constants "

    Public Const TOLERANCE As Double = 0.000001
    ''' <summary>
    ''' Used both to build the COM ProgID "SurfaceWorks.Application" in Main and in the message
    ''' shown when no host is found.
    ''' </summary>
    Public Const ServerName As String = "SurfaceWorks"
    Public Const sCritters As String = "Entities"
    Public Const sCritter As String = "Entity"

    ''' <summary>
    ''' Set by Main: maApp is the host application, maModel its active model, and maSelSet that
    ''' model's selection set.
    ''' </summary>
    Public maModel As AMSModel
    Public maApp As AMSApplication
    Public maSelSet As AMSSelSet
    Public maViews As AMSViews

#End Region

#Region " Page Printing data "

    ''' <summary>
    ''' Declared WithEvents so that its printing events can be bound with Handles clauses.
    ''' </summary>
    Public WithEvents printDocument1 As New Drawing.Printing.PrintDocument
    Private PageNum As Integer = 1

    Private nPages As Integer
    Private Col1Width As Double, Col2Width As Double, ColnWidth As Double
    Private RowHeight As Double
    Private TableTop As Double, TableLeft As Double, TableHeight As Double, TableWidth As Double
    Private ColHeaderHeight As Double
    Private FullTableHeight As Double, FullTableWidth As Double, FirstTableWidth As Double
    Private HeaderHeight As Double
    Private MarginLeft As Integer, MarginTop As Integer  'Position of upper left corner of table in pixels
    Private MaxTableWidth As Integer

    Private nTables As Short
    Private nTable As Short

    Private nXPerPage As Short
    ''' <summary>
    ''' Filled by Main from index 1. Entry n pairs with ContourIndex(n), which is the line index
    ''' within that entity, or 0 for a curve.
    ''' </summary>
    Public CurveObjs() As AMSEntity

    ''' <summary>
    ''' FONTNAME is a module constant declared further down; constants can be used before their
    ''' declaration line.
    ''' </summary>
    Private font10 As System.Drawing.Font = New System.Drawing.Font(FONTNAME, 10)
    Private font12 As System.Drawing.Font = New System.Drawing.Font(FONTNAME, 12)
    Private font16 As System.Drawing.Font = New System.Drawing.Font(FONTNAME, 16)
    Private font16U As System.Drawing.Font = New System.Drawing.Font(FONTNAME, 16, System.Drawing.FontStyle.Underline)

#End Region

#Region " Objects Read in "

    '====================================================================================
    'These variables contain selected objects and data stored in those objects

    Public SelectedObjects As Object
    Public ContourIndex() As Short
    ''' <summary>
    ''' nXPos, nYPos and nZPos are the line counts that GetContourPositions leaves after removing
    ''' duplicates. nCurveObjs counts the entries in CurveObjs.
    ''' </summary>
    Public nCurveObjs As Short, nXPos As Short, nYPos As Short, nZPos As Short
    Public YPos() As Double
    Public ZPos() As Double
    ''' <summary>
    ''' XSta0 and StaSpacing receive the distinct first positions and spacings found among the
    ''' station contours.
    ''' </summary>
    Public XSta0() As Double, StaSpacing() As Double
    Public XStation0 As Double, StationSpacing As Double, XCenterLn As Double, YBaseLn As Double
    Public Heights(,) As Double, HeightsEmpty(,) As Boolean
    Public HalfBreadths(,) As Double, HalfBreadthsEmpty(,) As Boolean
    Public CurveHalfBreadths(,) As Double, CurveHeights(,) As Double, CurveOffsetsEmpty(,) As Boolean
    Public CurveLabel() As String, UnitStr As String, FormatStr As String
    Public OffsetsRepresent As String, OffsetFormat As String
    Public CancelMacro As Boolean = False

#End Region

#Region " Constants "

    Public Const THISAPP As String = "ExportOffsetFile"
    Private Const FONTNAME As String = "Courier New"

    Private Const DXF_TEXT_LEFT As Short = 0
    Private Const DXF_TEXT_CENTER As Short = 1
    Private Const DXF_TEXT_RIGHT As Short = 2
    Private Const LIMIT As Short = 2

#End Region

#Region " Subroutines "

    ''' <summary>
    ''' Connects to the host, sorts the selection into stations, buttocks, waterlines and curves,
    ''' and shows the options dialog. With no host or no station contours selected it says so and
    ''' ends.
    ''' </summary>
    Public Sub Main()
        Dim Ent As AMSEntity, FixedReals As Object, i As Short, First As Short, Last As Short
        ' Receives the first positions and spacings for buttocks and waterlines; Main does not
        ' read it afterwards.
        Dim Unused() As Double

        ' A failure while creating the host object or reading its model or selection jumps to
        ' NoHost. On Error GoTo 0 then lets any later errors surface normally.
        On Error GoTo NoHost
        maApp = CreateObject(ServerName & ".Application")
        maModel = maApp.ActiveModel
        maSelSet = maModel.SelectionSet
        SelectedObjects = maSelSet.Entities
        On Error GoTo 0

        ' Passing True sorts each list ascending. ConSurfs is not passed, so no parent lists are
        ' kept.
        GetContourPositions(SelectedObjects, ContourXYZ.XCONTOUR, nXPos, XPos, XSta0, StaSpacing, True)
        GetContourPositions(SelectedObjects, ContourXYZ.YCONTOUR, nYPos, YPos, Unused, Unused, True)
        GetContourPositions(SelectedObjects, ContourXYZ.ZCONTOUR, nZPos, ZPos, Unused, Unused, True)
        ' Only station contours are required; a selection with no buttocks or waterlines still
        ' goes on to the dialog.
        If nXPos = 0 Then
            MsgBox("No station contours are among the selected " & sCritters & ".", MsgBoxStyle.Exclamation)
            End
        End If

        ' A curve takes one entry, a contour that is neither stations, buttocks nor waterlines one
        ' entry per line, its index in ContourIndex.
        nCurveObjs = 0
        For Each Ent In SelectedObjects
            If Ent.Class = "Curve" Then
                First = 0 : Last = 0
            ElseIf Ent.Class = "Contour" And Ent.IsContourXYZ = 0 Then
                FixedReals = Ent.FixedReals
                First = FixedReals(1, 1) : Last = FixedReals(2, 1)
            Else
                Continue For
            End If
            ' The step follows the direction from First to Last. For example, FixedReals of 3 and
            ' -2 give the indices 3, 2, 1, 0, -1, -2, which is six entries.
            For i = First To Last Step IIf(Last < First, -1, 1)
                nCurveObjs = nCurveObjs + 1
                ' Each array grows by one entry at a time and is used from index 1, so index 0
                ' stays empty.
                ReDim Preserve CurveObjs(nCurveObjs)
                ReDim Preserve ContourIndex(nCurveObjs)
                CurveObjs(nCurveObjs) = Ent
                ContourIndex(nCurveObjs) = i
            Next i
        Next

        ' ShowDialog blocks until the dialog closes, and End then stops the program. The NoHost
        ' label below is therefore reached only through the error handler.
        OptionsDlg.ShowDialog()
        End

NoHost:
        MsgBox("No model is open in " & ServerName & ": " & Err.Description, MsgBoxStyle.Exclamation)
        End
    End Sub

    ''' <summary>
    ''' Calls ReleaseComObject until the runtime wrapper's count reaches zero. Any exception is
    ''' ignored, and the caller's variable is set to Nothing through ByRef.
    ''' </summary>
    Public Sub NAR(ByRef o As Object)

        Try

            While (System.Runtime.InteropServices.Marshal.ReleaseComObject(o) > 0)
            End While

        Catch
        Finally
            o = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Splits decimal feet into whole feet, whole inches and eighths, and sets bPlus when an extra
    ''' sixteenth remains. Example: x = 1.1 gives d = 1.10260 and feet 1; 12 × 0.10260 = 1.23125
    ''' gives inches 1; 16 × 0.23125 = 3.7 gives three sixteenths, so eighths is 1 and bPlus is
    ''' True.
    ''' </summary>
    Sub FtIn8ths(ByRef x As Double, ByRef feet As Short, ByRef inches As Short, ByRef eighths As Short, ByRef bPlus As Boolean)

        Dim d As Double
        Dim TotalEighths As Short, xSign As Short

        'This subroutine decomposes a dimension given in decimal feet into feet and inches and eighths

        xSign = Sign(x)
        d = Abs(x) + 0.0026041666666666665 'Correction to nearest 1/32nd inch

        feet = Int(d)
        d = d - feet
        d = 12 * d
        inches = Int(d)
        d = d - inches
        ' Despite its name, this counts sixteenths of an inch. Halving it below gives eighths, and
        ' an odd remainder sets bPlus.
        TotalEighths = Int(16 * d)
        eighths = TotalEighths \ 2
        bPlus = (TotalEighths Mod 2 = 1)

        ' Only feet carries the sign of x, and it is zero when x is zero. Inches, eighths and
        ' bPlus always come from the absolute value.
        feet = (feet + 1.0E-03) * xSign

    End Sub
    ''' <summary>
    ''' Appends one coordinate per line to q for every selected contour whose IsContourXYZ equals
    ''' ContourType, and sets nPos to the total. Pos0 and Spacing collect each contour's first
    ''' position and spacing, skipping values within 0.00001 of one already stored; they are
    ''' replaced only when a matching contour exists. ContourType also serves as the column index
    ''' into the arrays returned by EvalPlane and EvalCurve. If ConSurfs is given, it receives each
    ''' line's parent list in parallel with q.
    ''' </summary>
    Public Sub GetContourPositions(ByRef SelectedObjects As Object, ByRef ContourType As ContourXYZ, ByRef nPos As Short, _
                                   ByRef q() As Double, ByRef Pos0() As Double, ByRef Spacing() As Double, ByRef bAscending As Boolean, _
                                   Optional ByRef ConSurfs As Object = Nothing)

        'This routine selects all contours crossing the plane and returns 
        'nPos, the number of positions
        'Pos(), an array of positions, PosSpacing(), an array of spacings between sets of lines
        'and q(), a vector of positions at which the contours cross the Z plane

        '=============================================================================================

        Dim bNewPosition As Boolean, bNewPosSpacing As Boolean
        Dim qMid As Double, qSpacing As Double, qPos As Double, qPosSpacing As Double
        Dim ConCoor As Object, EvalLine As Object, ConParents As Object, bFirstPass As Boolean = True
        Dim Con As SWAdvMod.AMSEntity, qAux() As Double, EvalCurve As Object

        Dim i As Short, START As Short, finish As Short, Increment As Short
        Dim FixedReals As Object, ConType As String

        nPos = 0
        For Each Con In SelectedObjects
            With Con
                If .Class = "Contour" Then
                    If .IsContourXYZ = ContourType Then
                        FixedReals = .FixedReals
                        ' FixedReals rows 1 to 4 hold the start index, finish index, middle value
                        ' and spacing. Line i lies at middle + i × spacing.
                        START = FixedReals(1, 1)
                        finish = FixedReals(2, 1)
                        qMid = FixedReals(3, 1) 'Mid-point Z Coordinate
                        qSpacing = FixedReals(4, 1)
                        ConParents = .Parents 'level info of contour

                        ConType = .Type

                        ' Equal start and finish give -1, and the loops still run once.
                        If finish > START Then
                            Increment = 1
                        Else
                            Increment = -1
                        End If

                        Select Case ConType
                            Case "Contours"
                                ' For plane contours, row 1 of the parent's EvalPlane array
                                ' supplies a base value, and the sign of row 2 sets the direction
                                ' in which offsets are added.
                                ConCoor = ConParents(1).EvalPlane
                            Case "CvContours"
                                '========================================================
                                'Load Eval array with Z values
                                ReDim qAux(Abs(finish - START) + 1)
                                For i = START To finish Step Increment
                                    qAux(Abs(i - START) + 1) = qMid + i * qSpacing
                                Next i

                                EvalCurve = VB6.CopyArray(qAux)
                                EvalLine = ConParents(1).EvalCurve(EvalCurve)

                        End Select


                        Select Case ConType
                            Case "Contours"
                                ' Example: a base of 10, a negative row 2 and qMid 2 give qPos =
                                ' 10 - 2 = 8.
                                qPos = ConCoor(1, ContourType) + qMid * Sign(ConCoor(2, ContourType))
                                qPosSpacing = qSpacing
                            Case "CvContours"
                                qPos = EvalLine(1, ContourType)
                                ' The spacing is the distance along this axis between the first
                                ' two evaluated points.
                                qPosSpacing = Abs(EvalLine(2, ContourType) - qPos)
                            Case Else
                                qPos = qMid
                                qPosSpacing = qSpacing
                        End Select

                        If qPosSpacing = 0 Then qPosSpacing = 1

                        ' The first matching contour resets Pos0 and Spacing to one entry each;
                        ' later contours append only values not already present.
                        If bFirstPass Then
                            ReDim Pos0(1)
                            ReDim Spacing(1)
                            bFirstPass = False
                            Pos0(1) = qPos
                            Spacing(1) = qPosSpacing

                        Else

                            bNewPosition = True

                            For i = 1 To UBound(Pos0)
                                If Abs(qPos - Pos0(i)) < 0.00001 Then
                                    bNewPosition = False
                                    Exit For
                                End If
                            Next i

                            If bNewPosition Then
                                i = UBound(Pos0) + 1
                                ReDim Preserve Pos0(i)
                                Pos0(i) = qPos
                            End If

                            bNewPosSpacing = True

                            For i = 1 To UBound(Spacing)
                                If Abs(qPosSpacing - Spacing(i)) < 0.00001 Then
                                    bNewPosSpacing = False
                                    Exit For
                                End If
                            Next i

                            If bNewPosSpacing Then
                                i = UBound(Spacing) + 1
                                ReDim Preserve Spacing(i)
                                Spacing(i) = qPosSpacing
                            End If
                        End If

                        ' RemoveFirstSupport runs before ConParents is stored for each line, so
                        ' ConSurfs receives the list as that call leaves it.
                        If ConType = "Contours" Or ConType = "CvContours" Then
                            RemoveFirstSupport(ConParents)
                        End If

                        For i = START To finish Step Increment
                            nPos = nPos + 1
                            ReDim Preserve q(nPos)
                            Select Case ConType
                                Case "Contours"
                                    ' Example: a base of 0, a positive direction, qMid 1 and
                                    ' spacing 0.5, with i from -1 to 1, give 0.5, 1.0 and 1.5.
                                    q(nPos) = ConCoor(1, ContourType) + (qMid + i * qSpacing) * Sign(ConCoor(2, ContourType))
                                Case "CvContours"
                                    q(nPos) = EvalLine(Abs(i - START) + 1, ContourType)
                                Case Else
                                    q(nPos) = qMid + i * qSpacing
                            End Select

                            If Not IsNothing(ConSurfs) Then
                                ReDim Preserve ConSurfs(nPos)
                                ConSurfs(nPos) = ConParents
                            End If
                        Next i
                    End If
                End If
            End With

        Next
        ' Sorting first puts equal positions side by side, which RemoveDuplicates needs because it
        ' compares only neighbours.
        If IsNothing(ConSurfs) Then
            Sort(bAscending, nPos, q)
        Else
            Sort(bAscending, nPos, q, ConSurfs)
        End If

        RemoveDuplicates(nPos, q, ConSurfs)

    End Sub
    ''' <summary>
    ''' Bubble sort of q(1..n), ascending when bAscending is True and descending otherwise, with
    ''' ConSurfs entries swapped in step. Equal values are never swapped. Example, ascending: 3, 1,
    ''' 2 becomes 1, 3, 2 and then 1, 2, 3 within the first pass.
    ''' </summary>
    Public Sub Sort(ByRef bAscending As Boolean, ByRef n As Short, ByRef q() As Double, Optional ByRef ConSurfs As Object = Nothing)
        Dim i As Short, j As Short, qup As Double, qdwn As Double, qTemp As Double, ConTemp As Object
        For i = 1 To n
            For j = 2 To n
                If bAscending Then
                    qup = q(j)
                    qdwn = q(j - 1)
                Else
                    qup = q(j - 1)
                    qdwn = q(j)
                End If
                If qup < qdwn Then
                    qTemp = q(j)
                    q(j) = q(j - 1)
                    q(j - 1) = qTemp
                    If Not IsNothing(ConSurfs) Then
                        ConTemp = ConSurfs(j)
                        ConSurfs(j) = ConSurfs(j - 1)
                        ConSurfs(j - 1) = ConTemp
                    End If
                End If
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Compacts a sorted q(1..n) in place, drops each value exactly equal to its predecessor, and
    ''' lowers n. Entries past the new n are left unchanged. Del counts the values dropped so far,
    ''' so each kept value moves Del slots to the left.
    ''' </summary>
    Public Sub RemoveDuplicates(ByRef n As Short, ByRef q() As Double, Optional ByRef ConSurfs As Object = Nothing)
        Dim i As Short, j As Short, k As Short, Del As Short, bFound As Boolean, nf As Short
        Dim ListOfPrevious() As Object
        Del = 0
        For i = 2 To n
            If q(i) = q(i - 1) Then
                Del = Del + 1
                If Not IsNothing(ConSurfs) Then
                    ' The later duplicate's parent list is extended with any parent of the earlier
                    ' one not already in it, compared by object identity. Because the merged list
                    ' is written back into slot i, a run of equal values accumulates every list:
                    ' with q = 4, 4, 4, slot 1 ends up holding the union and n drops from 3 to 1.
                    ReDim ListOfPrevious(UBound(ConSurfs(i)))
                    For j = 1 To UBound(ConSurfs(i))
                        ListOfPrevious(j) = ConSurfs(i)(j)
                    Next j
                    For j = 1 To UBound(ConSurfs(i - 1))
                        bFound = False
                        For k = 1 To UBound(ConSurfs(i))
                            If ConSurfs(i - 1)(j) Is ConSurfs(i)(k) Then
                                bFound = True
                                Exit For
                            End If
                        Next k
                        If Not bFound Then
                            nf = UBound(ListOfPrevious)
                            ReDim Preserve ListOfPrevious(nf + 1)
                            ListOfPrevious(nf + 1) = ConSurfs(i - 1)(j)
                        End If
                    Next j
                    ConSurfs(i) = VB6.CopyArray(ListOfPrevious)
                End If
            End If
            q(i - Del) = q(i)
            If Not IsNothing(ConSurfs) Then ConSurfs(i - Del) = ConSurfs(i)
        Next i
        n = n - Del
    End Sub

    ''' <summary>
    ''' Returns the smallest value at first index 3 across every point in each surface's Table, for
    ''' surfaces 1 to UBound(ConSurfs). The first point of the first surface seeds the minimum. With
    ''' no surface past index 0 it returns the default of 0.
    ''' </summary>
    Public Function MinimumZ(ByRef ConSurfs As Object) As Double

        Dim i As Short, j As Short, k As Short, coords As Object

        For i = 1 To UBound(ConSurfs)

            coords = ConSurfs(i).Table

            For j = 0 To UBound(coords, 2)
                For k = 0 To UBound(coords, 3)
                    If i = 1 And j = 0 And k = 0 Then
                        MinimumZ = coords(3, j, k)
                    Else
                        If coords(3, j, k) < MinimumZ Then MinimumZ = coords(3, j, k)
                    End If
                Next k
            Next j
        Next i
    End Function

#End Region

End Module
