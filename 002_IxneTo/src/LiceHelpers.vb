''' <summary>Small helpers the licence forms and classes share: text boxes, numbers, the registry.</summary>
Public Module LiceHelpers
    Public Delegate Sub HighLtDlg(ByVal TB As TextBox)

    Public Sub HighLight(ByVal TB As TextBox)
        TB.SelectAll()
    End Sub

    ''' <summary>Lets digits and control keys (backspace) through; any other key gives 0.</summary>
    Public Function fNum(ByVal KeyAscii As Short) As Short
        If KeyAscii < 32 OrElse (KeyAscii >= 48 And KeyAscii <= 57) Then Return KeyAscii
        Return 0
    End Function

    ''' <summary>The number at the start of the text, 0 when there is none.</summary>
    Public Function clngS(ByVal S As String) As Long
        Dim V As Double = Val("" & S)
        If V > Long.MaxValue Or V < Long.MinValue Then Return 0
        Return CLng(Fix(V))
    End Function

    ''' <summary>A value under HKEY_LOCAL_MACHINE\Pth; Def when the key or value is missing.</summary>
    Public Function RegReadDat(ByVal Pth As String, ByVal Nm As String, ByVal Def As String) As String
        Try
            Using K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Pth)
                If K IsNot Nothing Then Return CStr(K.GetValue(Nm, Def))
            End Using
        Catch ex As Exception
        End Try
        Return Def
    End Function

    Public Function RegWriteData(ByVal Pth As String, ByVal Nm As String, ByVal V As String) As Boolean
        Try
            Using K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Pth)
                K.SetValue(Nm, V)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
