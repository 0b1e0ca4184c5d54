Public Class ImeMeasureForm
    ' 避免在任务栏中显示
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp = MyBase.CreateParams

            cp.ExStyle = cp.ExStyle Or &H20 '  这个添加 WS_EX_TRANSPARENT, 使窗口变为鼠标穿透 (只鼠标事件直接调用窗口过程时起作用，因此无法处理 WM_LBUTTONDOWN 之类的消息)
            ' A tool window is kept out of the taskbar and the Alt+Tab list.
            cp.ExStyle = cp.ExStyle Or &H80 '  这个添加 WS_EX_TOOLWINDOW

            ' With no frame bits, the window is only its 2x2 client area.
            cp.Style = cp.Style And (Not &H800000) ' WS_BORDER
            cp.Style = cp.Style And (Not &H400000) ' WS_DLGFRAME
            cp.Style = cp.Style And (Not &H40000) ' WS_THICKFRAME

            Return cp
        End Get
    End Property
End Class
