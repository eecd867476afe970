' Stand-in for a part of My.Settings, compiled into the plug-in when it is not built on Windows.
' On Save, Mono writes each value that was loaded but never set as an empty <value>. Boolean and
' Integer settings read that back as their default, because "" does not convert, but String
' settings read back "", so DefTruncateCol1 and the report headings lose their defaults for good.
' Assigning each loaded value to itself before the save makes Mono write the value itself.
Namespace My

    Partial Friend NotInheritable Class MySettings

        Private Sub KeepDefaultsOnSave(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each value As Configuration.SettingsPropertyValue In PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
        End Sub

    End Class

End Namespace
