Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono guarda vacío todo ajuste de usuario que aún tiene su valor por defecto, y al volver a
        ''' arrancar ese vacío sustituye al valor por defecto (p. ej. DatoMostrado). Antes de guardar
        ''' se reasigna cada ajuste de usuario con su valor actual para que se escriba tal cual.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each propiedad As System.Configuration.SettingsProperty In Me.Properties
                If propiedad.Attributes.Contains(GetType(System.Configuration.UserScopedSettingAttribute)) Then
                    Me(propiedad.Name) = Me(propiedad.Name)
                End If
            Next
        End Sub

    End Class

End Namespace
