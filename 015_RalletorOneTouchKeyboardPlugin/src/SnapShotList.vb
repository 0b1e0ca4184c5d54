' Keeps a ring of snapshot slots, each with a thumbnail in memory in Items and the full image
' saved as a PNG at the path CaptureHelper.SnapShotFilePathFromIndex gives for that slot. Add
' writes to the slot after CurrentIndex and wraps back to 0 past maxIndex, so the oldest slot is
' overwritten. ShowIndex tracks the slot being viewed, and the next and previous methods step
' through occupied slots with wraparound. A non-null thumbnail marks a slot as occupied, while
' GetSnapShot reloads the full image from disk. Setting MaxItemCount sets maxIndex, clears the
' slots above it and pulls indices that fall outside back into range.
Imports System.IO

''' <summary>
''' Read-only value pairing a bitmap with a slot index and a visibility flag, all set in the
''' constructor.
''' </summary>
Structure SnapShotItem
    Public Sub New(ByVal snapShot As Bitmap, ByVal index As Integer, ByVal visible As Boolean)
        _SnapShot = snapShot
        _Index = index
        _Visible = visible
    End Sub

    Public ReadOnly Property SnapShot() As Bitmap
        Get
            Return _SnapShot
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            Return _Index
        End Get
    End Property

    Public ReadOnly Property Visible() As Boolean
        Get
            Return _Visible
        End Get
    End Property

    Private _SnapShot As Bitmap
    Private _Index As Integer
    Private _Visible As Boolean
End Structure

