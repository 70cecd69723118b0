''' <summary>
''' Holds the settings of one device entry: index, name, mode, group identifier and its name, three
''' integer options, and default blue and white colours.
''' </summary>
Public Class TETRAgeraetClass
    Public Idx As Integer = 0
    Public Name As String = ""
    Public Mode As Integer = -1 '-1=unknown, 0=GSSI/OPTA, 1=ISSI/SSI
    Public GSSI As String = ""
    Public GSSIname As String = ""
    Public LIP As Integer = 0
    Public RC As Integer = 0
    Public HomeDisplay As Integer = 0
    Public BackColor As System.Drawing.Color = Drawing.Color.Blue
    Public ForeColor As System.Drawing.Color = Drawing.Color.White
End Class
