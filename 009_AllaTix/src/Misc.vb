''' <summary>
''' Opens a file with its associated application through the Windows shell, and reports shell
''' failures to the user in message boxes.
''' </summary>
Module Misc
    ''' <summary>
    ''' This is the ANSI ShellExecute. Under the Win32 contract, a return above 32 means success and
    ''' 32 or less is an error code.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    Sub OpenFile(ByVal Frm As Form, ByRef FN As String)
        Dim RetVal As Int16
        ' The owning form's handle parents any shell dialog. The "open" verb launches the default
        ' handler, and show command 3 asks for a maximized window.
        RetVal = ShellExecute(Frm.Handle.ToInt32, "open", FN, "", "", 3)
        Select Case RetVal
            Case 02
                MsgBox("The specified file was not found.")
            Case 03
                MsgBox("The specified path was not found.")
            Case 5
                MsgBox("The operating system denied access to the specified file. ")
            Case 8
                MsgBox("There was not enough memory to complete the operation.")
            Case 26
                MsgBox("A sharing violation occurred.")
            Case 27
                MsgBox("The file name association is incomplete or invalid.")
            Case 28
                MsgBox("The DDE transaction could not be completed because the request timed out.")
            Case 29
                MsgBox("The DDE transaction failed.")
            Case 30
                MsgBox("The DDE transaction could not be completed because other DDE transactions were being processed.")
            Case 31
                MsgBox("There is no application associated with the given file name extension.")
            ' These codes, and any value not listed, including every success value, show no
            ' message.
            Case 4, 6, 7
                'non error
        End Select
    End Sub

End Module
