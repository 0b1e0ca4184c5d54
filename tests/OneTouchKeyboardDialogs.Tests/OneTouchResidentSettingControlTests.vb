Imports Ralletor.OneTouchKeyboard
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class OneTouchResidentSettingControlTests

    ''' <summary>
    ''' A click on the notice's drag area that moves nowhere leaves the stored notice point as it was.
    ''' </summary>
    <Fact()> _
    Public Sub ClickWithoutDragKeepsTheNoticePoint()
        TestApp.Start()
        Dim setting As Dictionary(Of String, String) = New OneTouchResident().CreateDefaultSetting()
        ' A value other than the default, so any overwrite by the click would show.
        setting(OneTouchResidentSettingKey.NotifyPointLeft) = "123"
        Using host As New Form()
            Dim control As New OneTouchResidentSettingControl With {.Setting = setting}
            host.Controls.Add(control)
            host.Show()
            ' The notice form is moved to (5, 6), so a click that wrongly stored the form's place
            ' would change the value away from "123".
            NotifyStateForm.GetInstance().Location = New Point(5, 6)
            ' The same arguments for press and release mean the pointer moved nowhere between
            ' them.
            Dim press As New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)
            TestApp.CallPrivate(control, "picNotifyPointDrag_MouseDown", control, press)
            TestApp.CallPrivate(control, "picNotifyPointDrag_MouseUp", control, press)
            ' Setting is read only after UpdateParameter, so the check sees what the control
            ' writes back.
            control.UpdateParameter()
            Assert.Equal("123", control.Setting(OneTouchResidentSettingKey.NotifyPointLeft))
        End Using
    End Sub

End Class
