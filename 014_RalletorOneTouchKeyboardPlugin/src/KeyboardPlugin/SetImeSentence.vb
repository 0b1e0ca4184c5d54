' Command that sets the IME conversion mode from a stored parameter, and falls back to the default
' mode when the chosen mode is already active. Execute only starts a short timer and keeps the
' parameter dictionary in its Tag. The tick handler reads the parameter, picks the mode, applies
' it and raises OnExecuted. The parameter text is written by SetImeSentenceParameterControl under
' the key held in SetImeSentenceParameterKey.
#Region " Imports "

Imports Ralletor.Runtime.InteropServices

#End Region

Namespace KeyboardPlugin
    Public Class SetImeSentence
        Inherits CommandBase

#Region " Command "

        Private Shared ReadOnly commandImage As Bitmap = My.Resources.SetImeSentence

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "IME 変換モードを設定"
            End Get
        End Property

        Public Overrides ReadOnly Property Description() As String
            Get
                Return "IME の変換モードを設定します。" + ControlChars.NewLine + _
                       "設定する変換モードと現在の変換モードが同じ時は、「一般」になります。" + ControlChars.NewLine + _
                       "パラメーターを設定しない時は「一般」になります。"
            End Get
        End Property

        Public Overrides ReadOnly Property Category() As String
            Get
                Return "キーボード"
            End Get
        End Property

        Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
            Get
                Return commandImage
            End Get
        End Property

        Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
            Get
                Return KeyboardHelper.IconPackName
            End Get
        End Property

        Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
            Get
                ' Position of this command's icon inside the icon pack named by
                ' KeyboardHelper.IconPackName.
                Return 3
            End Get
        End Property

        Private WithEvents imeWaitTimer As Timer

        ''' <summary>
        ''' Returns at once. The mode change happens on the first Tick, about 80 ms later, on the
        ''' thread running the timer's message loop, so Executed is raised only then.
        ''' </summary>
        Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
            imeWaitTimer = New Timer()
            imeWaitTimer.Interval = 80
            imeWaitTimer.Start()
            imeWaitTimer.Tag = param
        End Sub

        Private Sub imeWaitTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles imeWaitTimer.Tick
            Dim param As Dictionary(Of String, String) = CType(imeWaitTimer.Tag, Dictionary(Of String, String))

            ' The timer is stopped and released before any other work, so the handler runs once
            ' per Execute even though Forms timers repeat.
            imeWaitTimer.Stop()
            imeWaitTimer.Dispose()
            imeWaitTimer = Nothing

            Dim sentence As NativeMethodManaged.ImeSentence

            If param.ContainsKey(SetImeSentenceParameterKey.Sentence) Then
                Dim sentenceText As String = param(SetImeSentenceParameterKey.Sentence)
                ' Matches the exact Japanese labels offered by the parameter control. The four
                ' labels choose default, person and place names, spoken language, and no
                ' conversion.
                Select Case sentenceText
                    Case "一般"
                        sentence = NativeMethodManaged.ImeSentence.RPED_SENTENCE_DEFAULT
                    Case "人名/地名"
                        sentence = NativeMethodManaged.ImeSentence.RPED_SENTENCE_PERSON
                    Case "話し言葉優先"
                        sentence = NativeMethodManaged.ImeSentence.RPED_SENTENCE_SPEECH
                    Case "無変換"
                        sentence = NativeMethodManaged.ImeSentence.RPED_SENTENCE_FIXED
                End Select

                Dim currentSentence As NativeMethodManaged.ImeSentence = NativeMethodManaged.GetImeSentence()
                ' Choosing the mode that is already active turns it off: "人名/地名" while the IME is
                ' already in person mode sets the default mode instead.
                If sentence = currentSentence Then
                    sentence = NativeMethodManaged.ImeSentence.RPED_SENTENCE_DEFAULT
                End If
            Else
                sentence = NativeMethodManaged.ImeSentence.RPED_SENTENCE_DEFAULT
            End If

            NativeMethodManaged.SetImeSentence(sentence)

            OnExecuted(ExecutedEventArgs.Empty)
        End Sub

        Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
            Get
                Return True
            End Get
        End Property

#End Region

#Region " Parameter Control "

        Public Overrides ReadOnly Property UseParameterControl() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Function CreateParameterControl() As CommandParameterControl
            Return New SetImeSentenceParameterControl()
        End Function

#End Region

    End Class
End Namespace

''' <summary>
''' Holds the dictionary key shared by the command and its parameter control, so both must read and
''' write the same string.
''' </summary>
Public NotInheritable Class SetImeSentenceParameterKey
    Private Sub New()
    End Sub
    ' 変換モード
    Public Shared ReadOnly Sentence As String = "0_Sentence"
End Class
