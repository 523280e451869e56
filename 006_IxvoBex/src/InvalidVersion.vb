''' <summary>
''' A data file whose version the Converter cannot upgrade; BeginDBOnly shows its message.
''' </summary>
Public Class InvalidVersion
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
