' Reports submission statistics and status updates to a remote service through VELROLIXSubStats.
' SubmitStatistics builds a full statistics XML from the submitter's counters and product and
' licence details. It then sends it and marks the correlation ID as sent in the submissions data.
' UpdateStatus sends only a status change for an existing correlation ID.
Imports SolveTo
Module SubStats
    Private Use_Old_PRocedure As Boolean = True

    ''' <summary>
    ''' Empty when none of the three edition checks match.
    ''' </summary>
    Private ReadOnly Property AppRef As String
        Get
            Dim Ref As String = ""
            If Version.IsLite Then
                Ref = "PRBASIC1L"
            ElseIf Version.IsStandard Then
                Ref = "PRBASIC1"
            ElseIf Version.IsPension Then
                Ref = "PRBASIC1P"
            End If

            Return Ref

        End Get
    End Property
    Public Function SubmitStatistics(DataAcc As VELROLIXSubmissions.cDataAccess, ByRef Typ As String, ByRef Success As Boolean,
                ByVal SurFix As String, CorrID As String, Status As String, Stats As VELROLIXSubmitter.SubmitterStats) As Boolean
        Dim Done As Boolean = False
        ' The type label gets "-SurFix" only when a suffix is given, for example "FPS" and "1"
        ' give "FPS-1".
        Dim s = VELROLIXSubStats.SubmitStats.BuildXML(PRODNM, PRODVER, Typ & IIf(SurFix <> "", "-" & SurFix, ""), AppRef, LicNo, SerNo,
               Stats.TON, Stats.TOR, Stats.RC, Stats.W1C, Stats.W2C, Stats.W4C, Stats.M1C,
               Stats.M6C, Stats.M3C, Stats.MAC, Stats.IOC, Stats.IRC, TESTINLIVE, SERVSTAT, Success, Status, CorrID, PinNo, Stats.ErrMsg)

        If VELROLIXSubStats.SubmitStats.SubmitXML(xmlPath, s, Use_Old_PRocedure, False, UserSettingsFile) Then
            ' Runs only after a successful send, so failed sends leave the record unmarked.
            DataAcc.SetSubToServer(CorrID)
            Done = True
        End If
        Return Done
    End Function
    Public Function UpdateStatus(ByVal CorrID As String, ByVal Status As String, ByVal ErrMsg As String) As Boolean
        Dim Done As Boolean = False
        Dim s = VELROLIXSubStats.SubmitStats.BuildUpdXML(AppRef, LicNo, SerNo, Status, CorrID, PinNo, ErrMsg)

        ' Differs from the statistics send only in the fourth argument being True.
        If VELROLIXSubStats.SubmitStats.SubmitXML(xmlPath, s, Use_Old_PRocedure, True, UserSettingsFile) Then
            Done = True
        End If
        Return Done

    End Function
End Module
