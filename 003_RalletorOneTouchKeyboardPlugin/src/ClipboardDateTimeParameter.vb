' A settings control lets the user choose a calendar and a date-time format pattern, and shows a
' live sample of the current time in that pattern. Choosing a calendar builds the culture used for
' formatting and refills the format list with patterns for that calendar. Each change to the
' format text re-renders the sample. UpdateParameter saves both texts under the shared keys, and
' the Load handler reads them back.
Option Strict On
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard

''' <summary>
''' Holds the parameter keys shared by the Load handler and UpdateParameter, so that saved values
''' can be found again. The private constructor stops instances from being created.
''' </summary>
Public NotInheritable Class ClipboardDateTimeParameterKey

    Private Sub New()
    End Sub
    Public Shared ReadOnly Calendar As String = "0_Calendar"
    Public Shared ReadOnly Format As String = "1_Format"

End Class

Public Partial Class ClipboardDateTimeParameterControl
    Inherits CommandParameterControl

    ''' <summary>
    ''' Stays Nothing until the calendar handler runs. A Nothing provider makes ToString fall back
    ''' to the current thread culture.
    ''' </summary>
    Private culture As CultureInfo

    Private Sub ClipboardInsertDateTimeParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The calendar is restored before the format because setting it can raise
        ' SelectedIndexChanged. That handler clears and refills cmbFormat, which would wipe a
        ' format that had already been restored.
        If Parameter.ContainsKey(ClipboardDateTimeParameterKey.Calendar) Then
            cmbCalendar.Text = Parameter(ClipboardDateTimeParameterKey.Calendar)
        Else
            cmbCalendar.SelectedIndex = 0
        End If
        If Parameter.ContainsKey(ClipboardDateTimeParameterKey.Format) Then
            cmbFormat.Text = Parameter(ClipboardDateTimeParameterKey.Format)
        Else
            cmbFormat.SelectedIndex = 0
        End If
        Me.SetSampleDateTime()

    End Sub

    Private Sub SetSampleDateTime()
        ' An invalid pattern throws during formatting, and the catch shows a message in the sample
        ' box instead of a result.
        Try
            Me.txtSample.Text = DateTime.Now.ToString(cmbFormat.Text, culture)
        Catch ex As Exception
            Me.txtSample.Text = "日時の形式が正しくありません。"
        End Try

    End Sub

    Private Sub cmbCalendar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCalendar.SelectedIndexChanged
        If cmbCalendar.Text = "和暦" Then
            Dim c As Calendar = New JapaneseCalendar()
            ' Passing False ignores the user's regional overrides, so the output depends only on
            ' the named culture and calendar.
            culture = New CultureInfo("ja-JP", False)
            culture.DateTimeFormat.Calendar = c
            SetFormatTemplateJP()
        Else
            ' Any text other than the two Japanese options falls through to the en-US culture.
            If cmbCalendar.Text = "西暦 (日本語)" Then
                culture = New CultureInfo("ja-JP", False)
                SetFormatTemplateEN_jp()
            Else
                culture = New CultureInfo("en-US", False)
                SetFormatTemplateEN_us()
            End If
        End If
        SetSampleDateTime()
    End Sub

    Private Sub SetFormatTemplateEN_jp()
        cmbFormat.BeginUpdate()
        cmbFormat.Items.Clear()
        cmbFormat.Items.Add("yyyy年M月d日")
        cmbFormat.Items.Add("yyyy年M月d日(ddd)")
        cmbFormat.Items.Add("yyyy年M月")
        cmbFormat.Items.Add("M月d日")
        cmbFormat.Items.Add("M月d日(ddd)")
        cmbFormat.Items.Add("yyyy年M月d日 H時m分")
        ' The tt token gives the culture's AM/PM designator. Under ja-JP, a time of 14:05 formats
        ' as "2時5分 午後", while H時m分 gives "14時5分".
        cmbFormat.Items.Add("yyyy年M月d日 h時m分 tt")
        cmbFormat.Items.Add("M月d日 H時m分")
        cmbFormat.Items.Add("M月d日 h時m分 tt")
        cmbFormat.Items.Add("H時m分")
        cmbFormat.Items.Add("h時m分 tt")
        cmbFormat.EndUpdate()

    End Sub

    Private Sub SetFormatTemplateEN_us()
        cmbFormat.BeginUpdate()
        cmbFormat.Items.Clear()
        cmbFormat.Items.Add("yyyy/MM/dd")
        cmbFormat.Items.Add("yyyy/MM/dd (ddd)")
        cmbFormat.Items.Add("yyyy/MM")
        cmbFormat.Items.Add("MM/dd")
        cmbFormat.Items.Add("MM/dd (ddd)")
        cmbFormat.Items.Add("yyyy/MM/dd HH:mm")
        cmbFormat.Items.Add("yyyy/MM/dd hh:mm tt")
        cmbFormat.Items.Add("MM/dd HH:mm")
        cmbFormat.Items.Add("MM/dd hh:mm tt")
        cmbFormat.Items.Add("HH:mm")
        cmbFormat.Items.Add("hh:mm tt")
        cmbFormat.EndUpdate()

    End Sub

    Private Sub SetFormatTemplateJP()
        cmbFormat.BeginUpdate()
        cmbFormat.Items.Clear()
        ' Under the JapaneseCalendar, gg gives the era name and yy the year within that era.
        cmbFormat.Items.Add("ggyy年M月d日")
        cmbFormat.Items.Add("ggyy年M月d日(ddd)")
        cmbFormat.Items.Add("ggyy年M月d日 dddd")
        cmbFormat.Items.Add("ggyy年M月")
        cmbFormat.Items.Add("M月d日")
        cmbFormat.Items.Add("M月d日(ddd)")
        cmbFormat.Items.Add("M月d日 dddd")
        cmbFormat.Items.Add("ggyy年M月d日 H時m分")
        cmbFormat.Items.Add("ggyy年M月d日 tt h時m分")
        cmbFormat.Items.Add("M月d日 H時m分")
        cmbFormat.Items.Add("M月d日 tt h時m分")
        cmbFormat.Items.Add("H時m分")
        cmbFormat.Items.Add("tt h時m分")
        cmbFormat.EndUpdate()

    End Sub

    Private Sub cmbFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormat.TextChanged
        Me.SetSampleDateTime()

    End Sub

    ''' <summary>
    ''' Stores the raw combo texts, so a later Load restores the same selection or custom pattern.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        Parameter(ClipboardDateTimeParameterKey.Calendar) = cmbCalendar.Text
        Parameter(ClipboardDateTimeParameterKey.Format) = cmbFormat.Text
    End Sub

    ''' <summary>
    ''' Returning Nothing means the pattern is valid. This runs the same formatting trial as
    ''' SetSampleDateTime. An empty pattern passes, because DateTime.ToString treats an empty format
    ''' as the general format.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Try
            Dim s As String = DateTime.Now.ToString(cmbFormat.Text, culture)
        Catch ex As Exception
            Return "日時の形式に正しい形式を入力します。"
        End Try
        Return Nothing
    End Function

End Class
