Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' All members are shared and use one Rijndael instance configured once, so text from Encrypt can
''' be read back by Decrypt only while both run with the same settings in this process.
''' </summary>
Public NotInheritable Class RijndaelHelper
    Private Shared ReadOnly rijndael As RijndaelManaged

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Runs once before the first Encrypt or Decrypt call, so every transform is created from the
    ''' finished configuration.
    ''' </summary>
    Shared Sub New()
        rijndael = New RijndaelManaged()
        ' Set Rijndael symmetric encryption algorithm properties
        rijndael.BlockSize = 256
        rijndael.FeedbackSize = 256
        rijndael.KeySize = 256
        ' The last block is filled with zero bytes, so Decrypt trims trailing NUL characters, and
        ' any text that itself ends in NULs loses them.
        rijndael.Padding = PaddingMode.Zeros

        ' Initialize inialization vector
        rijndael.IV = New Byte() {0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0}
        ' Initialize key
        rijndael.Key = New Byte() {0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0, 0, 0, 0, _
                0, 0}

    End Sub

    Public Shared Function Encrypt(plainText As String) As String
        Dim memoryStream As MemoryStream = Nothing
        Using encryptor As ICryptoTransform = rijndael.CreateEncryptor()
            Try
                memoryStream = New MemoryStream()
                ' Text flows through StreamWriter into CryptoStream and then into the
                ' MemoryStream; closing the writer first flushes the final padded block before the
                ' other streams close.
                Using cryptoStream As CryptoStream = New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
                    Using streamWriter As StreamWriter = New StreamWriter(cryptoStream)
                        streamWriter.Write(plainText)
                        streamWriter.Close()
                        cryptoStream.Close()
                        memoryStream.Close()
                    End Using
                End Using
            Finally
                If memoryStream Is Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Using
        Dim cipherText As Byte() = Nothing
        If memoryStream Is Nothing Then
            cipherText = New Byte(-1) {}
        Else
            ' ToArray still returns the buffer after the stream was closed.
            cipherText = memoryStream.ToArray
        End If

        ' For example, five ASCII characters become one 32-byte block, which is 44 Base64
        ' characters.
        Return Convert.ToBase64String(cipherText)
    End Function

    Public Shared Function Decrypt(cipherText As String) As String
        ' Throws FormatException if the text is not valid Base64.
        Dim buffer As Byte() = Convert.FromBase64String(cipherText)
        Dim plainText As String = String.Empty
        Using decryptor As ICryptoTransform = rijndael.CreateDecryptor()
            Using memoryStream As MemoryStream = New MemoryStream(buffer)
                Using cryptoStream As CryptoStream = New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)
                    Dim streamReader As StreamReader = New StreamReader(cryptoStream)
                    ' Zero padding leaves NUL characters after the text; they are not part of it.
                    plainText = streamReader.ReadToEnd.TrimEnd(ChrW(0))
                    cryptoStream.Close()
                    memoryStream.Close()
                End Using
            End Using
        End Using
        Return plainText
    End Function
End Class
