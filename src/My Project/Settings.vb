Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono writes a setting that was never read as an empty value, which then comes back in
        ''' place of its default; reading each one before the save keeps the defaults.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As System.Configuration.SettingsProperty In Me.Properties
                Dim value As Object = Me(p.Name)
            Next
        End Sub
    End Class
End Namespace
