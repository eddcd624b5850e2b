Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono's settings provider writes a setting that is still at its default as an empty value,
        ' so the next start would read "" for it: each value is set once before it is saved.
        Public Overrides Sub Save()
            For Each value As Global.System.Configuration.SettingsPropertyValue In PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
