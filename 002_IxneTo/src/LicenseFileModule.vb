Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Module LicenseFileModule
    ''' <summary>
    ''' Passphrase from which Encrypt and Decrypt derive their key and IV, so every file written by
    ''' PutXMLObj can only be read back by GetXMLObj using this same value.
    ''' </summary>
    Const Key As String = "ENCRYPTION_KEY_PLACEHOLDER"
    Const EncryptFiles As Boolean = True
    Public Const DownLoadsURL As String = "http://www.vendor.example/downloads.html"
    ''' <summary>
    ''' Looks up a direct child of the VELROLIX root whose name is fNm lower-cased; IsAddIn appends
    ''' ".AddIn" before lowering, so "Port" becomes "port.addin". Def is returned when that element
    ''' is absent.
    ''' </summary>
    Public Function GetVal(ByVal Doc As XmlDocument, ByVal fNm As String, Optional ByVal Def As String = "", Optional ByVal IsAddIn As Boolean = False) As String
        Dim nd As XmlNode
        Dim V As String
        Dim FN As String = fNm
        If IsAddIn Then FN &= ".AddIn"
        V = Def
        nd = Doc.SelectSingleNode("VELROLIX/" & LCase(FN))
        If Not nd Is Nothing Then V = nd.InnerText
        GetVal = V
    End Function

    ''' <summary>
    ''' Overwrites the element's text if it exists, otherwise creates it under VELROLIX, creating
    ''' that root first when the document lacks it.
    ''' </summary>
    Public Sub SetVal(ByRef Doc As XmlDocument, ByVal fNm As String, ByVal V As String, ByVal IsAddIn As Boolean)
        Dim nd As XmlNode
        Dim FN As String = fNm
        If IsAddIn Then FN &= ".AddIn"
        nd = Doc.SelectSingleNode("VELROLIX/" & LCase(FN))
        If nd IsNot Nothing Then
            nd.InnerText = V
        Else
            Dim velrolixNd As XmlNode = Doc.SelectSingleNode("VELROLIX")
            If velrolixNd Is Nothing Then
                ' An XmlDocument holds only one root element, so any other content is cleared
                ' before VELROLIX is appended as the root.
                Doc.RemoveAll()
                velrolixNd = Doc.CreateElement("VELROLIX")
                Doc.AppendChild(velrolixNd)
            End If
            nd = Doc.CreateElement(LCase(FN))
            nd.InnerText = V
            velrolixNd.AppendChild(nd)
        End If
    End Sub

    ''' <summary>
    ''' A missing file yields an empty document. If decryption returns an empty string, LoadXml
    ''' raises an exception to the caller.
    ''' </summary>
    Public Function GetXMLObj(ByVal Pth As String) As XmlDocument
        Dim xDoc As New XmlDocument
        Dim S As String
        If My.Computer.FileSystem.FileExists(Pth) Then
            S = Decrypt(My.Computer.FileSystem.ReadAllBytes(Pth), Key)
            xDoc.LoadXml(S)
        End If
        Return xDoc
    End Function
    ''' <summary>
    ''' The whole serialized document is encrypted and the file is overwritten, not appended to.
    ''' </summary>
    Public Sub PutXMLObj(ByVal Pth As String, ByVal Doc As XmlDocument)
        Dim B() As Byte
        B = Encrypt(Doc.OuterXml, Key)
        My.Computer.FileSystem.WriteAllBytes(Pth, B, False)
    End Sub

    Private Function GetSalt() As Byte()
        Return System.Text.Encoding.UTF8.GetBytes("SALT_PLACEHOLDER")
    End Function
    ''' <summary>
    ''' Text is taken as UTF-16 bytes. Key (32 bytes) and then IV (16 bytes) are read in order from
    ''' one PBKDF2 stream, so Decrypt must read them in the same order to get the same pair. Empty
    ''' input or any exception returns Nothing.
    ''' </summary>
    Private Function Encrypt(ByVal Src As String, ByVal Key As String) As Byte()
        Dim EncData() As Byte = Nothing
        Dim d() As Byte
        Dim RDB As Rfc2898DeriveBytes
        Dim RP As Rijndael
        Dim mstrm As MemoryStream
        Dim encStream As CryptoStream


        Try
            If Src <> "" Then
                d = System.Text.Encoding.Unicode.GetBytes(Src)
                RDB = New Rfc2898DeriveBytes(Key, GetSalt())

                RP = Rijndael.Create()

                RP.Key = RDB.GetBytes(32)
                RP.IV = RDB.GetBytes(16)

                mstrm = New System.IO.MemoryStream

                encStream = New System.Security.Cryptography.CryptoStream( _
                   mstrm, _
                   RP.CreateEncryptor(), _
                   System.Security.Cryptography.CryptoStreamMode.Write)

                encStream.Write(d, 0, d.Length)
                ' Closing flushes the final padded block into mstrm, so ToArray must come after
                ' it.
                encStream.Close()

                EncData = mstrm.ToArray()
            End If

        Catch ex As Exception


        End Try
        Return (EncData)

    End Function
    ''' <summary>
    ''' Mirrors Encrypt. It returns an empty string for Nothing input or any failure, such as a
    ''' wrong key or corrupt padding.
    ''' </summary>
    Private Function Decrypt(ByVal Src As Byte(),
                             ByVal Key As String) As String
        Dim RValue As String = ""
        Dim Data() As Byte
        Dim RDB As Rfc2898DeriveBytes
        Dim RP As Rijndael
        Dim mstrm As MemoryStream
        Dim encStream As CryptoStream


        Try
            If Src IsNot Nothing Then
                RDB = New Rfc2898DeriveBytes(Key, GetSalt())

                RP = Rijndael.Create()

                RP.Key = RDB.GetBytes(32)
                RP.IV = RDB.GetBytes(16)

                mstrm = New System.IO.MemoryStream

                encStream = New System.Security.Cryptography.CryptoStream( _
                   mstrm, _
                   RP.CreateDecryptor(), _
                   System.Security.Cryptography.CryptoStreamMode.Write)

                encStream.Write(Src, 0, Src.Length)
                encStream.Close()

                Data = mstrm.ToArray()

                ' Unicode here must match the encoding used in Encrypt, or the text comes back
                ' garbled.
                RValue = System.Text.Encoding.Unicode.GetString(Data)
            End If

        Catch ex As Exception

        End Try

        Return (RValue)

    End Function
End Module
