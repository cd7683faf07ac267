Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class cls_AESWrapper

    ''' <summary>
    ''' Encrypts a given text. 
    ''' </summary>
    ''' <param name="TextToEncrypt">The text to be encrypted.</param>
    ''' <param name="Passphrase">The password used to generate the encryption key.</param>
    ''' <param name="Base64IV">If NULL a new initialization vector is generated. The result can be inserted here. To decrypt the encrypted text you'll need this IV. So save it.</param>
    ''' <returns>The encrypted text Base64 encoded.</returns>
    ''' <remarks></remarks>
    Public Shared Function Encrypt(ByVal TextToEncrypt As String, ByVal Passphrase As String, ByRef Base64IV As String) As String
        Dim myAes As New AesManaged()
        Dim sha As New SHA256Managed()

        ' The key is the SHA-256 hash of the passphrase's UTF-16 bytes, always 32 bytes, so
        ' Decrypt must derive it the same way.
        myAes.Key = sha.ComputeHash(Encoding.Unicode.GetBytes(Passphrase))

        ' Nothing or empty means a new random 16-byte IV, returned through Base64IV; it must be
        ' kept to decrypt.
        If String.IsNullOrEmpty(Base64IV) = True Then
            myAes.GenerateIV()
            Base64IV = Convert.ToBase64String(myAes.IV)
        Else
            myAes.IV = Convert.FromBase64String(Base64IV)
        End If

        Dim unencodedBytes As Byte() = Encoding.Unicode.GetBytes(TextToEncrypt)
        Encrypt = ""

        Using encodeStream As New MemoryStream()
            Dim cs As New CryptoStream(encodeStream, myAes.CreateEncryptor(), CryptoStreamMode.Write)

            cs.Write(unencodedBytes, 0, unencodedBytes.Length)
            ' Writes the final padded block before the stream is read. For example, 3 characters
            ' give 6 bytes, padded to one 16-byte block, which is 24 Base64 characters.
            cs.FlushFinalBlock()

            Encrypt = Convert.ToBase64String(encodeStream.ToArray)

            encodeStream.Close()
            cs.Close()
        End Using

        myAes.Clear()

        Return Encrypt
    End Function

    ''' <summary>
    ''' Decrypts the given text.
    ''' </summary>
    ''' <param name="TextToDecrypt">The encrypted text, which is to be decrypted.</param>
    ''' <param name="Passphrase">The password used for decrypting.</param>
    ''' <param name="Base64IV">The initialization vector in Base64 format which was used for encrypting.</param>
    ''' <returns>The decrypted text.</returns>
    ''' <remarks></remarks>
    Public Shared Function Decrypt(ByVal TextToDecrypt As String, ByVal Passphrase As String, ByVal Base64IV As String) As String
        Dim myAes As New AesManaged()
        Dim sha As New SHA256Managed()

        myAes.Key = sha.ComputeHash(Encoding.Unicode.GetBytes(Passphrase))
        ' Must be the IV that Encrypt used for this text, and it must decode to 16 bytes.
        myAes.IV = Convert.FromBase64String(Base64IV)

        Dim encodedBytes As Byte() = Convert.FromBase64String(TextToDecrypt)
        Decrypt = ""

        Using decryptedStream As New MemoryStream(encodedBytes)
            Dim cs As New CryptoStream(decryptedStream, myAes.CreateDecryptor(), CryptoStreamMode.Read)
            Dim srDecrypt As New StreamReader(cs, UnicodeEncoding.Unicode)

            ' A wrong passphrase or IV throws CryptographicException on padding or yields garbled
            ' text.
            Decrypt = srDecrypt.ReadToEnd()

            cs.Close()
        End Using

        myAes.Clear()

        Return Decrypt

    End Function
End Class
