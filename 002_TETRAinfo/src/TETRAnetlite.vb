''' <summary>
''' Joins its five text fields into one string with the ChrW(30) delimiter and splits such a string
''' back. Input without that delimiter leaves every field unchanged. Otherwise ID and GSSIname are
''' set, and later fields only when enough parts exist, so a field that itself contains the
''' delimiter shifts the fields after it.
''' </summary>
Public Class TETRAnetlite
    Private Delim As Char = ChrW(30)
    Public ID, GSSIname, Geraet, SrcISSIname, Text As String
    Public ReadOnly Property Serialize As String
        Get
            Return ID & Delim & GSSIname & Delim & Geraet & Delim & SrcISSIname & Delim & Text
        End Get
    End Property
    Public WriteOnly Property Deserialize As String
        Set(ByVal value As String)
            If value.Contains(Delim) Then
                Dim Parts() As String = Split(value, Delim)
                ID = Parts(0) : GSSIname = Parts(1)
                If UBound(Parts) > 1 Then Geraet = Parts(2)
                If UBound(Parts) > 2 Then SrcISSIname = Parts(3)
                If UBound(Parts) > 3 Then Text = Parts(4)
            End If
        End Set
    End Property
    Public Sub New()
        ID = "X" : GSSIname = "" : Geraet = "" : SrcISSIname = "" : Text = ""
    End Sub
End Class
