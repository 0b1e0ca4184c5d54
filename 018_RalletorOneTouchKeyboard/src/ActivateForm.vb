Partial Class ActivateForm

    ''' <summary>
    ''' GetInstance replaces the form once it has been closed and disposed, so callers always get a
    ''' usable instance.
    ''' </summary>
    Private Shared instance As ActivateForm = New ActivateForm()
    Public Shared Function GetInstance() As ActivateForm
        If IsNothingOrDisposed() Then
            instance = New ActivateForm()
        End If
        Return instance
    End Function

    Private Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Private Shared _ConstLocation As Point
    Public Shared Property ConstLocation() As Point
        Get
            Return _ConstLocation
        End Get
        Set(ByVal value As Point)
            _ConstLocation = value
        End Set
    End Property


    Public Shared Function IsNothingOrDisposed() As Boolean
        If instance Is Nothing Then Return True
        If instance.IsDisposed Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Show then Hide creates and positions the window at ConstLocation without leaving it visible;
    ''' ConstLocation is (0,0) unless set first.
    ''' </summary>
    Public Sub ActiveBackgroundForm()
        Me.Location = ConstLocation
        Me.WindowState = FormWindowState.Normal
        Me.Show()
        Me.Hide()

    End Sub

End Class
