Module Errhandling

    ''''  Errhandling
    Public Sub DispErr()
        ''''  If reqlater then handle on subsequnt calling routine
        ''''  Correct or ignore the following number
        Dim j As Integer
        j = Err.Number
        ' Number 0 means no error is pending. 398 and 482 are passed over without a message.
        If Err.Number <> 398 And Err.Number <> 482 And Err.Number <> 0 Then
            Dim myErrMsg As String
            myErrMsg = "Note the error and request help" & vbCrLf & _
                    "Source : " & Err.Source & vbCrLf & _
                    "Number : " & CStr(Err.Number) & vbCrLf & _
                    "Description : " & Err.Description
            MsgBox(myErrMsg, MsgBoxStyle.Exclamation, "  Error Occured")
        End If
    End Sub
    Public Sub DispErr2()
        ''''  If reqlater then handle on subsequnt calling routine
        ''''  Correct or ignore the following number
        If Err.Number = 5 And Err.Description Like "Unauthorised for EmpRef *" Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "   Error Occurred")
            Exit Sub
        End If
        ' The same filter as DispErr is used, so 0, 398 and 482 show nothing.
        If Err.Number <> 398 And Err.Number <> 482 And Err.Number <> 0 Then
            Dim myErrMsg As String
            myErrMsg = "Note the error and request help" & vbCrLf & _
                    "Source : " & Err.Source & vbCrLf & _
                    "Number : " & CStr(Err.Number) & vbCrLf & _
                    "Description : " & Err.Description
            MsgBox(myErrMsg, MsgBoxStyle.Exclamation, "  Error Occured")
        End If
    End Sub

End Module
