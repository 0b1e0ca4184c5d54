' Toggles the cursor between two remembered screen points held in shared MouseHelper fields. A
' switch flag decides which slot records the current position and which slot is the destination.
' An empty destination slot leaves the cursor where it is. After the move, an effect is shown at
' the cursor unless the stored Effect value says otherwise; a missing key counts as showing it.
' MouseDualPointerParameterControl edits that key.
Imports Ralletor.Runtime.InteropServices

Public Class MouseDualPointer
    Inherits CommandBase

#Region "フィールド"
#End Region

#Region "プロパティ"
#Region "コマンド実行用プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "マウスの位置を切り替える"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "マウスの位置を交互に切り替えます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "マウス"
        End Get
    End Property

    ''' <summary>
    ''' The image is loaded once for the type and returned for any parameter dictionary.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.MouseDualPointer
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return MouseDualPointer.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return MouseHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 9
        End Get
    End Property
#End Region

#Region "設定用プロパティ"
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region
#End Region

#Region "メソッド"
#Region "コマンド実行用メソッド"
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim NewPosition As Point = Point.Empty

        ' Trace: with the switch True, a cursor at (100,200) and DualPointerFalse at (500,300),
        ' DualPointerTrue becomes (100,200) and the cursor moves to (500,300). A second call from
        ' there stores (500,300) and returns to (100,200).
        If MouseHelper.DualPointerSwitch Then
            Dim pos As Point = System.Windows.Forms.Control.MousePosition
            MouseHelper.DualPointerTrue = pos

            ' DualEmptyPoint marks a slot that has not been filled, so the first press keeps the
            ' cursor in place.
            If MouseHelper.DualPointerFalse = MouseHelper.DualEmptyPoint Then
                NewPosition = pos
            Else
                NewPosition = MouseHelper.DualPointerFalse
            End If

            MouseHelper.DualPointerSwitch = False
        Else
            Dim pos As Point = System.Windows.Forms.Control.MousePosition
            MouseHelper.DualPointerFalse = pos

            If MouseHelper.DualPointerTrue = MouseHelper.DualEmptyPoint Then
                NewPosition = pos
            Else
                NewPosition = MouseHelper.DualPointerTrue
            End If

            MouseHelper.DualPointerSwitch = True
        End If

        NativeMethodManaged.SendMousePosition(NewPosition.X, NewPosition.Y)

        ' Only the exact "show" string enables the effect when the key exists; the control writes
        ' either that string or the "hide" string.
        If param.ContainsKey(MouseDualPointerParameterKey.Effect) Then
            If param(MouseDualPointerParameterKey.Effect) = "マウスの位置を表示する" Then
                ' The position is read again after the move instead of reusing pos.
                MouseEffectForm.ShowEffect(System.Windows.Forms.Control.MousePosition)
            End If
        Else
            MouseEffectForm.ShowEffect(System.Windows.Forms.Control.MousePosition)
        End If

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New MouseDualPointerParameterControl
    End Function
#End Region

#Region "コンストラクタ"
#End Region
#End Region
End Class
