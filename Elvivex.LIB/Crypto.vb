Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts the texts the client keeps in its settings (saved passwords, the server list).
''' AES with a key derived from a pass phrase; the output is a random IV followed by the cipher
''' text (Base64 for the string calls).
''' </summary>
Public Module Crypto

    Private ReadOnly m_Salt As Byte() = Encoding.ASCII.GetBytes("Elvivex.LIB.Crypto")
    Private Const PASS_PHRASE As String = "Elvivex client settings"

    Private Function CreateAes(ByVal strPassPhrase As String) As Aes
        Dim aes As Aes = Aes.Create()
        Using kdf As New Rfc2898DeriveBytes(strPassPhrase, m_Salt, 1000)
            aes.Key = kdf.GetBytes(32)
        End Using
        Return aes
    End Function

    Public Function EncryptString(ByVal strPlain As String) As String
        Return Convert.ToBase64String(EncryptBytes(strPlain, PASS_PHRASE))
    End Function

    Friend Function EncryptBytes(ByVal strPlain As String, ByVal strPassPhrase As String) As Byte()
        If strPlain Is Nothing Then strPlain = String.Empty
        Using aes As Aes = CreateAes(strPassPhrase)
            aes.GenerateIV()
            Using enc As ICryptoTransform = aes.CreateEncryptor()
                Dim plain As Byte() = Encoding.UTF8.GetBytes(strPlain)
                Dim cipher As Byte() = enc.TransformFinalBlock(plain, 0, plain.Length)
                Dim buf(aes.IV.Length + cipher.Length - 1) As Byte
                aes.IV.CopyTo(buf, 0)
                cipher.CopyTo(buf, aes.IV.Length)
                Return buf
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The text EncryptString made strCipher from. Text that EncryptString did not make throws a
    ''' CryptographicException (or FormatException), so callers can keep such text as it is.
    ''' </summary>
    Public Function DecryptString(ByVal strCipher As String) As String
        If String.IsNullOrEmpty(strCipher) Then Return String.Empty
        Dim buf As Byte() = Convert.FromBase64String(strCipher)
        Using aes As Aes = CreateAes(PASS_PHRASE)
            Dim iIV As Integer = aes.BlockSize \ 8
            If buf.Length <= iIV OrElse (buf.Length - iIV) Mod iIV <> 0 Then Throw New CryptographicException("Not an encrypted text.")
            Dim iv(iIV - 1) As Byte
            Array.Copy(buf, iv, iIV)
            aes.IV = iv
            Using dec As ICryptoTransform = aes.CreateDecryptor()
                Return Encoding.UTF8.GetString(dec.TransformFinalBlock(buf, iIV, buf.Length - iIV))
            End Using
        End Using
    End Function

End Module
