''' <summary>What the NEST files are built from.</summary>
Public Class cNESTBase
    ''' <summary>One contribution schedule to approve: employer, schedule, amount due and who it is for.</summary>
    Public Class AprRows
        Public EmployerRef, ScheduleRef, Amount, PaymentRef, ScheduleID, Name As String

        Public Sub New(ByVal EmployerRef As String, ByVal ScheduleRef As String, ByVal Amount As String, ByVal PaymentRef As String,
                       ByVal ScheduleID As String, ByVal Name As String)
            Me.EmployerRef = EmployerRef : Me.ScheduleRef = ScheduleRef : Me.Amount = Amount
            Me.PaymentRef = PaymentRef : Me.ScheduleID = ScheduleID : Me.Name = Name
        End Sub
    End Class
End Class

''' <summary>
''' Builds the NEST files for the schedules to approve: one file a schedule in NESTAEFolder, named
''' for its type, employer and schedule, which cNESTSubmit then sends.
''' </summary>
Public Class cNESTUpdContImport
    Inherits cNESTBase

    Public CDGOpen As OpenFileDialog
    Public DataCon As AlveNia.DataConnection
    Public AppDataPath, APP_REF, SubTyp, NESTAEFolder, PRODNM, PRODVER As String
    Public IsVista As Boolean
    Public MoveNESTAE As MoveDelegate
    Public MoveReceipt As MoveReceiptDelegate
    Public SubmitStatistics As SubmitStatisticsDelegate
    Private PB As ProgressBar
    Private Lbl As Label

    Public Sub SetProgress(ByVal P As ProgressBar, ByVal L As Label)
        PB = P : Lbl = L
    End Sub

    ''' <summary>
    ''' Writes one Typ file a row and returns their paths; FNs gets the file names, NIX the row
    ''' numbers, EmpNames, Amounts (in pence), SchIDs and SubSIDs the rows' names, amounts and
    ''' schedule IDs, ValFlds and ValFldSIDs the schedule references.
    ''' </summary>
    Public Function GenerateFile(ByVal DC As AlveNia.DataConnection, ByVal Rows() As AprRows, ByRef FNs() As String, ByRef NIX() As Long,
                                 ByRef EmpNames() As String, ByRef ValFlds() As String, ByRef ValFldSIDs() As String, ByRef Amounts() As Long,
                                 ByVal Typ As String, ByRef SchIDs() As Long, ByRef SubSIDs() As String, ByVal ReqSenderID As Boolean,
                                 ByVal SenderID As String, ByVal ReqSPW As Boolean, ByVal SPW As String) As String()
        Dim N As Integer = Rows.Length
        Dim Gen(N - 1) As String
        ReDim FNs(N - 1), NIX(N - 1), EmpNames(N - 1), ValFlds(N - 1), ValFldSIDs(N - 1), Amounts(N - 1), SchIDs(N - 1), SubSIDs(N - 1)
        Dim Folder As String = If(NESTAEFolder <> "", NESTAEFolder, Path.Combine(AppDataPath, "NEST"))
        Directory.CreateDirectory(Folder)
        If PB IsNot Nothing Then PB.Maximum = Math.Max(1, N) : PB.Value = 0
        For I As Integer = 0 To N - 1
            Dim R As AprRows = Rows(I)
            Dim X As New XElement("ApprovePayment",
                New XElement("NESTEmployerReferenceNumber", R.EmployerRef),
                New XElement("ScheduleRefNumber", R.ScheduleRef),
                New XElement("Amount", RTIDoc.Amt(R.Amount)),
                New XElement("PaymentReference", R.PaymentRef),
                New XElement("Product", PRODNM), New XElement("Version", PRODVER))
            If ReqSenderID Then X.Add(New XElement("UserID", SenderID))
            If ReqSPW Then X.Add(New XElement("Password", SPW))
            FNs(I) = Typ & "_" & R.EmployerRef & "_" & R.ScheduleRef & "_" & Now.ToString("yyyyMMddHHmmss") & ".xml"
            Gen(I) = Path.Combine(Folder, FNs(I))
            X.Save(Gen(I))
            NIX(I) = I
            EmpNames(I) = R.Name
            ValFlds(I) = R.ScheduleRef
            ValFldSIDs(I) = R.ScheduleID
            Amounts(I) = CLng(Math.Round(Val(R.Amount) * 100))
            SchIDs(I) = CLng(Val(R.ScheduleID))
            SubSIDs(I) = R.ScheduleID
            If PB IsNot Nothing Then PB.Value = I + 1
            If Lbl IsNot Nothing Then Lbl.Text = "Generating: " & R.Name : Lbl.Refresh()
        Next
        If MoveNESTAE IsNot Nothing Then MoveNESTAE()
        Return Gen
    End Function
End Class
