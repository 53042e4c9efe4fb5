' Stand-in for the ActiveX date picker (AxMSComCtl2.AxDTPicker), which is Windows only: a
' Windows Forms DateTimePicker whose Value holds the picked date.
Namespace AxMSComCtl2
    Public Class AxDTPicker
        Inherits DateTimePicker
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State
        Public Property ContainingControl As ContainerControl

        ' The ActiveX picker shows the short date unless told otherwise.
        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Shadows Property Value As Date
            Get
                Return MyBase.Value.Date
            End Get
            Set(ByVal value As Date)
                MyBase.Value = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
