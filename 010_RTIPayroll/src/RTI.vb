' Holds shared helpers for the payroll forms. These cover test-mode detection from the licence
' number, keystroke filters for numeric and date text boxes, parsing of yes/no strings, tax-year
' dates, output-folder validation and loading sender credentials. The key filters take the key
' code ByRef and zero it to reject a keystroke. ProcNbrSTB chains fNbr with the text box's current
' text and caret to limit digit counts. ValidateFolder relies on MoveXSL.MakeDir and the setup
' dialog to repair a missing folder before checking again.
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports VELROLIXGen
Imports SolveTo
Imports AlveNia.DataConnection
Imports AllaTix
Imports Ionic.Zip
Imports System.IO

Module RTI


    Public Const DB_Password = "<DB_PASSWORD>"
    Public CurrentTaxYearStartDate As Date
    Public Const SetYearFlag As Boolean = False

    ''' <summary>
    ''' Declares the Windows Sleep function, which blocks the calling thread for the given
    ''' milliseconds.
    ''' </summary>
    <DllImport("kernel32", SetLastError:=True)>
    Public Sub Sleep(ByVal dwMilliseconds As Integer)

    End Sub

    Public ReadOnly Property TestMode As Boolean
        Get
            ' Test mode is on when the 11th character of the licence number, with dashes removed,
            ' is "9". For example, "AAAA-BBBB-CC9DD" becomes "AAAABBBBCC9DD", whose 11th character
            ' is "9". A shorter number gives an empty Mid result and so is not test mode.
            If Mid(LicNo.Replace("-", ""), 11, 5).StartsWith("9") Then
                TestMode = True
            Else
                TestMode = False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Scrolls to and selects the first item whose Tag equals N. Other selections are left as they
    ''' are.
    ''' </summary>
    Public Sub setLVByData(ByRef lv As ListView, ByRef N As Integer)
        Dim I As Integer
        For I = 0 To lv.Items.Count - 1
            If lv.Items(I).Tag = N Then
                lv.Items(I).EnsureVisible()
                lv.Items(I).Selected = True
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' There is no early exit, so when several items share the Tag, the last one is returned;
    ''' Nothing is returned when none match.
    ''' </summary>
    Public Function GetLVIByData(ByRef lv As ListView, ByRef N As Integer) As ListViewItem
        Dim I As Integer
        Dim item As ListViewItem = Nothing
        For I = 0 To lv.Items.Count - 1
            If lv.Items(I).Tag = N Then
                item = lv.Items(I)
            End If
        Next
        Return item
    End Function
    ''' <summary>
    ''' Lets through control keys (0 to 31), minus, full stop and digits; any other key becomes 0.
    ''' The result is also written back through fKey.
    ''' </summary>
    Public Function fNbr(ByRef fKey As Int16) As Int16
        Dim Ky As Int16
        Select Case fKey
            Case 0 To 31, 45, 46, 48 To 57
                Ky = fKey
            Case Else
                Ky = 0
        End Select
        fKey = Ky
        fNbr = Ky
    End Function
    ''' <summary>
    ''' Integer-only variant: minus and full stop are rejected.
    ''' </summary>
    Public Function fNbrI(ByRef fKey As Int16) As Int16
        Dim Ky As Int16
        Select Case fKey
            Case 0 To 31, 48 To 57
                Ky = fKey
            Case Else
                Ky = 0
        End Select
        fKey = Ky
        fNbrI = Ky
    End Function
    ''' <summary>
    ''' Allows minus and slash instead of full stop, suiting date entry.
    ''' </summary>
    Public Function fNbrD(ByRef fKey As Int16) As Int16
        Dim Ky As Int16
        Select Case fKey
            Case 0 To 31, 45, 47, 48 To 57
                Ky = fKey
            Case Else
                Ky = 0
        End Select
        fKey = Ky
        fNbrD = Ky
    End Function
    Public Function fLower(ByRef fKey As Int16) As Int16
        ' Upper-case ASCII letters move up 32 to their lower-case codes; other keys pass
        ' unchanged.
        If fKey >= Asc("A") And fKey <= Asc("Z") Then
            fLower = fKey + 32
        Else
            fLower = fKey
        End If
    End Function
    ''' <summary>
    ''' Pads S on the right with the fill character up to length L, for example ("AB", 5) gives "AB
    ''' ". An empty S, or one already at least L long, is returned unchanged.
    ''' </summary>
    Public Function PadString(ByRef S As String, ByRef L As Int32, Optional ByRef C As String = " ") As String
        Dim Q As String
        PadString = S
        If S <> "" And L > Len(S) Then
            Q = S
            PadString = Q & New String(IIf(C <> "", C, " "), L - Len(S))
        End If
    End Function
    Public Function SToB(ByRef S As String) As Boolean
        SToB = False
        Select Case UCase(S)
            Case "1", "TRUE", "YES", "T", "Y", "X"
                SToB = True
            Case Else
                SToB = False
        End Select
    End Function
    Public Function SToB(obj As Object) As Boolean
        Return SToB(CStr(obj))
    End Function
    Public Sub EnabTB(ByRef TB As TextBox, ByRef E As Boolean)
        If E = True Then
            TB.ReadOnly = False
            TB.TabStop = True
            TB.BackColor = SystemColors.Window
        Else
            TB.ReadOnly = True
            TB.TabStop = False
            TB.BackColor = SystemColors.Control
        End If
    End Sub
    ''' <summary>
    ''' Filters a key for a box allowing ndp integer digits and dp decimals. cp is the 1-based
    ''' position of the full stop, or 0. With dp 2 and text "12.34", a digit typed after the stop
    ''' gives 5 - 3 &gt;= 2 and is rejected. With ndp 3 and "123.4", a digit before the stop fails
    ''' cp 4 &gt; 3. Any selection lets the key through.
    ''' </summary>
    Public Sub ProcNbrSTB(ByRef TB As TextBox, ByRef KA As Int16, ByRef dp As Int16, ByRef ndp As Int16)
        Dim cp As Int32
        KA = fNbr(KA)
        cp = InStr(TB.Text, ".")
        If KA > 0 Then
            If KA = 46 Then
                If cp > 0 Then
                    KA = 0
                End If
            ElseIf KA > 31 Then
                If IsVal(CInt(KA), 48, 49, 50, 51, 52, 53, 54, 55, 56, 57) Then
                    If cp > 0 Then
                        If TB.SelectionStart >= cp Then
                            If (Len(TB.Text) - cp) >= dp And TB.SelectionLength = 0 Then
                                KA = 0
                            End If

                        ElseIf cp > ndp And TB.SelectionLength = 0 Then
                            KA = 0
                        End If
                    ElseIf Len(TB.Text) >= ndp And TB.SelectionLength = 0 Then
                        KA = 0
                    End If
                End If
            End If
        End If
    End Sub
    Public Sub ValNbrSTB(ByRef TB As TextBox, ByVal dp As Int32)
        ' Commas are stripped only after IsNumeric accepts the text. "1,234.5" with dp 2 becomes
        ' "1234.50", dp 0 rounds through CLng, and any non-numeric text is cleared.
        If TB.Text <> "" And IsNumeric(TB.Text) Then
            TB.Text = Replace(TB.Text, ",", "")
            If dp <= 0 Then
                TB.Text = Format(CLng(TB.Text), "0")
            Else
                TB.Text = Format(Val(TB.Text), "0." & New String("0"c, dp))
            End If
        Else
            TB.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns a Boolean (as Object) telling whether v equals the numeric value of any argument.
    ''' </summary>
    Public Function IsVal(ByRef v As Integer, ParamArray P() As Object) As Object
        Dim B As Boolean = False
        Dim I As Integer
        For I = LBound(P) To UBound(P)
            If v = Val(P(I)) Then
                B = True
                Exit For
            End If
        Next I

        Return B
    End Function
    Public Function GetCurrentTaxYearStartDate() As Date
        Dim dNow As Date = Now.Date
        ' The tax year starts on 6 April. On 1 March 2024 this gives 6 April 2023, and on 6 April
        ' 2024 it gives 6 April 2024.
        Dim dResult As New Date(dNow.Year, 4, 6)
        If dNow < dResult Then dResult = dResult.AddYears(-1)
        Return dResult
    End Function
    Public Function ValidFolder(ByRef P As String) As Boolean
        Dim S As String
        Dim V As Boolean = True
        ' The trailing backslash is removed before Dir checks for a directory; an empty path is
        ' never valid.
        If Right(P, 1) = "\" Then
            S = Left(P, Len(P) - 1)
        Else
            S = P
        End If
        ValidFolder = False
        If S <> "" Then
            If Dir(S, FileAttribute.Directory) <> "" Then ValidFolder = True
        End If
    End Function
    ''' <summary>
    ''' Tries three times: the configured folder, then a folder made under the documents root, then
    ''' whatever the setup dialog saves. The result of the last check is returned.
    ''' </summary>
    Public Function ValidateFolder(ByRef FT As String, ByVal Cap As String) As Boolean
        Dim S As String = Properties.Folder(UCase(FT))
        ValidateFolder = ValidFolder(S)
        If Not ValidateFolder Then
            If Properties.DOCSFolder <> "" Then
                MoveXSL.MakeDir(UCase(FT))
            End If
            S = Properties.Folder(UCase(FT))
            ValidateFolder = ValidFolder(S)
            If Not ValidateFolder Then
                MsgBox("The location where the files are saved has not been set up", MsgBoxStyle.Exclamation, Cap)
                With New frmSetup()
                    .AdvSetting = My.Application.AdvSetting
                    .AppDataPath = Properties.AppDataPath
                    .ShowDialog()
                    .Dispose()
                End With
                S = Properties.Folder(UCase(FT))
                ValidateFolder = ValidFolder(S)
            End If
        End If
    End Function
    Public Function ValidSenderDetails(ByVal prID As Integer) As Boolean
        Dim SN As String = ""
        Dim SP As String = ""
        LoadSender(prID, SN, SP)
        ValidSenderDetails = False
        ' Each warning fires only when the matching AdvSetting requirement flag is False and the
        ' value is empty. True is returned only when PromptForDetails is set and neither warning
        ' fired.
        If Not My.Application.AdvSetting.ReqSenderID And SN = "" Then
            MsgBox("The selected payroll is missing a sender ID.", MsgBoxStyle.Exclamation, "   Missing File")
        ElseIf Not My.Application.AdvSetting.ReqSenderPassword And SP = "" Then
            MsgBox("The selected payroll is missing a sender password.", MsgBoxStyle.Exclamation, "   Missing File")
        Else
            If My.Application.AdvSetting.PromptForDetails Then
                ValidSenderDetails = True
            End If
        End If


    End Function
    ''' <summary>
    ''' For i of 0 or less both outputs stay empty. Otherwise values from the advanced settings win.
    ''' Empty ones are filled with fixed test values in test mode, or with the payroll's stored
    ''' values decoded through StringDec.
    ''' </summary>
    Public Sub LoadSender(ByRef i As Integer, ByRef SN As String, ByRef SP As String)
        SN = ""
        SP = ""
        If i > 0 Then
            Dim act As Payroll = My.Application.DataCon.GetPayroll(i, Nothing)

            SN = My.Application.AdvSetting.SenderID
            SP = My.Application.AdvSetting.SenderPassword
            If RTI.TestMode Then
                If SN = "" Then SN = "<TEST_SENDER_ID>"
                If SP = "" Then SP = "<TEST_SENDER_PASSWORD>"
            Else
                If SN = "" Then SN = My.Application.AdvSetting.StringDec(act.SenderID)
                If SP = "" Then SP = My.Application.AdvSetting.StringDec(act.SenderPassword)
            End If

        End If
    End Sub

End Module
