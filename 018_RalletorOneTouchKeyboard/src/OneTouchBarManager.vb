' Stacks docked bars inward from the edges of each screen's working area so that bars sharing an
' edge do not overlap. Bars are hooked up through AddOneTouchBar or AddOneTouchBarOnly. During
' docking, their ScreenDocking event asks DockingBounds for the slot the bar would get, and their
' ScreenDocked event triggers a full relayout through UpdateOneTouchBarBounds. Both computations
' walk App.Settings.OneTouchBarSettings in list order, skip TopMost bars, and first copy each
' setting's DockingScreenIndex onto its bar. A timer polls one bar's screen and relays everything
' out once that screen's working area changes.
Imports Ralletor.Windows.Forms

Public Class OneTouchBarManager
    Public Sub New()
        ' 500 ms means the working area is checked twice a second, but only after
        ' StartWorkingAreaChangeTimer has started the timer.
        workingAreaChangeTimer.Interval = 500
    End Sub

    ''' <summary>
    ''' Subscribes the bar without an immediate relayout, so the layout stays as it is until a later
    ''' UpdateOneTouchBarBounds call or a ScreenDocked event.
    ''' </summary>
    Public Sub AddOneTouchBarOnly(ByVal bar As OneTouchBar)
        AddHandler bar.ScreenDocking, AddressOf OneTouchBar_ScreenDocking
        AddHandler bar.ScreenDocked, AddressOf OneTouchBar_ScreenDocked
    End Sub

    Public Sub AddOneTouchBar(ByVal bar As OneTouchBar)
        AddHandler bar.ScreenDocking, AddressOf OneTouchBar_ScreenDocking
        AddHandler bar.ScreenDocked, AddressOf OneTouchBar_ScreenDocked
        UpdateOneTouchBarBounds()
    End Sub

    ''' <summary>
    ''' The relayout reads the settings list, not the set of subscribed bars, so this bar still
    ''' takes space until its setting is gone from App.Settings.OneTouchBarSettings.
    ''' </summary>
    Public Sub RemoveOneTouchBar(ByVal bar As OneTouchBar)
        RemoveHandler bar.ScreenDocking, AddressOf OneTouchBar_ScreenDocking
        RemoveHandler bar.ScreenDocked, AddressOf OneTouchBar_ScreenDocked
        UpdateOneTouchBarBounds()
    End Sub

    ''' <summary>
    ''' A call made while polling is already running is ignored, so the first bar passed in stays
    ''' the watched one. The baseline is that bar's screen working area at this moment.
    ''' </summary>
    Public Sub StartWorkingAreaChangeTimer(ByVal bar As OneTouchBar)
        If workingAreaChangeTimer.Enabled Then
            Return
        End If
        currentOneTouchBar = bar
        lastWorkingArea = Screen.AllScreens(currentOneTouchBar.DockingScreenIndex).WorkingArea
        workingAreaChangeTimer.Start()
    End Sub

    ''' <summary>
    ''' Replays the stacking of UpdateOneTouchBarBounds on the target's screen. Each earlier
    ''' non-topmost bar narrows the working area from its edge, and the target gets the slot at the
    ''' current inner edge, sized by the width or height in rect rather than its own. If the target
    ''' is not among the non-topmost bars on that screen (for example, while TopMost), rect is
    ''' returned unchanged.
    ''' </summary>
    Private Function DockingBounds(ByVal target As OneTouchBar, ByVal rect As Rectangle) As Rectangle
        For Each setting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            ' Syncing first means the filter below groups bars by their saved screen index.
            setting.OneTouchBar.DockingScreenIndex = setting.DockingScreenIndex
        Next
        Dim dockingScreenIndex As Integer = target.DockingScreenIndex
        ' List order decides stacking order: an earlier bar sits nearer the screen edge.
        Dim bars = From s As OneTouchBarSetting In App.Settings.OneTouchBarSettings Where Not s.OneTouchBar.TopMost AndAlso s.OneTouchBar.DockingScreenIndex = dockingScreenIndex Select s.OneTouchBar
        ' ドッキング位置の計算
        Dim workingArea As Rectangle = Screen.AllScreens(dockingScreenIndex).WorkingArea
        ' Example: with a working area of (0,0,1920,1040), an earlier Top bar of height 40 leaves
        ' (0,40,1920,1000). A target docking Top with rect height 60 then gets (0,40,1920,60).
        For Each bar As OneTouchBar In bars
            Dim barRect As Rectangle
            Select Case bar.ScreenDock
                Case ScreenDockStyle.Top
                    Dim workingLeft As Integer = workingArea.Left
                    Dim workingWidth As Integer = workingArea.Width
                    If bar Is target Then
                        Return New Rectangle(workingLeft, workingArea.Top, workingWidth, rect.Height)
                    End If
                    barRect = New Rectangle(workingLeft, workingArea.Top, workingWidth, bar.Height)
                    ' Moving Y down by the height and shrinking Height by the same amount keeps
                    ' Bottom fixed, so the next Top bar starts just below this one.
                    workingArea.Y += barRect.Height
                    workingArea.Height -= barRect.Height
                Case ScreenDockStyle.Bottom
                    Dim workingLeft As Integer = workingArea.Left
                    Dim workingWidth As Integer = workingArea.Width
                    If bar Is target Then
                        Return New Rectangle(workingLeft, workingArea.Bottom - rect.Height, workingWidth, rect.Height)
                    End If
                    barRect = New Rectangle(workingLeft, workingArea.Bottom - bar.Height, workingWidth, bar.Height)
                    ' Shrinking only Height lowers Bottom, so the next Bottom bar sits above this
                    ' one.
                    workingArea.Height -= barRect.Height
                Case ScreenDockStyle.Left
                    Dim workingTop As Integer = workingArea.Top
                    Dim workingHeight As Integer = workingArea.Height
                    If bar Is target Then
                        Return New Rectangle(workingArea.Left, workingTop, rect.Width, workingHeight)
                    End If
                    barRect = New Rectangle(workingArea.Left, workingTop, bar.Width, workingHeight)
                    workingArea.X += barRect.Width
                    workingArea.Width -= barRect.Width
                ' Any ScreenDock value other than Top, Bottom or Left is placed against the right
                ' edge.
                Case Else
                    Dim workingTop As Integer = workingArea.Top
                    Dim workingHeight As Integer = workingArea.Height
                    If bar Is target Then
                        Return New Rectangle(workingArea.Right - rect.Width, workingTop, rect.Width, workingHeight)
                    End If
                    barRect = New Rectangle(workingArea.Right - bar.Width, workingTop, bar.Width, workingHeight)
                    ' Shrinking Width alone moves Right inward for the next right-docked bar.
                    workingArea.Width -= barRect.Width
            End Select
        Next
        Return rect
    End Function

    ''' <summary>
    ''' Assigns Bounds to each non-topmost bar in settings order. Each screen's working area is
    ''' narrowed as bars are placed on it. Rectangle is a value type, so every narrowed copy must be
    ''' written back into workingAreaList or the next bar would overlap.
    ''' </summary>
    Public Sub UpdateOneTouchBarBounds()
        For Each setting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            setting.OneTouchBar.DockingScreenIndex = setting.DockingScreenIndex
        Next
        Dim bars = From s As OneTouchBarSetting In App.Settings.OneTouchBarSettings Where Not s.OneTouchBar.TopMost Select s.OneTouchBar
        Dim workingAreaList As New List(Of Rectangle)
        ' Indexed by DockingScreenIndex below; a saved index outside 0 to screen count − 1 makes
        ' the List indexer throw.
        For i As Integer = 0 To Screen.AllScreens.Count() - 1
            workingAreaList.Add(Screen.AllScreens(i).WorkingArea)
        Next
        ' ドッキング位置の計算
        For Each bar In bars
            Select Case bar.ScreenDock
                Case ScreenDockStyle.Top
                    Dim workingArea As Rectangle = workingAreaList(bar.DockingScreenIndex)
                    Dim workingLeft As Integer = workingArea.Left
                    Dim workingWidth As Integer = workingArea.Width
                    ' Top and bottom bars keep their own Height and span the remaining width; left
                    ' and right bars keep their Width and span the remaining height.
                    bar.Bounds = New Rectangle(workingLeft, workingArea.Top, workingWidth, bar.Height)
                    workingArea.Y += bar.Height
                    workingArea.Height -= bar.Height
                    workingAreaList(bar.DockingScreenIndex) = workingArea
                Case ScreenDockStyle.Bottom
                    Dim workingArea As Rectangle = workingAreaList(bar.DockingScreenIndex)
                    Dim workingLeft As Integer = workingArea.Left
                    Dim workingWidth As Integer = workingArea.Width
                    bar.Bounds = New Rectangle(workingLeft, workingArea.Bottom - bar.Height, workingWidth, bar.Height)
                    workingArea.Height -= bar.Height
                    workingAreaList(bar.DockingScreenIndex) = workingArea
                Case ScreenDockStyle.Left
                    Dim workingArea As Rectangle = workingAreaList(bar.DockingScreenIndex)
                    Dim workingTop As Integer = workingArea.Top
                    Dim workingHeight As Integer = workingArea.Height
                    bar.Bounds = New Rectangle(workingArea.Left, workingTop, bar.Width, workingHeight)
                    ' Example: on an area at X=0, width 1920, Left bars of width 100 then 80 land
                    ' at X=0 and X=100, leaving X=180, width 1740.
                    workingArea.X += bar.Width
                    workingArea.Width -= bar.Width
                    workingAreaList(bar.DockingScreenIndex) = workingArea
                Case Else
                    Dim workingArea As Rectangle = workingAreaList(bar.DockingScreenIndex)
                    Dim workingTop As Integer = workingArea.Top
                    Dim workingHeight As Integer = workingArea.Height
                    bar.Bounds = New Rectangle(workingArea.Right - bar.Width, workingTop, bar.Width, workingHeight)
                    workingArea.Width -= bar.Width
                    workingAreaList(bar.DockingScreenIndex) = workingArea
            End Select
        Next
    End Sub

    Private Sub OneTouchBar_ScreenDocking(ByVal sender As Object, ByVal e As ScreenDockingEventArgs)
        ' Sends the proposed bounds into DockingBounds so their width or height is kept, and
        ' writes the stacked slot back into the event args.
        e.Bounds = DockingBounds(DirectCast(sender, OneTouchBar), e.Bounds)
    End Sub

    Private Sub OneTouchBar_ScreenDocked(ByVal sender As Object, ByVal e As EventArgs)
        Dim bar As OneTouchBar = DirectCast(sender, OneTouchBar)
        ' TopMost bars take no part in stacking, so docking one triggers no relayout.
        If bar.TopMost Then Return
        UpdateOneTouchBarBounds()
    End Sub

    ''' <summary>
    ''' Polling state: lastWorkingArea is the baseline taken at start, and currentOneTouchBar is the
    ''' bar whose screen is watched.
    ''' </summary>
    Private WithEvents workingAreaChangeTimer As New Timer
    Private lastWorkingArea As Rectangle
    Private currentOneTouchBar As OneTouchBar
    ''' <summary>
    ''' On the first tick whose working area differs from the baseline, polling stops and every bar
    ''' is laid out once. The baseline is not refreshed here, so watching again needs a new
    ''' StartWorkingAreaChangeTimer call.
    ''' </summary>
    Private Sub workingAreaChangeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles workingAreaChangeTimer.Tick
        ' Syncing before the read makes the watched screen follow the bar's saved index.
        For Each setting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            setting.OneTouchBar.DockingScreenIndex = setting.DockingScreenIndex
        Next
        Dim currentWorkingArea As Rectangle = Screen.AllScreens(currentOneTouchBar.DockingScreenIndex).WorkingArea
        If currentWorkingArea = lastWorkingArea Then
            Return
        End If
        workingAreaChangeTimer.Stop()
        UpdateOneTouchBarBounds()
    End Sub
End Class
