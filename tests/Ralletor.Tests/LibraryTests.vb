Imports Ralletor.IO
Imports Ralletor.Runtime.InteropServices

Public Class ShiftJisEncodingTests

    <Fact>
    Public Sub CountsFullWidthAsTwoBytes_AndCutsWithoutSplittingACharacter()
        Assert.Equal(7, ShiftJisEncoding.GetByteCount("abcあい"))
        Assert.Equal(3, ShiftJisEncoding.GetByteCount("ｱｲｳ"))
        ' 5 bytes hold "あい" (4) but not the half of "う".
        Assert.Equal("あい", ShiftJisEncoding.LeftString("あいう", 5))
        Assert.Equal("aあ", ShiftJisEncoding.LeftString("aあい", 3))
        Assert.Equal("い", ShiftJisEncoding.RightString("abあい", 3))
        Assert.Equal("bあい", ShiftJisEncoding.RightString("abあい", 5))
        Assert.Equal("abc", ShiftJisEncoding.LeftString("abc", 40))
    End Sub

End Class

Public Class ShortcutFileTests

    <Fact>
    Public Sub Save_WritesALinkThatReadsBackWithTheSameTargetArgumentsAndIcon()
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".lnk")
        Using file As New ShortcutFile()
            file.TargetPath = "C:\Program Files\Ralletor\OneTouchKeyboard.exe"
            file.Arguments = "/key:F1 /edit"
            file.Description = "ワンタッチでコマンドを実行します。"
            file.WorkingDirectory = "C:\Program Files\Ralletor"
            file.ShowCommand = SW.Show_Normal
            file.IconLocation = New IconLocation("C:\icons\pack.dll", 3)
            file.Save(path)
        End Using

        Dim bytes As Byte() = System.IO.File.ReadAllBytes(path)
        Assert.Equal(&H4C, BitConverter.ToInt32(bytes, 0))
        Assert.Equal(New Guid("00021401-0000-0000-C000-000000000046"), New Guid(CType(bytes.Clone(), Byte()).Skip(4).Take(16).ToArray()))

        Using file As New ShortcutFile(path)
            Assert.Equal("C:\Program Files\Ralletor\OneTouchKeyboard.exe", file.TargetPath)
            Assert.Equal("/key:F1 /edit", file.Arguments)
            Assert.Equal("ワンタッチでコマンドを実行します。", file.Description)
            Assert.Equal("C:\Program Files\Ralletor", file.WorkingDirectory)
            Assert.Equal(SW.Show_Normal, file.ShowCommand)
            Assert.Equal("C:\icons\pack.dll", file.IconLocation.File)
            Assert.Equal(3, file.IconLocation.Index)
        End Using
        System.IO.File.Delete(path)
    End Sub

End Class

Public Class NativeMethodTests

    <Fact>
    Public Sub HiWordIsSigned_AndMakeWordKeepsANegativeHighWord()
        ' Wheel down: mouseData 0xFF880000 is a delta of -120.
        Assert.Equal(-120, NativeMethod.HiWord(New IntPtr(&HFF880000)))
        Assert.Equal(120, NativeMethod.HiWord(New IntPtr(&H780000)))
        Assert.Equal(-120, NativeMethod.HiWord(NativeMethod.MakeWord(8, -120)))
        ' The low word is masked: a negative low value does not spill into the high word.
        Assert.Equal(&HFFFF, NativeMethod.MakeWord(-1, 0).ToInt32())
        Assert.Equal(&H20001, NativeMethod.MakeWord(1, 2).ToInt32())
    End Sub

End Class
