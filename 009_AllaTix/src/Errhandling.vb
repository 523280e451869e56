''' <summary>
''' Shared routines that read the current Err object and show it in a message box; error numbers
''' 398, 482 and 0 never produce a message.
''' </summary>
Module Errhandling
    Public Sub DispErr()
        Dim ErrNo As Integer : ErrNo = Err.Number
        If Not Err.Number = 398 And Not Err.Number = 482 And Err.Number <> 0 Then
            MsgBox("Note the error and request help" & Chr(13) & Chr(10) & "Source : " & Err.Source _
                    & Chr(13) & Chr(10) & "Number : " & Err.Number & Chr(13) & Chr(10) & "Description : " & Err.Description, vbExclamation, "  Error Occured")
        End If
    End Sub
    Public Sub DispErr2()
        ' A number 5 error whose description starts with the unauthorised-for-EmpRef prefix shows
        ' only that description, without the generic help text.
        If Err.Number = 5 And Err.Description Like "Unauthorised for EmpRef *" Then
            MsgBox(Err.Description, vbExclamation, "   Error Occurred")
            Exit Sub
        ElseIf Not Err.Number = 398 And Not Err.Number = 482 And Err.Number <> 0 Then
            MsgBox("Note the error and request help" & Chr(13) & Chr(10) & "Source : " & Err.Source _
                    & Chr(13) & Chr(10) & "Number : " & Err.Number & Chr(13) & Chr(10) & "Description : " & Err.Description, vbExclamation, "  Error Occured")
        End If
    End Sub

End Module