Class SnapShotList
    Public Sub New()
        ' Items always has 19 slots, 0 to 18, and Nothing marks an empty slot, which is why the
        ' MaxItemCount loops stop at 18.
        Items = New List(Of Bitmap)

        Dim i As Integer
        For i = 0 To 18
            Items.Add(Nothing)
        Next
    End Sub

    Public Event CurrentIndexChanged As EventHandler(Of EventArgs)

    Protected Overridable Sub OnCurrentIndexChanged(ByVal e As EventArgs)
        RaiseEvent CurrentIndexChanged(Me, e)
    End Sub

    Public Property MaxItemCount() As Integer
        Get
            Return _MaxItemCount
        End Get
        Set(ByVal value As Integer)
            ' Example: a value of 5 gives maxIndex 4, slots 5 to 18 and their files are deleted,
            ' and the highest occupied slot from 4 down becomes the fallback index, or -1 if none
            ' is occupied.
            _MaxItemCount = value
            maxIndex = value - 1

            For i As Integer = maxIndex + 1 To 18
                DeleteSnapShot(i)
            Next

            Dim newIndex As Integer = -1

            For i As Integer = maxIndex To 0 Step -1
                If Items.Item(i) IsNot Nothing Then
                    newIndex = i
                    Exit For
                End If
            Next

            ' Only an index beyond the new limit is moved; an index still in range stays as it is.
            If ShowIndex > maxIndex Then
                ShowIndex = newIndex
            End If

            If CurrentIndex > maxIndex Then
                CurrentIndex = newIndex
            End If
        End Set
    End Property

    Private maxIndex As Integer
    Private _MaxItemCount As Integer

    Public Property Items() As List(Of Bitmap)
        Get
            Return _Items
        End Get
        Set(ByVal value As List(Of Bitmap))
            _Items = value
        End Set
    End Property

    Public Property CurrentIndex() As Integer
        Get
            Return _CurrentIndex
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current value raises no CurrentIndexChanged event.
            If _CurrentIndex = value Then
                Exit Property
            End If

            _CurrentIndex = value
            OnCurrentIndexChanged(EventArgs.Empty)
        End Set
    End Property

    Public Property ShowIndex() As Integer
        Get
            Return _ShowIndex
        End Get
        Set(ByVal value As Integer)
            _ShowIndex = value
        End Set
    End Property

    Private _Items As List(Of Bitmap)
    ''' <summary>
    ''' -1 means no slot, so the first Add computes index 0.
    ''' </summary>
    Private _CurrentIndex As Integer = -1
    Private _ShowIndex As Integer = -1

    Public ReadOnly Property CurrentSnapShot() As Bitmap
        Get
            ' Goes through GetSnapShot, which also sets ShowIndex and reads the file rather than
            ' the thumbnail.
            Return GetSnapShot(ShowIndex)
        End Get
    End Property
    Public Function ExistsNextSnapShot() As Boolean
        Dim nextIndex As Integer = NextExistsIndex()
        ' A result equal to ShowIndex means the shown slot is the only occupied one, found by the
        ' wraparound pass.
        If nextIndex = -1 OrElse nextIndex = ShowIndex Then
            Return False
        End If
        Return True
    End Function

    Public Function ExistsPrevSnapShot() As Boolean
        Dim prevIndex As Integer = PrevExistsIndex()
        If prevIndex = -1 OrElse prevIndex = ShowIndex Then
            Return False
        End If
        Return True
    End Function

    Public Function NextSnapShot() As Bitmap
        ' With no occupied slot, ShowIndex becomes -1 and Nothing is returned.
        ShowIndex = NextExistsIndex()
        Return GetSnapShot(ShowIndex)
    End Function

    Public Function PrevSnapShot() As Bitmap
        ShowIndex = PrevExistsIndex()
        Return GetSnapShot(ShowIndex)
    End Function

    Public Sub Add(ByVal bmp As Bitmap)
        ' Example: with maxIndex 4 and CurrentIndex 4, slot 0 is replaced and its old thumbnail is
        ' disposed.
        CurrentIndex = NextIndex()
        ShowIndex = CurrentIndex

        ' The thumbnail fits within 200 by 200 and stays in memory, while the full bitmap goes to
        ' disk; a failed save leaves the thumbnail in place.
        Dim size As Size = CaptureHelper.GetThumbnailSize(bmp.Size, 200, 200, String.Empty)
        Dim newBmp As Bitmap = New Bitmap(size.Width, size.Height, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(newBmp)
            g.DrawImage(bmp, 0, 0, size.Width, size.Height)
        End Using

        Dim oldBmp As Bitmap = Items(CurrentIndex)
        Items(CurrentIndex) = newBmp
        If oldBmp IsNot Nothing Then
            oldBmp.Dispose()
        End If

        Try
            bmp.Save(CaptureHelper.SnapShotFilePathFromIndex(CurrentIndex), Imaging.ImageFormat.Png)
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetSnapShot(ByVal index As Integer) As Bitmap
        ' ShowIndex is set even when the index is out of range or the file is missing.
        ShowIndex = index
        If Items.Count <= index OrElse index < 0 Then
            Return Nothing
        End If

        If Not File.Exists(CaptureHelper.SnapShotFilePathFromIndex(index)) Then
            Return Nothing
        End If

        Dim result As Bitmap = Nothing
        Try
            ' Drawing into a new bitmap detaches the result from the stream, so the file is closed
            ' when the Using blocks end.
            Using stream As FileStream = New FileStream(CaptureHelper.SnapShotFilePathFromIndex(index), FileMode.Open, FileAccess.Read)
                Using baseImage As Image = Image.FromStream(stream)
                    Dim size As Size = baseImage.Size
                    result = New Bitmap(size.Width, size.Height, Imaging.PixelFormat.Format32bppArgb)
                    Using g As Graphics = Graphics.FromImage(result)
                        g.DrawImage(baseImage, 0, 0, size.Width, size.Height)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            result = Nothing
        End Try

        Return result
    End Function

    Public Sub DeleteSnapShot()
        DeleteSnapShot(ShowIndex)
        ' This runs after the slot is cleared, so it finds the nearest earlier occupied slot,
        ' wrapping to the highest one. CurrentIndex follows only when the latest added slot was
        ' deleted.
        Dim prevIndex As Integer = PrevExistsIndex()
        If CurrentIndex = ShowIndex Then
            ShowIndex = prevIndex
            CurrentIndex = prevIndex
        Else
            ShowIndex = prevIndex
        End If
    End Sub

    Public Sub DeleteSnapShot(ByVal index As Integer)
        ' No bounds check is made, so the index must lie within 0 to 18. Errors from deleting the
        ' file are ignored.
        Dim oldBmp As Bitmap = Items(index)
        Items(index) = Nothing
        If oldBmp IsNot Nothing Then
            oldBmp.Dispose()
        End If

        Try
            If File.Exists(CaptureHelper.SnapShotFilePathFromIndex(index)) Then
                File.Delete(CaptureHelper.SnapShotFilePathFromIndex(index))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub AllDeleteSnapShot()
        ' Only slots up to maxIndex are cleared here, because the MaxItemCount setter has already
        ' cleared the ones above.
        For i As Integer = 0 To maxIndex
            DeleteSnapShot(i)
        Next
        CurrentIndex = -1
        ShowIndex = -1
    End Sub

    Private Function NextIndex() As Integer
        Dim newIndex As Integer = CurrentIndex + 1
        If newIndex > maxIndex Then
            Return 0
        Else
            Return newIndex
        End If
    End Function

    ''' <summary>
    ''' Returns maxIndex when CurrentIndex is -1.
    ''' </summary>
    Private Function PrevIndex() As Integer
        Dim newIndex As Integer = CurrentIndex - 1
        If CurrentIndex < 0 Then
            Return maxIndex
        Else
            Return newIndex
        End If
    End Function

    Private Function NextExistsIndex() As Integer
        ' Searches after ShowIndex up to maxIndex, then from 0 up to ShowIndex itself. Example:
        ' with maxIndex 4, slots 1 and 3 occupied and ShowIndex 3, the second loop returns 1.
        For i As Integer = ShowIndex + 1 To maxIndex
            If Items(i) IsNot Nothing Then
                Return i
            End If
        Next
        For i As Integer = 0 To ShowIndex
            If Items(i) IsNot Nothing Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Function PrevExistsIndex() As Integer
        ' Searches from below ShowIndex down to 0, then from maxIndex down to ShowIndex, or down
        ' to 0 when ShowIndex is -1.
        For i As Integer = ShowIndex - 1 To 0 Step -1
            If Items(i) IsNot Nothing Then
                Return i
            End If
        Next
        For i As Integer = maxIndex To Math.Max(ShowIndex, 0) Step -1
            If Items(i) IsNot Nothing Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
