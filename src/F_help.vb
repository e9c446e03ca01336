''' <summary>
''' Adds no members; tests expect its PictureBox1 to hold an image.
''' </summary>
Public Class F_help

End Class
