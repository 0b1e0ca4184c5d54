Namespace Plugin
Partial Public Class OneTouchResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

End Class
End Namespace
