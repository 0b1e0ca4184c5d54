Imports Ralletor.Windows.Forms

Public Class VersionForm

    ''' <summary>
    ''' Built when the class is first used; GetInstance swaps in a new form once this one has been
    ''' disposed, which happens when a form that was shown without ShowDialog is closed.
    ''' </summary>
    Private Shared instance As New VersionForm
    Public Shared Function GetInstance() As VersionForm
        If VersionForm.IsNothingOrDisposed Then
            instance = New VersionForm()
        End If
        Return instance
    End Function

    Private Sub New()
        MyBase.New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    Public Shared Function IsNothingOrDisposed() As Boolean
        If instance Is Nothing Then Return True
        If instance.IsDisposed Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Chooses one of three label and button layouts. A failed check offers a re-check. An
    ''' up-to-date result shows green text and disables upgrade. A newer version shows red text with
    ''' its major and minor numbers and enables upgrade.
    ''' </summary>
    Private Sub UpdateUpgread()
        picProgress.Hide()
        If VersionChecker.IsCheckError Then
            lblUpgrade.Text = "最新バージョンの確認に失敗しました。"
            btnUpgrade.Enabled = False
            btnUpgrade.Hide()
            btnReVersionCheck.Enabled = True
            btnReVersionCheck.Show()
        Else
            If VersionChecker.IsLastVersion Then
                lblUpgrade.Text = String.Concat(My.Application.Info.ProductName, " は最新バージョンです。")
                lblUpgrade.ForeColor = Color.Green
                btnUpgrade.Enabled = False
                btnReVersionCheck.Hide()
            Else
                Dim ver As Version = VersionChecker.GetVersionInfo.Version
                lblUpgrade.Text = String.Format("新しいバージョン {0}.{1} が公開されています。", ver.Major, ver.Minor)
                lblUpgrade.ForeColor = Color.Red
                btnUpgrade.Enabled = True
                btnUpgrade.Show()
                btnReVersionCheck.Hide()
            End If
        End If
        lblUpgrade.Show()
    End Sub

    Private Sub VersionForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Covers closing before the check finishes. RemoveHandler on a handler that is not
        ' attached does nothing, so this is harmless when the event has already fired.
        RemoveHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked

    End Sub

    Private Sub VersionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OneTouchKeyboard

        ' The client area is fixed at 384 by 409. MinimumSize then takes the outer size, borders
        ' included, so the user can enlarge the window but not shrink it below this.
        Me.ClientSize = New Size(384, 409)
        Me.MinimumSize = Me.Size

        lblProductName.Text = My.Application.Info.ProductName

        Dim ver As Version = My.Application.Info.Version
        lblVersion.Text = String.Format("Version {0}.{1}", ver.Major, ver.Minor)

        lblCopyright.Text = My.Application.Info.Copyright

        lblUpgrade.Text = "最新バージョンの確認中"
        ' Puts the progress image just right of the "checking" label text.
        picProgress.Left = lblUpgrade.Bounds.Right

        lblDonate.Text = String.Concat(My.Application.Info.ProductName, String.Format(" では寄付を募っております。{0}ご支援してくださる方はよろしくお願いいたします。{0}Amazon ギフト券は相手のメールアドレスで簡単に寄付できます。", ControlChars.CrLf))

        If VersionChecker.IsVersionChecked Then
            UpdateUpgread()
        Else
            AddHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked
        End If

        Try
            ' Loads the system hand cursor through a native call. If that throws, the catch falls
            ' back to the built-in hand cursor.
            picIcon.Cursor = New Cursor(Ralletor.Runtime.InteropServices.NativeMethodManaged.LoadHandCursor())
            picAmazonGift.Cursor = New Cursor(Ralletor.Runtime.InteropServices.NativeMethodManaged.LoadHandCursor())
        Catch ex As Exception
            picIcon.Cursor = Cursors.Hand
            picAmazonGift.Cursor = Cursors.Hand
        End Try
    End Sub

    Private Sub VersionForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.btnClose.Focus()

    End Sub

    Private Sub VersionChecker_VersionChecked(ByVal sender As Object, ByVal e As EventArgs)

        ' Detaches first, so each subscription handles exactly one check result.
        RemoveHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked

        UpdateUpgread()

    End Sub

    Private Sub lnkHomePage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHomePage.LinkClicked
        ' Only a left-button click opens the page.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            System.Diagnostics.Process.Start(App.HomePageAddress)
        End If

    End Sub

    Private Sub lnkBbs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBbs.LinkClicked
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            System.Diagnostics.Process.Start(App.BbsAddress)
        End If

    End Sub

    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click

        Try
            ' A failure of the settings backup is ignored, so the upgrade still starts.
            ImportAndExportReWriter.ExportAutoBackupSettings()
        Catch ex As Exception
        End Try

        Ralletor.Windows.Forms.Upgrader.Upgrade(Ralletor.Windows.Forms.VersionChecker.GetVersionInfo, My.Resources.OneTouchKeyboard16, "" & My.Application.Info.ProductName & " のアップグレード")


    End Sub

    Private Sub btnReVersionCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReVersionCheck.Click

        lblUpgrade.Text = "最新バージョンの確認中"
        picProgress.Show()
        btnReVersionCheck.Enabled = False

        ' Subscribes before starting the load, so a result that arrives quickly is not missed.
        AddHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked

        VersionChecker.LoadVersionAsync(App.VersionXmlUri)

    End Sub

    Private Sub picIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picIcon.Click
        ChangeOneTouchIcon96()
    End Sub

    ''' <summary>
    ''' A fast second click is raised as DoubleClick, so handling it too makes every press change
    ''' the icon.
    ''' </summary>
    Private Sub picIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picIcon.DoubleClick
        ChangeOneTouchIcon96()
    End Sub

    Private iconRandom As New System.Random
    Private Sub ChangeOneTouchIcon96()
        ' Next(1, 7) returns 1 to 6, because the upper bound is exclusive.
        Dim bitmap As Bitmap = GetOneTouchIcon96(iconRandom.Next(1, 7))
        Dim oldImage As Image = Me.picIcon.Image
        Me.picIcon.Image = bitmap
        ' The old image is disposed only after the picture box has switched to the new one.
        oldImage.Dispose()
    End Sub

    Private Function GetOneTouchIcon96(ByVal index As Integer) As Bitmap
        Select Case index
            Case 1 : Return My.Resources.OneTouchKeyboard96_0
            Case 2 : Return My.Resources.OneTouchKeyboard96_60
            Case 3 : Return My.Resources.OneTouchKeyboard96_120
            Case 4 : Return My.Resources.OneTouchKeyboard96_180
            Case 5 : Return My.Resources.OneTouchKeyboard96_240
            Case 6 : Return My.Resources.OneTouchKeyboard96_300
            ' Any index outside 1 to 6 falls back to the image used for 1.
            Case Else : Return My.Resources.OneTouchKeyboard96_0
        End Select
    End Function

    Private Sub picAmazonGift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAmazonGift.Click
        System.Diagnostics.Process.Start("https://www.amazon.co.jp/gp/gc/order-email")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
