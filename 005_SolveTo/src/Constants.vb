''' <summary>
''' Holds shared string constants; sID is built by joining "ISV" with OffNo.
''' </summary>
Public Module Constants
    Public Const OffRef As String = "A564"
    Public Const OffNo As String = "564"
    Public Const sID As String = "ISV" & OffNo
    Public Const SPWD As String = "<password>"

End Module
