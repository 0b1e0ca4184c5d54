' Plugin command whose behaviour in this class is its icon and its exclusions: Execute only raises
' Executed, and CanWithoutParameterExecute returns False, so the command is left out of
' parameterless lists such as the command menu. The icon colour comes from the IconColor parameter
' as an integer index into fifteen shared bitmaps. CreateParameterControl supplies
' MultiCommandParameterControl as the editor for those parameters.
Imports Ralletor.OneTouchKeyboard.Plugin

Namespace Plugin
Public Class MultiCommand : Inherits CommandBase
    ''' <summary>
    ''' Fifteen colour variants, selected by indices 0 to 14 in GetIconColorImage and shared by all
    ''' instances.
    ''' </summary>
    Private Shared ReadOnly commandImageBlack As Bitmap = My.Resources.MultiCommandBlack
    Private Shared ReadOnly commandImageGray As Bitmap = My.Resources.MultiCommandGray
    Private Shared ReadOnly commandImageWhite As Bitmap = My.Resources.MultiCommandWhite
    Private Shared ReadOnly commandImageRed As Bitmap = My.Resources.MultiCommandRed
    Private Shared ReadOnly commandImageOrange As Bitmap = My.Resources.MultiCommandOrange
    Private Shared ReadOnly commandImageYellow As Bitmap = My.Resources.MultiCommandYellow
    Private Shared ReadOnly commandImageYellowGreen As Bitmap = My.Resources.MultiCommandYellowGreen
    Private Shared ReadOnly commandImageGreen As Bitmap = My.Resources.MultiCommandGreen
    Private Shared ReadOnly commandImageLightGreen As Bitmap = My.Resources.MultiCommandLightGreen
    Private Shared ReadOnly commandImageCyan As Bitmap = My.Resources.MultiCommandCyan
    Private Shared ReadOnly commandImageLightBlue As Bitmap = My.Resources.MultiCommandLightBlue
    Private Shared ReadOnly commandImageBlue As Bitmap = My.Resources.MultiCommandBlue
    Private Shared ReadOnly commandImageDarkMagenta As Bitmap = My.Resources.MultiCommandDarkMagenta
    Private Shared ReadOnly commandImageMagenta As Bitmap = My.Resources.MultiCommandMagenta
    Private Shared ReadOnly commandImageLightRed As Bitmap = My.Resources.MultiCommandLightRed

#Region "Command"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "マルチ コマンド"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "お気に入りから複数のコマンドをまとめて実行できるようにします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get

            ' -1 stands for a missing key and falls through to the default black image.
            Dim iconcolor As Integer = -1
            If param.ContainsKey(MultiCommandParameterKey.IconColor) Then
                ' Integer.Parse throws on non-numeric text; a number in range picks a colour, for
                ' example "3" gives the red bitmap.
                iconcolor = Integer.Parse(param(MultiCommandParameterKey.IconColor))
            End If

            Return GetIconColorImage(iconcolor)
        End Get
    End Property

    ''' <summary>
    ''' Maps 0 to 14 to the colour bitmaps in declaration order; any other index, such as -1 or 15,
    ''' returns black, the same as 0.
    ''' </summary>
    Public Shared Function GetIconColorImage(ByVal index As Integer) As Bitmap
        Select Case index
            Case 0
                Return commandImageBlack
            Case 1
                Return commandImageGray
            Case 2
                Return commandImageWhite
            Case 3
                Return commandImageRed
            Case 4
                Return commandImageOrange
            Case 5
                Return commandImageYellow
            Case 6
                Return commandImageYellowGreen
            Case 7
                Return commandImageGreen
            Case 8
                Return commandImageLightGreen
            Case 9
                Return commandImageCyan
            Case 10
                Return commandImageLightBlue
            Case 11
                Return commandImageBlue
            Case 12
                Return commandImageDarkMagenta
            Case 13
                Return commandImageMagenta
            Case 14
                Return commandImageLightRed
            Case Else
                Return commandImageBlack
        End Select
    End Function

    ''' <summary>
    ''' Only reports completion.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' False keeps this command out of CreateCommandMenu's list, which filters on this flag.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "UseParameter"
    ''' <summary>
    ''' True makes the parameter editor from CreateParameterControl available for this command.
    ''' </summary>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New MultiCommandParameterControl()
    End Function
#End Region
End Class
End Namespace
