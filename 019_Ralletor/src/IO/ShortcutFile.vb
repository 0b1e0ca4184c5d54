Imports System.Text

Namespace IO

    ''' <summary>
    ''' A Windows shortcut (.lnk) file, read and written in the Shell Link binary format: the
    ''' header, the optional LinkInfo, the strings (description, relative path, working folder,
    ''' arguments, icon file) and the extra data blocks. The target is written as LinkInfo's local
    ''' path and as an environment variable data block (the Unicode "expandable string" target);
    ''' it is read from the latter, else from LinkInfo or the relative path.
    ''' </summary>
    Public Class ShortcutFile
        Implements IDisposable

        ''' <summary>
        ''' The header is 0x4C = 76 bytes long and starts with its own size, so Load rejects a file
        ''' whose first Int32 is not 76.
        ''' </summary>
        Private Const HeaderSize As Integer = &H4C
        Private Shared ReadOnly LinkClsid As New Guid("00021401-0000-0000-C000-000000000046")

        Private Const HasLinkTargetIDList As Integer = &H1
        Private Const HasLinkInfo As Integer = &H2
        Private Const HasName As Integer = &H4
        Private Const HasRelativePath As Integer = &H8
        Private Const HasWorkingDir As Integer = &H10
        Private Const HasArguments As Integer = &H20
        Private Const HasIconLocation As Integer = &H40
        Private Const IsUnicode As Integer = &H80
        Private Const HasExpString As Integer = &H200

        ''' <summary>
        ''' The block is 0x314 = 788 bytes: 4 for the size, 4 for the signature, 260 ANSI bytes and
        ''' 520 bytes (260 UTF-16 characters).
        ''' </summary>
        Private Const EnvironmentVariableBlockSignature As Integer = &HA0000001
        Private Const EnvironmentVariableBlockSize As Integer = &H314
        Private Const MaxPath As Integer = 260

        Public Sub New()
            ShowCommand = SW.Show_Normal
            IconLocation = New IconLocation()
        End Sub

        ''' <summary>Reads an existing shortcut.</summary>
        Public Sub New(ByVal lnkPath As String)
            ' Me.New runs first, so any property that Load does not find in the file keeps its
            ' default value.
            Me.New()
            Load(lnkPath)
        End Sub

        Public Property TargetPath As String = String.Empty
        Public Property Arguments As String = String.Empty
        Public Property Description As String = String.Empty
        Public Property WorkingDirectory As String = String.Empty
        Public Property ShowCommand As SW
        Public Property IconLocation As IconLocation

        Public Sub Save(ByVal path As String)
            ' Save never sets HasLinkTargetIDList or HasRelativePath, so LinkInfo comes right
            ' after the header and the strings start with the description.
            Dim flags As Integer = IsUnicode Or HasExpString Or HasLinkInfo
            If Description <> String.Empty Then flags = flags Or HasName
            If WorkingDirectory <> String.Empty Then flags = flags Or HasWorkingDir
            If Arguments <> String.Empty Then flags = flags Or HasArguments
            ' A null IconLocation is handled as an empty one, so index 0 is written and no icon
            ' string follows.
            Dim icon As IconLocation = If(IconLocation, New IconLocation())
            If icon.File <> String.Empty Then flags = flags Or HasIconLocation

            Using stream As New System.IO.FileStream(path, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Using writer As New System.IO.BinaryWriter(stream, Encoding.Unicode)
                    writer.Write(HeaderSize)
                    writer.Write(LinkClsid.ToByteArray())
                    writer.Write(flags)
                    writer.Write(0)                    ' file attributes
                    writer.Write(0L)                   ' creation time
                    writer.Write(0L)                   ' access time
                    writer.Write(0L)                   ' write time
                    writer.Write(0)                    ' file size
                    writer.Write(icon.Index)
                    writer.Write(CInt(ShowCommand))
                    writer.Write(CShort(0))            ' hot key
                    ' These are the reserved fields, and they bring the header to 76 bytes:
                    ' 4+16+4+4+24+4+4+4+2+2+4+4.
                    writer.Write(CShort(0))
                    writer.Write(0)
                    writer.Write(0)

                    WriteLinkInfo(writer, TargetPath)
                    ' The strings must follow the order that Load reads them in (description,
                    ' working folder, arguments, icon file), because each one is found only by its
                    ' position.
                    If (flags And HasName) <> 0 Then WriteString(writer, Description)
                    If (flags And HasWorkingDir) <> 0 Then WriteString(writer, WorkingDirectory)
                    If (flags And HasArguments) <> 0 Then WriteString(writer, Arguments)
                    If (flags And HasIconLocation) <> 0 Then WriteString(writer, icon.File)

                    ' The block is written even for an empty target, and the fixed field sizes
                    ' keep it exactly 788 bytes.
                    writer.Write(EnvironmentVariableBlockSize)
                    writer.Write(EnvironmentVariableBlockSignature)
                    ' FixedBytes keeps at most 258 ANSI bytes and 518 UTF-16 bytes (259
                    ' characters), so a longer target is cut off in this block.
                    writer.Write(FixedBytes(Encoding.Default.GetBytes(TargetPath), MaxPath))
                    writer.Write(FixedBytes(Encoding.Unicode.GetBytes(TargetPath), MaxPath * 2))
                    writer.Write(0)                    ' terminal block
                End Using
            End Using
        End Sub

        Private Sub Load(ByVal path As String)
            Using reader As New System.IO.BinaryReader(System.IO.File.OpenRead(path), Encoding.Unicode)
                ' The size and the CLSID must both match. Otherwise InvalidDataException is thrown
                ' with the path as its message.
                If reader.ReadInt32() <> HeaderSize OrElse New Guid(reader.ReadBytes(16)) <> LinkClsid Then
                    Throw New System.IO.InvalidDataException(path)
                End If
                Dim flags As Integer = reader.ReadInt32()
                ' This skips the attributes (4 bytes), the three times (24 bytes) and the file
                ' size (4 bytes).
                reader.ReadBytes(4 + 8 * 3 + 4)
                Dim iconIndex As Integer = reader.ReadInt32()
                ShowCommand = CType(reader.ReadInt32(), SW)
                ' This skips the hot key (2 bytes) and the reserved 2, 4 and 4 bytes, which ends
                ' the header at byte 76.
                reader.ReadBytes(2 + 2 + 4 + 4)

                If (flags And HasLinkTargetIDList) <> 0 Then
                    ' The ID list starts with its size as a UInt16 and is skipped in full, because
                    ' the target is taken from LinkInfo or the data blocks.
                    reader.ReadBytes(reader.ReadUInt16())
                End If
                If (flags And HasLinkInfo) <> 0 Then
                    ' This target is only provisional: a later environment variable block replaces
                    ' it.
                    TargetPath = ReadLinkInfo(reader)
                End If

                Dim unicode As Boolean = (flags And IsUnicode) <> 0
                If (flags And HasName) <> 0 Then Description = ReadString(reader, unicode)
                ' The relative path is used only when LinkInfo gave no target, and it is resolved
                ' against the folder of the .lnk file. For example, "..\app.exe" in C:\a\b\x.lnk
                ' gives C:\a\app.exe.
                If (flags And HasRelativePath) <> 0 Then
                    Dim relative As String = ReadString(reader, unicode)
                    If TargetPath = String.Empty Then
                        TargetPath = System.IO.Path.GetFullPath(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(path)), relative))
                    End If
                End If
                If (flags And HasWorkingDir) <> 0 Then WorkingDirectory = ReadString(reader, unicode)
                If (flags And HasArguments) <> 0 Then Arguments = ReadString(reader, unicode)
                Dim iconFile As String = String.Empty
                If (flags And HasIconLocation) <> 0 Then iconFile = ReadString(reader, unicode)
                ' The icon index comes from the header, so it is kept even when no icon file
                ' string is present.
                IconLocation = New IconLocation(iconFile, iconIndex)

                ' Extra data blocks, up to the terminal block (size below 4).
                While reader.BaseStream.Position + 4 <= reader.BaseStream.Length
                    Dim size As Integer = reader.ReadInt32()
                    If size < 8 Then Exit While
                    Dim block As Byte() = reader.ReadBytes(size - 4)
                    ' The block array excludes the size, so it holds the signature (4 bytes), the
                    ' ANSI field (260 bytes) and then the Unicode field at offset 264 (520 bytes).
                    If (flags And HasExpString) <> 0 AndAlso size = EnvironmentVariableBlockSize AndAlso
                        BitConverter.ToInt32(block, 0) = EnvironmentVariableBlockSignature Then
                        Dim target As String = Encoding.Unicode.GetString(block, 4 + MaxPath, MaxPath * 2)
                        Dim nul As Integer = target.IndexOf(ControlChars.NullChar)
                        If nul >= 0 Then target = target.Substring(0, nul)
                        ' Variables such as %SystemRoot% are expanded. An empty field leaves the
                        ' earlier target as it was, and if several blocks match, the last one
                        ' wins.
                        If target <> String.Empty Then TargetPath = Environment.ExpandEnvironmentVariables(target)
                    End If
                End While
            End Using
        End Sub

        ''' <summary>
        ''' LinkInfo with a local base path: the header (0x1C bytes), a VolumeID of a fixed drive
        ''' with an empty label, the path in the ANSI code page and an empty common path suffix.
        ''' </summary>
        Private Shared Sub WriteLinkInfo(ByVal writer As System.IO.BinaryWriter, ByVal target As String)
            ' The VolumeID is 17 bytes: the size, drive type, serial number and label offset (4
            ' bytes each), then one label byte. For "C:\a.exe" (8 bytes), the base path takes
            ' bytes 45 to 52, its terminator is byte 53, the suffix offset is 54 and the
            ' LinkInfoSize is 55.
            Const InfoHeaderSize As Integer = &H1C
            Const VolumeIdSize As Integer = &H11
            Dim basePath As Byte() = Encoding.Default.GetBytes(target)
            Dim basePathOffset As Integer = InfoHeaderSize + VolumeIdSize
            Dim suffixOffset As Integer = basePathOffset + basePath.Length + 1
            writer.Write(suffixOffset + 1)             ' LinkInfoSize
            writer.Write(InfoHeaderSize)
            ' Flag 1 marks the VolumeID and local base path as present, and ReadLinkInfo requires
            ' this flag before it reads a path.
            writer.Write(1)                            ' VolumeIDAndLocalBasePath
            writer.Write(InfoHeaderSize)               ' VolumeIDOffset
            writer.Write(basePathOffset)
            writer.Write(0)                            ' CommonNetworkRelativeLinkOffset
            writer.Write(suffixOffset)
            writer.Write(VolumeIdSize)
            writer.Write(3)                            ' DRIVE_FIXED
            writer.Write(0)                            ' serial number
            ' The label offset counts from the start of the VolumeID, so 0x10 points at the empty
            ' label byte right after the four 4-byte fields.
            writer.Write(&H10)                         ' VolumeLabelOffset
            writer.Write(CByte(0))                     ' empty label
            writer.Write(basePath)
            writer.Write(CByte(0))
            writer.Write(CByte(0))                     ' empty suffix
        End Sub

        ''' <summary>The local path of a LinkInfo structure (base path and suffix), or String.Empty.</summary>
        Private Shared Function ReadLinkInfo(ByVal reader As System.IO.BinaryReader) As String
            ' The size includes its own 4 bytes, so info holds the rest of the structure and each
            ' offset read from it must be reduced by 4.
            Dim size As Integer = reader.ReadInt32()
            Dim info As Byte() = reader.ReadBytes(size - 4)
            ' Offsets below count from the start of LinkInfo, whose first 4 bytes (the size) were read.
            Dim headerSize As Integer = BitConverter.ToInt32(info, 0)
            Dim infoFlags As Integer = BitConverter.ToInt32(info, 4)
            ' Without the local base path flag, the result is empty, and Load then falls back to
            ' the relative path or the environment variable block.
            If (infoFlags And 1) = 0 Then Return String.Empty
            Dim basePath, suffix As String
            ' A header of 0x24 bytes or more holds Unicode offsets at 0x1C and 0x20, which are 24
            ' and 28 after the shift. A shorter header holds ANSI offsets at 0x10 and 0x18, which
            ' are 12 and 20 after the shift.
            If headerSize >= &H24 Then
                basePath = ReadUnicodeZ(info, BitConverter.ToInt32(info, 24) - 4)
                suffix = ReadUnicodeZ(info, BitConverter.ToInt32(info, 28) - 4)
            Else
                basePath = ReadAnsiZ(info, BitConverter.ToInt32(info, 12) - 4)
                suffix = ReadAnsiZ(info, BitConverter.ToInt32(info, 20) - 4)
            End If
            Return basePath & suffix
        End Function

        Private Shared Function ReadAnsiZ(ByVal data As Byte(), ByVal offset As Integer) As String
            ' The string ends at the first zero byte at or after offset, so that zero byte must
            ' lie inside data.
            Dim [end] As Integer = Array.IndexOf(data, CByte(0), offset)
            Return Encoding.Default.GetString(data, offset, [end] - offset)
        End Function

        Private Shared Function ReadUnicodeZ(ByVal data As Byte(), ByVal offset As Integer) As String
            Dim [end] As Integer = offset
            ' The scan moves 2 bytes at a time and stops at a 00 00 pair aligned with offset, or
            ' at the end of data.
            While [end] + 1 < data.Length AndAlso (data([end]) <> 0 OrElse data([end] + 1) <> 0)
                [end] += 2
            End While
            Return Encoding.Unicode.GetString(data, offset, [end] - offset)
        End Function

        Private Shared Function ReadString(ByVal reader As System.IO.BinaryReader, ByVal unicode As Boolean) As String
            ' The count is in characters, so a Unicode string of 5 characters reads 10 bytes and
            ' an ANSI one reads 5.
            Dim count As Integer = reader.ReadUInt16()
            If unicode Then Return Encoding.Unicode.GetString(reader.ReadBytes(count * 2))
            Return Encoding.Default.GetString(reader.ReadBytes(count))
        End Function

        Private Shared Sub WriteString(ByVal writer As System.IO.BinaryWriter, ByVal value As String)
            ' The length is written in characters, followed by UTF-16 bytes with no terminator,
            ' which matches ReadString when IsUnicode is set.
            writer.Write(CUShort(value.Length))
            writer.Write(Encoding.Unicode.GetBytes(value))
        End Sub

        ''' <summary>The bytes in a zero-filled field of the given size, the last byte(s) kept for the terminator.</summary>
        Private Shared Function FixedBytes(ByVal bytes As Byte(), ByVal size As Integer) As Byte()
            ' field has size bytes, all zero at first, and at most size - 2 bytes are copied into
            ' it, so at least two zero bytes always end it. That is a terminator for both ANSI and
            ' UTF-16. For example, 600 Unicode bytes put into 520 keep 518.
            Dim field(size - 1) As Byte
            Array.Copy(bytes, field, Math.Min(bytes.Length, size - 2))
            Return field
        End Function

        ''' <summary>
        ''' Save and Load close their streams themselves, so there is nothing left to release here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
