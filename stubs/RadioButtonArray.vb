' Stand-in for RadioButtonArray of the VB6 compatibility library
' (Microsoft.VisualBasic.Compatibility.VB6), which is not to be had here: it keeps radio buttons
' by index, so that Option1(i) gives the button set with SetIndex(button, i).
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Class RadioButtonArray
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly Buttons As New Dictionary(Of Short, RadioButton)

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal button As RadioButton, ByVal index As Short)
            Buttons(index) = button
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Short) As RadioButton
            Get
                Return Buttons(index)
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
