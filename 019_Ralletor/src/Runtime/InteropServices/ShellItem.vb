Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Runtime.InteropServices

    ''' <summary>
    ''' An item of the shell namespace, held as an absolute ID list (PIDL). The item owns its PIDL
    ''' and frees it on Dispose. A PIDL is a chain of SHITEMID blocks (a 2-byte size, then the
    ''' data) ended by a 2-byte zero.
    ''' </summary>
    Public Class ShellItem
        Implements IDisposable

        Private Const SIGDN_NORMALDISPLAY As Integer = &H0
        Private Const SIGDN_DESKTOPABSOLUTEPARSING As Integer = &H80028000
        Private Const SIGDN_FILESYSPATH As Integer = &H80058000
        Private Const DropSeparator As Char = ","c

        Private Shared _DeskTop As ShellItem

        Private _Pidl As IntPtr
        Private _Items As List(Of ShellItem)

        Public Sub New(ByVal csidl As NativeMethod.CSIDL)
            SHGetSpecialFolderLocation(IntPtr.Zero, csidl, _Pidl)
        End Sub

        ''' <summary>Wraps an absolute PIDL allocated with CoTaskMemAlloc; the item takes it over.</summary>
        Public Sub New(ByVal pidl As IntPtr)
            _Pidl = pidl
        End Sub

#Region "Shared"
        ''' <summary>The desktop, the root of the namespace (one instance per process).</summary>
        Public Shared Function GetDeskTop() As ShellItem
            If _DeskTop Is Nothing Then
                _DeskTop = New ShellItem(NativeMethod.CSIDL.CSIDL_DESKTOP)
            End If
            Return _DeskTop
        End Function

        Public Shared ReadOnly Property CommonDeskTopDirectory As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
            End Get
        End Property

        ''' <summary>PIDL of a path, a "shell:" name or a "::{CLSID}" parsing name; IntPtr.Zero when it has none.</summary>
        Public Shared Function GetPidlFromPath(ByVal path As String) As IntPtr
            Dim pidl As IntPtr = IntPtr.Zero
            Dim attributes As Integer
            Try
                If SHParseDisplayName(path, IntPtr.Zero, pidl, 0, attributes) < 0 Then Return IntPtr.Zero
            Catch ex As EntryPointNotFoundException
                Return IntPtr.Zero
            End Try
            Return pidl
        End Function

        ''' <summary>Byte size of the ID list without its terminator.</summary>
        Private Shared Function GetSize(ByVal pidl As IntPtr) As Integer
            Dim size As Integer = 0
            If pidl = IntPtr.Zero Then Return 0
            Do
                Dim cb As Integer = Marshal.ReadInt16(pidl, size) And &HFFFF
                If cb = 0 Then Return size
                size += cb
            Loop
        End Function

        Private Shared Function GetBlocks(ByVal pidl As IntPtr) As List(Of Byte())
            Dim blocks As New List(Of Byte())
            Dim offset As Integer = 0
            If pidl = IntPtr.Zero Then Return blocks
            Do
                Dim cb As Integer = Marshal.ReadInt16(pidl, offset) And &HFFFF
                If cb = 0 Then Return blocks
                Dim block(cb - 1) As Byte
                Marshal.Copy(pidl + offset, block, 0, cb)
                blocks.Add(block)
                offset += cb
            Loop
        End Function

        Public Shared Function PidlClone(ByVal pidl As IntPtr) As IntPtr
            Return GetPidlFromBytes(GetBlocks(pidl))
        End Function

        ''' <summary>An absolute PIDL (CoTaskMem) made of the given SHITEMID blocks.</summary>
        Public Shared Function GetPidlFromBytes(ByVal bytes As List(Of Byte())) As IntPtr
            Dim size As Integer = 2
            For Each block As Byte() In bytes
                size += block.Length
            Next
            Dim pidl As IntPtr = Marshal.AllocCoTaskMem(size)
            Dim offset As Integer = 0
            For Each block As Byte() In bytes
                Marshal.Copy(block, 0, pidl + offset, block.Length)
                offset += block.Length
            Next
            Marshal.WriteInt16(pidl, offset, 0)
            Return pidl
        End Function

        ''' <summary>File-system path of the item's parent folder; String.Empty when it has none.</summary>
        Public Shared Function GetParentPath(ByVal pidl As IntPtr) As String
            Dim blocks As List(Of Byte()) = GetBlocks(pidl)
            If blocks.Count > 0 Then blocks.RemoveAt(blocks.Count - 1)
            Dim parent As IntPtr = GetPidlFromBytes(blocks)
            Try
                Return GetName(parent, SIGDN_FILESYSPATH)
            Finally
                Marshal.FreeCoTaskMem(parent)
            End Try
        End Function

        ''' <summary>
        ''' The items of a "Shell IDList Array" (CIDA): the count, the offsets of the parent folder
        ''' and of each child, then the ID lists. Each child is joined to the parent.
        ''' </summary>
        Private Shared Function ReadIdListArray(ByVal stream As System.IO.MemoryStream) As List(Of List(Of Byte()))
            Dim data As Byte() = stream.ToArray()
            Dim count As Integer = BitConverter.ToInt32(data, 0)
            Dim parentBlocks As List(Of Byte()) = ReadBlocks(data, BitConverter.ToInt32(data, 4))
            Dim items As New List(Of List(Of Byte()))
            For i As Integer = 1 To count
                Dim blocks As New List(Of Byte())(parentBlocks)
                blocks.AddRange(ReadBlocks(data, BitConverter.ToInt32(data, 4 + i * 4)))
                items.Add(blocks)
            Next
            Return items
        End Function

        Private Shared Function ReadBlocks(ByVal data As Byte(), ByVal offset As Integer) As List(Of Byte())
            Dim blocks As New List(Of Byte())
            Do
                Dim cb As Integer = BitConverter.ToUInt16(data, offset)
                If cb = 0 Then Return blocks
                Dim block(cb - 1) As Byte
                Array.Copy(data, offset, block, 0, cb)
                blocks.Add(block)
                offset += cb
            Loop
        End Function

        Public Shared Function CreateShellItems(ByVal stream As System.IO.MemoryStream) As List(Of ShellItem)
            Dim items As New List(Of ShellItem)
            For Each blocks As List(Of Byte()) In ReadIdListArray(stream)
                items.Add(New ShellItem(GetPidlFromBytes(blocks)))
            Next
            Return items
        End Function

        ''' <summary>One string per item of the CIDA, its SHITEMID blocks in Base64 joined by commas.</summary>
        Public Shared Function ToShellItemDrop(ByVal stream As System.IO.MemoryStream) As List(Of String)
            Dim drops As New List(Of String)
            For Each blocks As List(Of Byte()) In ReadIdListArray(stream)
                drops.Add(String.Join(DropSeparator, blocks.ConvertAll(Function(b) Convert.ToBase64String(b))))
            Next
            Return drops
        End Function

        Public Shared Function FromShellItemDrop(ByVal encoded As String) As List(Of Byte())
            Dim blocks As New List(Of Byte())
            For Each part As String In encoded.Split(New Char() {DropSeparator}, StringSplitOptions.RemoveEmptyEntries)
                blocks.Add(Convert.FromBase64String(part))
            Next
            Return blocks
        End Function

        Private Shared Function GetName(ByVal pidl As IntPtr, ByVal sigdn As Integer) As String
            Dim name As IntPtr = IntPtr.Zero
            If pidl = IntPtr.Zero OrElse SHGetNameFromIDList(pidl, sigdn, name) < 0 OrElse name = IntPtr.Zero Then
                Return String.Empty
            End If
            Try
                Return Marshal.PtrToStringUni(name)
            Finally
                Marshal.FreeCoTaskMem(name)
            End Try
        End Function
