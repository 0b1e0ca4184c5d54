' Stand-in for the Windows shell's Folder, FolderItems and FolderItem objects that Shell.Application
' hands out (see Shell.vb): a folder of the real file system, or a shell namespace folder ::{CLSID}
' (Computer lists the drives), with the detail columns of the shell's details view.
Imports System.Diagnostics
Imports System.Globalization

Public Class Folder

    ''' <summary>
    ''' The shell namespace name of Computer, whose items are the drives.
    ''' </summary>
    Private Const ComputerName As String = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"

    ''' <summary>
    ''' The detail columns (GetDetailsOf with no item gives their names).
    ''' </summary>
    Private Shared ReadOnly Columns As New SortedDictionary(Of Integer, String) From {
        {0, "名前"}, {1, "サイズ"}, {2, "項目の種類"}, {3, "更新日時"}, {4, "作成日時"}, {5, "アクセス日時"},
        {6, "属性"}, {155, "ファイル名"}, {176, "フォルダー名"}, {177, "フォルダーのパス"}, {178, "フォルダー"}, {180, "パス"}}

    Friend ReadOnly Self As FolderItem

    Private Sub New(ByVal path As String)
        Self = New FolderItem(Me, path)
    End Sub

    Friend Shared Function Open(ByVal path As String) As Folder
        If path Is Nothing Then Return Nothing
        If path.StartsWith("::{") Then Return New Folder(path.ToUpperInvariant())
        ' Drive letters name the one file system here (Mono no longer strips them).
        If path.Length >= 2 AndAlso path(1) = ":"c AndAlso Char.IsLetter(path(0)) Then
            path = path.Substring(2)
            If path = String.Empty Then path = "\"
        End If
        If Not Directory.Exists(path) Then Return Nothing
        Return New Folder(System.IO.Path.GetFullPath(path))
    End Function

    Public Function Items() As FolderItems
        Dim list As New List(Of FolderItem)
        If Self.Path = ComputerName Then
            list.AddRange(Environment.GetLogicalDrives().Select(Function(d) New FolderItem(Me, d)))
        ElseIf Not Self.Path.StartsWith("::{") Then
            list.AddRange(Directory.GetDirectories(Self.Path).OrderBy(Function(p) p, StringComparer.OrdinalIgnoreCase).Select(Function(p) New FolderItem(Me, p)))
            list.AddRange(Directory.GetFiles(Self.Path).OrderBy(Function(p) p, StringComparer.OrdinalIgnoreCase).Select(Function(p) New FolderItem(Me, p)))
        End If
        Return New FolderItems(Self, list)
    End Function

    ''' <summary>
    ''' The item of this folder with the given name, or Nothing.
    ''' </summary>
    Public Function ParseName(ByVal bName As String) As FolderItem
        Dim itemPath As String = System.IO.Path.Combine(Self.Path, bName)
        If File.Exists(itemPath) OrElse Directory.Exists(itemPath) Then Return New FolderItem(Me, itemPath)
        Return Nothing
    End Function

    ''' <summary>
    ''' A column's value for an item, or the column's name when vItem is Nothing; empty for a
    ''' column the shell doesn't show for that item.
    ''' </summary>
    Public Function GetDetailsOf(ByVal vItem As Object, ByVal iColumn As Integer) As String
        Dim item As FolderItem = TryCast(vItem, FolderItem)
        If item Is Nothing Then
            Return If(Columns.ContainsKey(iColumn), Columns(iColumn), String.Empty)
        End If
        Dim itemPath As String = item.Path
        If item.Path.StartsWith("::{") OrElse Not (File.Exists(itemPath) OrElse Directory.Exists(itemPath)) Then
            Return If(iColumn = 0, item.Name, String.Empty)
        End If
        Dim info As FileSystemInfo = If(File.Exists(itemPath), CType(New FileInfo(itemPath), FileSystemInfo), New DirectoryInfo(itemPath))
        Dim isFile As Boolean = TypeOf info Is FileInfo
        Dim parent As String = System.IO.Path.GetDirectoryName(itemPath)
        Select Case iColumn
            Case 0
                Return item.Name
            Case 1
                Return If(isFile, FormatSize(DirectCast(info, FileInfo).Length), String.Empty)
            Case 2
                If Not isFile Then Return "ファイル フォルダー"
                Dim extension As String = info.Extension.TrimStart("."c).ToUpperInvariant()
                Return If(extension = String.Empty, "ファイル", extension & " ファイル")
            Case 3
                Return FormatDate(info.LastWriteTime)
            Case 4
                Return FormatDate(info.CreationTime)
            Case 5
                Return FormatDate(info.LastAccessTime)
            Case 6
                Return FormatAttributes(info.Attributes)
            Case 155
                Return System.IO.Path.GetFileName(itemPath)
            Case 176
                Return If(parent Is Nothing, String.Empty, System.IO.Path.GetFileName(parent))
            Case 177
                Return If(parent, String.Empty)
            Case 178
                If parent Is Nothing Then Return String.Empty
                Dim grandParent As String = System.IO.Path.GetDirectoryName(parent)
                Return If(grandParent Is Nothing, parent, System.IO.Path.GetFileName(parent) & " (" & grandParent & ")")
            Case 180
                Return itemPath
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' A size as the shell shows it: bytes below 1 KB, else three significant digits of KB, MB, GB or TB.
    ''' </summary>
    Private Shared Function FormatSize(ByVal length As Long) As String
        If length < 1024 Then Return length.ToString(CultureInfo.InvariantCulture) & " バイト"
        Dim units() As String = {"KB", "MB", "GB", "TB"}
        Dim value As Double = length / 1024.0
        Dim unit As Integer = 0
        Do While value >= 1000 AndAlso unit < units.Length - 1
            value /= 1024.0
            unit += 1
        Loop
        Dim decimals As Integer = If(value < 10, 2, If(value < 100, 1, 0))
        Dim truncated As Double = Math.Truncate(value * Math.Pow(10, decimals)) / Math.Pow(10, decimals)
        Return truncated.ToString("F" & decimals.ToString(), CultureInfo.InvariantCulture) & " " & units(unit)
    End Function

    Private Shared Function FormatDate(ByVal value As DateTime) As String
        Return value.ToString("yyyy/MM/dd H:mm", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Attribute letters as the shell's 属性 column shows them (R read-only, H hidden, S system,
    ''' D directory, A archive).
    ''' </summary>
    Private Shared Function FormatAttributes(ByVal attributes As FileAttributes) As String
        Dim letters As String = String.Empty
        If (attributes And FileAttributes.ReadOnly) <> 0 Then letters &= "R"
        If (attributes And FileAttributes.Hidden) <> 0 Then letters &= "H"
        If (attributes And FileAttributes.System) <> 0 Then letters &= "S"
        If (attributes And FileAttributes.Directory) <> 0 Then letters &= "D"
        If (attributes And FileAttributes.Archive) <> 0 Then letters &= "A"
        Return letters
    End Function

End Class

''' <summary>
''' The items of a folder; Item with no index is the folder's own item.
''' </summary>
Public Class FolderItems
    Implements IEnumerable

    Private ReadOnly self As FolderItem
    Private ReadOnly itemList As List(Of FolderItem)

    Friend Sub New(ByVal self As FolderItem, ByVal itemList As List(Of FolderItem))
        Me.self = self
        Me.itemList = itemList
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return itemList.Count
        End Get
    End Property

    Public Function Item(Optional ByVal index As Object = Nothing) As FolderItem
        If index Is Nothing Then Return self
        If TypeOf index Is String Then
            Return itemList.FirstOrDefault(Function(i) String.Equals(i.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
        End If
        Return itemList(CInt(index))
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return itemList.GetEnumerator()
    End Function

End Class

''' <summary>
''' One item of a folder: a file, a folder, a drive or a shell namespace folder.
''' </summary>
Public Class FolderItem

    Private ReadOnly parent As Folder

    Friend Sub New(ByVal parent As Folder, ByVal path As String)
        Me.parent = parent
        Me.Path = path
    End Sub

    Public ReadOnly Property Path As String

    Friend ReadOnly Property Name As String
        Get
            Dim fileName As String = System.IO.Path.GetFileName(Path.TrimEnd(System.IO.Path.DirectorySeparatorChar))
            Return If(fileName = String.Empty, Path, fileName)
        End Get
    End Property

    ''' <summary>
    ''' Runs the item's default verb, open: a program runs; a folder, a document or a shell
    ''' namespace folder opens through explorer.exe, which on Windows opens a folder in a window
    ''' and a document with its handler.
    ''' </summary>
    Public Sub InvokeVerb(Optional ByVal vVerb As Object = Nothing)
        If File.Exists(Path) AndAlso Path.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
            Process.Start(Path)
        Else
            Process.Start(Environment.ExpandEnvironmentVariables("%SystemRoot%\explorer.exe"), """" & Path & """")
        End If
    End Sub

End Class
