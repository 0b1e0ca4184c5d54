' Holds one button's command list, execute flag and Base64 file-drop data. Copy makes a deep copy
' by a binary serialize-and-deserialize round trip.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Plugin

  <Serializable()> _
  Public Class GadgetButtonSetting
    Public Property CommandSettings() As List(Of CommandSetting)
    Public Property IsExecute() As Boolean
    Public Property FileDropBase64() As String

    Public Function Copy() As GadgetButtonSetting
      Dim buttonSetting As GadgetButtonSetting = Nothing

      Using stream As MemoryStream = New MemoryStream
        Dim formatter As BinaryFormatter = New BinaryFormatter
        formatter.Serialize(stream, Me)
        ' Rewinding to position 0 lets Deserialize read what was just written; the result shares
        ' no lists with the original, and every member type must be serializable for this to work.
        stream.Seek(0, SeekOrigin.Begin)
        buttonSetting = CType(formatter.Deserialize(stream), GadgetButtonSetting)
      End Using

      Return buttonSetting
    End Function

  End Class

End Namespace
