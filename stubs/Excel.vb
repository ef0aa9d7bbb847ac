' Stand-in for Excel's automation types, as the program calls them. Cells and their formats are
' kept in memory; making the application visible writes the active sheet's filled cells to
' standard output, row by row and tab-separated.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWBATemplate
        xlWBATWorksheet
    End Enum
    Public Enum XlHAlign
        xlHAlignCenter
    End Enum
    Public Enum XlVAlign
        xlVAlignCenter
    End Enum
    Public Enum XlUnderlineStyle
        xlUnderlineStyleSingle
    End Enum
    Public Enum XlBordersIndex
        xlEdgeTop
        xlEdgeBottom
        xlEdgeLeft
        xlEdgeRight
        xlInsideVertical
        xlInsideHorizontal
    End Enum
    Public Enum XlLineStyle
        xlContinuous
    End Enum
    Public Enum XlBorderWeight
        xlThin
        xlHairline
    End Enum
    Public Enum XlOrientation
        xlUpward
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Friend Shared Current As Application
        Public ReadOnly Workbooks As New Workbooks(Me)
        Friend ActiveSheet As Worksheet

        Public Sub New()
            Current = Me
        End Sub

        Public WriteOnly Property Visible As Boolean
            Set(ByVal value As Boolean)
                ' ActiveSheet is set only by Worksheet.Activate, so showing before any Activate
                ' call throws here, while Excel makes a new workbook's first sheet active on Add.
                If value Then ActiveSheet.Show()
            End Set
        End Property

        ''' <summary>Closes the application, its sheets unshown.</summary>
        Public Sub Quit()
            ActiveSheet = Nothing
            Current = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly App As Application

        Friend Sub New(ByVal App As Application)
            Me.App = App
        End Sub

        Public Function Add(ByVal Template As XlWBATemplate) As Workbook
            Return New Workbook(App)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Sheets As New Dictionary(Of String, Worksheet)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal App As Application)
            Sheets("Sheet1") = New Worksheet(App)
        End Sub

        Public ReadOnly Property Worksheets(ByVal Name As String) As Worksheet
            Get
                Return Sheets(Name)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly App As Application
        ' Cell address ("B7"), or "column C" or "row 7", to its value and formats.
        Friend ReadOnly Cells As New Dictionary(Of String, Dictionary(Of String, Object))

        Friend Sub New(ByVal App As Application)
            Me.App = App
        End Sub

        Public Sub Activate()
            App.ActiveSheet = Me
        End Sub

        Friend Sub Show()
            Dim rows As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, String))
            For Each cell In Cells
                If cell.Value.ContainsKey("Value") Then
                    Dim at = [Global].Split(cell.Key)
                    If Not rows.ContainsKey(at.Item2) Then rows(at.Item2) = New SortedDictionary(Of Integer, String)
                    rows(at.Item2)(at.Item1) = CStr(cell.Value("Value"))
                End If
            Next
            For Each row In rows
                Dim line(row.Value.Keys.Max() - 1) As String
                For Each cell In row.Value
                    line(cell.Key - 1) = cell.Value
                Next
                Console.WriteLine(String.Join(vbTab, line))
            Next
        End Sub
    End Class

    ''' <summary>Excel's global object: its members act on the active sheet.</summary>
    Public Class [Global]
        Public Function Range(ByVal Address As String) As Range
            Dim corners() As String = Address.Split(":"c)
            Dim c1 = Split(corners(0)), c2 = Split(corners(corners.Length - 1))
            Dim keys As New List(Of String)
            ' Corners must be given top-left first: a reversed address such as "B2:A1" yields no
            ' cells here, while Excel treats it as A1:B2.
            For col = c1.Item1 To c2.Item1
                For row = c1.Item2 To c2.Item2
                    keys.Add(Letters(col) & row)
                Next
            Next
            Return New Range(keys)
        End Function

        Public Function Columns(ByVal Column As Object) As Range
            ' A string is kept whole as one key, so "B:D" is not split into three columns as Excel
            ' would do.
            If TypeOf Column Is String Then Return New Range({"column " & Column})
            Return New Range({"column " & Letters(CInt(Column))})
        End Function

        Public Function Rows(ByVal Row As Integer) As Range
            Return New Range({"row " & Row})
        End Function

        Friend Shared Function Split(ByVal Cell As String) As Tuple(Of Integer, Integer)
            Dim col As Integer = 0, i As Integer = 0
            ' Only upper-case column letters map correctly here; Excel also accepts lower case
            ' such as "b7".
            While Char.IsLetter(Cell(i))
                col = col * 26 + Asc(Cell(i)) - Asc("A") + 1
                i += 1
            End While
            Return Tuple.Create(col, CInt(Cell.Substring(i)))
        End Function

        Private Shared Function Letters(ByVal Col As Integer) As String
            Letters = ""
            While Col > 0
                Letters = Chr(Asc("A") + (Col - 1) Mod 26) & Letters
                Col = (Col - 1) \ 26
            End While
        End Function
    End Class

    Public Class GlobalClass
        Inherits [Global]
    End Class

    Public Class Range
        Private ReadOnly Keys As IEnumerable(Of String)

        Friend Sub New(ByVal Keys As IEnumerable(Of String))
            Me.Keys = Keys
        End Sub

        Friend WriteOnly Property Item(ByVal Name As String) As Object
            Set(ByVal value As Object)
                For Each key In Keys
                    If Not Application.Current.ActiveSheet.Cells.ContainsKey(key) Then Application.Current.ActiveSheet.Cells(key) = New Dictionary(Of String, Object)
                    Application.Current.ActiveSheet.Cells(key)(Name) = value
                Next
            End Set
        End Property

        ''' <summary>
        ''' These properties can only be set in this stub; Excel also lets them be read.
        ''' </summary>
        Public WriteOnly Property Value As Object
            Set(ByVal v As Object)
                Item("Value") = v
            End Set
        End Property
        Public WriteOnly Property NumberFormat As Object
            Set(ByVal v As Object)
                Item("NumberFormat") = v
            End Set
        End Property
        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal v As Object)
                Item("HorizontalAlignment") = v
            End Set
        End Property
        Public WriteOnly Property VerticalAlignment As Object
            Set(ByVal v As Object)
                Item("VerticalAlignment") = v
            End Set
        End Property
        Public WriteOnly Property Orientation As Object
            Set(ByVal v As Object)
                Item("Orientation") = v
            End Set
        End Property
        Public WriteOnly Property WrapText As Object
            Set(ByVal v As Object)
                Item("WrapText") = v
            End Set
        End Property
        Public WriteOnly Property ColumnWidth As Object
            Set(ByVal v As Object)
                Item("ColumnWidth") = v
            End Set
        End Property
        Public WriteOnly Property RowHeight As Object
            Set(ByVal v As Object)
                Item("RowHeight") = v
            End Set
        End Property

        Public Sub Merge()
            ' The other cells keep their values and Show still prints them, whereas Excel keeps
            ' only the upper-left value of a merged area.
            Item("MergeArea") = String.Join(":", Keys.First(), Keys.Last())
        End Sub

        Public ReadOnly Property Font As Format
            Get
                Return New Format(Me, "Font.")
            End Get
        End Property

        Public ReadOnly Property Borders(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border(Me, "Border " & Index.ToString() & ".")
            End Get
        End Property
    End Class

    ''' <summary>A font or a border of a range: its settings are kept on the range's cells.</summary>
    Public Class Format
        Private ReadOnly Owner As Range, Prefix As String

        Friend Sub New(ByVal Owner As Range, ByVal Prefix As String)
            Me.Owner = Owner
            Me.Prefix = Prefix
        End Sub

        Public WriteOnly Property Size As Object
            Set(ByVal v As Object)
                Owner.Item(Prefix & "Size") = v
            End Set
        End Property
        Public WriteOnly Property Underline As Object
            Set(ByVal v As Object)
                Owner.Item(Prefix & "Underline") = v
            End Set
        End Property
        Public WriteOnly Property LineStyle As Object
            Set(ByVal v As Object)
                Owner.Item(Prefix & "LineStyle") = v
            End Set
        End Property
        Public WriteOnly Property Weight As Object
            Set(ByVal v As Object)
                Owner.Item(Prefix & "Weight") = v
            End Set
        End Property
    End Class

    Public Class Border
        Inherits Format

        Friend Sub New(ByVal Owner As Range, ByVal Prefix As String)
            MyBase.New(Owner, Prefix)
        End Sub
    End Class

End Namespace
