' Keeps a single holder of the payroll data by way of a companion file named after the payroll
' path plus "_LOCK", which holds an XML-serialised record of user, computer and time.
' GetFileStream opens that file exclusively, so each read-modify-write of the record runs alone
' across instances. LockPRFile claims the record when it is empty or already ours, and reports the
' holder otherwise. UnlockPRFile blanks the record only when it is ours and only after this
' process has set the shared Locked flag.
Imports System.IO
Imports System.Xml.Serialization
Public Module Locking
    ''' <summary>
    ''' Set only by a successful LockPRFile, and it gates both UnlockPRFile overloads, so a process
    ''' that never locked never clears another's record.
    ''' </summary>
    Private Locked As Boolean = False
    Private Class LockException
        Inherits Exception
        Sub New()
            MyBase.New("Issue With File Lock")
        End Sub
    End Class
    ''' <summary>
    ''' Forms the whole content of the _LOCK file. Blank CompName and UserName mean no holder.
    ''' </summary>
    Public Class [lock]
        Public Property UserName As String
        Public Property CompName As String
        Public Property LockTime As Date
    End Class

    ''' <summary>
    ''' A newly created, empty file cannot be deserialised, so the result is a blank record that
    ''' LockPRFile treats as free.
    ''' </summary>
    Private Function GetLockObj(FS As FileStream) As [lock]
        Dim LO As [lock]
        Try
            'XML serialise the lock object
            Dim XSL As New XmlSerializer(GetType([lock]))
            LO = DirectCast(XSL.Deserialize(FS), [lock])
        Catch ex As Exception
            'most likely issue is no object, return new object
            LO = New [lock]
        End Try
        Return LO
    End Function

    ''' <summary>
    ''' Writes at the current position. Callers first call SetLength(0), which also moves the
    ''' position to 0, so no remainder of an older, longer record stays behind.
    ''' </summary>
    Private Sub SetLockObj(FS As FileStream, LO As [lock])
        'use XML serialisation of lock object
        Dim XSL As New XmlSerializer(LO.GetType)
        XSL.Serialize(FS, LO)
    End Sub

    Private Function GetFileStream(P As String) As FileStream
        Dim FS As FileStream = Nothing
        Dim Trying As Boolean = True
        Dim Spins As Int64 = 0
        'try 10 times to get the filelock
        Do
            Try
                'only one can be created
                FS = New FileStream(P, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                Trying = False
            Catch ex As Exception
                'if it can not be created sleep
                Sleep(100)
                ' Ten failed attempts 100 ms apart give roughly one second of waiting before the
                ' loop ends with FS still Nothing.
                Spins += 1
            End Try
        Loop While Trying And Spins < 10
        'if unable to open a filestream then issue error
        If FS Is Nothing Then Throw New LockException
        Return FS
    End Function

    Public Sub UnlockPRFile()
        If Not Locked Then Exit Sub
        Dim NPRF As String = PayrollsFile & "_LOCK"

        Dim FS As FileStream = Nothing
        Try
            FS = GetFileStream(NPRF)

            Dim LO As [lock] = GetLockObj(FS)

            ' Only the same user on the same computer may clear the record. Anyone else's record
            ' is left untouched.
            If (LO.CompName = My.Computer.Name) And (LO.UserName = My.User.Name) Then
                LO.CompName = ""
                LO.UserName = ""
                LO.LockTime = Nothing
                FS.SetLength(0)
                SetLockObj(FS, LO)
            End If
            FS.Close()
        Catch ex As LockException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "File Lock Error")
        Catch ex As Exception
            ' Other exceptions are absorbed after closing the stream, so the caller sees no error.
            If FS IsNot Nothing Then FS.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same as the parameterless overload, but for a caller-supplied base path.
    ''' </summary>
    Public Sub UnlockPRFile(NPRF As String)
        If Not Locked Then Exit Sub
        NPRF = NPRF & "_LOCK"

        Dim FS As FileStream = Nothing
        Try
            FS = GetFileStream(NPRF)

            Dim LO As [lock] = GetLockObj(FS)

            If (LO.CompName = My.Computer.Name) And (LO.UserName = My.User.Name) Then
                LO.CompName = ""
                LO.UserName = ""
                LO.LockTime = Nothing
                FS.SetLength(0)
                SetLockObj(FS, LO)
            End If
            FS.Close()
        Catch ex As LockException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "File Lock Error")
        Catch ex As Exception
            If FS IsNot Nothing Then FS.Close()
        End Try
    End Sub

    Public Function LockPRFile() As Boolean
        Dim NPRF As String = PayrollsFile & "_LOCK"

        LockPRFile = False
        Dim FS As FileStream = Nothing
        Try
            FS = GetFileStream(NPRF)

            Dim LO As [lock] = GetLockObj(FS)

            ' The same user and computer may re-enter, for example when an earlier run left its
            ' record behind; only the time is refreshed.
            If (LO.CompName = My.Computer.Name) And (LO.UserName = My.User.Name) Then
                LO.LockTime = Date.Now
                FS.SetLength(0)
                SetLockObj(FS, LO)
                LockPRFile = True
                Locked = True
            ElseIf (LO.CompName <> "") And (LO.UserName <> "") Then
                Dim MSG As New Text.StringBuilder
                ' {0} is the line break, {1} the user, {2} the computer and {3} the lock time.
                MSG.AppendFormat("This application is currently being run on {2} by {1}.{0}This application has been running since {3}.",
                                 vbCrLf, LO.UserName, LO.CompName, Format(LO.LockTime, "dd/MM/yyyy HH:mm"))
                MsgBox(MSG.ToString, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "   Application Locked")
            Else
                LO.CompName = My.Computer.Name
                LO.UserName = My.User.Name
                LO.LockTime = Date.Now
                FS.SetLength(0)
                SetLockObj(FS, LO)
                LockPRFile = True
                Locked = True
            End If
            FS.Close()
        Catch ex As LockException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "File Lock Error")
        Catch ex As Exception
            If FS IsNot Nothing Then FS.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same as the parameterless overload, but for a caller-supplied base path.
    ''' </summary>
    Public Function LockPRFile(NPRF As String) As Boolean
        NPRF = NPRF & "_LOCK"

        LockPRFile = False
        Dim FS As FileStream = Nothing
        Try
            FS = GetFileStream(NPRF)

            Dim LO As [lock] = GetLockObj(FS)

            If (LO.CompName = My.Computer.Name) And (LO.UserName = My.User.Name) Then
                LO.LockTime = Date.Now
                FS.SetLength(0)
                SetLockObj(FS, LO)
                LockPRFile = True
                Locked = True
            ElseIf (LO.CompName <> "") And (LO.UserName <> "") Then
                Dim MSG As New Text.StringBuilder
                MSG.AppendFormat("This application is currently being run on {2} by {1}.{0}This application has been running since {3}.",
                                 vbCrLf, LO.UserName, LO.CompName, Format(LO.LockTime, "dd/MM/yyyy HH:mm"))
                MsgBox(MSG.ToString, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "   Application Locked")
            Else
                LO.CompName = My.Computer.Name
                LO.UserName = My.User.Name
                LO.LockTime = Date.Now
                FS.SetLength(0)
                SetLockObj(FS, LO)
                LockPRFile = True
                Locked = True
            End If
            FS.Close()
        Catch ex As LockException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "File Lock Error")
        Catch ex As Exception
            If FS IsNot Nothing Then FS.Close()
        End Try
    End Function
End Module
