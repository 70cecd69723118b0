''' <summary>
''' Backing window under the banner. frmMiniT gives it the banner's bounds, colour and opacity and
''' keeps it below the banner; frmConfig previews colour and opacity on it.
''' </summary>
Public Class frmBack
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.ShowInTaskbar = False
    End Sub
End Class
