' A menu item that waits to build its icon from DelayImagePath until Image is first read while the
' owning strip is visible. The getter loads the icon once through GetSmallIconBitmap and caches
' the result, even when that result is Nothing. On Windows 7 and later, the shared constructor
' looks up the Fonts folder once, and items whose path lies directly in that folder get no icon.
' Setting Image stores the value in the cache and also passes it to the base item.
Imports System.Drawing, System.Windows.Forms
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports System.IO, Ralletor.Runtime.InteropServices

Public Class ToolStripDelayImageMenuItem
    Inherits ToolStripMenuItem
    ''' <summary>
    ''' Version 6.1 is the Windows 7 version number, so earlier systems skip the Fonts folder lookup
    ''' and check.
    ''' </summary>
    Private Shared ReadOnly isWindows7Over As Boolean = Environment.OSVersion.Version >= New Version(6, 1, 0, 0)

    Public Sub New()
    End Sub

    Public Sub New(ByVal image As Image)
        MyBase.New(image)
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub

    Public Sub New(ByVal text As String, ByVal image As Image)
        MyBase.New(text, image)
    End Sub

    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler)
        MyBase.New(text, image, onClick)
    End Sub

    Public Sub New(ByVal text As String, ByVal image As Image, ByVal ParamArray dropDownItems As ToolStripItem())
        MyBase.New(text, image, dropDownItems)
    End Sub

    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal name As String)
        MyBase.New(text, image, onClick, name)
    End Sub

    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler, ByVal shortcutKeys As Keys)
        MyBase.New(text, image, onClick, shortcutKeys)
    End Sub

    Public Sub New(ByVal text As String, ByVal delayImagePath As String)
        MyBase.New(text)
        Me.DelayImagePath = delayImagePath
    End Sub

    Public Sub New(ByVal text As String, ByVal delayImagePath As String, ByVal onClick As EventHandler)
        MyBase.New(text, Nothing, onClick)
        Me.DelayImagePath = delayImagePath
    End Sub

    Private Shared ReadOnly fontsPath As String
    ''' <summary>
    ''' Any failure is swallowed and fontsPath stays empty, which turns the Fonts check off. The
    ''' path is upper-cased so the comparison ignores case.
    ''' </summary>
    Shared Sub New()
        Try
            fontsPath = String.Empty
            If ToolStripDelayImageMenuItem.isWindows7Over Then
                Using ShellItem As New Runtime.InteropServices.ShellItem(Runtime.InteropServices.NativeMethod.CSIDL.Fonts)
                    fontsPath = ShellItem.Path.ToUpper
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Property DelayImagePath As String
    Private cacheImage As Image = Nothing
    Private loadedImage As Boolean = False
    Public Overrides Property Image As System.Drawing.Image
        Get
            ' After the first load, the cached result is returned, even if it is Nothing, and the
            ' file is not read again.
            If loadedImage Then
                Return cacheImage
            End If
            ' With no owner, or an owner that is hidden, nothing loads and loadedImage stays
            ' False, so a later read tries again.
            If (Me.Owner Is Nothing) Then Return Nothing
            If Me.Owner.Visible = False Then Return Nothing

            ' The flag is set before loading, so the load is tried at most once.
            loadedImage = True

            If ToolStripDelayImageMenuItem.isWindows7Over AndAlso fontsPath <> String.Empty Then
                Dim DirectoryName As String = String.Empty
                ' A path that cannot be parsed leaves DirectoryName empty, and the icon is then
                ' loaded in the normal way.
                Try
                    DirectoryName = Path.GetDirectoryName(Me.DelayImagePath)
                Catch ex As Exception
                End Try

                ' Example: with fontsPath C:\WINDOWS\FONTS, the path c:\windows\fonts\a.ttf
                ' upper-cases to a matching directory, so no icon is loaded, while files in
                ' subfolders still get one.
                If DirectoryName <> String.Empty AndAlso DirectoryName.ToUpper = fontsPath Then
                    cacheImage = Nothing
                Else
                    cacheImage = GetSmallIconBitmap(Me.DelayImagePath)
                End If
            Else
                cacheImage = GetSmallIconBitmap(Me.DelayImagePath)
            End If
            Return cacheImage
        End Get
        Set(ByVal value As Image)
            ' loadedImage is left unchanged, so a value set before any load can still be replaced
            ' on the first read while the owner is visible.
            cacheImage = value
            MyBase.Image = value
        End Set
    End Property

End Class
