Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono's provider saves a user setting never assigned in the session as empty: assign each its own value
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each Value As System.Configuration.SettingsPropertyValue In PropertyValues
                If Value.Property.Attributes.Contains(GetType(System.Configuration.UserScopedSettingAttribute)) Then Value.PropertyValue = Value.PropertyValue
            Next
        End Sub
    End Class
End Namespace
