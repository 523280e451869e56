Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Public Class Encryptor
    Protected Class Encryption
        Protected IV() As Byte = Encoding.ASCII.GetBytes("SALT_PLACEHOLDER")
        Protected _IV() As Byte
        Protected Key() As Byte
        Protected pdb As Rfc2898DeriveBytes
        Public Sub New(ByVal Pwd As String)
            pdb = New Rfc2898DeriveBytes(Pwd, IV)
            'Generate the Key to be used in the encryption process using the pwd and IV vars defined
            Key = pdb.GetBytes(32)
            _IV = pdb.GetBytes(16)
        End Sub
        Public Function EncrpytData(ByVal ClearText As String) As String
            Dim dataBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(ClearText)

            Return Convert.ToBase64String(EncryptByte(dataBytes, Key, _IV))

        End Function

        Protected Function EncryptByte(ByVal ClearData() As Byte, ByVal Key() As Byte, ByVal IV() As Byte) As Byte()
            ' Create a MemoryStream.
            Dim mStream As New MemoryStream()
            ' Create a new Rijndael object with the given Key and Initialization Vector (IV).
            Dim rRijndael As Rijndael = Rijndael.Create
            rRijndael.Key = Key
            rRijndael.IV = IV

            Dim csEncrypt As New CryptoStream(mStream, rRijndael.CreateEncryptor(), CryptoStreamMode.Write)
            '' Write the encrypted array to the memory stream.
            csEncrypt.Write(ClearData, 0, ClearData.Length)
            '' Close the CryptoStream
            csEncrypt.Close()
            ' Return the encrypted array
            Return mStream.ToArray()
        End Function

        Public Function DecryptData(ByVal CipherText As String) As String
            '' First, convert the string to a Bytes() Array.
            Dim cipherBytes As Byte() = Convert.FromBase64String(CipherText)
            '' Next, decrypt the bytes() array
            Dim clearbytes() As Byte = DecryptByte(cipherBytes, Key, _IV)
            '' Finally, convert the decrypted array into a string and return the results
            Return Encoding.Unicode.GetString(clearbytes)

        End Function

        Protected Function DecryptByte(ByVal CipherData() As Byte, ByVal Key() As Byte, ByVal IV() As Byte) As Byte()
            '' Create a memoryStream.
            Dim mStream As New MemoryStream()
            '' Create a new Rijndael object with the given Key and Initialization Vector (IV).
            Dim rRijndael As Rijndael = Rijndael.Create
            rRijndael.Key = Key
            rRijndael.IV = IV

            Dim cStream As New CryptoStream(mStream, rRijndael.CreateDecryptor(), CryptoStreamMode.Write)
            '' Write the decrypted array to the memory stream
            cStream.Write(CipherData, 0, CipherData.Length)
            '' Close the CryptoStream
            cStream.Close()
            '' Return the decrypted array value
            Return mStream.ToArray()
        End Function
    End Class
    Protected EncryptorObject As Encryption
    Public Sub New(Optional ByVal Pwd As String = "")
        EncryptorObject = New Encryption(Pwd)
    End Sub

    Public Function EncryptString(ByVal V As String) As String
        Return EncryptorObject.EncrpytData(V)
    End Function

    Public Function DecryptString(ByVal V As String) As String
        Return EncryptorObject.DecryptData(V)
    End Function

End Class
