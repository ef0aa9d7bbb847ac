' Stand-in for the CAD host's automation types: a plain stand-in with no geometry kernel. The
' application opens the model described in the plain text file named by the environment variable
' AMS_MODEL (format: see SampleHull.txt) and serves the members the program calls. Contour lines
' are data in that file; a contour's Table returns the lines that its FixedReals pick.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace SWAdvMod

    Public Enum SWAContourType
        XYZ = 1
    End Enum

    <ProgId("SurfaceWorks.Application")>
    Public Class AMSApplication
        Public Interactive As Boolean = True

        ''' <summary>The open model, or Nothing when AMS_MODEL names none.</summary>
        Public ReadOnly Property ActiveModel As AMSModel
            Get
                Dim file As String = Environment.GetEnvironmentVariable("AMS_MODEL")
                If String.IsNullOrEmpty(file) Then Return Nothing
                Return New AMSModel(file)
            End Get
        End Property
    End Class

    Public Class AMSViews
        Public SuppressErrorView As Boolean
    End Class

    Public Class AMSSelSet
        Public Entities As Object()
    End Class

    Public Class AMSModel
        Public ReadOnly Name As String, Path As String
        Public ReadOnly Views As New AMSViews
        Public ReadOnly SelectionSet As New AMSSelSet

        ''' <summary>Reads the model file; one entity or setting a line, "#" starts a comment.</summary>
        Public Sub New(ByVal File As String)
            Dim entities As New Dictionary(Of String, AMSEntity)
            Path = IO.Path.GetDirectoryName(IO.Path.GetFullPath(File))
            For Each entry In IO.File.ReadAllLines(File)
                Dim f() As String = entry.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                If f.Length = 0 OrElse f(0).StartsWith("#") Then Continue For
                Select Case f(0)
                    Case "model"
                        Name = f(1)
                    Case "plane", "curve", "surface", "contour"
                        entities(f(1)) = New AMSEntity(f, entities)
                    Case "line"
                        entities(f(1)).AddLine(f)
                    Case "select"
                        SelectionSet.Entities = f.Skip(1).Select(Function(n) CObj(entities(n))).ToArray()
                End Select
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A plane (origin, normal), a curve (points), a surface (a grid of points given row by row)
    ''' or a contour (type, support, axis, start, finish, mid, spacing, surfaces; its lines follow).
    ''' </summary>
    Public Class AMSEntity
        Public ReadOnly [Class] As String, Type As String, Name As String, IsContourXYZ As Integer
        Private ReadOnly Points As New List(Of Double())
        Private ReadOnly Columns As Integer
        Private ReadOnly Supports As New List(Of Object) From {Nothing}
        Private ReadOnly Fixed(4, 1) As Double
        ' Contour lines: index and runs of points.
        Private ReadOnly Lines As New List(Of Tuple(Of Integer, List(Of List(Of Double()))))

        Friend Sub New(ByVal f() As String, ByVal Known As Dictionary(Of String, AMSEntity))
            Name = f(1)
            [Class] = StrConv(f(0), VbStrConv.ProperCase)
            Select Case f(0)
                Case "plane", "curve"
                    Points.AddRange(f.Skip(2).Select(AddressOf Point))
                    Columns = Points.Count
                Case "surface"
                    Columns = CInt(f(2))
                    Points.AddRange(f.Skip(3).Select(AddressOf Point))
                Case "contour"
                    Type = f(2)
                    IsContourXYZ = CInt(f(4))
                    For i = 1 To 4
                        Fixed(i, 1) = Val(f(4 + i))
                    Next
                    Supports.AddRange(f.Skip(9).Prepend(f(3)).Select(Function(n) Known(n)))
            End Select
        End Sub

        Private Shared Function Point(ByVal Text As String) As Double()
            Return Text.Split(","c).Select(Function(c) Double.Parse(c, CultureInfo.InvariantCulture)).ToArray()
        End Function

        Friend Sub AddLine(ByVal f() As String)
            Dim runs As New List(Of List(Of Double())) From {New List(Of Double())}
            For Each item In f.Skip(3)
                If item = "/" Then runs.Add(New List(Of Double())) Else runs.Last().Add(Point(item))
            Next
            Lines.Add(Tuple.Create(CInt(f(2)), runs))
        End Sub

        ''' <summary>Start, finish, mid and spacing at (1 To 4, 1); set from that shape or from (1 To 4).</summary>
        Public Property FixedReals As Object
            Get
                Return Fixed.Clone()
            End Get
            Set(ByVal value As Object)
                For i = 1 To 4
                    Fixed(i, 1) = If(value.Rank = 1, value(i), value(i, 1))
                Next
            End Set
        End Property

        ''' <summary>The support at 1, then the surfaces; slot 0 is empty.</summary>
        Public ReadOnly Property Parents As Object
            Get
                Return Supports.ToArray()
            End Get
        End Property

        ''' <summary>
        ''' A contour: (flag, X, Y, Z) at (1 To 4, 0, 1 To n) over the lines its FixedReals pick,
        ''' flag 0 at each run's first point. A curve or surface: (X, Y, Z) at (1 To 3, row, column)
        ''' from 0.
        ''' </summary>
        Public ReadOnly Property Table As Object
            Get
                If [Class] = "Contour" Then
                    Dim low = Math.Min(Fixed(1, 1), Fixed(2, 1)), high = Math.Max(Fixed(1, 1), Fixed(2, 1))
                    Dim picked As New List(Of Double())
                    For Each line In Lines.Where(Function(l) l.Item1 >= low And l.Item1 <= high)
                        For Each run In line.Item2
                            picked.AddRange(run.Select(Function(p, k) {If(k = 0, 0, 1), p(0), p(1), p(2)}))
                        Next
                    Next
                    Dim result(4, 0, picked.Count) As Double
                    For k = 1 To picked.Count
                        For c = 1 To 4
                            result(c, 0, k) = picked(k - 1)(c - 1)
                        Next
                    Next
                    Return result
                End If
                Dim grid(3, Points.Count \ Columns - 1, Columns - 1) As Double
                For k = 0 To Points.Count - 1
                    For c = 1 To 3
                        grid(c, k \ Columns, k Mod Columns) = Points(k)(c - 1)
                    Next
                Next
                Return grid
            End Get
        End Property

        ''' <summary>A plane's origin at (1, 1 To 3) and normal at (2, 1 To 3).</summary>
        Public Function EvalPlane() As Object
            Dim result(2, 3) As Double
            For r = 1 To 2
                For c = 1 To 3
                    result(r, c) = Points(r - 1)(c - 1)
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' The curve's points at parameters from 0 to 1, each segment of its polyline taking an
        ''' equal share: (1 To n, 1 To 3).
        ''' </summary>
        Public Function EvalCurve(ByVal Params As Object) As Object
            Dim result(UBound(Params), 3) As Double
            For i = 1 To UBound(Params)
                Dim s As Double = Params(i) * (Points.Count - 1)
                Dim k As Integer = Math.Min(Math.Max(Int(s), 0), Points.Count - 2)
                For c = 1 To 3
                    result(i, c) = Points(k)(c - 1) + (s - k) * (Points(k + 1)(c - 1) - Points(k)(c - 1))
                Next
            Next
            Return result
        End Function
    End Class

End Namespace
