''' <summary>
''' Pairs a piece of text with a colour value.
''' </summary>
Public Class TextPlus
    Public Text As String = ""
    Public pbColor As System.Drawing.Color = System.Drawing.Color.FromArgb(1, 2, 3)
End Class
