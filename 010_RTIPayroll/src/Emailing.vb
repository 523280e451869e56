Imports MailKit.Net.Smtp
Imports MimeKit
Imports SolveTo
Imports FensaVio

''' <summary>
''' Sends payslips, P60s and the test message by e-mail through the SMTP server of the e-mail
''' settings (Setup > Email Settings; kept encrypted in UserSettings.xml). The Outlook option has no
''' Outlook on this computer: opening reports that and sends nothing.
''' </summary>
Public Module Emailing

    ''' <summary>An open connection to the mail server and the sender's address.</summary>
    Public Class EmailObj
        Friend Client As SmtpClient
        Friend Sender As String
    End Class

    ''' <summary>
    ''' Connects to the server. With ShowErrors a failure is shown and gives False; without it the
    ''' exception goes to the caller.
    ''' </summary>
    Public Function OpenObj(ByRef EO As EmailObj, ByVal ShowErrors As Boolean) As Boolean
        Try
            If Not Properties.UseSMTPToSendEmail Then
                Throw New InvalidOperationException(If(Properties.UseOutlookToSendEmail, "Outlook is not available on this computer. Please choose SMTP in the Email Settings.", "Please set up the Email Settings before sending email."))
            End If
            Dim enc As New AllaTix.SettingEnc
            enc.Init()
            EO = New EmailObj With {.Client = New SmtpClient, .Sender = enc.Decrypt(Properties.SenderAddress)}
            Dim Port As Integer = CInt(Val(enc.Decrypt(Properties.SMTPPort)))
            EO.Client.Connect(enc.Decrypt(Properties.SMTPServer), If(Port = 0, 25, Port), MailKit.Security.SecureSocketOptions.Auto)
            Dim User As String = enc.Decrypt(Properties.SMTPUser)
            If User <> "" AndAlso EO.Client.Capabilities.HasFlag(SmtpCapabilities.Authentication) Then
                EO.Client.Authenticate(User, enc.Decrypt(Properties.SMTPPassword))
            End If
            Return True
        Catch ex As Exception
            CloseObj(EO)
            If Not ShowErrors Then Throw
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Email")
            Return False
        End Try
    End Function

    Public Sub CloseObj(ByVal EO As EmailObj)
        If EO Is Nothing OrElse EO.Client Is Nothing Then Exit Sub
        If EO.Client.IsConnected Then EO.Client.Disconnect(True)
        EO.Client.Dispose()
        EO.Client = Nothing
    End Sub

    Public Sub SendTest(ByVal EO As EmailObj, ByVal ToAddr As String, ByVal Subject As String, ByVal Body As String)
        Send(EO, ToAddr, Subject, Body, "")
    End Sub

    ''' <summary>The payslip goes to the employee's address as a PDF.</summary>
    Public Sub EmailPayslip(ByVal EO As EmailObj, ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal T As TemplatePrinter, ByVal PSD As PayslipData)
        T.EmailPaySlip(PS, PSD)
        Send(EO, PSD.Email, "Payslip " & PSD.PmtDate, "Please find attached your payslip for " & PSD.PmtDate & ".", T.LastPDFFile)
    End Sub

    ''' <summary>The P60 goes to the employee's address as a PDF, on the full template.</summary>
    Public Sub EmailP60(ByVal EO As EmailObj, ByVal PObj As TemplatePrinter, ByVal prID As Integer, ByVal p60ID As Long, ByVal TYED As Date)
        Dim P60Pr As Payroll = My.Application.DataCon.GetPayroll(prID, Nothing)
        Dim thisP60 As P60Rec = My.Application.DataCon.GetP60Rec(prID, TYED, p60ID)
        If thisP60 Is Nothing Then Return
        thisP60.SortNI()
        Dim NI(4) As P6NILandV
        For i As Integer = 1 To 4
            NI(i) = thisP60.NIL_No(i)
        Next
        PObj.EmailP60(TYED.Year, thisP60.Surname, thisP60.ForenamesOrInitials, thisP60.NINO,
                      thisP60.PayID, thisP60.PayinPrevEmployment, thisP60.TaxInPrevEmployment, thisP60.PayInThisEmployment, thisP60.TaxinThisEmployment, thisP60.TotalPayForYear, thisP60.TotalTaxForYear, "",
                      thisP60.FinalTaxCode,
                      NI(1).NILetter, NI(1).LEL, NI(1).LELtoPT, NI(1).PTtoUAP, NI(1).UAPtoUEL, NI(1).PTtoUAP.AddVString(NI(1).UAPtoUEL), NI(1).EmployeeNIC,
                      NI(2).NILetter, NI(2).LEL, NI(2).LELtoPT, NI(2).PTtoUAP, NI(2).UAPtoUEL, NI(2).PTtoUAP.AddVString(NI(2).UAPtoUEL), NI(2).EmployeeNIC,
                      NI(3).NILetter, NI(3).LEL, NI(3).LELtoPT, NI(3).PTtoUAP, NI(3).UAPtoUEL, NI(3).PTtoUAP.AddVString(NI(3).UAPtoUEL), NI(3).EmployeeNIC,
                      NI(4).NILetter, NI(4).LEL, NI(4).LELtoPT, NI(4).PTtoUAP, NI(4).UAPtoUEL, NI(4).PTtoUAP.AddVString(NI(4).UAPtoUEL), NI(4).EmployeeNIC,
                      thisP60.SSPYTD, thisP60.SMPYTD, thisP60.OSPPYTD, PrintP60s.AddStringV(thisP60.ASPPYTD, thisP60.ShPPYTD), thisP60.SAPYTD, thisP60.StudentLoanDeductions,
                      thisP60.Address, P60Pr.FullAddress, P60Pr.HMRCPAYERef, "", RTI.SToB(thisP60.Week1), RTI.SToB(thisP60.Month1), thisP60.PGLoanDeductions, thisP60.SPBPYTD, thisP60.SNCPYTD)
        Send(EO, thisP60.Email, "P60 " & (TYED.Year - 1) & "-" & Format(TYED, "yy"), "Please find attached your P60 for the tax year ending " & Format(TYED, "dd/MM/yyyy") & ".", PObj.LastPDFFile)
    End Sub

    ''' <summary>An address as it is kept: trimmed, without spaces.</summary>
    Public Function PrepEmail(ByVal S As String) As String
        Return Replace(Trim(S), " ", "")
    End Function

    Private Sub Send(ByVal EO As EmailObj, ByVal ToAddr As String, ByVal Subject As String, ByVal Body As String, ByVal Attachment As String)
        Dim M As New MimeMessage
        M.From.Add(MailboxAddress.Parse(EO.Sender))
        M.To.Add(MailboxAddress.Parse(PrepEmail(ToAddr)))
        M.Subject = Subject
        Dim B As New BodyBuilder With {.TextBody = Body}
        If Attachment <> "" Then B.Attachments.Add(Attachment)
        M.Body = B.ToMessageBody()
        EO.Client.Send(M)
    End Sub
End Module
