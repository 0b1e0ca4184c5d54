' Defines a keyboard command that opens or closes a disc tray. It acts either on the system's
' CD-ROM-type drive or on a drive letter read from the parameter dictionary.
' CDTrayOpenCloseParameterControl fills that dictionary under keys from
' CDTrayOpenCloseParameterKey, and Execute compares the same keys and the same literal mode
' strings, so both files must stay in step. Every path through Execute that returns normally
' raises the executed event.
Imports System.IO
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged

Public Class CDTrayOpenClose

    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the type and returned for every parameter set, so the Image property never
    ''' looks at its argument.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.CDDriveOpenClose

    Public Overrides ReadOnly Property Name() As String

        Get
            Return "ディスク トレイの開閉"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String

        Get
            Return "CD-ROM、DVD-ROM などのディスク トレイを開閉します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String

        Get
            Return "デバイス"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image

        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String

        Get
            ' The pack name comes from DeviceHelper, and IconIndex returns 0 whatever the
            ' parameters hold.
            Return DeviceHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer

        Get
            Return 0
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))

        '-----------------------------------------------------
        ' ドライブの選択タイプの取得
        '-----------------------------------------------------

        Dim useDefaultDrive As Boolean = False

        ' A missing mode key counts as the default drive, so a dictionary saved without a mode
        ' still runs. Any value other than the exact literal written by the parameter control
        ' selects the named-drive branch.
        If param.ContainsKey(CDTrayOpenCloseParameterKey.SelectDriveType) = True Then
            useDefaultDrive = (param(CDTrayOpenCloseParameterKey.SelectDriveType) = "既定のドライブ")
        Else
            useDefaultDrive = True
        End If

        '-----------------------------------------------------
        ' コマンドの実行
        '-----------------------------------------------------

        If useDefaultDrive = True Then

            '=====================================================
            ' 既定のドライブを開閉する
            '=====================================================

            '-----------------------------------------------------
            ' CDドライブが存在するかをチェックする
            '-----------------------------------------------------

            Dim hasCDDrive As Boolean = False

            ' This only checks that at least one CD-ROM-type drive exists. The open call below
            ' receives no drive, so which tray moves is left to that call.
            For Each drive As DriveInfo In DriveInfo.GetDrives()

                If drive.DriveType = DriveType.CDRom Then
                    hasCDDrive = True
                    Exit For
                End If
            Next

            ' With no such drive, no tray call is made, but the executed event is still raised so
            ' the caller sees completion.
            If hasCDDrive = False Then
                MyBase.OnExecuted(ExecutedEventArgs.Empty)
                Exit Sub
            End If

            '-----------------------------------------------------
            ' ディスクトレイを開閉する
            '-----------------------------------------------------

            Dim sWatch As Stopwatch = Stopwatch.StartNew()

            ' The time taken by the open call decides the toggle. If it returns within 200 ms, the
            ' close call follows: for example, 150 ms leads to a close call, while 1500 ms means
            ' no close call is made.
            OpenCDTray()

            sWatch.Stop()

            If sWatch.ElapsedMilliseconds <= 200 Then
                CloseCDTray()
            End If

        Else

            '=====================================================
            ' 指定したドライブを開閉する
            '=====================================================

            '-----------------------------------------------------
            ' 指定されたドライブが存在するかを確認する
            '-----------------------------------------------------

            Dim driveLetter As String = param(CDTrayOpenCloseParameterKey.DriveLetter)
            ' DriveInfo accepts a letter or root such as D or D:\. The dictionary indexer above
            ' throws KeyNotFoundException if the letter key is absent.
            Dim targetDrive As New DriveInfo(driveLetter)

            ' A letter naming no existing drive reports NoRootDirectory rather than CDRom, so it
            ' ends here the same way a non-CD drive does, with the event and no tray action.
            If targetDrive.DriveType <> DriveType.CDRom Then
                MyBase.OnExecuted(ExecutedEventArgs.Empty)
                Exit Sub
            End If

            '-----------------------------------------------------
            ' ディスクトレイを開閉する
            '-----------------------------------------------------

            Dim sWatch As Stopwatch = Stopwatch.StartNew()

            ' The 200 ms rule is the same as in the default branch, but here the letter is passed
            ' to both the open and the close call.
            OpenCDTray(driveLetter)

            sWatch.Stop()

            If sWatch.ElapsedMilliseconds <= 200 Then
                CloseCDTray(driveLetter)
            End If
        End If

        ' Both branches reach this after the tray action.
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseParameterControl() As Boolean

        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl

        Return New CDTrayOpenCloseParameterControl()
    End Function
End Class
