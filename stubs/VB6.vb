' Stand-in for the members of the Visual Basic 6 compatibility library that the program calls
' (VB6.Format, VB6.CopyArray, RadioButtonArray), which is not on this machine.
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        Public Function CopyArray(ByVal Source As Array) As Array
            Return CType(Source.Clone(), Array)
        End Function

    End Module

    ''' <summary>
    ''' Groups radio buttons under an index and raises one CheckedChanged for all of them.
    ''' </summary>
    Public Class RadioButtonArray
        Inherits Component
        Implements ISupportInitialize

        Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Private ReadOnly Buttons As New Dictionary(Of RadioButton, Short)

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal Button As RadioButton, ByVal Index As Short)
            Buttons(Button) = Index
            AddHandler Button.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(s, e)
        End Sub

        Public Function GetIndex(ByVal Button As RadioButton) As Short
            Return Buttons(Button)
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Short) As RadioButton
            Get
                For Each pair In Buttons
                    If pair.Value = Index Then Return pair.Key
                Next
                Return Nothing
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
