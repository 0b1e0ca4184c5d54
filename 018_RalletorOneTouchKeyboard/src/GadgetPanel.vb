' GadgetPanel hosts one OneTouchGadget, which fills an inner content panel surrounded by four edge
' strips (top, bottom, left, right). A left click on a strip raises the matching Move event. Mouse
' enter and leave on any strip are passed on as the panel's own events. The constructor saves the
' starting strip sizes. The Set...Margin methods then show each strip at that saved size or
' collapse it to zero, and the Margin properties read the current sizes back.
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class GadgetPanel

    ''' <summary>
    ''' Each Move event is raised only through its protected On method, which the strip click
    ''' handlers call; derived classes can raise it the same way.
    ''' </summary>
    Public Event MoveUpClick As EventHandler(Of EventArgs)
    Protected Sub OnMoveUpClick(ByVal e As EventArgs)
        RaiseEvent MoveUpClick(Me, e)
    End Sub

    Public Event MoveDownClick As EventHandler(Of EventArgs)
    Protected Sub OnMoveDownClick(ByVal e As EventArgs)
        RaiseEvent MoveDownClick(Me, e)
    End Sub

    Public Event MoveLeftClick As EventHandler(Of EventArgs)
    Protected Sub OnMoveLeftClick(ByVal e As EventArgs)
        RaiseEvent MoveLeftClick(Me, e)
    End Sub

    Public Event MoveRightClick As EventHandler(Of EventArgs)
    Protected Sub OnMoveRightClick(ByVal e As EventArgs)
        RaiseEvent MoveRightClick(Me, e)
    End Sub

    ''' <summary>
    ''' The strips keep the sizes the designer gives them as the margins the Set methods show.
    ''' </summary>
    Public Sub New(ByVal gadget As OneTouchGadget)
        InitializeComponent()
        ' This is captured right after InitializeComponent and before any Set method can zero a
        ' strip. For example, if the top strip starts 12 high, SetUpMargin brings it back to 12
        ' even after SetNoneMargin has set it to 0.
        movePanelMargin = New Padding(Me.pnlLeft.Width, Me.pnlTop.Height, Me.pnlRight.Width, Me.pnlBottom.Height)
        SetGadget(gadget)
    End Sub

    Public Sub SetGadget(ByVal gadget As OneTouchGadget)
        ' The gadget is kept for the Gadget property and docked to fill pnlContent.
        _Gadget = gadget
        Me.pnlContent.Controls.Add(gadget)
        gadget.Dock = DockStyle.Fill
    End Sub
    Private _Gadget As OneTouchGadget
    Public ReadOnly Property Gadget() As OneTouchGadget
        Get
            Return _Gadget
        End Get
    End Property

    ''' <summary>
    ''' These report live strip sizes, not the saved ones, so after SetNoneMargin all four read 0.
    ''' </summary>
    Public ReadOnly Property MarginTop() As Integer
        Get
            Return Me.pnlTop.Height
        End Get
    End Property
    Public ReadOnly Property MarginBottom() As Integer
        Get
            Return Me.pnlBottom.Height
        End Get
    End Property
    Public ReadOnly Property MarginLeft() As Integer
        Get
            Return Me.pnlLeft.Width
        End Get
    End Property
    Public ReadOnly Property MarginRight() As Integer
        Get
            Return Me.pnlRight.Width
        End Get
    End Property

    ''' <summary>
    ''' Stores Left, Top, Right and Bottom from the left, top, right and bottom strips; it is
    ''' ReadOnly, so the constructor is the only place it is set.
    ''' </summary>
    Private ReadOnly movePanelMargin As Padding

#Region "Set Margin"
    Public Sub SetUpDownMargin()
        Me.pnlTop.Height = movePanelMargin.Top
        Me.pnlBottom.Height = movePanelMargin.Bottom
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = 0
    End Sub
    Public Sub SetUpMargin()
        Me.pnlTop.Height = movePanelMargin.Top
        Me.pnlBottom.Height = 0
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = 0
    End Sub
    Public Sub SetDownMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = movePanelMargin.Bottom
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = 0
    End Sub
    Public Sub SetLeftRightMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = 0
        Me.pnlLeft.Width = movePanelMargin.Left
        Me.pnlRight.Width = movePanelMargin.Right
    End Sub
    Public Sub SetLeftMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = 0
        Me.pnlLeft.Width = movePanelMargin.Left
        Me.pnlRight.Width = 0
    End Sub
    Public Sub SetRightMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = 0
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = movePanelMargin.Right
    End Sub
    Public Sub SetNoneMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = 0
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = 0
    End Sub

    ''' <summary>
    ''' Despite the name, only the right strip is shown here; top and bottom stay at 0.
    ''' </summary>
    Public Sub SetNoSizeChangeTopBottomMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = 0
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = movePanelMargin.Right
    End Sub
    ''' <summary>
    ''' Only the bottom strip is shown, at its saved height; left and right stay at 0.
    ''' </summary>
    Public Sub SetNoSizeChangeLeftRightMargin()
        Me.pnlTop.Height = 0
        Me.pnlBottom.Height = movePanelMargin.Bottom
        Me.pnlLeft.Width = 0
        Me.pnlRight.Width = 0
    End Sub
#End Region

    Private Sub pnlBottom_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlBottom.MouseClick
        ' Only the left button moves; right or middle clicks on a strip are ignored.
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        Me.OnMoveDownClick(EventArgs.Empty)
    End Sub

    Private Sub pnlLeft_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlLeft.MouseClick
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        Me.OnMoveLeftClick(EventArgs.Empty)
    End Sub

    Private Sub pnlRight_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlRight.MouseClick
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        Me.OnMoveRightClick(EventArgs.Empty)
    End Sub

    Private Sub pnlTop_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTop.MouseClick
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        Me.OnMoveUpClick(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' One handler serves all four strips, so pointing at a strip counts as entering the panel
    ''' itself for its MouseEnter subscribers.
    ''' </summary>
    Private Sub Panels_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTop.MouseEnter, pnlBottom.MouseEnter, pnlLeft.MouseEnter, pnlRight.MouseEnter
        Me.OnMouseEnter(e)
    End Sub
    ''' <summary>
    ''' Mirrors the enter handler, so leaving any strip raises the panel's MouseLeave.
    ''' </summary>
    Private Sub Panels_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTop.MouseLeave, pnlBottom.MouseLeave, pnlLeft.MouseLeave, pnlRight.MouseLeave
        Me.OnMouseLeave(e)
    End Sub

End Class
