Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml

''' <summary>
''' Returning False stops SendDoc before any file is written. FT, passed by reference, starts as the
''' document type and Cap is the screen's title.
''' </summary>
Public Delegate Function ValidateFolderDelegate(ByRef FT As String, ByVal Cap As String) As Boolean
Public Delegate Function ValidSenderDetailsDelegate(ByVal prID As Integer) As Boolean
Public Delegate Sub MoveDelegate()
Public Delegate Function SubmitStatisticsDelegate(ByVal DataAcc As VELROLIXSubmissions.cDataAccess, ByRef Typ As String, ByRef Success As Boolean,
                ByVal SurFix As String, ByVal CorrID As String, ByVal Status As String, ByVal Stats As VELROLIXSubmitter.SubmitterStats) As Boolean
Public Delegate Sub MoveReceiptDelegate(ByVal Typ As String)
''' <summary>
''' SendDoc saves the document at the path this returns.
''' </summary>
Public Delegate Function NextFileNameDelegate(ByVal Typ As String, ByVal PN As String, ByRef FN As String) As String
''' <summary>
''' EmployerDetails.Load passes, in order, the payroll ID, sender ID, password, PAYE reference,
''' office number, payroll name, accounts office reference, four address lines, postcode, contact
''' title, first and second forenames, surname and phone, then sender type, ECON, SAUTR and
''' COTAXRef.
''' </summary>
Public Delegate Sub LoadPRDataDelegate(ByRef i As Integer, ByRef SN As String, ByRef SP As String, ByRef HOR As String, ByRef HON As String, ByRef PN As String,
                ByRef tr As String, ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String, ByRef PC As String, ByRef CT As String,
                ByRef CF1 As String, ByRef CF2 As String, ByRef CS As String, ByRef CTN As String, ByRef ST As String, ByRef ECON As String,
                ByRef SAUTR As String, ByRef COTAXRef As String)
Public Delegate Function UpdStatsDelegate(ByVal CorrID As String, ByVal Status As String, ByVal ErrMsg As String) As Boolean
Public Delegate Sub ClearSubDelegate(ByVal RecID As String)
Public Delegate Function GetALDetailsDelegate(ByVal i As Long) As String
Public Delegate Function IsALNotRequiredDelegate(ByVal i As Long) As Boolean

''' <summary>
''' The employer's details for a submission, as LoadPRData gives them: sender, HMRC office number
''' and PAYE reference, accounts office reference, name, address and contact.
''' </summary>
Public Class EmployerDetails
    Public prID As Integer
    Public SenderID, SenderPassword, PayeRef, OfficeNo, PayrollName, AORef As String
    ''' <summary>
    ''' Address(3) declares four lines, indexes 0 to 3.
    ''' </summary>
    Public Address(3) As String
    Public Postcode, ContactTtl, ContactFore, ContactFore2, ContactSur, ContactTel, SenderType, ECON, SAUTR, COTAXRef As String

    Public Shared Function Load(ByVal LoadPRData As LoadPRDataDelegate, ByVal prID As Integer) As EmployerDetails
        Dim E As New EmployerDetails With {.prID = prID}
        ' Every argument after prID is one of E's fields passed by reference, so the delegate
        ' fills E directly.
        LoadPRData(prID, E.SenderID, E.SenderPassword, E.PayeRef, E.OfficeNo, E.PayrollName, E.AORef, E.Address(0), E.Address(1), E.Address(2), E.Address(3),
                   E.Postcode, E.ContactTtl, E.ContactFore, E.ContactFore2, E.ContactSur, E.ContactTel, E.SenderType, E.ECON, E.SAUTR, E.COTAXRef)
        Return E
    End Function
End Class