#End Region

#Region "Instance"
        Public ReadOnly Property Pidl As IntPtr
            Get
                Return _Pidl
            End Get
        End Property

        ''' <summary>File-system path, or the parsing name ("::{CLSID}") of a virtual item.</summary>
        Public ReadOnly Property Path As String
            Get
                Return GetName(_Pidl, SIGDN_DESKTOPABSOLUTEPARSING)
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return GetName(_Pidl, SIGDN_NORMALDISPLAY)
            End Get
        End Property

        Public ReadOnly Property HasItems As Boolean
            Get
                Return GetItems().Count > 0
            End Get
        End Property

        ''' <summary>
        ''' The child items (kept until ClearItems). Folders are listed from the file system; the
        ''' desktop lists the user's and the common desktop folder.
        ''' </summary>
        Public Function GetItems() As List(Of ShellItem)
            If _Items Is Nothing Then
                _Items = New List(Of ShellItem)
                Dim folders As New List(Of String)
                If Me Is _DeskTop Then
                    folders.Add(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
                    folders.Add(CommonDeskTopDirectory)
                Else
                    folders.Add(Path)
                End If
                For Each folder As String In folders
                    If folder = String.Empty OrElse Not System.IO.Directory.Exists(folder) Then Continue For
                    For Each entry As String In System.IO.Directory.GetFileSystemEntries(folder)
                        Dim child As IntPtr = GetPidlFromPath(entry)
                        If child <> IntPtr.Zero Then _Items.Add(New ShellItem(child))
                    Next
                Next
            End If
            Return _Items
        End Function

        Public Sub ClearItems()
            If _Items Is Nothing Then Return
            For Each item As ShellItem In _Items
                item.Dispose()
            Next
            _Items = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ClearItems()
            If _Pidl <> IntPtr.Zero Then
                Marshal.FreeCoTaskMem(_Pidl)
                _Pidl = IntPtr.Zero
            End If
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#Region "Declarations"
        <DllImport("shell32.dll")>
        Private Shared Function SHGetSpecialFolderLocation(ByVal hwndOwner As IntPtr, ByVal nFolder As NativeMethod.CSIDL, ByRef ppidl As IntPtr) As Integer
        End Function

        <DllImport("shell32.dll", CharSet:=CharSet.Unicode)>
        Private Shared Function SHParseDisplayName(ByVal pszName As String, ByVal pbc As IntPtr, ByRef ppidl As IntPtr, ByVal sfgaoIn As Integer, ByRef psfgaoOut As Integer) As Integer
        End Function

        <DllImport("shell32.dll")>
        Private Shared Function SHGetNameFromIDList(ByVal pidl As IntPtr, ByVal sigdnName As Integer, ByRef ppszName As IntPtr) As Integer
        End Function
#End Region

    End Class

    ''' <summary>The IME of a window has no input context.</summary>
    Public Class ImmGetContextException
        Inherits Exception
    End Class

End Namespace
