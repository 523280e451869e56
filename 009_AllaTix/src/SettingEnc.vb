''' <summary>
''' Encrypts and decrypts setting strings with an Encryptor keyed by a fixed class password; Init
''' must run first, since Enc stays Nothing until then.
''' </summary>
Public Class SettingEnc
    Private Const Password As String = "PASSWORD_PLACEHOLDER"
    Private Enc As Encryptor
    Public Sub New()

    End Sub
    Public Sub Init()
        If IsNothing(Enc) Then Enc = New Encryptor(Password)
    End Sub
    Public Function Encrypt(ByVal s As String) As String
        Dim sOut As String
        sOut = Trim(s)
        ' Blank or whitespace-only input returns empty and never reaches Enc.
        If sOut <> "" Then sOut = Enc.EncryptString(sOut)
        Return sOut

    End Function
    Public Function Decrypt(ByVal s As String) As String
        Dim sOut As String
        sOut = Trim(s)
        If sOut <> "" Then sOut = Enc.DecryptString(sOut)
        Return sOut

    End Function
End Class
