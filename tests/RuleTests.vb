' The rules the jobs rest on, called in this process: the sorting of contour positions, the
' crossings of a line with a station, buttock or waterline, and the feet-inches-eighths format.
Imports MSExportOffsetTable
Imports SWAdvMod

Public Class RuleTests

    Private Shared Function Selection(ByVal ParamArray Lines() As String) As Object
        Return New AMSModel(Model(Lines)).SelectionSet.Entities
    End Function

    ''' <summary>
    ''' Lines of two contours come sorted as asked, a position found twice counts once, and each
    ''' distinct line 0 and spacing is a candidate for station 0 and spacing.
    ''' </summary>
    <Fact>
    Public Sub GetContourPositions_SortsDropsDuplicatesAndCollectsCandidates()
        Dim sel = Selection("plane P 0,0,0 0,1,0", "plane T 0,0,0 1,0,0", "contour A Contours P 2 1 3 0 1",
                            "contour B Contours P 2 3 7 0.5 0.5", "contour S Contours T 1 0 1 0 10", "select A B S")
        Dim n As Short, q() As Double = Nothing, pos0() As Double = Nothing, spacing() As Double = Nothing
        MainMod.GetContourPositions(sel, MainMod.ContourXYZ.YCONTOUR, n, q, pos0, spacing, True)
        Assert.Equal(6, n)
        Assert.Equal({1.0, 2.0, 2.5, 3.0, 3.5, 4.0}, q.Skip(1).Take(n))
        Assert.Equal({0.0, 0.5}, pos0.Skip(1))
        Assert.Equal({1.0, 0.5}, spacing.Skip(1))
        MainMod.GetContourPositions(sel, MainMod.ContourXYZ.YCONTOUR, n, q, pos0, spacing, False)
        Assert.Equal({4.0, 3.5, 3.0, 2.5, 2.0, 1.0}, q.Skip(1).Take(n))
    End Sub

    ''' <summary>
    ''' A plane facing down its axis puts the lines on the other side of its origin; contours on a
    ''' curve lie where the curve is, their spacing measured between the first two.
    ''' </summary>
    <Fact>
    Public Sub GetContourPositions_ReversedPlaneAndContoursOnACurve()
        Dim sel = Selection("plane P 0,5,0 0,-1,0", "curve Keel 0,0,0 40,0,-4", "contour A Contours P 2 1 2 0 1",
                            "contour S CvContours Keel 1 0 4 0 0.25", "select A S")
        Dim n As Short, q() As Double = Nothing, pos0() As Double = Nothing, spacing() As Double = Nothing
        MainMod.GetContourPositions(sel, MainMod.ContourXYZ.YCONTOUR, n, q, pos0, spacing, True)
        Assert.Equal({3.0, 4.0}, q.Skip(1).Take(n))
        Assert.Equal(5.0, pos0(1))
        MainMod.GetContourPositions(sel, MainMod.ContourXYZ.XCONTOUR, n, q, pos0, spacing, True)
        Assert.Equal({0.0, 10.0, 20.0, 30.0, 40.0}, q.Skip(1).Take(n))
        Assert.Equal({0.0}, pos0.Skip(1))
        Assert.Equal({10.0}, spacing.Skip(1))
        ' Lines numbered down from the start lie along the curve the other way.
        sel = Selection("curve Keel 0,0,0 40,0,-4", "contour S CvContours Keel 1 4 0 0 0.25", "select S")
        MainMod.GetContourPositions(sel, MainMod.ContourXYZ.XCONTOUR, n, q, pos0, spacing, True)
        Assert.Equal({0.0, 10.0, 20.0, 30.0, 40.0}, q.Skip(1).Take(n))
        Assert.Equal({40.0}, pos0.Skip(1))
    End Sub

    ''' <summary>
    ''' The surfaces of each contour line stay beside its position: a position that two contours
    ''' give counts once, with the surfaces of both.
    ''' </summary>
    <Fact>
    Public Sub GetContourPositions_KeepsTheSurfacesOfEachPosition()
        Dim sel = Selection("plane P 0,0,0 0,1,0", "surface H1 1 0,0,0", "surface H2 1 0,0,0", "contour A Contours P 2 1 2 0 1 H1",
                            "contour B Contours P 2 2 3 0 1 H2", "select A B")
        Dim n As Short, q() As Double = Nothing, pos0() As Double = Nothing, spacing() As Double = Nothing
        Dim surfaces As Object = New Object() {Nothing}
        MainMod.GetContourPositions(sel, MainMod.ContourXYZ.YCONTOUR, n, q, pos0, spacing, True, surfaces)
        Assert.Equal({1.0, 2.0, 3.0}, q.Skip(1).Take(n))
        Dim names = Function(k As Integer) String.Join(" ", CType(surfaces(k), Object()).Skip(1).Select(Function(s) CType(s, AMSEntity).Name).OrderBy(Function(s) s))
        Assert.Equal({"H1", "H1 H2", "H2"}, {names(1), names(2), names(3)})
    End Sub

    Private Shared Function Crossings(ByVal ParamArray Points()() As Double) As Double(,)
        Dim line(Points.Length, 3) As Double
        For i = 1 To Points.Length
            For c = 0 To 3
                line(i, c) = Points(i - 1)(c)
            Next
        Next
        Dim n As Short = 0, cross(3, 1) As Double
        MainMod.FindCrossings(CShort(Points.Length), line, n, cross)
        Dim found(n - 1, 2) As Double
        For k = 1 To n
            For c = 1 To 3
                found(k - 1, c - 1) = Math.Round(cross(c, k), 6)
            Next
        Next
        Return found
    End Function

    ''' <summary>
    ''' Column 0 is the distance from the plane: a sign change interpolates, a point on the plane
    ''' (within 1e-5) is a crossing from both its segments, a line that stays on one side or on the
    ''' plane gives none.
    ''' </summary>
    <Fact>
    Public Sub FindCrossings_Cases()
        Assert.Equal(New Double(,) {{1, 0.5, 2.5}}, Crossings({-2, 0, 0, 2}, {6, 4, 2, 4}))
        Assert.Equal(New Double(,) {{1, 1, 1}, {1, 1, 1}}, Crossings({-1, 0, 0, 0}, {0.000001, 1, 1, 1}, {1, 2, 2, 2}))
        Assert.Equal(New Double(,) {{5, 5, 5}}, Crossings({0, 5, 5, 5}, {3, 6, 6, 6}))
        Assert.Empty(Crossings({1, 0, 0, 0}, {2, 1, 1, 1}))
        Assert.Empty(Crossings({0, 0, 0, 0}, {0, 1, 1, 1}))
    End Sub

    ''' <summary>
    ''' Feet, inches and eighths rounded to the nearest sixteenth, the odd sixteenth flagged, the
    ''' sign on the feet only.
    ''' </summary>
    <Fact>
    Public Sub FtIn8ths_RoundsToSixteenthsAndSignsTheFeet()
        Dim feet As Short, inches As Short, eighths As Short, plus As Boolean
        MainMod.FtIn8ths(3 + 5.25 / 12, feet, inches, eighths, plus)
        Assert.Equal({3, 5, 2}, {feet, inches, eighths})
        Assert.False(plus)
        MainMod.FtIn8ths(3 + (5 + 3 / 16 - 1 / 64) / 12, feet, inches, eighths, plus)
        Assert.Equal({3, 5, 1}, {feet, inches, eighths})
        Assert.True(plus)
        MainMod.FtIn8ths(1 - 1 / 12 / 64, feet, inches, eighths, plus)
        Assert.Equal({1, 0, 0}, {feet, inches, eighths})
        MainMod.FtIn8ths(-1.5, feet, inches, eighths, plus)
        Assert.Equal({-1, 6, 0}, {feet, inches, eighths})
    End Sub

    <Fact>
    Public Sub OffsetString_DecimalPaddedAndFeetInches()
        MainMod.OffsetFormat = "##0.000"
        Assert.Equal("  1.500", MainMod.OffsetString(1.5, False))
        Assert.Equal(" -0.333", MainMod.OffsetString(-1 / 3, False))
        Assert.Equal(" 3- 5-2 ", MainMod.OffsetString(3 + 5.25 / 12, True))
        Assert.Equal("-0- 6-0 ", MainMod.OffsetString(-0.5, True))
        Assert.Equal(" 0-11-1+", MainMod.OffsetString((11 + 3 / 16) / 12, True))
    End Sub

End Class
