' Stand-in for Microsoft.VisualBasic.PowerPacks (not to be had here), written from the program's calls:
' a ShapeContainer holding LineShapes that it draws as lines behind the controls beside it.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks
    Public Class Shape
        Inherits System.ComponentModel.Component
        Public Property Name As String
    End Class

    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer
    End Class

    Public Class ShapeContainer
        Inherits Control
        Public ReadOnly Property Shapes As New List(Of Shape)

        ' Sent to the back once the form is built, so the controls beside it stay in front.
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            SendToBack()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each l As LineShape In Shapes.OfType(Of LineShape)()
                e.Graphics.DrawLine(SystemPens.ControlText, l.X1, l.Y1, l.X2, l.Y2)
            Next
        End Sub
    End Class
End Namespace
