Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono saves a setting that still holds its default as an empty value, and reads an empty
        ''' colour back as Color.Empty. Setting the two default colours before saving makes them
        ''' saved with their values.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            Me.BackColor = Me.BackColor
            Me.ForeColor = Me.ForeColor
        End Sub
    End Class
End Namespace
