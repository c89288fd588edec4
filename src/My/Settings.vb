Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes a setting that still holds its default as an empty
        ''' value, which reads back as an empty PortNumber, ChannelAddress and Password. Setting
        ''' each value again before a save makes it write the value itself.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As System.Configuration.SettingsProperty In Me.Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
