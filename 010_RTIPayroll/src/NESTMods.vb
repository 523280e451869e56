' Handles the payroll's exchange with NEST. It reads endpoint and option values from an XML
' settings file, starts a set-up-details request through the submitter, and processes the XML
' replies that come back. The submitter receives two callbacks on a ProcessFileWrapper.
' ProcessNESTFileOwner stores successful replies in the NEST tables of the payrolls database.
' ProcessExceptions turns error and receipt files into ListViewItem rows for display. Each reply
' parser registers the xmlns prefixes declared on the reply's root element and then queries with
' those prefixes, so every XPath string here depends on the prefixes the service writes.
Imports System.Xml
Imports System.Windows.Forms
Imports AlveNia.PayClasses
Imports AlveNia
Module NESTMods
    Public Const NestPWD As String = "NEST243860"
    ''' <summary>
    ''' Message-type codes passed to the submitter and matched by the Select Case blocks in both
    ''' callbacks; they must stay distinct, because a reply is handled only by the first Case whose
    ''' code equals its type.
    ''' </summary>
    Public Const NEST_UpdateContSchedule As String = "NstUpdCnts"
    Public Const NEST_GetSetupDetails As String = "NstReqStpD"
    Public Const NEST_ApprovePayment As String = "NstApprPyt"
    Public Const NEST_EnrolWrkr As String = "NstEnrlWrk"
    Public Const NEST_GetReqSched As String = "NstRetSchD"

    ''' <summary>
    ''' Status strings stored with contribution schedules: AA when an update-contributions reply is
    ''' saved, AP when a payment approval arrives, and ACU for schedules imported from a
    ''' retrieve-schedules reply; ER is not assigned anywhere in this module.
    ''' </summary>
    Public Const NEST_STAT_AA As String = "AWAITING_APPROVAL"
    Public Const NEST_STAT_AP As String = "APPROVED"
    Public Const NEST_STAT_ER As String = "ERROR"
    Public Const NEST_STAT_ACU As String = "AWAITING_CONTRTIBUTION_UPDATE"

    ''' <summary>
    ''' Reads or writes one value in SettingsFile, addressed by an XPath from the document root such
    ''' as "HSDRTI/NEST/NESTBatchSize"; every read and every write reloads the whole file, so
    ''' changes made by other code are picked up immediately.
    ''' </summary>
    Public Property Settings(ByVal N As String) As String
        Get
            Dim Res As String = ""
            ' Dir with the Hidden attribute also matches a hidden settings file; if the file is
            ' missing the getter returns an empty string instead of throwing.
            If Dir(SettingsFile, FileAttribute.Hidden) <> "" Then
                Dim Doc As New XmlDocument
                Doc.Load(SettingsFile)
                ' A path with no matching node also yields an empty string, so callers cannot tell
                ' a missing setting from an empty one.
                Dim Node As XmlNode = Doc.SelectSingleNode(N)
                If Node IsNot Nothing Then
                    Res = Node.InnerText
                End If
                Node = Nothing
            End If
            Return Res
        End Get
        Set(ByVal Value As String)
            ' The setter does not check that the file exists, so XmlDocument.Load throws if
            ' SettingsFile is absent; a missing path is created by GetNode before the value is
            ' written and the file is saved.
            Dim Doc As New XmlDocument
            Doc.Load(SettingsFile)
            GetNode(Doc, N).InnerText = Value
            Doc.Save(SettingsFile)
            Doc = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns the element at path N, creating any missing elements along the way. The fast path is
    ''' a single SelectSingleNode on the full path; only when that fails is the path walked segment
    ''' by segment.
    ''' </summary>
    Private Function GetNode(ByRef Doc As XmlDocument, ByRef N As String) As Xml.XmlElement
        Dim FN As Xml.XmlElement = Nothing
        Dim XN As Xml.XmlElement = Nothing
        FN = CType(Doc.SelectSingleNode(N), Xml.XmlElement)
        If FN Is Nothing Then
            ' Example: for "HSDRTI/NEST/NESTBatchSize" where HSDRTI and NEST exist, step 0 finds
            ' HSDRTI, step 1 finds NEST under it, and step 2 creates NESTBatchSize under NEST and
            ' returns it.
            Dim Tags() As String = Split(N, "/")
            For X As Integer = 0 To UBound(Tags)
                If XN Is Nothing Then
                    ' The first segment is resolved against the document itself, so it can only
                    ' match the root element; if it names a different element while a root already
                    ' exists, AppendChild throws because an XML document holds only one root.
                    FN = CType(Doc.SelectSingleNode(Tags(X)), Xml.XmlElement)
                    If FN Is Nothing Then
                        FN = Doc.CreateElement(Tags(X))
                        Doc.AppendChild(FN)
                    End If
                Else
                    FN = CType(XN.SelectSingleNode(Tags(X)), Xml.XmlElement)
                    If FN Is Nothing Then
                        FN = Doc.CreateElement(Tags(X))
                        XN.AppendChild(FN)
                    End If
                End If
                ' XN carries the element just found or created, so the next segment is searched
                ' and appended beneath it; the element from the last segment is what FN returns.
                XN = FN
            Next
            XN = Nothing
        End If
        Return FN
    End Function

    ''' <summary>
    ''' These read-only properties return the raw setting text, or an empty string when the setting
    ''' or the settings file is missing; no parsing or validation happens here.
    ''' </summary>
    Public ReadOnly Property NESTBatchSize As String
        Get
            Return Settings("HSDRTI/NEST/NESTBatchSize")
        End Get
    End Property
    ''' <summary>
    ''' The payrolls database password that the NEST replies are stored under.
    ''' </summary>
    Public ReadOnly Property NESTPayrollsPassword As String
        Get
            Return Settings("HSDRTI/NEST/PayrollsPassword")
        End Get
    End Property

    Public ReadOnly Property NESTSERVER As String
        Get
            ' A SERVSTAT of "1" selects the test server entry and any other value selects the main
            ' one; the same comparison is passed to the submitter as a Boolean in
            ' GetSubmitDetails.
            If SERVSTAT = "1" Then
                Return Settings("HSDRTI/Servers/NESTTEST")
            Else
                Return Settings("HSDRTI/Servers/NESTMAIN")
            End If
        End Get
    End Property
    Public ReadOnly Property NESTUpdConts As String
        Get
            Return Settings("HSDRTI/Servers/UpdConts")
        End Get
    End Property
    Public ReadOnly Property NESTEnrolWorkers As String
        Get
            Return Settings("HSDRTI/Servers/EnrolWorkers")
        End Get
    End Property
    Public ReadOnly Property NESTUReqSetUpDets As String
        Get
            Return Settings("HSDRTI/Servers/ReqSetUpDets")
        End Get
    End Property
    Public ReadOnly Property NESTApprovePayment As String
        Get
            Return Settings("HSDRTI/Servers/ApprovePayment")
        End Get
    End Property
    Public ReadOnly Property NESTUReqSchedule As String
        Get
            Return Settings("HSDRTI/Servers/ReqSchedules")
        End Get
    End Property

    ''' <summary>
    ''' Starts a set-up-details request for one payroll. The single user ID, password and payroll ID
    ''' are wrapped in one-element arrays for the submitter, and a new ProcessFileWrapper supplies
    ''' the callbacks that will handle the reply and its error or receipt files.
    ''' </summary>
    Public Sub GetSubmitDetails(ByVal frm As Form, ByVal ER As String, ByVal NESTUserID As String, ByVal NESTPassword As String, ByVal PRID As Long, ByVal EName As String)
        Dim UID() As String = New String() {NESTUserID}
        Dim PWD() As String = New String() {NESTPassword}
        ' SID is passed as Nothing, while SPD carries the payroll ID that later arrives in the
        ' callbacks as the owner ID.
        Dim SID() As String = Nothing
        Dim SPD() As Long = New Long() {PRID}
        Dim PF As New ProcessFileWrapper
        ' AddressOf binds whichever ProcessExceptions overload matches the delegate type the
        ' submitter's parameter declares.
        VELROLIXSubmitter.cNESTSubmit.fSubmitRequest(NESTSERVER, NESTUReqSetUpDets, ER, UID, PWD, PRODNM, PRODVER, Licensing.LicNo, Licensing.SerNo, My.Application.AppRef(), SERVSTAT = "1", StatServer, xmlPath, SID, NEST_GetSetupDetails, NESTAEFolder, AddressOf PF.ProcessNESTFileOwner, AddressOf PF.ProcessExceptions, SPD, EName, Nothing, UserSettingsFile)
    End Sub

    ''' <summary>
    ''' Holds the callbacks the submitter invokes when NEST replies arrive, together with the XML
    ''' parsing helpers they share; it keeps no state between calls.
    ''' </summary>
    Public Class ProcessFileWrapper
        ''' <summary>
        ''' Stores a successful reply according to its message type. OwnerID is the payroll ID
        ''' supplied to the submitter.
        ''' </summary>
        Public Sub ProcessNESTFileOwner(ByVal Typ As String, ByVal file As String, ByVal OwnerID As Long)
            Try
                Select Case Typ
                    Case NEST_UpdateContSchedule
                        Dim ContRef As String = ""
                        Dim EmpRef As String = ""
                        Dim Amt As Decimal = 0
                        ' A contribution schedule saved from an update-contributions reply always
                        ' starts as awaiting approval; the amount and dates are taken from the
                        ' reply.
                        Dim Stat As String = NEST_STAT_AA
                        Dim EPED As String = ""
                        Dim EPSD As String = ""
                        Dim DueDate As String = ""
                        Dim PaymentSource As String = ""
                        Dim Frequency As String = ""
                        ' The ByRef arguments are filled from the reply XML, and any element
                        ' missing from the reply leaves an empty string.
                        GetUpdateContVals(file, EmpRef, ContRef, Amt, EPED, EPSD, DueDate, PaymentSource, Frequency)
                        ' Each branch opens its own DataConnection on the payrolls file using the
                        ' NEST password; the Finally block closes it even if the save throws.
                        Dim DC As New DataConnection(PayrollsFile, NESTPayrollsPassword)
                        DC.OpenNestDBCon()
                        Try
                            ' SaveContSchedule takes the period end date before the start date,
                            ' and the same order is kept in ProcessNESTGetReqSchedFile.
                            DC.SaveContSchedule(OwnerID, EmpRef, ContRef, Amt, Stat, EPED, EPSD, DueDate, PaymentSource, Frequency)
                        Finally
                            DC.CloseNestDBCon()
                        End Try
                    ' VB Case blocks do not fall through, so a set-up-details reply matches this
                    ' empty Case and nothing is stored.
                    Case NEST_GetSetupDetails
                    Case NEST_ApprovePayment
                        Dim ContRef As String = ""
                        ' The approval status is set by owner ID alone; the schedule reference
                        ' read from the file is not passed to the database call.
                        GetApprPaytVals(file, ContRef)
                        Dim DC As New DataConnection(PayrollsFile, NESTPayrollsPassword)
                        DC.OpenNestDBCon()
                        Try
                            DC.NESTSetSchedstat(OwnerID, NEST_STAT_AP)
                        Finally
                            DC.CloseNestDBCon()
                        End Try
                    Case NEST_GetReqSched
                        ProcessNESTGetReqSchedFile(OwnerID, file)
                End Select
            Catch ex As Exception
                ' Any exception while parsing or saving is shown with its stack trace and then
                ' swallowed, so the submitter carries on with the next reply.
                MsgBox(ex.Message & vbCr & "-----------------" & vbCr & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Imports every schedule listed in a retrieve-schedules reply for payroll prID, skipping
        ''' schedules already stored. One database connection stays open for the whole loop and is
        ''' closed in Finally.
        ''' </summary>
        Private Sub ProcessNESTGetReqSchedFile(ByVal prID As Long, ByVal file As String)
            Dim Doc As New XmlDocument
            Doc.Load(file)
            Dim NSM As New XmlNamespaceManager(Doc.NameTable)
            ' Only namespaces declared on the root element are registered; a prefix used in the
            ' queries but declared only on a nested element stays unknown, and XPath selection
            ' throws for an unknown prefix.
            For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                    NSM.AddNamespace(a.LocalName, a.Value)
                End If
            Next
            Dim res As String
            ' The employer reference is read once from the header and stored with every schedule
            ' in the reply.
            Dim N As String = "rsp:RetrieveSchedulesResponse/rsp:Header/res:Employer/emp:NESTEmployerReferenceNumber"
            res = GetValue(Doc, N, NSM)
            Dim DC As New DataConnection(PayrollsFile, NESTPayrollsPassword)
            DC.OpenNestDBCon()
            Try
            ' An empty node list, for example when the reply has no schedules, skips the loop and
            ' saves nothing.
            Dim nl As XmlNodeList = Doc.SelectNodes("rsp:RetrieveSchedulesResponse/rsp:ScheduleDetails", NSM)

            For X As Integer = 0 To nl.Count - 1
                Dim ScheduleRefNumber, empSource, frequency, periodStartDate, periodEndDate, dueDate As String
                Dim No As XmlNode = nl.Item(X)
                N = "rsp:Schedule/sch:ScheduleRefNumber"
                ScheduleRefNumber = GetValue(No, N, NSM)

                No = nl.Item(X)
                N = "rsp:PaymentSource/pms:PaymentSourceName"
                empSource = GetValue(No, N, NSM)

                No = nl.Item(X)
                N = "rsp:Frequency/grp:PaymentFrequency"
                frequency = GetValue(No, N, NSM)

                No = nl.Item(X)
                N = "rsp:Schedule/sch:EarningsPeriodStartDate"
                periodStartDate = GetValue(No, N, NSM)

                No = nl.Item(X)
                N = "rsp:Schedule/sch:EarningsPeriodEndDate"
                periodEndDate = GetValue(No, N, NSM)

                No = nl.Item(X)
                N = "rsp:Schedule/sch:DueDate"
                dueDate = GetValue(No, N, NSM)

                ' The check on payroll ID and schedule reference prevents duplicate rows when the
                ' same schedules are retrieved again. For example, a reply with three schedules,
                ' one of which is already stored, saves two rows.
                If Not DC.ExistingContSchedule(prID, ScheduleRefNumber) Then
                    ' Imported schedules have no amount yet, so they are saved with 0 and the
                    ' awaiting-contribution-update status; the dates stay as the text from the
                    ' reply.
                    DC.SaveContSchedule(prID, res, ScheduleRefNumber, 0, NEST_STAT_ACU, periodEndDate, periodStartDate, dueDate, empSource, frequency)
                End If
            Next
            Finally
                DC.CloseNestDBCon()
            End Try
        End Sub

        ''' <summary>
        ''' Joins the values that IsDate accepts as dates, formatted dd/MM/yyyy and separated by " -
        ''' ", and skips the rest. No date values give an empty string, and a single date gives one
        ''' formatted date without a separator.
        ''' </summary>
        Private Function FormatDates(ByVal ParamArray Dts() As String)
            Dim Str As String = ""
            If Dts IsNot Nothing Then
                For X As Integer = 0 To UBound(Dts)
                    If IsDate(Dts(X)) Then
                        If Str <> "" Then
                            Str &= " - "
                        End If
                        Str &= Format(CDate(Dts(X)), "dd/MM/yyyy")
                    End If
                Next
            End If
            Return Str
        End Function

        ''' <summary>
        ''' Fills the schedule fields from an update-contributions reply. The employer and schedule
        ''' details come from the header and the total payable comes from the amounts section.
        ''' </summary>
        Private Sub GetUpdateContVals(ByVal File As String, ByRef EmpRef As String, ByRef ContRef As String, ByRef Amt As Decimal, ByRef EPED As String, ByRef EPSD As String, ByRef DueDate As String, ByRef PaymentSource As String, ByRef Frequency As String)
            Dim Doc As New XmlDocument
            Doc.Load(File)
            Dim NSM As New XmlNamespaceManager(Doc.NameTable)
            For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                    NSM.AddNamespace(a.LocalName, a.Value)
                End If
            Next
            EmpRef = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:Employer/emp:NESTEmployerReferenceNumber", NSM)
            ContRef = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:Schedule/sch:ScheduleRefNumber", NSM)
            ' The total payable text is converted by Converters.CDecS; a missing element gives it
            ' an empty string.
            Amt = Converters.CDecS(GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:AmountAndCounts/ucp:TotalAmountPayable", NSM))
            EPED = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:Schedule/sch:EarningsPeriodEndDate", NSM)
            EPSD = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:Schedule/sch:EarningsPeriodStartDate", NSM)
            DueDate = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:Schedule/sch:DueDate", NSM)
            PaymentSource = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:PaymentSource/pms:PaymentSourceName", NSM)
            Frequency = GetValue(Doc, "ucp:UpdateContributionsResponse/ucp:Header/ucp:Frequency/grp:PaymentFrequency", NSM)
        End Sub

        ''' <summary>
        ''' Reads the schedule reference from an approval reply using the same root-prefix namespace
        ''' registration as the other parsers.
        ''' </summary>
        Private Sub GetApprPaytVals(ByVal File As String, ByRef ContRef As String)
            Dim Doc As New XmlDocument
            Doc.Load(File)
            Dim NSM As New XmlNamespaceManager(Doc.NameTable)
            For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                    NSM.AddNamespace(a.LocalName, a.Value)
                End If
            Next
            ContRef = GetValue(Doc, "app:ApproverForPayments/app:Header/app:Schedule/sch:ScheduleRefNumber", NSM)

        End Sub

        ''' <summary>
        ''' The XmlNode overload evaluates N relative to the given node, such as one Record or
        ''' ScheduleDetails item; the XmlDocument overload below is chosen when a document is passed
        ''' and evaluates from the document root.
        ''' </summary>
        Private Function GetValue(ByRef D As XmlNode, ByRef N As String, ByVal NMS As XmlNamespaceManager) As String
            'This function gets a given node value and returns an empty string if it does not exist/doesn't have an inner text
            Dim M As XmlNode
            M = D.SelectSingleNode(N, NMS)
            GetValue = ""
            If Not M Is Nothing Then
                GetValue = M.InnerText
            End If
            M = Nothing
        End Function

        Private Function GetValue(ByRef D As XmlDocument, ByRef N As String, ByVal NMS As XmlNamespaceManager) As String
            'This function gets a given node value and returns an empty string if it does not exist/doesn't have an inner text
            Dim M As XmlNode
            M = D.SelectSingleNode(N, NMS)
            GetValue = ""
            If Not M Is Nothing Then
                GetValue = M.InnerText
            End If
            M = Nothing
        End Function

        ''' <summary>
        ''' Builds display rows from the error file and the receipt file of one submission and
        ''' returns them. A file that does not exist is skipped, so a submission with neither file
        ''' returns an empty list.
        ''' </summary>
        Public Function ProcessExceptions(ByVal Typ As String, ByVal subID As Long, ByVal RespFile As String, ByVal ErrFile As String, ByVal OwnerID As Long, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String) As List(Of ListViewItem)
            Dim lst As New List(Of ListViewItem)
            Try

                Select Case Typ
                    Case NEST_UpdateContSchedule
                        ' The error file is read before the receipt, so its rows come first in the
                        ' list.
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessUCRReceiptFile(lst, RespFile, subID, EmpName, EmpRef, Key)
                        End If
                    ' As in ProcessNESTFileOwner, a set-up-details reply matches this empty Case
                    ' and adds no rows.
                    Case NEST_GetSetupDetails
                    Case NEST_EnrolWrkr
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessEWReceiptFile(lst, RespFile, subID, EmpName, EmpRef, Key)
                        End If
                    Case NEST_ApprovePayment
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessAPRReceiptFile(lst, RespFile, EmpName, EmpRef, Key)
                        End If
                    ' In this overload the get-schedules case reads only the receipt file; the Sub
                    ' overload below also reads the error file.
                    Case NEST_GetReqSched
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessRSPReceiptFile(lst, RespFile, subID, EmpName, EmpRef, Key)
                        End If
                End Select
            Catch ex As Exception
                ' An exception is shown to the user, and whatever rows were collected before it
                ' are still returned.
                MsgBox(ex.Message & vbCr & "-----------------" & vbCr & ex.StackTrace)
            End Try
            Return lst
        End Function
        ''' <summary>
        ''' Adds rows to a list the caller supplies, so several submissions can be gathered into one
        ''' list; otherwise it works like the function overload, except that get-schedules replies
        ''' also have their error file read.
        ''' </summary>
        Public Sub ProcessExceptions(ByRef lst As List(Of ListViewItem), ByVal Typ As String, ByVal subID As Long, ByVal RespFile As String, ByVal ErrFile As String, ByVal OwnerID As Long, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String)
            Try

                Select Case Typ
                    Case NEST_UpdateContSchedule
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessUCRReceiptFile(lst, RespFile, subID, EmpName, EmpRef, Key)
                        End If
                    Case NEST_GetSetupDetails
                    Case NEST_EnrolWrkr
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessEWReceiptFile(lst, RespFile, subID, EmpName, EmpRef, Key)
                        End If
                    Case NEST_ApprovePayment
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessAPRReceiptFile(lst, RespFile, EmpName, EmpRef, Key)
                        End If
                    Case NEST_GetReqSched
                        If My.Computer.FileSystem.FileExists(ErrFile) Then
                            ProcessErrorFile(lst, ErrFile, EmpName, EmpRef, Key)
                        End If
                        If My.Computer.FileSystem.FileExists(RespFile) Then
                            ProcessRSPReceiptFile(lst, RespFile, subID, EmpName, EmpRef, Key)
                        End If
                End Select
            Catch ex As Exception
                MsgBox(ex.Message & vbCr & "-----------------" & vbCr & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Adds one row per Record in an error response, holding its error code and message. Any
        ''' exception is caught and ignored, so a malformed file adds only the rows read before the
        ''' failure.
        ''' </summary>
        Private Sub ProcessErrorFile(ByRef lst As List(Of ListViewItem), ByVal ErrFile As String, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String)
            Try
                Dim Doc As New XmlDocument
                Doc.Load(ErrFile)
                Dim NSM As New XmlNamespaceManager(Doc.NameTable)
                For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                    If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                        NSM.AddNamespace(a.LocalName, a.Value)
                    End If
                Next
                ' The ns0 and ns1 prefixes must be declared on the error response's root element
                ' for this query to match.
                Dim nl As XmlNodeList = Doc.SelectNodes("ns0:ErrorResponse/ns0:Messages/ns1:Record", NSM)
                For X As Integer = 0 To nl.Count - 1
                    Dim Code, Desc As String
                    Dim No As XmlNode = nl.Item(X)
                    Dim N As String = "ns1:Error/ns1:ErrorCode"
                    Code = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "ns1:Error/ns1:ErrorMessage"
                    Desc = GetValue(No, N, NSM)

                    Dim LI As New ListViewItem
                    LI.Text = EmpName
                    LI.Tag = Key
                    LI.SubItems.Add(EmpRef)
                    ' Two empty sub-items keep the message in the same column as the receipt rows,
                    ' whose third and fourth columns hold the record type and name.
                    LI.SubItems.Add("")
                    LI.SubItems.Add("")
                    ' A record without an error code or message produces ": " joined with whatever
                    ' parts were found.
                    LI.SubItems.Add(Code & ": " & Desc)
                    lst.Add(LI)
                Next
                Doc = Nothing
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Adds one row per message Record in an update-contributions receipt. Each Record's
        ''' identifier is matched against the stored submission records to fill the type and name
        ''' columns.
        ''' </summary>
        Private Sub ProcessUCRReceiptFile(ByRef lst As List(Of ListViewItem), ByVal RecFile As String, ByVal SubID As Long, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String)
            Try
                Dim Doc As New XmlDocument
                Doc.Load(RecFile)
                Dim NSM As New XmlNamespaceManager(Doc.NameTable)
                For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                    If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                        NSM.AddNamespace(a.LocalName, a.Value)
                    End If
                Next
                Dim nl As XmlNodeList = Doc.SelectNodes("ucp:UpdateContributionsResponse/ucp:Messages/msg:Record", NSM)

                ' The shared application connection is opened once for the whole loop and closed
                ' after it, or in the Catch block on failure.
                My.Application.DataCon.OpenNestDBCon()
                For X As Integer = 0 To nl.Count - 1
                    Dim UniqueRecID, Code, Desc As String
                    Dim No As XmlNode = nl.Item(X)
                    ' UniqueRecordIdentifier is read as an attribute of the Record element,
                    ' relative to that Record.
                    Dim N As String = "@UniqueRecordIdentifier"
                    UniqueRecID = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorCode"
                    Code = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorMessage"
                    Desc = GetValue(No, N, NSM)
                    Dim Typ, Nm As String
                    Typ = ""
                    Nm = ""
                    ' Typ and Nm start empty, so if GetNestRecord leaves them unset the row shows
                    ' blank type and name columns.
                    My.Application.DataCon.GetNestRecord(SubID, UniqueRecID, Typ, Nm)
                    Dim LI As New ListViewItem
                    LI.Text = EmpName
                    LI.Tag = Key
                    LI.SubItems.Add(EmpRef)
                    LI.SubItems.Add(Typ)
                    LI.SubItems.Add(Nm)
                    LI.SubItems.Add(Code & ": " & Desc)
                    lst.Add(LI)
                Next
                My.Application.DataCon.CloseNestDBCon()
                Doc = Nothing
            Catch ex As Exception
                ' After an exception no error is reported; the list keeps the rows added before
                ' the failure.
                My.Application.DataCon.CloseNestDBCon()
            End Try
        End Sub
        ''' <summary>
        ''' Works like ProcessUCRReceiptFile for enrol-workers receipts; only the root element in
        ''' the query differs.
        ''' </summary>
        Private Sub ProcessEWReceiptFile(ByRef lst As List(Of ListViewItem), ByVal RecFile As String, ByVal SubID As Long, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String)
            Try
                Dim Doc As New XmlDocument
                Doc.Load(RecFile)
                Dim NSM As New XmlNamespaceManager(Doc.NameTable)
                For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                    If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                        NSM.AddNamespace(a.LocalName, a.Value)
                    End If
                Next
                Dim nl As XmlNodeList = Doc.SelectNodes("ewp:EnrolWorkersResponse/ewp:Messages/msg:Record", NSM)

                My.Application.DataCon.OpenNestDBCon()
                For X As Integer = 0 To nl.Count - 1
                    Dim UniqueRecID, Code, Desc As String
                    Dim No As XmlNode = nl.Item(X)
                    Dim N As String = "@UniqueRecordIdentifier"
                    UniqueRecID = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorCode"
                    Code = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorMessage"
                    Desc = GetValue(No, N, NSM)
                    Dim Typ, Nm As String
                    Typ = ""
                    Nm = ""
                    My.Application.DataCon.GetNestRecord(SubID, UniqueRecID, Typ, Nm)
                    Dim LI As New ListViewItem
                    LI.Text = EmpName
                    LI.Tag = Key
                    LI.SubItems.Add(EmpRef)
                    LI.SubItems.Add(Typ)
                    LI.SubItems.Add(Nm)
                    LI.SubItems.Add(Code & ": " & Desc)
                    lst.Add(LI)
                Next
                Doc = Nothing
                My.Application.DataCon.CloseNestDBCon()
            Catch ex As Exception
                My.Application.DataCon.CloseNestDBCon()
            End Try
        End Sub
        ''' <summary>
        ''' Adds rows for the messages in an approve-payment receipt. No record lookup is made, so
        ''' the type and name columns stay empty and no database connection is needed; exceptions
        ''' are ignored.
        ''' </summary>
        Private Sub ProcessAPRReceiptFile(ByRef lst As List(Of ListViewItem), ByVal RecFile As String, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String)
            Try
                Dim Doc As New XmlDocument
                Doc.Load(RecFile)
                Dim NSM As New XmlNamespaceManager(Doc.NameTable)
                For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                    If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                        NSM.AddNamespace(a.LocalName, a.Value)
                    End If
                Next
                Dim nl As XmlNodeList = Doc.SelectNodes("app:ApproveForPaymentResponse/app:Messages/msg:Record", NSM)
                For X As Integer = 0 To nl.Count - 1
                    Dim Code, Desc As String
                    Dim No As XmlNode = nl.Item(X)
                    Dim N As String = "msg:Error/msg:ErrorCode"
                    Code = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorMessage"
                    Desc = GetValue(No, N, NSM)
                    Dim LI As New ListViewItem
                    LI.Text = EmpName
                    LI.Tag = Key
                    LI.SubItems.Add(EmpRef)
                    LI.SubItems.Add("")
                    LI.SubItems.Add("")
                    LI.SubItems.Add(Code & ": " & Desc)
                    lst.Add(LI)
                Next
                Doc = Nothing
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Works like ProcessUCRReceiptFile for retrieve-schedules receipts. Each message Record is
        ''' looked up by submission ID and identifier on the shared connection, which is closed
        ''' after the loop or in the Catch block.
        ''' </summary>
        Private Sub ProcessRSPReceiptFile(ByRef lst As List(Of ListViewItem), ByVal RecFile As String, ByVal SubID As Long, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String)
            Try
                Dim Doc As New XmlDocument
                Doc.Load(RecFile)
                Dim NSM As New XmlNamespaceManager(Doc.NameTable)
                For Each a As XmlAttribute In Doc.DocumentElement.Attributes
                    If a.Prefix = "xmlns" AndAlso Not NSM.HasNamespace(a.LocalName) Then
                        NSM.AddNamespace(a.LocalName, a.Value)
                    End If
                Next
                Dim nl As XmlNodeList = Doc.SelectNodes("rsp:RetrieveSchedulesResponse/rsp:Messages/msg:Record", NSM)

                My.Application.DataCon.OpenNestDBCon()
                For X As Integer = 0 To nl.Count - 1
                    Dim UniqueRecID, Code, Desc As String
                    Dim No As XmlNode = nl.Item(X)
                    Dim N As String = "@UniqueRecordIdentifier"
                    UniqueRecID = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorCode"
                    Code = GetValue(No, N, NSM)
                    No = nl.Item(X)
                    N = "msg:Error/msg:ErrorMessage"
                    Desc = GetValue(No, N, NSM)
                    Dim Typ, Nm As String
                    Typ = ""
                    Nm = ""
                    My.Application.DataCon.GetNestRecord(SubID, UniqueRecID, Typ, Nm)
                    Dim LI As New ListViewItem
                    LI.Text = EmpName
                    LI.Tag = Key
                    LI.SubItems.Add(EmpRef)
                    LI.SubItems.Add(Typ)
                    LI.SubItems.Add(Nm)
                    LI.SubItems.Add(Code & ": " & Desc)
                    lst.Add(LI)
                Next
                Doc = Nothing
                My.Application.DataCon.CloseNestDBCon()
            Catch ex As Exception
                My.Application.DataCon.CloseNestDBCon()
            End Try
        End Sub
    End Class
End Module