''' <summary>
''' An RTI submission as HMRC's gateway takes it: the GovTalk envelope round an IRenvelope of the
''' kind (FPS, EPS, NVR, EYU), the IRmark over the Body, the post to the server and its answer.
''' </summary>
Public Class RTIDoc
    Public Shared ReadOnly GovTalk As XNamespace = VELROLIXSubmitter.GatewayReply.GovTalk
    Public Const NSBase As String = "http://www.govtalk.gov.uk/taxation/PAYE/RTI/"

    ''' <summary>The document's namespace for the tax year ending in TaxYearEnd, e.g. .../FullPaymentSubmission/24-25/1.</summary>
    Public Shared Function NS(ByVal Doc As String, ByVal TaxYearEnd As Integer) As XNamespace
        ' For example, "FullPaymentSubmission" with 2025 gives NSBase &
        ' "FullPaymentSubmission/24-25/1".
        Return NSBase & Doc & "/" & YearSpan(TaxYearEnd) & "/1"
    End Function

    ''' <summary>2025 gives "24-25".</summary>
    Public Shared Function YearSpan(ByVal TaxYearEnd As Integer) As String
        ' Both years are cut to two digits, so 2010 gives "09-10" and 2000 gives "99-00".
        Return Format((TaxYearEnd - 1) Mod 100, "00") & "-" & Format(TaxYearEnd Mod 100, "00")
    End Function

    Public Shared Function Amt(ByVal V As Object) As String
        Dim D As Decimal = 0
        ' Nothing or non-numeric input gives 0, so the result is "0.00" rather than an error.
        If V IsNot Nothing AndAlso IsNumeric(V) Then D = CDec(V)
        ' The invariant culture always writes a dot, so 1234.5 gives "1234.50" whatever the
        ' machine's settings.
        Return D.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The whole message: header with the class and the sender, keys, and the IRenvelope body.</summary>
    Public Shared Function Build(ByVal Cls As String, ByVal E As EmployerDetails, ByVal Test As Boolean, ByVal PRODNM As String, ByVal PRODVER As String,
                                 ByVal IRenvelope As XElement) As XDocument
        ' CorrelationID is sent empty, GatewayTest is "1" only when Test is set, and the password
        ' goes as a clear Value. The keys repeat what IRheader carries.
        Dim Doc As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing),
            New XElement(GovTalk + "GovTalkMessage",
                New XElement(GovTalk + "EnvelopeVersion", "2.0"),
                New XElement(GovTalk + "Header",
                    New XElement(GovTalk + "MessageDetails",
                        New XElement(GovTalk + "Class", Cls),
                        New XElement(GovTalk + "Qualifier", "request"),
                        New XElement(GovTalk + "Function", "submit"),
                        New XElement(GovTalk + "CorrelationID"),
                        New XElement(GovTalk + "Transformation", "XML"),
                        New XElement(GovTalk + "GatewayTest", If(Test, "1", "0"))),
                    New XElement(GovTalk + "SenderDetails",
                        New XElement(GovTalk + "IDAuthentication",
                            New XElement(GovTalk + "SenderID", E.SenderID),
                            New XElement(GovTalk + "Authentication",
                                New XElement(GovTalk + "Method", "clear"),
                                New XElement(GovTalk + "Role", "Principal"),
                                New XElement(GovTalk + "Value", E.SenderPassword))))),
                New XElement(GovTalk + "GovTalkDetails",
                    New XElement(GovTalk + "Keys",
                        New XElement(GovTalk + "Key", New XAttribute("Type", "TaxOfficeNumber"), E.OfficeNo),
                        New XElement(GovTalk + "Key", New XAttribute("Type", "TaxOfficeReference"), E.PayeRef)),
                    New XElement(GovTalk + "ChannelRouting",
                        New XElement(GovTalk + "Channel",
                            New XElement(GovTalk + "Product", PRODNM),
                            New XElement(GovTalk + "Version", PRODVER)))),
                New XElement(GovTalk + "Body", IRenvelope)))
        ' The IRmark covers the Body, so any change to the Body after this point makes the mark
        ' stale.
        SetIRmark(Doc)
        Return Doc
    End Function

    ''' <summary>The IRheader every RTI document starts with.</summary>
    Public Shared Function IRheader(ByVal N As XNamespace, ByVal E As EmployerDetails, ByVal TaxYearEnd As Integer) As XElement
        ' PeriodEnd is 5 April of the year, so 2025 gives "2025-04-05". IRmark is an empty element
        ' that SetIRmark fills later.
        Return New XElement(N + "IRheader",
            New XElement(N + "Keys",
                New XElement(N + "Key", New XAttribute("Type", "TaxOfficeNumber"), E.OfficeNo),
                New XElement(N + "Key", New XAttribute("Type", "TaxOfficeReference"), E.PayeRef)),
            New XElement(N + "PeriodEnd", Format(New Date(TaxYearEnd, 4, 5), "yyyy-MM-dd")),
            New XElement(N + "DefaultCurrency", "GBP"),
            New XElement(N + "IRmark", New XAttribute("Type", "generic")),
            New XElement(N + "Sender", "Employer"))
    End Function

    ''' <summary>
    ''' HMRC's IRmark: the Body with the IRmark element left out, canonicalised (C14N), SHA-1, in
    ''' base 64.
    ''' </summary>
    Public Shared Function IRmark(ByVal Doc As XDocument) As String
        Dim Body As XElement = Doc.Root.Element(GovTalk + "Body")
        ' The copy means removing the IRmark below leaves Doc untouched.
        Dim Copy As New XElement(Body)
        ' Matching on local name removes every IRmark under the Body, whatever its namespace.
        Copy.Descendants.Where(Function(X) X.Name.LocalName = "IRmark").Remove()
        Dim XD As New XmlDocument With {.PreserveWhitespace = True}
        ' Keeping whitespace and writing without formatting stops any whitespace being added or
        ' dropped before canonicalisation.
        XD.LoadXml(Copy.ToString(SaveOptions.DisableFormatting))
        ' This transform canonicalises without comments, so any XML comments do not affect the
        ' hash.
        Dim T As New XmlDsigC14NTransform
        T.LoadInput(XD)
        Using S As Stream = CType(T.GetOutput(GetType(Stream)), Stream), H As SHA1 = SHA1.Create
            Return Convert.ToBase64String(H.ComputeHash(S))
        End Using
    End Function

    Public Shared Sub SetIRmark(ByVal Doc As XDocument)
        ' Only the first IRmark under the Body is set; with none, Doc is left unchanged.
        Dim M As XElement = Doc.Root.Element(GovTalk + "Body").Descendants.FirstOrDefault(Function(X) X.Name.LocalName = "IRmark")
        ' The hash is taken with IRmark elements removed, so writing this value does not change
        ' it.
        If M IsNot Nothing Then M.Value = IRmark(Doc)
    End Sub

    ''' <summary>
    ''' Posts the file to Server and keeps the answer beside it as name_receipt.xml (the receipt,
    ''' or the errors). True when the gateway accepted it; CorrID and Msg come from its answer.
    ''' </summary>
    Public Shared Function Send(ByVal Server As String, ByVal FileName As String, ByRef RecFile As String, ByRef CorrID As String, ByRef Msg As String) As Boolean
        ' For example, "C:\x\FPS1.xml" gives "C:\x\FPS1_receipt.xml".
        RecFile = Path.Combine(Path.GetDirectoryName(FileName), Path.GetFileNameWithoutExtension(FileName) & "_receipt.xml")
        CorrID = "" : Msg = ""
        Dim Reply As String
        Try
            Using WC As New WebClient
                WC.Headers(HttpRequestHeader.ContentType) = "text/xml"
                Reply = WC.UploadString(Server, "POST", File.ReadAllText(FileName))
            End Using
        Catch ex As WebException
            Msg = ex.Message
            ' With no reply there is no receipt, so SendDoc records an empty receipt path.
            RecFile = ""
            Return False
        End Try
        ' The reply is saved whether or not the gateway accepted, so a rejection leaves its errors
        ' in the receipt file.
        File.WriteAllText(RecFile, Reply)
        ' Acceptance, CorrID and Msg are taken from the reply text by GatewayReply.Read.
        Return VELROLIXSubmitter.GatewayReply.Read(Reply, CorrID, Msg)
    End Function
End Class
