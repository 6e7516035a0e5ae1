' Stand-in for the till's plug-in base library (J2BasePI), which is not to be had: the setting
' request that a plug-in raises and the till answers.
Namespace J2BasePI
    Public Class PluginSettingsEventArgs
        Inherits EventArgs

        Public Enum enumSettingAction
            GetSetting
        End Enum

        Public Property SettingAction As enumSettingAction
        Public Property Plugin As Object
        Public Property SettingName As String
        Public Property SettingValue As String
    End Class
End Namespace
