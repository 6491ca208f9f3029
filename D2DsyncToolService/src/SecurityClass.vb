Imports System.Security.Cryptography

''' <summary>
''' Triple DES over UTF-16 text, Base64 in config.ini. The key is the SHA-1 hash of the UTF-16
''' password given to New, padded with zero bytes to 24 bytes; the IV is the first 8 bytes of the
''' SHA-1 hash of an empty string.
''' </summary>
Public NotInheritable Class SecurityClass
    Private ReadOnly TripleDes As New TripleDESCryptoServiceProvider

    Public Sub New(ByVal key As String)
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim hash As Byte() = New SHA1CryptoServiceProvider().ComputeHash(System.Text.Encoding.Unicode.GetBytes(key))
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    ''' <summary>
    ''' Throws when the text is not Base64 or does not decrypt with this key.
    ''' </summary>
    Public Function DecryptData(ByVal encryptedtext As String) As String
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)
        Dim decryptor As ICryptoTransform = TripleDes.CreateDecryptor()
        Return System.Text.Encoding.Unicode.GetString(decryptor.TransformFinalBlock(encryptedBytes, 0, encryptedBytes.Length))
    End Function
End Class
