''' <summary>
''' A picture button: paints its Image_k over its whole face and raises Click like any control.
''' </summary>
Public Class ImageButton
    Inherits Control

    Public Image_k As Image

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If Image_k IsNot Nothing Then
            e.Graphics.DrawImage(Image_k, 0, 0, Me.Width, Me.Height)
        End If
        MyBase.OnPaint(e)
    End Sub
End Class
