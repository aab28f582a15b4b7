Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>
        ''' Mono 保存时把未改动的默认值写成空值，保存前把每一项设为自身
        ''' </summary>
        Protected Overrides Sub OnSettingsSaving(sender As Object, e As ComponentModel.CancelEventArgs)
            ' Runs over every declared setting, including ones never read or changed in this
            ' session.
            For Each p As Configuration.SettingsProperty In Properties
                ' Assigning through the indexer marks the value as set, so the save writes its
                ' real value.
                Me(p.Name) = Me(p.Name)
            Next
            ' The base call still raises SettingsSaving for other subscribers.
            MyBase.OnSettingsSaving(sender, e)
        End Sub
    End Class
End Namespace
