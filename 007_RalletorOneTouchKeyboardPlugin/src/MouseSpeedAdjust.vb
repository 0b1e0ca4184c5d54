' A mouse-category command that sets the system mouse speed to the value stored under the Speed
' key. Run again while that speed is still in effect, it restores the speed that was in place
' before. The earlier speed is kept in MouseHelper.BeforeMouseSpeed, which persists across runs.
' The value comes from MouseSpeedAdjustParameterControl, which writes its trackbar position under
' the same key.
Imports Ralletor.Runtime.InteropServices

Public Class MouseSpeedAdjust
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap _
            = My.Resources.MouseSpeedAdjust

#Region "Interface"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "マウス速度調整"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "マウスの速度を調整します。" & vbCrLf _
                    & "2 回実行すると変更前の速度に戻ります。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "マウス"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property


    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return MouseHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 10
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Without a Speed entry the speed is left unchanged, and completion is reported with
        ' ExecutedEventArgs(True) instead of the empty args.
        If Not param.ContainsKey(MouseSpeedAdjustParameterKey.Speed) Then
            MyBase.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        Dim beforeSpeed As Integer = NativeMethodManaged.GetMouseSpeed()
        ' Integer.Parse throws if the stored value is not an integer.
        Dim newSpeed As Integer = Integer.Parse(param(MouseSpeedAdjustParameterKey.Speed))

        ' Example: with a current speed of 10 and a parameter of 3, the first run saves 10 and
        ' sets 3. A second run finds 3 equal to 3 with 10 saved, so it restores 10. A third run
        ' saves 10 again and sets 3. A saved value of 0 counts as nothing saved.
        If MouseHelper.BeforeMouseSpeed _
                <> 0 AndAlso beforeSpeed = newSpeed Then
            NativeMethodManaged.SetMouseSpeed(MouseHelper.BeforeMouseSpeed)
        Else
            MouseHelper.BeforeMouseSpeed = beforeSpeed
            NativeMethodManaged.SetMouseSpeed(newSpeed)
        End If

        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New MouseSpeedAdjustParameterControl
    End Function


#End Region

End Class
