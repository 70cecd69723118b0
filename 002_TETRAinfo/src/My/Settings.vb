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

        ''' <summary>
        ''' Mono's FontConverter writes the font size with the current culture's decimal separator
        ''' ("20,25pt" in German), which it cannot read back; the settings are saved under the
        ''' invariant culture they are read with.
        ''' </summary>
        Public Overrides Sub Save()
            Dim culture As Global.System.Globalization.CultureInfo = Global.System.Threading.Thread.CurrentThread.CurrentCulture
            Global.System.Threading.Thread.CurrentThread.CurrentCulture = Global.System.Globalization.CultureInfo.InvariantCulture
            Try
                MyBase.Save()
            Finally
                Global.System.Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Sub
    End Class
End Namespace
