' Returns the largest value found at first-dimension index 2 of every surface's three-dimensional
' Table, scanning all second and third indices.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop

Partial Module MainMod

    Function MaximumY(ByRef ConSurfs As Object) As Double
        'To find the maximum profile y dimension
        Dim i, j, k As Short
        Dim ConSurfTable As Object
        Dim MaxY As Double

        ' Element 0 is skipped, and if there are no elements after it the function returns 0.
        For i = 1 To UBound(ConSurfs)
            ConSurfTable = ConSurfs(i).Table

            For j = 0 To UBound(ConSurfTable, 2)
                For k = 0 To UBound(ConSurfTable, 3)
                    ' Seeding from the first cell lets all-negative values, such as -5 and -2,
                    ' yield -2 rather than 0.
                    If i = 1 And j = 0 And k = 0 Then
                        MaxY = ConSurfTable(2, j, k)
                    Else
                        If ConSurfTable(2, j, k) > MaxY Then
                            MaxY = ConSurfTable(2, j, k)
                        End If
                    End If

                Next
            Next
        Next
        MaximumY = MaxY

    End Function

End Module
