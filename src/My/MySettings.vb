Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes every setting not set so far as an empty value, so each
        ''' one is assigned its own value before the settings are saved.
        ''' </summary>
        Public Overrides Sub Save()
            For Each prop As Global.System.Configuration.SettingsProperty In Properties
                Me(prop.Name) = Me(prop.Name)
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
