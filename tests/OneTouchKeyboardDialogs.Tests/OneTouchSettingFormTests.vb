Imports Ralletor.OneTouchKeyboard

Public Class OneTouchSettingFormTests

    ''' <summary>
    ''' The settings window paints the row of a key that holds no command.
    ''' </summary>
    <Fact()> _
    Public Sub PaintsTheRowOfAKeyWithoutCommands()
        TestApp.Start()
        Using form As OneTouchSettingForm = OneTouchSettingForm.GetInstance()
            form.KeyItems = KeyHelper.KeyAllItems
            ' One key with an empty command list, the case whose row is painted here.
            form.OneTouchSettings = New List(Of OneTouchSetting) From {New OneTouchSetting With {.Key = Keys.D, .CommandSettings = New List(Of CommandSetting)}}
            form.Show()
            Dim list As ListView = DirectCast(form.Controls.Find("lvwOneTouch", True).Single(), ListView)
            Dim row As ListViewItem = list.Items.Cast(Of ListViewItem)().Single()
            ' Painting goes to an off-screen 400 x 20 bitmap, so no shown list needs to be
            ' redrawn.
            Using bmp As New Bitmap(400, 20), g As Graphics = Graphics.FromImage(bmp)
                ' Calls the private draw handler for the row's first sub-item; the test passes
                ' only if painting that row throws nothing.
                TestApp.CallPrivate(form, "lvwOneTouch_DrawSubItem", list, _
                                    New DrawListViewSubItemEventArgs(g, New Rectangle(0, 0, 400, 20), row, row.SubItems(0), row.Index, 0, Nothing, 0))
            End Using
        End Using
    End Sub

End Class
