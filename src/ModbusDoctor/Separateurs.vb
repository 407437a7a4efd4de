' Two separator controls, each drawing a black line with a white line beside it, one running
' horizontally and one vertically.
Namespace ModbusDoctor
Public Class HSeparateur
    Inherits Control
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' Draws on rows 0 and 1 at the top edge, so at least two pixels of height are needed to
        ' show both lines.
        pevent.Graphics.DrawLine(Pens.Black, 0, 0, Width, 0)
        pevent.Graphics.DrawLine(Pens.White, 0, 1, Width, 1)

    End Sub
End Class
Public Class VSeparateur
    Inherits Control
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' Uses columns 0 and 1, which mirrors the horizontal separator.
        pevent.Graphics.DrawLine(Pens.Black, 0, 0, 0, Height)
        pevent.Graphics.DrawLine(Pens.White, 1, 0, 1, Height)
    End Sub
End Class
End Namespace
