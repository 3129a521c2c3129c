''' <summary>
''' The screen control: a PictureBox that paints through an off-screen buffer, so a frame drawn
''' many times a second does not flicker.
''' </summary>
Public Class DoubleBufferedPictureBox
    Inherits PictureBox

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
