Imports Ralletor.Runtime.InteropServices
''' <summary>
''' Drags with the left button from the current or a given screen position by the set distance,
''' as MouseDragAndDropParameterControl sets it up.
''' </summary>
Public Class MouseDragAndDrop
    Inherits CommandBase

    ''' <summary>
    ''' One bitmap is loaded once and shared by every instance, since Image returns it whatever the
    ''' parameters are.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.MouseDragAndDrop
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ドラッグ アンド ドロップ"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "マウスでドラッグ アンド ドロップします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "マウス"
        End Get
    End Property

    ''' <summary>
    ''' Orders this command among the other "マウス" commands.
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As Dictionary(Of String, String)) As String
        Get
            Return MouseHelper.IconPackName
        End Get
    End Property

    ''' <summary>
    ''' The position of this command's icon within MouseHelper's icon pack.
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(param As Dictionary(Of String, String)) As Integer
        Get
            Return 3
        End Get
    End Property

    Public Overrides Sub Execute(param As Dictionary(Of String, String))
        ' The literal "現在の位置" means the drag starts at the cursor; any other value first moves the
        ' cursor to Left and Top. A missing key or a non-integer value throws here, and the
        ' exception reaches the caller, which ExecuteCommand, for one, reports as a balloon.
        If param(MouseDragAndDropParameterKey.DragPosition) <> "現在の位置" Then
            NativeMethodManaged.SendMousePosition(Integer.Parse(param(MouseDragAndDropParameterKey.Left)), Integer.Parse(param(MouseDragAndDropParameterKey.Top)))
        End If
        ' Left-drags by the X and Y distances set in the parameter control.
        NativeMethodManaged.SendMouseDragAndDrop(Integer.Parse(param(MouseDragAndDropParameterKey.X)), Integer.Parse(param(MouseDragAndDropParameterKey.Y)))

        ' Empty reports success, so handlers such as ExecuteCommand's detach and show nothing.
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Execute reads keys that only the parameter control fills in.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Fills in the keys Execute reads.
    ''' </summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New MouseDragAndDropParameterControl()
    End Function
End Class
