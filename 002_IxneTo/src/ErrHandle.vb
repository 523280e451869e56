''' <summary>
''' Shows a message box for a caught exception. A WebException gets a no-connection message titled
''' with the caller's caption, which defaults to "Revoke License Online". Any other exception shows
''' its source and message under a fixed title.
''' </summary>
Module ErrHandle
    Public Sub DispErrEx(ByVal Ex As Exception, Optional ByRef ErrCap As String = "Revoke License Online")
        If TypeOf (Ex) Is System.Net.WebException Then
            MsgBox("Unable to connect to the licensing server." & vbCrLf & "The licensing server may be temporarily out of service" & vbCrLf & "or you may not have an internet connection." & vbCrLf & vbCrLf & "Please confirm you are able to connect to the internet then try again.", MsgBoxStyle.Exclamation, "   " & ErrCap)
        Else
            MsgBox("Note the error and request help" & vbCrLf & _
                    "Source : " & Ex.Source & vbCrLf & _
                    "Description : " & Ex.Message, MsgBoxStyle.Exclamation, "  Error Occured")
        End If
    End Sub
End Module
