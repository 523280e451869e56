Imports System.Net

''' <summary>
''' Sends NEST files (contribution updates, payment approvals, set-up requests) to the NEST
''' service, keeps each reply beside the file it answers (name_resp.xml, or name_err.xml when the
''' service refuses it) and hands the replies to the program's callbacks.
''' </summary>
Public Class cNESTSubmit
    ''' <summary>
    ''' Called with the reply file of each accepted post and the ID of the schedule or payroll that
    ''' the post belongs to.
    ''' </summary>
    Public Delegate Sub ProcessFileOwner(ByVal Typ As String, ByVal file As String, ByVal OwnerID As Long)
    ''' <summary>
    ''' Returns the rows for the errors found in a reply. It is called after every post, accepted or
    ''' not, and its result goes straight into AddRange, so it must return a list, possibly empty,
    ''' and never Nothing.
    ''' </summary>
    Public Delegate Function ProcessExceptions(ByVal Typ As String, ByVal subID As Long, ByVal RespFile As String, ByVal ErrFile As String,
                                               ByVal OwnerID As Long, ByVal EmpName As String, ByVal EmpRef As String, ByVal Key As String) As List(Of ListViewItem)

    ''' <summary>
    ''' Posts one file; True when the service accepted it. The reply goes to RespFile, or to
    ''' ErrFile when the service answers with an error.
    ''' </summary>
    Private Shared Function Post(ByVal URL As String, ByVal FileName As String, ByVal RespFile As String, ByVal ErrFile As String) As Boolean
        ' Only WebException is caught; a missing FileName, or a failure writing RespFile or
        ' ErrFile, still throws to the caller.
        Try
            Using WC As New WebClient
                WC.Headers(HttpRequestHeader.ContentType) = "text/xml"
                ' The reply is written to RespFile only after it has been fully received.
                File.WriteAllText(RespFile, WC.UploadString(URL, "POST", File.ReadAllText(FileName)))
            End Using
            Return True
        Catch ex As WebException
            Dim Msg As String = ex.Message
            ' An HTTP error status carries the service's reply, which is saved. A failure with no
            ' response, such as an unreachable host, saves the exception message instead, so
            ' ErrFile need not hold XML.
            If ex.Response IsNot Nothing Then
                Using SR As New StreamReader(ex.Response.GetResponseStream)
                    Msg = SR.ReadToEnd
                End Using
            End If
            File.WriteAllText(ErrFile, Msg)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Joins server and service with one slash: "srv/api" and "submit" give "srv/api/submit". A
    ''' server ending in "/" or a service starting with "/" is joined as is, an empty service gives
    ''' the server alone, and a service holding "://" is taken as a full URL that replaces the
    ''' server.
    ''' </summary>
    Private Shared Function URL(ByVal Server As String, ByVal Service As String) As String
        If Service.Contains("://") Then Return Service
        If Server.EndsWith("/") Or Service.StartsWith("/") Or Service = "" Then Return Server & Service
        Return Server & "/" & Service
    End Function

    ''' <summary>
    ''' Sends each generated file GenFNs(i), owned by schedule SchIDs(i). The statuses come back
    ''' in SubSTs and the reply files in RespFNs; rows for the errors the replies hold are added to
    ''' ErList and, with ShowExceptions, shown.
    ''' </summary>
    Public Shared Sub SubmitFile(ByVal Server As String, ByVal Service As String, ByVal FNs() As String, ByVal ValFlds() As String,
                                 ByVal ValFldSIDs() As String, ByVal PRODNM As String, ByVal PRODVER As String, ByVal GenFNs() As String,
                                 ByVal IsVista As Boolean, ByVal FromCDG As Boolean, ByVal BaseSize As Integer, ByVal NIX() As Long,
                                 ByVal LicNo As String, ByVal SerNo As String, ByVal AppRef As String, ByVal Test As Boolean,
                                 ByVal StatServer As String, ByVal xmlPath As String, ByVal EmpNames() As String, ByVal TYRNames() As String,
                                 ByVal Typ As String, ByVal ProcessFile As ProcessFileOwner, ByVal MustReadValStatus() As Boolean,
                                 ByVal ProcessReplies As Boolean, ByVal Amounts() As Long, ByVal ProcessExc As ProcessExceptions,
                                 ByVal SchIDs() As Long, ByRef SubSTs() As String, ByRef ValFldSts() As String, ByRef SubSIDs() As String,
                                 ByRef ErList As List(Of ListViewItem), ByVal UserSettingsFile As String,
                                 ByRef RespFNs() As String, ByRef ErrFNs() As String, ByRef S3() As String, ByRef S4() As String,
                                 ByRef S5() As String, ByRef S6() As String, ByRef S7() As String, ByRef S8() As String, ByRef S9() As String)
        ' With no files, nothing is sent and the ByRef arrays are left as they were.
        If GenFNs Is Nothing Then Exit Sub
        ' ErList is ByRef, so a list created here reaches the caller.
        If ErList Is Nothing Then ErList = New List(Of ListViewItem)
        ' SubSTs starts afresh, and RespFNs and ErrFNs are resized to one entry per file; the loop
        ' then sets every entry.
        ReDim SubSTs(UBound(GenFNs))
        ReDim Preserve RespFNs(UBound(GenFNs))
        ReDim Preserve ErrFNs(UBound(GenFNs))
        For I As Integer = 0 To UBound(GenFNs)
            ' Reply names come from the file's path without its extension; for example,
            ' C:\N\CU_3.xml gives C:\N\CU_3_resp.xml and C:\N\CU_3_err.xml.
            Dim Base As String = Path.Combine(Path.GetDirectoryName(GenFNs(I)), Path.GetFileNameWithoutExtension(GenFNs(I)))
            ' SchIDs and EmpNames may be Nothing or shorter than GenFNs; a missing entry gives
            ' owner 0 and an empty name.
            Dim Owner As Long = If(SchIDs IsNot Nothing AndAlso I <= UBound(SchIDs), SchIDs(I), 0)
            Dim EmpName As String = If(EmpNames IsNot Nothing AndAlso I <= UBound(EmpNames), EmpNames(I), "")
            RespFNs(I) = Base & "_resp.xml"
            ErrFNs(I) = Base & "_err.xml"
            If Post(URL(Server, Service), GenFNs(I), RespFNs(I), ErrFNs(I)) Then
                SubSTs(I) = "SUBMITTED"
                ' ProcessFile is only called, and so only needs to be set, when ProcessReplies is
                ' True.
                If ProcessReplies Then ProcessFile(Typ, RespFNs(I), Owner)
            Else
                SubSTs(I) = "ERROR"
            End If
            ' ProcessExc sees both reply paths whatever the result. The owner ID fills the subID,
            ' OwnerID and Key arguments, and the employer reference is left empty.
            ErList.AddRange(ProcessExc(Typ, Owner, RespFNs(I), ErrFNs(I), Owner, EmpName, "", CStr(Owner)))
        Next
    End Sub

    ''' <summary>
    ''' Asks the service for the employer's set-up details, once for each user ID UID(i) (payroll
    ''' SPD(i)); the request and its reply are kept in Folder.
    ''' </summary>
    Public Shared Sub fSubmitRequest(ByVal Server As String, ByVal Service As String, ByVal ER As String, ByVal UID() As String,
                                     ByVal PWD() As String, ByVal PRODNM As String, ByVal PRODVER As String, ByVal LicNo As String,
                                     ByVal SerNo As String, ByVal AppRef As String, ByVal Test As Boolean, ByVal StatServer As String,
                                     ByVal xmlPath As String, ByVal SID() As String, ByVal Typ As String, ByVal Folder As String,
                                     ByVal ProcessFile As ProcessFileOwner, ByVal ProcessExc As ProcessExceptions, ByVal SPD() As Long,
                                     ByVal EName As String, ByVal ErList As List(Of ListViewItem), ByVal UserSettingsFile As String)
        ' ErList is ByVal here: a list created here is used only for the display below, while a
        ' list passed in receives the rows.
        If ErList Is Nothing Then ErList = New List(Of ListViewItem)
        If Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
        ' One request is sent per user ID; UID must not be Nothing, and PWD and SPD must be at
        ' least as long as UID.
        For I As Integer = 0 To UBound(UID)
            Dim Doc As New XmlDocument
            ' The root element is named after Typ, so Typ must be a valid XML name or
            ' CreateElement throws.
            Dim R As XmlElement = Doc.CreateElement(Typ)
            Doc.AppendChild(R)
            For Each N In {("NESTEmployerReferenceNumber", ER), ("UserID", UID(I)), ("Password", PWD(I)), ("Product", PRODNM), ("Version", PRODVER), ("Test", If(Test, "1", "0"))}
                ' AppendChild returns the new element, whose text is set on the same line;
                ' InnerText escapes special characters.
                R.AppendChild(Doc.CreateElement(N.Item1)).InnerText = N.Item2
            Next
            ' The file name joins Typ, the employer reference and the time as yyyyMMddHHmmss, so
            ' ER must hold no character that a file name can't take.
            Dim Base As String = Path.Combine(Folder, Typ & "_" & ER & "_" & Now.ToString("yyyyMMddHHmmss"))
            Doc.Save(Base & ".xml")
            ' ProcessFile runs only for accepted requests, with the payroll ID SPD(I) as owner.
            If Post(URL(Server, Service), Base & ".xml", Base & "_resp.xml", Base & "_err.xml") Then ProcessFile(Typ, Base & "_resp.xml", SPD(I))
            ErList.AddRange(ProcessExc(Typ, SPD(I), Base & "_resp.xml", Base & "_err.xml", SPD(I), EName, ER, CStr(SPD(I))))
        Next
        ' The window also shows rows already in a list that was passed in, and it appears only
        ' when there is at least one row.
        If ErList.Count > 0 Then ShowErrors(ErList)
    End Sub

    Private Shared Sub ShowErrors(ByVal ErList As List(Of ListViewItem))
        Using F As New Form With {.Text = "NEST Exceptions", .Width = 800, .Height = 400}
            Dim LV As New ListView With {.View = View.Details, .Dock = DockStyle.Fill, .FullRowSelect = True}
            ' Rows are shown as ProcessExc built them, with their sub-items filling these five
            ' columns in order.
            For Each C As String In {"Employee", "Employer Ref", "Record", "Name", "Error"}
                LV.Columns.Add(C, 150)
            Next
            ' A ListViewItem can belong to only one ListView at a time, so rows still held by
            ' another list view make AddRange throw.
            LV.Items.AddRange(ErList.ToArray)
            F.Controls.Add(LV)
            ' Shown modally; Using disposes the window and its list view when it closes.
            F.ShowDialog()
        End Using
    End Sub
End Class
