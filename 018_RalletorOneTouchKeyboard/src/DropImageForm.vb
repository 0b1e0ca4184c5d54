' Shows one of several fixed drop-hint images in a borderless, topmost window that follows the
' mouse without taking focus. ShowLayeredWindow sizes, places and shows the window, but the
' picture itself is drawn only by the DropMode setter. That setter picks a resource per mode and
' falls back to DropNone for any other value. MoveMousePoint then keeps the window at the stored
' offset from the cursor.
Imports VB = Microsoft.VisualBasic

Imports System.ComponentModel
Imports Ralletor.OneTouchKeyboard.My.Resources
Imports System.ComponentModel.TypeDescriptor
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Form
Imports System.Reflection.Assembly
Imports System.Drawing.Imaging
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports Ralletor.Runtime.InteropServices.NativeMethod

Public Class DropImageForm

    Private dragPosition As Point
    Private diffMousePosition As Size

    Private _DropMode As DropImageMode
    Public Property DropMode() As DropImageMode
        Get
            Return _DropMode
        End Get
        Set(ByVal value As DropImageMode)
            ' The field starts at the enum's zero value, so assigning that value first, or
            ' repeating the current mode, draws nothing.
            If _DropMode <> value Then
                Select Case value
                    Case DropImageMode.Ctrl
                        SetLayeredWindow(My.Resources.DropCtrl, Me)
                    Case DropImageMode.CtrlBookmark
                        SetLayeredWindow(My.Resources.DropCtrlBookmark, Me)
                    Case DropImageMode.Shift
                        SetLayeredWindow(My.Resources.DropShift, Me)
                    Case DropImageMode.Alt
                        SetLayeredWindow(My.Resources.DropAlt, Me)
                    Case Else
                        SetLayeredWindow(My.Resources.DropNone, Me)
                End Select
            End If
            _DropMode = value
        End Set
    End Property

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H80000
            cp.ExStyle = cp.ExStyle Or &H20
            cp.Style = cp.Style And (Not &H800000)
            cp.Style = cp.Style And (Not &H40000)
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' No image is drawn here; the window shows whatever DropMode last set.
    ''' </summary>
    Public Sub ShowLayeredWindow(ByVal location As Point, ByVal diffPosition As Size)
        dragPosition = location
        diffMousePosition = diffPosition
        Me.Size = New Size(207, 20)
        MoveMousePoint(location)
        ' Topmost without moving, resizing or activating, so the size and location set above are
        ' kept.
        SetWindowPos(Me.Handle, HWND_TOPMOST, 0, 0, 0, 0, SWP.SWP_SHOWWINDOW Or SWP.SWP_NOMOVE Or SWP.SWP_NOSIZE Or SWP.SWP_NOACTIVATE)
    End Sub

    Public Sub MoveMousePoint(ByVal location As Point)
        ' A cursor at (300, 200) with an offset of (8, 16) puts the window at (308, 216).
        Me.Location = New Point(location.X + diffMousePosition.Width, location.Y + diffMousePosition.Height)
    End Sub
End Class
