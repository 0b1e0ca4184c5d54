Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Reflection

Module ContextMenuStripExtention
    ''' <summary>
    ''' Sets the non-public WorkingAreaConstrained property by reflection so the menu may extend
    ''' past the work area; InvokeMember throws if the property is absent.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub AllowScreenArea(ByVal [me] As ContextMenuStrip)
        ' ContextMenuStripのスクリーン端での挙動をMenuStripと同じように設定する。

        ' ContextMenuStripはデフォルトでスクリーン範囲に制約されている
        [me].GetType().InvokeMember("WorkingAreaConstrained", _
                                BindingFlags.SetProperty Or BindingFlags.NonPublic Or BindingFlags.Instance, _
                                Nothing, [me], _
                                New Object() {False})
    End Sub
End Module
