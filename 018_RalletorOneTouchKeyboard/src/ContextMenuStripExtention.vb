Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Reflection

Module ContextMenuStripExtention
    ''' <summary>
    ''' Sets the non-public WorkingAreaConstrained property by reflection so the menu may extend
    ''' past the work area where the framework has that property.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub AllowScreenArea(ByVal [me] As ContextMenuStrip)
        ' ContextMenuStripのスクリーン端での挙動をMenuStripと同じように設定する。

        ' ContextMenuStripはデフォルトでスクリーン範囲に制約されている
        ' Mono's ContextMenuStrip has no such property; there the menu stays inside the work area.
        Try
            [me].GetType().InvokeMember("WorkingAreaConstrained", _
                                    BindingFlags.SetProperty Or BindingFlags.NonPublic Or BindingFlags.Instance, _
                                    Nothing, [me], _
                                    New Object() {False})
        Catch ex As MissingMethodException
        End Try
    End Sub
End Module
