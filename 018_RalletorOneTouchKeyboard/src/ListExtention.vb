' List helpers for command settings. They swap two entries in place, deep-copy a list of named
' command lists, and find the one-touch setting whose trigger fields all match. Copy round-trips
' the list through BinaryFormatter, so every reachable type must be serializable.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports System.Windows.Forms

Friend Module ListExtention

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub Swap(ByVal [me] As List(Of CommandSetting), ByVal leftIndex As Integer, ByVal rightIndex As Integer)
        ' 値のスワップ
        Dim temp As CommandSetting = [me](leftIndex)
        ' Both indices must be valid list indices; equal indices leave the list unchanged.
        [me](leftIndex) = [me](rightIndex)
        [me](rightIndex) = temp
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub Swap(ByVal [me] As List(Of KeyValuePair(Of String, List(Of CommandSetting))), ByVal leftIndex As Integer, ByVal rightIndex As Integer)
        ' 値のスワップ
        Dim temp As KeyValuePair(Of String, List(Of CommandSetting)) = [me](leftIndex)
        ' KeyValuePair is a value type, so the pairs themselves trade places while the inner lists
        ' keep their identity.
        [me](leftIndex) = [me](rightIndex)
        [me](rightIndex) = temp
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Function Copy(ByVal [me] As List(Of KeyValuePair(Of String, List(Of CommandSetting)))) As List(Of KeyValuePair(Of String, List(Of CommandSetting)))
        ' deep copy
        Dim cloned As List(Of KeyValuePair(Of String, List(Of CommandSetting))) = Nothing
        ' A shallow copy would share the inner lists. Serializing and reading back yields new
        ' lists and new CommandSetting objects, and any NonSerialized fields come back at their
        ' defaults.
        Using stream As MemoryStream = New MemoryStream()
            Dim bf As BinaryFormatter = New BinaryFormatter()

            bf.Serialize(stream, [me])
            ' Rewinds so that Deserialize reads from the start of what Serialize just wrote.
            stream.Seek(0, SeekOrigin.Begin)

            cloned = DirectCast(bf.Deserialize(stream), List(Of KeyValuePair(Of String, List(Of CommandSetting))))
        End Using
        Return cloned
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function FindSpecialHotKey(ByVal [me] As List(Of OneTouchSetting), _
                                      ByVal hotDoubleKey As Keys, _
                                      ByVal hotSpot As MouseCorner, _
                                      ByVal hotMouseButton As MouseButtons, _
                                      ByVal hotScreenLineMouseWheel As MouseWheelDirection, _
                                      ByVal hotScreenLineMouseButton As MouseButtons, _
                                      ByVal hotScreenLine As ScreenLine, _
                                      ByVal hotJoyNum As Integer, _
                                      ByVal hotJoyPos As Integer, _
                                      ByVal hotJoyState As JoyButtonState) As OneTouchSetting
        ' All nine trigger fields must match exactly. The first match in list order wins, and the
        ' type's default value is returned when nothing matches.
        Return [me].FirstOrDefault( _
                Function(p) p.HotDoubleKey = hotDoubleKey _
                AndAlso p.HotSpot = hotSpot _
                AndAlso p.HotMouseButton = hotMouseButton _
                AndAlso p.HotScreenLineMouseWheel = hotScreenLineMouseWheel _
                AndAlso p.HotScreenLineMouseButton = hotScreenLineMouseButton _
                AndAlso p.HotScreenLine = hotScreenLine _
                AndAlso p.HotJoyNum = hotJoyNum _
                AndAlso p.HotJoyPos = hotJoyPos _
                AndAlso p.HotJoyState = hotJoyState)
    End Function

End Module
