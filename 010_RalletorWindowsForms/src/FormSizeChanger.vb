' Lets the user resize a form by dragging zones along its edges and corners, using the form's own
' mouse events. The caller sets the eight border rectangles. GetBorderCursor maps a point to a
' sizing cursor, and SizeChange starts a drag at a point. Starting a drag records the start size,
' the screen mouse position and the edge that was hit, then attaches MouseMove, MouseUp and
' MouseCaptureChanged handlers. Each move recomputes the size from those start values. Releasing
' the left button or losing capture raises the form's ResizeEnd, detaches the handlers and clears
' the Capture flag.
Imports System.Drawing
Imports System.Windows.Forms

Public Class FormSizeChanger
    '----------------------------------------------------------------------' 
    '                           Fields & Property                          '
    ' ---------------------------------------------------------------------'
#Region "Fields & Property"
    ''' <summary>
    ''' The form being resized; its Width and Height also anchor the right and bottom hit zones, so
    ''' those zones follow the form as it grows.
    ''' </summary>
    Private target As Form

    '前回のマウス位置
    Private lastMousePosition As Point

    'サイズ更新したフォームの辺と角
    Private alignment As ContentAlignment

    '前回のフォームサイズ
    Private oldSize As Size

    'サイズ更新フラグ
    Private _Capture As Boolean
    Public ReadOnly Property Capture() As Boolean
        Get
            Return _Capture
        End Get
    End Property

    '上下左右の長方形
    Public Property BorderLeftRectangle() As Rectangle

    ''' <summary>
    ''' X is a distance in from the right edge, not a position; Height is subtracted from the form
    ''' height like the left zone.
    ''' </summary>
    Public Property BorderRightRectangle() As Rectangle

    ''' <summary>
    ''' Width is subtracted from the form width, so it acts as the combined left and right inset.
    ''' </summary>
    Public Property BorderTopRectangle() As Rectangle

    ''' <summary>
    ''' Y is a distance up from the bottom edge; Width is subtracted from the form width like the
    ''' top zone.
    ''' </summary>
    Public Property BorderBottomRectangle() As Rectangle

    ''' <summary>
    ''' Used exactly as given, with no adjustment for form size.
    ''' </summary>
    Public Property BorderTopLeftRectangle() As Rectangle

    ''' <summary>
    ''' X is a distance in from the right edge; the other values are used as given.
    ''' </summary>
    Public Property BorderTopRightRectangle() As Rectangle

    ''' <summary>
    ''' Y is a distance up from the bottom edge; the other values are used as given.
    ''' </summary>
    Public Property BorderBottomLeftRectangle() As Rectangle

    ''' <summary>
    ''' X and Y are distances in from the right and bottom edges.
    ''' </summary>
    Public Property BorderBottomRightRectangle() As Rectangle

#End Region
    '----------------------------------------------------------------------' 
    '                               Public Method                          '
    ' ---------------------------------------------------------------------'
#Region " Public Method "

#Region "GetBorderCursor"
    ''' <summary>
    ''' Returns a sizing cursor for the zone containing location, checked in the same order as
    ''' GetBorderAlignment so the cursor matches the drag that would start there.
    ''' </summary>
    Public Function GetBorderCursor(ByVal location As Point) As Cursor
        Dim rslt As Cursor = Cursors.Default

        ' Corners are tested before edges, so a point where a corner and an edge overlap gets the
        ' diagonal cursor.
        Select Case True
            Case Me.ContainsBorderTopLeft(location)
                Return Cursors.SizeNWSE
            Case Me.ContainsBorderTopRight(location)
                Return Cursors.SizeNESW
            Case Me.ContainsBorderBottomLeft(location)
                Return Cursors.SizeNESW
            Case Me.ContainsBorderBottomRight(location)
                Return Cursors.SizeNWSE
            Case Me.ContainsBorderLeft(location)
                Return Cursors.SizeWE
            Case Me.ContainsBorderRight(location)
                Return Cursors.SizeWE
            Case Me.ContainsBorderTop(location)
                Return Cursors.SizeNS
            Case Me.ContainsBorderBottom(location)
                Return Cursors.SizeNS
        End Select

        ' Reached when no zone contains the point; with the default empty rectangles, no point
        ' matches any zone.
        Return rslt
    End Function

#End Region

#Region "CONTAIN"

    Private Function ContainsBorderLeft(ByVal location As Point) As Boolean
        ' Example: form 300x200 with this rectangle at (0, 5, 5, 10) gives a zone of (0, 5, 5,
        ' 190), covering y from 5 up to 194.
        Dim r As Rectangle = New Rectangle(Me.BorderLeftRectangle.X, Me.BorderLeftRectangle.Y, Me.BorderLeftRectangle.Width, target.Height - Me.BorderLeftRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderRight(ByVal location As Point) As Boolean
        ' Example: form width 300 with X = 5 and Width = 5 gives a zone starting at x = 295, so it
        ' spans the last five pixels.
        Dim r As Rectangle = New Rectangle(target.Width - Me.BorderRightRectangle.X, Me.BorderRightRectangle.Y, Me.BorderRightRectangle.Width, target.Height - Me.BorderRightRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderTop(ByVal location As Point) As Boolean
        Dim r As Rectangle = New Rectangle(Me.BorderTopRectangle.X, Me.BorderTopRectangle.Y, target.Width - Me.BorderTopRectangle.Width, Me.BorderTopRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderBottom(ByVal location As Point) As Boolean
        Dim r As Rectangle = New Rectangle(Me.BorderBottomRectangle.X, target.Height - Me.BorderBottomRectangle.Y, target.Width - Me.BorderBottomRectangle.Width, Me.BorderBottomRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderTopLeft(ByVal location As Point) As Boolean
        Dim r As Rectangle = New Rectangle(Me.BorderTopLeftRectangle.X, Me.BorderTopLeftRectangle.Y, Me.BorderTopLeftRectangle.Width, Me.BorderTopLeftRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderTopRight(ByVal location As Point) As Boolean
        Dim r As Rectangle = New Rectangle(target.Width - Me.BorderTopRightRectangle.X, Me.BorderTopRightRectangle.Y, Me.BorderTopRightRectangle.Width, Me.BorderTopRightRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderBottomLeft(ByVal location As Point) As Boolean
        Dim r As Rectangle = New Rectangle(Me.BorderBottomLeftRectangle.X, target.Height - Me.BorderBottomLeftRectangle.Y, Me.BorderBottomLeftRectangle.Width, Me.BorderBottomLeftRectangle.Height)
        Return r.Contains(location)
    End Function

    Private Function ContainsBorderBottomRight(ByVal location As Point) As Boolean
        Dim r As Rectangle = New Rectangle(target.Width - Me.BorderBottomRightRectangle.X, target.Height - Me.BorderBottomRightRectangle.Y, Me.BorderBottomRightRectangle.Width, Me.BorderBottomRightRectangle.Height)
        Return r.Contains(location)
    End Function

#End Region

    ''' <summary>
    ''' location is only used to pick the edge; offsets during the drag come from the screen mouse
    ''' position.
    ''' </summary>
    Public Sub SizeChange(ByVal location As Point)
        ' このメソッドは、マウスをクリックした時に走る
        Me.oldSize = target.Size     'サイズ更新時のフォームのサイズを記憶

        ' If no zone contains location, this is MiddleCenter and the drag changes nothing, but the
        ' handlers stay attached until the button is released.
        Me.alignment = GetBorderAlignment(location)
        lastMousePosition = Control.MousePosition
        _Capture = True

        ' The handlers are attached per drag and removed when it ends, so the form pays for move
        ' tracking only while sizing.
        AddEventHandler()
    End Sub

    ''' <summary>
    ''' Keep this order identical to GetBorderCursor, or the cursor shown and the edge dragged can
    ''' disagree where zones overlap.
    ''' </summary>
    Private Function GetBorderAlignment(ByVal location As Point) As ContentAlignment
        'マウスのロケーションから位置を返す

        Select Case True
            Case Me.ContainsBorderTopLeft(location)
                Return ContentAlignment.TopLeft
            Case Me.ContainsBorderTopRight(location)
                Return ContentAlignment.TopRight
            Case Me.ContainsBorderBottomLeft(location)
                Return ContentAlignment.BottomLeft
            Case Me.ContainsBorderBottomRight(location)
                Return ContentAlignment.BottomRight
            Case Me.ContainsBorderLeft(location)
                Return ContentAlignment.MiddleLeft
            Case Me.ContainsBorderRight(location)
                Return ContentAlignment.MiddleRight
            Case Me.ContainsBorderTop(location)
                Return ContentAlignment.TopCenter
            Case Me.ContainsBorderBottom(location)
                Return ContentAlignment.BottomCenter
            Case Else
                Return ContentAlignment.MiddleCenter 'ここには来ないはず
        End Select
    End Function

#Region "SIZECHANGE"

    ''' <summary>
    ''' Example: start width 300 and start X 500; the mouse at 480 gives width 320. If the previous
    ''' move had set 310, Left moves by 310 − 320 = −10, so the right edge stays put.
    ''' </summary>
    Private Sub SizeChangeLeft(ByVal newLocation As Point)
        Dim currentWidth As Integer = target.Width

        target.Width = Me.oldSize.Width + (lastMousePosition.X - newLocation.X)
        ' Uses the width the form actually accepted, after any MinimumSize or MaximumSize limits,
        ' so a clamped width does not shift the form.
        target.Left += (currentWidth - target.Width)
    End Sub

    Private Sub SizeChangeRight(ByVal newLocation As Point)
        ' The left edge stays fixed, so only Width changes: moving right by 20 from a start width
        ' of 300 gives 320.
        target.Width = Me.oldSize.Width + (newLocation.X - lastMousePosition.X)
    End Sub

    Private Sub SizeChangeTop(ByVal newLocation As Point)
        Dim currentHeight As Integer = target.Height

        target.Height = Me.oldSize.Height + (lastMousePosition.Y - newLocation.Y)
        ' Same as the left case: the shift uses the height actually applied, which keeps the
        ' bottom edge still.
        target.Top += (currentHeight - target.Height)
    End Sub

    Private Sub SizeChangeBottom(ByVal newLocation As Point)
        target.Height = Me.oldSize.Height + (newLocation.Y - lastMousePosition.Y)
    End Sub

    ''' <summary>
    ''' Each corner combines the two edge updates; they touch independent axes, so their order does
    ''' not change the result.
    ''' </summary>
    Private Sub SizeChangeTopLeft(ByVal newLocation As Point)
        SizeChangeLeft(newLocation)
        SizeChangeTop(newLocation)
    End Sub

    Private Sub SizeChangeTopRight(ByVal newLocation As Point)
        SizeChangeRight(newLocation)
        SizeChangeTop(newLocation)
    End Sub

    Private Sub SizeChangeBottomLeft(ByVal newLocation As Point)
        SizeChangeLeft(newLocation)
        SizeChangeBottom(newLocation)
    End Sub

    Private Sub SizeChangeBottomRight(ByVal newLocation As Point)
        SizeChangeRight(newLocation)
        SizeChangeBottom(newLocation)
    End Sub

#End Region

#End Region
    '----------------------------------------------------------------------' 
    '                               Private Method                         '
    ' ---------------------------------------------------------------------'
#Region " Private Method "
    ''' <summary>
    ''' Called once per drag from SizeChange; RemoveEventHandler detaches the same three handlers
    ''' when the drag ends.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler target.MouseCaptureChanged, AddressOf target_MouseCaptureChanged
        AddHandler target.MouseMove, AddressOf target_MouseMove
        AddHandler target.MouseUp, AddressOf target_MouseUp
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler target.MouseCaptureChanged, AddressOf target_MouseCaptureChanged
        RemoveHandler target.MouseMove, AddressOf target_MouseMove
        RemoveHandler target.MouseUp, AddressOf target_MouseUp
    End Sub

    ''' <summary>
    ''' Ends the drag when the form loses mouse capture while a drag is active, for example when
    ''' another window takes the mouse, so sizing does not continue after the button can no longer
    ''' be seen.
    ''' </summary>
    Private Sub target_MouseCaptureChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.Capture AndAlso Not target.Capture Then
            ' OnResizeEnd is non-public on Form, so it is invoked through reflection; this raises
            ' ResizeEnd for the form's subscribers, as a native border drag would.
            target.GetType().InvokeMember("OnResizeEnd", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Instance, Nothing, target, New Object() {EventArgs.Empty})

            RemoveEventHandler()
            _Capture = False
            target.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Applies the offset for the recorded edge on every move; MiddleCenter has no case and is
    ''' ignored.
    ''' </summary>
    Private Sub target_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Me.Capture Then
            'サイズを更新
            Dim location As Point = Control.MousePosition

            Select Case alignment
                Case ContentAlignment.MiddleLeft
                    Me.SizeChangeLeft(location)
                Case ContentAlignment.MiddleRight
                    Me.SizeChangeRight(location)
                Case ContentAlignment.TopCenter
                    Me.SizeChangeTop(location)
                Case ContentAlignment.BottomCenter
                    Me.SizeChangeBottom(location)
                Case ContentAlignment.TopLeft
                    Me.SizeChangeTopLeft(location)
                Case ContentAlignment.TopRight
                    Me.SizeChangeTopRight(location)
                Case ContentAlignment.BottomLeft
                    Me.SizeChangeBottomLeft(location)
                Case ContentAlignment.BottomRight
                    Me.SizeChangeBottomRight(location)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Only the left button ends the drag; other buttons released during a drag leave it running.
    ''' </summary>
    Private Sub target_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left AndAlso Me.Capture Then
            target.GetType().InvokeMember("OnResizeEnd", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Instance, Nothing, target, New Object() {EventArgs.Empty})

            RemoveEventHandler()
            _Capture = False
            target.Cursor = Cursors.Default
        End If
    End Sub

#End Region
    '----------------------------------------------------------------------' 
    '                               Constructor                    
    ' ---------------------------------------------------------------------'
#Region " Constructor "
    ''' <summary>
    ''' The border rectangles start empty, so no zone is hit until the caller sets them.
    ''' </summary>
    Sub New(ByVal target As Form)
        Me.target = target
    End Sub

#End Region

End Class
