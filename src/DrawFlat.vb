Namespace DrawFlat
    ''' <summary>
    ''' The date picker of the main window, drawn with a flat one-pixel border.
    ''' </summary>
    Public Class FlatDateTimePicker
        Inherits DateTimePicker

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Gray, ButtonBorderStyle.Solid)
        End Sub
    End Class
End Namespace
