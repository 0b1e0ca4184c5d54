' Placeholder gadget drawn when a gadget's plugin has not been loaded. It paints the stored name
' with a not-loaded note and offers no settings panel.
Namespace Plugin
Public Class UnloadGadget
  Inherits Ralletor.OneTouchKeyboard.Plugin.OneTouchGadget

  Public Property UnloadGadgetName() As String

  Public Overrides Sub DrawGadget(ByVal g As System.Drawing.Graphics, ByVal rect As System.Drawing.Rectangle)
    g.DrawString(Me.UnloadGadgetName + " (プラグインが読み込まれていません。)", Me.Font, HostDesign.KeyForeBrush, rect)
  End Sub

  Public Overrides ReadOnly Property UseSettingControl() As Boolean
    Get
      Return False
    End Get
  End Property

End Class
End Namespace
