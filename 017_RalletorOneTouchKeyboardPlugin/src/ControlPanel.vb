Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class ControlPanel
    Inherits CommandBase

    ''' <summary>
    ''' The nested If is checked XP first, then Vista, and anything else gets the 7 bitmap. It is
    ''' picked once per process and shared by all instances.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.ControlPanelXP, If(CommandHelper.IsWindowsVista(), My.Resources.ControlPanelVista, My.Resources.ControlPanel7))

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "設定を変更し、このコンピューターの機能をカスタマイズします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    ''' <summary>
    ''' Among these commands, only this one overrides SortIndex, returning 0.
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' The cases are checked in order. On Vista, IsWindowsXP is false and IsWindowsVista is
            ' true, so the result is 3. On later versions, both are false and the result is 4.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 2
                Case CommandHelper.IsWindowsVista()
                    Return 3
                Case Else
                    Return 4
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim controlPanelPath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\control.exe")

        Using New ActivateBlock
            Process.Start(controlPanelPath)
        End Using

        ' Runs only after Process.Start returns without an exception.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
