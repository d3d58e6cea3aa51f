Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes every setting not read so far as an empty value, so each
        ''' one is read before the settings are saved.
        ''' </summary>
        Public Overrides Sub Save()
            For Each prop As Global.System.Configuration.SettingsProperty In Properties
                Dim value As Object = Me(prop.Name)
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
