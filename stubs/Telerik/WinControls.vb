' Stand-in for Telerik UI for WinForms (Telerik.WinControls): the base of the Rad controls, on a
' plain WinForms Control.
Namespace Telerik.WinControls

    Public Class RadControl
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As RootRadElement

        Public Sub New()
            RootElement = New RootRadElement(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    ''' <summary>The control's root element: its bounds are the control's own.</summary>
    Public Class RootRadElement
        Private ReadOnly control As Control

        Friend Sub New(c As Control)
            control = c
        End Sub

        Public Property StretchVertically As Boolean

        Public Property ControlBounds As Rectangle
            Get
                Return control.Bounds
            End Get
            Set(value As Rectangle)
                control.Bounds = value
            End Set
        End Property
    End Class
End Namespace
