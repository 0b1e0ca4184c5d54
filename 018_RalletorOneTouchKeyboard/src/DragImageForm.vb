' Renders a translucent copy of a dragged bitmap in a borderless, topmost window that follows the
' mouse without taking focus. ShowLayeredWindow must be called first. It records the cursor offset
' and marker sizes, builds four composite bitmaps (a plain one and one per drag marker), and shows
' the plain one. After that, the DragMode setter swaps which prebuilt bitmap is shown, and
' MoveMousePoint repositions the window as the mouse moves. The composites are disposed when the
' form closes.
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

Public Class DragImageForm

    ''' <summary>
    ''' These are built by ShowLayeredWindow and stay Nothing until then, which the DragMode setter
    ''' uses to tell whether the window has been shown.
    ''' </summary>
    Private nomalImage, moveImage, linkImage, linkWithShowEditImage As Bitmap
    Private dragPosition As Point
    ''' <summary>
    ''' This is the offset from the cursor to the window's top-left corner; its absolute value also
    ''' enlarges each composite and shifts the marker.
    ''' </summary>
    Private diffMousePosition As Size
    Private moveImageSize As Size
    Private linkImageSize As Size
    Private linkWithShowEditImageSize As Size

    Private _DragMode As DragImageMode
    Public Property DragMode() As DragImageMode
        Get
            Return _DragMode
        End Get
        Set(ByVal value As DragImageMode)
            ' Before ShowLayeredWindow, only the field is stored; assigning the current mode again
            ' redraws nothing.
            If _DragMode <> value AndAlso nomalImage IsNot Nothing Then
                Select Case value
                    Case DragImageMode.Move
                        SetLayeredWindow(moveImage, Me)
                    Case DragImageMode.Link
                        SetLayeredWindow(linkImage, Me)
                    Case DragImageMode.LinkWithShowEdit
                        SetLayeredWindow(linkWithShowEditImage, Me)
                    Case Else
                        SetLayeredWindow(nomalImage, Me)
                End Select
            End If
            _DragMode = value
        End Set
    End Property

    Private _KeyboardType As KeyboardType
    Public Property KeyboardType() As KeyboardType
        Get
            Return Me._KeyboardType
        End Get
        Set(ByVal value As KeyboardType)
            Me._KeyboardType = value
        End Set
    End Property

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Two extended-style flags are added and two style flags cleared; these parameters are read
    ''' when the window handle is created.
    ''' </summary>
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

    Public Sub ShowLayeredWindow(ByVal bmp As Bitmap, ByVal location As Point, ByVal diffPosition As Size)
        dragPosition = location
        diffMousePosition = diffPosition
        ' The markers are drawn at the size of their images.
        moveImageSize = My.Resources.DragMove.Size
        linkImageSize = My.Resources.DragLink.Size
        linkWithShowEditImageSize = My.Resources.DragLinkWithShowEdit.Size
        ' CreateDragImage reads diffMousePosition and linkWithShowEditImageSize, so both must be
        ' set before these calls.
        Me.nomalImage = CreateDragImage(bmp, Me.KeyboardType, DragImageMode.Nomal)
        Me.moveImage = CreateDragImage(bmp, Me.KeyboardType, DragImageMode.Move)
        Me.linkImage = CreateDragImage(bmp, Me.KeyboardType, DragImageMode.Link)
        Me.linkWithShowEditImage = CreateDragImage(bmp, Me.KeyboardType, DragImageMode.LinkWithShowEdit)

        Me.Size = Me.nomalImage.Size
        MoveMousePoint(location)

        ' The plain composite is shown whatever DragMode was set beforehand.
        SetLayeredWindow(Me.nomalImage, Me)

        ' Topmost without moving, resizing or activating, so the location and size set above stay
        ' and focus is not taken.
        SetWindowPos(Me.Handle, HWND_TOPMOST, 0, 0, 0, 0, SWP.SWP_SHOWWINDOW Or SWP.SWP_NOMOVE Or SWP.SWP_NOSIZE Or SWP.SWP_NOACTIVATE)

    End Sub

    Private Function CreateDragImage(ByVal sourceBmp As Bitmap, ByVal keyboard As KeyboardType, ByVal mode As DragImageMode) As Bitmap
        Dim resultBmp As Bitmap
        Dim srcArea As Rectangle = New Rectangle(0, 0, sourceBmp.Width, sourceBmp.Height)

        ' Every composite is sized for the LinkWithShowEdit marker. For example, a 100x40 source,
        ' a 32x32 marker and an offset of (-10,-5) give 100+32+16+10 = 158 by 40+32+14+5 = 91
        ' pixels.
        resultBmp = New Bitmap(srcArea.Width + linkWithShowEditImageSize.Width + 16 + Math.Abs(diffMousePosition.Width), srcArea.Height + linkWithShowEditImageSize.Height + 14 + Math.Abs(diffMousePosition.Height), PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(resultBmp)
            ' This matrix scales alpha by 0.8 and keeps the colour channels, so the source is
            ' drawn at 80 percent of its opacity.
            Dim cm As New ColorMatrix()

            cm.Matrix00 = 1
            cm.Matrix11 = 1
            cm.Matrix22 = 1
            cm.Matrix33 = 0.8
            cm.Matrix44 = 1

            Dim ia As New ImageAttributes()
            ia.SetColorMatrix(cm)
            g.DrawImage(sourceBmp, New Rectangle(0, 0, srcArea.Width, srcArea.Height), 0, 0, srcArea.Width, srcArea.Height, GraphicsUnit.Pixel, ia)

            ' Nomal has no case, so its composite holds only the faded source; with the example
            ' above, a marker lands at (26, 19).
            Select Case mode
                Case DragImageMode.Move
                    g.DrawImage(My.Resources.DragMove, Math.Abs(diffMousePosition.Width) + 16, Math.Abs(diffMousePosition.Height) + 14, moveImageSize.Width, moveImageSize.Height)
                Case DragImageMode.Link
                    g.DrawImage(My.Resources.DragLink, Math.Abs(diffMousePosition.Width) + 16, Math.Abs(diffMousePosition.Height) + 14, linkImageSize.Width, linkImageSize.Height)
                Case DragImageMode.LinkWithShowEdit
                    g.DrawImage(My.Resources.DragLinkWithShowEdit, Math.Abs(diffMousePosition.Width) + 16, Math.Abs(diffMousePosition.Height) + 14, linkWithShowEditImageSize.Width, linkWithShowEditImageSize.Height)
            End Select
        End Using

        Return resultBmp
    End Function

    Public Sub MoveMousePoint(ByVal location As Point)
        ' A cursor at (300, 200) with an offset of (-10, -5) puts the window at (290, 195).
        Me.Location = New Point(location.X + diffMousePosition.Width, location.Y + diffMousePosition.Height)
    End Sub

    Private Sub DragIconForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If nomalImage IsNot Nothing Then
            nomalImage.Dispose()
        End If
        If moveImage IsNot Nothing Then
            moveImage.Dispose()
        End If
        If linkImage IsNot Nothing Then
            linkImage.Dispose()
        End If
        If linkWithShowEditImage IsNot Nothing Then
            linkWithShowEditImage.Dispose()
        End If
    End Sub
End Class
