''' <summary>
''' Public module of string constants, including a sender identifier and password, visible
''' project-wide.
''' </summary>
Public Module Constants
    Public Const OffRef As String = "A564"
    Public Const OffNo As String = "564"
    Public Const sID As String = "YOUR_SENDER_ID"
    Public Const SPWD As String = "YOUR_SENDER_PASSWORD"
End Module
