Imports Ralletor.Runtime.InteropServices

''' <summary>
''' Defines a command that starts the program at WindowHelper.WindowSwitcherPath and then raises
''' OnExecuted; its description and image depend on whether CommandHelper.IsWindowsXP reports
''' Windows XP.
''' </summary>
Public Class WindowSwitcher
    Inherits CommandBase

    ''' <summary>
    ''' On Windows XP the command has no image (Nothing).
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), Nothing, My.Resources.WindowSwitcher)

    ''' <summary>
    ''' The param argument is ignored, so every call returns the icon pack name that WindowHelper
    ''' supplies.
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを切り替える"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' This test runs on every read, unlike the image, which is chosen once when the class
            ' is initialised.
            If CommandHelper.IsWindowsXP() Then
                Return "Windows XP では使用できません。"
            Else
                Return "ウィンドウ フリップを使用してウィンドウを切り替えます。"
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,切り替え"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared bitmap chosen at class initialisation, so on Windows XP the caller gets
    ''' Nothing.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return WindowSwitcher.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 25
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Process.Start throws if the path cannot be started. In that case OnExecuted is not
        ' reached.
        Using System.Diagnostics.Process.Start(WindowHelper.WindowSwitcherPath)
        End Using
        ' Using disposes only the Process handle and does not stop the started program; if
        ' Process.Start returns Nothing, Using skips disposal and this line still runs.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
