' Stand-in for the VB6 compatibility library's RadioButtonArray: the control array that upgraded
' VB6 forms use for a group of option buttons, with only the members those forms call.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace VB6

    Public Class RadioButtonArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _Items As New SortedDictionary(Of Short, RadioButton)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As RadioButton, ByVal Index As Short)
            _Items(Index) = o
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As RadioButton
            Get
                Return _Items(Index)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
