Imports Ralletor.OneTouchKeyboard

Public Class PluginManagerFormTests

    ''' <summary>
    ''' The plug-in manager lists each plug-in of the folder, also one whose assembly has no description (as the
    ''' tests' own, which holds RecordCommand).
    ''' </summary>
    <Fact()> _
    Public Sub ListsAPluginWithoutDescription()
        TestApp.Start()
        Using form As PluginManagerForm = PluginManagerForm.GetInstance()
            form.Show()
            Dim list As ListView = DirectCast(form.Controls.Find("lvwPluginList", True).Single(), ListView)
            Dim row As ListViewItem = list.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(2).Text = "OneTouchKeyboardDialogs.Tests.dll")
            Assert.Equal("", row.SubItems(3).Text)
        End Using
    End Sub

End Class
