' Payroll records are read from and written to the database over OleDb: the Populate routines fill
' a ComboBox or ListBox with payroll names and their IDs, GetNumberOfPayrolls counts payrolls, and
' the GetPayroll overloads and SavePayroll move one record between the Payrolls table and a
' Payroll object. Each routine gets a connection, reads through an OleDbDataReader, and closes the
' reader and any connection it opened itself. Errors are shown with MsgBox and not rethrown, so
' callers get a partly filled control, zero or Nothing. Loading converts stored flags into the
' forms the Payroll object holds, and saving writes those forms back through SQLBuilder.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports SolveTo
Imports SolveTo.clsErrorLog
Imports VB = Microsoft.VisualBasic

Partial Public Class DataConnection
    ' Data Connection
    ' Populate routines, Get and Save routines


    ' POPULATE HELPERS

    Public Sub PopulatePRCB(ByRef cb As ComboBox, Optional ByRef AutoSel As Boolean = True)
        ' lngCount is both the insert position and the index given to SetItemData, so the n-th row
        ' read sits at position n with its ID stored at that same index; because the items are
        ' cleared first, it starts at 0 and rows append in reader order.
        Dim lngCount As Integer
        Dim PRCon As OleDbConnection = Nothing
        Dim PRList As OleDbDataReader = Nothing
        Dim lItem As ListViewItem
        Try
            ' The connection comes from the shared Connection member and is closed here after use,
            ' on both the normal and the error path.
            PRCon = Connection

            ' Clearing runs before the null check, so when no connection is returned the combo
            ' ends up empty rather than keeping earlier entries.
            cb.Items.Clear()
            If PRCon IsNot Nothing Then
                PRList = PayrollsList(PRCon)
                With PRList
                    ' A reader that is already closed yields no rows, which leaves the combo
                    ' empty.
                    If Not .IsClosed Then

                        Do While .Read
                            lItem = New ListViewItem()
                            Dim a As String
                            ' The ID text is read only to build the label passed on the next line.
                            a = GetTextTest(PRList, "payrollID")
                            With cb.Items
                                ' The payrollName column is read with "Payroll " plus the ID as
                                ' the third argument; for ID 7 that argument is "Payroll 7".
                                .Insert(lngCount, GetTextTest(PRList, "payrollName", "Payroll " & a))
                            End With
                            ' The ID is stored as item data at the same index as the label, so
                            ' callers recover a payroll's ID from the selected index, not from the
                            ' displayed text.
                            SetItemData(cb, lngCount, CIntS(GetTextTest(PRList, "payrollID")))

                            lngCount += 1
                        Loop

                        .Close()
                    End If
                End With
                ' On the normal path the reader was already closed inside the loop block, so this
                ' guard only acts if that close was skipped.
                If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
                If PRCon IsNot Nothing Then PRCon.Close()
            End If

        Catch ex As Exception
            ' The error path releases the same resources and then reports the message; the
            ' exception goes no further, and the combo keeps whatever rows were added before the
            ' failure.
            If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
            If PRCon IsNot Nothing Then PRCon.Close()

            MsgBox(ex.Message)
        End Try

        ' Auto-selection happens only when the list holds exactly one payroll: one row gives
        ' SelectedIndex 0, while zero or two rows leave nothing selected.
        If (AutoSel) Then
            If cb.Items.Count = 1 Then
                cb.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' This is the ListBox form of PopulatePRCB, with the same clear, read, label, item-data and
    ''' single-item selection steps.
    ''' </summary>
    Public Sub PopulatePRLst(ByRef Lst As ListBox, Optional ByRef AutoSel As Boolean = True)
        Dim lngCount As Integer
        Dim PRCon As OleDbConnection = Nothing
        Dim PRList As OleDbDataReader = Nothing
        Dim lItem As ListViewItem
        Try
            PRCon = Connection

            ' The list is emptied first, so a missing connection or an error leaves no old
            ' payrolls in it.
            Lst.Items.Clear()
            If PRCon IsNot Nothing Then
                PRList = PayrollsList(PRCon)
                With PRList
                    If Not .IsClosed Then

                        Do While .Read
                            lItem = New ListViewItem()
                            Dim a As String
                            a = GetTextTest(PRList, "payrollID")
                            With Lst.Items
                                .Insert(lngCount, GetTextTest(PRList, "payrollName", "Payroll " & a))
                            End With
                            ' The item-data index matches the insert position, so
                            ' Lst.SelectedIndex maps straight to a payroll ID.
                            SetItemData(Lst, lngCount, CIntS(GetTextTest(PRList, "payrollID")))

                            lngCount += 1
                        Loop

                        .Close()
                    End If
                End With
                If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
                If PRCon IsNot Nothing Then PRCon.Close()
            End If

        Catch ex As Exception
            If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
            If PRCon IsNot Nothing Then PRCon.Close()

            MsgBox(ex.Message)
        End Try

        ' With one matching payroll it is preselected; any other count leaves the selection
        ' unchanged.
        If (AutoSel) Then
            If Lst.Items.Count = 1 Then
                Lst.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' The filter arguments go unchanged to the four-argument PayrollsList, so which rows appear
    ''' depends on that query; the filling and selection steps are the same as in the unfiltered
    ''' overload.
    ''' </summary>
    Public Sub PopulatePRLst(ByRef Lst As ListBox, Pname As String, PRef As String, ExcCeased As Boolean, Optional ByRef AutoSel As Boolean = True)
        Dim lngCount As Integer
        Dim PRCon As OleDbConnection = Nothing
        Dim PRList As OleDbDataReader = Nothing
        Dim lItem As ListViewItem
        Try
            PRCon = Connection

            Lst.Items.Clear()
            If PRCon IsNot Nothing Then
                ' This is the only difference from the unfiltered ListBox overload.
                PRList = PayrollsList(PRCon, Pname, PRef, ExcCeased)
                With PRList
                    If Not .IsClosed Then

                        Do While .Read
                            lItem = New ListViewItem()
                            Dim a As String
                            a = GetTextTest(PRList, "payrollID")
                            With Lst.Items
                                .Insert(lngCount, GetTextTest(PRList, "payrollName", "Payroll " & a))
                            End With
                            SetItemData(Lst, lngCount, CIntS(GetTextTest(PRList, "payrollID")))

                            lngCount += 1
                        Loop

                        .Close()
                    End If
                End With
                If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
                If PRCon IsNot Nothing Then PRCon.Close()
            End If

        Catch ex As Exception
            If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
            If PRCon IsNot Nothing Then PRCon.Close()

            ' The exception is not rethrown, so a failed filtered query leaves the list empty or
            ' partly filled.
            MsgBox(ex.Message)
        End Try

        If (AutoSel) Then
            If Lst.Items.Count = 1 Then
                Lst.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' This ComboBox overload takes the same filters as the ListBox one, although its parameter is
    ''' named Lst.
    ''' </summary>
    Public Sub PopulatePRLst(ByRef Lst As ComboBox, Pname As String, PRef As String, ExcCeased As Boolean, Optional ByRef AutoSel As Boolean = True)
        Dim lngCount As Integer
        Dim PRCon As OleDbConnection = Nothing
        Dim PRList As OleDbDataReader = Nothing
        Dim lItem As ListViewItem
        Try
            PRCon = Connection

            Lst.Items.Clear()
            If PRCon IsNot Nothing Then
                ' The rows come from the filtered PayrollsList call, so a filter that matches
                ' nothing leaves the combo empty and unselected.
                PRList = PayrollsList(PRCon, Pname, PRef, ExcCeased)
                With PRList
                    If Not .IsClosed Then

                        Do While .Read
                            lItem = New ListViewItem()
                            Dim a As String
                            a = GetTextTest(PRList, "payrollID")
                            With Lst.Items
                                .Insert(lngCount, GetTextTest(PRList, "payrollName", "Payroll " & a))
                            End With
                            ' The ID is stored at the same index as the label, as in the other
                            ' overloads.
                            SetItemData(Lst, lngCount, CIntS(GetTextTest(PRList, "payrollID")))

                            lngCount += 1
                        Loop

                        .Close()
                    End If
                End With
                If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
                If PRCon IsNot Nothing Then PRCon.Close()
            End If

        Catch ex As Exception
            If (PRList IsNot Nothing) AndAlso Not (PRList.IsClosed) Then PRList.Close()
            If PRCon IsNot Nothing Then PRCon.Close()

            MsgBox(ex.Message)
        End Try

        If (AutoSel) Then
            If Lst.Items.Count = 1 Then
                ' With exactly one filtered result, that payroll is selected automatically.
                Lst.SelectedIndex = 0
            End If
        End If

    End Sub


    ' Get Total Number of Payrolls

    Public Function GetNumberOfPayrolls() As Long
        ' The count starts at 0, which is the value returned if NoPayrolls throws.
        Dim PRCount As Long = 0
        Dim PRCon As OleDbConnection = Nothing
        Try
            PRCon = Connection

            ' The count is computed by NoPayrolls on this connection, which is then closed.
            PRCount = NoPayrolls(PRCon)
            PRCon.Close()

        Catch ex As Exception
            If PRCon IsNot Nothing Then PRCon.Close()

            ' After the message is shown, the function still returns PRCount, which is 0 unless
            ' the failure came after the count was assigned.
            MsgBox(ex.Message)
        End Try

        Return PRCount

    End Function


    ' PAYROLL

    Public Function GetPayroll(ByVal DC As P32ConObj, ByVal pID As Long) As Payroll
        ' A fresh Payroll is created up front; it is either filled from the record or reset with
        ' InitNew before it is returned.
        Dim PR As New Payroll
        Dim bFound As Boolean = False
        Dim rsPR As OleDbDataReader = Nothing

        Try
            ' Both the wrapper and its Con must be present; otherwise the record is not read and
            ' InitNew(False) is used.
            If (DC IsNot Nothing) AndAlso (DC.Con IsNot Nothing) Then

                ' An ID of 0 or below skips the query entirely, so bFound stays False and the
                ' object is reset with InitNew(TestMode); callers can use ID 0 to get a blank
                ' payroll.
                If pID > 0 Then
                    rsPR = PayrollRec(DC.Con, pID)
                    ' Only the first row is read; when no row matches the ID, control falls
                    ' through to the InitNew reset.
                    If rsPR.Read Then
                        PR.ID = pID

                        PR.payrollName = GetTextTest(rsPR, "payrollName")

                        PR.HMRCOfficeName = GetTextTest(rsPR, "HMRCOfficeName")
                        PR.HMRCOfficeNo = GetTextTest(rsPR, "HMRCOfficeNo")
                        PR.HMRCOfficeRef = GetTextTest(rsPR, "HMRCOfficeRef")
                        PR.TaxRef = GetTextTest(rsPR, "TaxRef")
                        PR.SelfAssUnTaxRef = GetTextTest(rsPR, "SelfAssUnTaxRef")
                        PR.CorpTaxRef = GetTextTest(rsPR, "CorpTaxRef")

                        PR.senderType = GetTextTest(rsPR, "senderType")
                        ' The EncSenderPassword and EncSenderID columns load into the
                        ' SenderPassword and SenderID properties, and SavePayroll writes them back
                        ' to the same columns.
                        PR.SenderPassword = GetTextTest(rsPR, "EncSenderPassword")
                        PR.SenderID = GetTextTest(rsPR, "EncSenderID")

                        PR.ContactTtl = GetTextTest(rsPR, "ContactTtl")
                        PR.ContactFore1 = GetTextTest(rsPR, "ContactFore1")
                        PR.ContactFore2 = GetTextTest(rsPR, "ContactFore2")
                        PR.ContactSur = GetTextTest(rsPR, "ContactSur")
                        PR.contactTelNo = GetTextTest(rsPR, "contactTelNo")

                        PR.empName = GetTextTest(rsPR, "empName")
                        PR.empAddress1 = GetTextTest(rsPR, "empAddress1")
                        PR.empAddress2 = GetTextTest(rsPR, "empAddress2")
                        PR.empAddress3 = GetTextTest(rsPR, "empAddress3")
                        PR.empAddress4 = GetTextTest(rsPR, "empAddress4")
                        PR.empPostcode = GetTextTest(rsPR, "empPostcode")

                        PR.defDate = GetDateString(rsPR, "defDate")

                        ' DoNotSubmit becomes True only when the column text is exactly
                        ' "DoNotSubmit"; any other text, including an empty value, gives False.
                        PR.DoNotSubmit = GetTextTest(rsPR, "DoNotSubmit") = "DoNotSubmit"

                        PR.CurrTaxYrEndDate = GetDateString(rsPR, "CurrTaxYrEndDate")
                        ' Ceased is held as the string "yes" or "no", so a value that SToB reads
                        ' as true becomes "yes" and every other value becomes "no".
                        If SToB(GetTextTest(rsPR, "Ceased")) Then
                            PR.Ceased = "yes"
                        Else
                            PR.Ceased = "no"
                        End If
                        PR.DateCeased = GetDateString(rsPR, "DateCeased")
                        PR.EAApplicable = GetTextTest(rsPR, "EAApplicable")
                        PR.EAClaimed = GetTextTest(rsPR, "EAClaimed")

                        PR.ALConCompLevyAll = GetTextTest(rsPR, "ALConCompLevyAll")
                        PR.ALNotReq = GetTextTest(rsPR, "ALNotReq")

                        ' An empty EAApplicable stays empty, so "not set" stays distinct from "N";
                        ' any other text is reduced to "Y" or "N" by SToB.
                        If PR.EAApplicable <> "" Then
                            If SToB(PR.EAApplicable) Then
                                PR.EAApplicable = "Y"
                            Else
                                PR.EAApplicable = "N"
                            End If
                        End If
                        ' EAClaimed follows the same rule: empty stays empty, anything else
                        ' becomes "Y" or "N".
                        If PR.EAClaimed <> "" Then
                            If SToB(PR.EAClaimed) Then
                                PR.EAClaimed = "Y"
                            Else
                                PR.EAClaimed = "N"
                            End If
                        End If

                        PR.SmallEmpStatRecRate = GetTextTest(rsPR, "SmallEmpStatRecRate")

                        ' SetOrigs runs only after every field has been loaded, so it sees the
                        ' complete record.
                        PR.SetOrigs()
                        bFound = True
                    End If
                End If

                If (rsPR IsNot Nothing) AndAlso Not (rsPR.IsClosed) Then
                    rsPR.Close()
                End If

                ' A missing record and a non-positive ID both end here and give an
                ' InitNew(TestMode) object instead of Nothing.
                If Not bFound Then
                    PR.InitNew(TestMode)
                End If

                Return PR
            Else ' no connection
                ' Without a connection the object is reset with InitNew(False), whatever TestMode
                ' holds.
                PR.InitNew(False)
                Return PR
            End If

        Catch ex As Exception
            If (rsPR IsNot Nothing) AndAlso Not (rsPR.IsClosed) Then
                rsPR.Close()
            End If

            MsgBox(ex.Message)
            ' Only an exception gives Nothing; callers must check for it before using the result.
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' This overload does the same mapping as the P32ConObj version, but it can take its own
    ''' connection when none is supplied.
    ''' </summary>
    Public Function GetPayroll(ByVal pID As Long, Optional ByVal conObj As ConnectionObj = Nothing) As Payroll
        Dim PR As New Payroll
        Dim bFound As Boolean = False
        Dim PRCon As OleDbConnection = Nothing
        Dim rsPR As OleDbDataReader = Nothing
        ' bCloseConn records whether this call opened the connection, so a connection supplied by
        ' the caller is never closed here and the caller can keep using it.
        Dim bCloseConn As Boolean = False

        Try
            ' With no conObj the shared Connection is used and closed before returning; otherwise
            ' conObj.Con is borrowed and left open.
            If conObj Is Nothing Then
                PRCon = Connection
                bCloseConn = True
            Else
                PRCon = conObj.Con
            End If

            If PRCon IsNot Nothing Then

                If pID > 0 Then
                    rsPR = PayrollRec(PRCon, pID)
                    ' When this Read finds no row, bFound stays False and the object is reset
                    ' below.
                    If rsPR.Read Then
                        PR.ID = pID

                        PR.payrollName = GetTextTest(rsPR, "payrollName")

                        PR.HMRCOfficeName = GetTextTest(rsPR, "HMRCOfficeName")
                        PR.HMRCOfficeNo = GetTextTest(rsPR, "HMRCOfficeNo")
                        PR.HMRCOfficeRef = GetTextTest(rsPR, "HMRCOfficeRef")
                        PR.TaxRef = GetTextTest(rsPR, "TaxRef")
                        PR.SelfAssUnTaxRef = GetTextTest(rsPR, "SelfAssUnTaxRef")
                        PR.CorpTaxRef = GetTextTest(rsPR, "CorpTaxRef")

                        PR.senderType = GetTextTest(rsPR, "senderType")
                        PR.SenderPassword = GetTextTest(rsPR, "EncSenderPassword")
                        PR.SenderID = GetTextTest(rsPR, "EncSenderID")

                        PR.ContactTtl = GetTextTest(rsPR, "ContactTtl")
                        PR.ContactFore1 = GetTextTest(rsPR, "ContactFore1")
                        PR.ContactFore2 = GetTextTest(rsPR, "ContactFore2")
                        PR.ContactSur = GetTextTest(rsPR, "ContactSur")
                        PR.contactTelNo = GetTextTest(rsPR, "contactTelNo")

                        PR.empName = GetTextTest(rsPR, "empName")
                        PR.empAddress1 = GetTextTest(rsPR, "empAddress1")
                        PR.empAddress2 = GetTextTest(rsPR, "empAddress2")
                        PR.empAddress3 = GetTextTest(rsPR, "empAddress3")
                        PR.empAddress4 = GetTextTest(rsPR, "empAddress4")
                        PR.empPostcode = GetTextTest(rsPR, "empPostcode")

                        PR.defDate = GetDateString(rsPR, "defDate")

                        ' This is the same exact-text test as the other overload: only
                        ' "DoNotSubmit" maps to True.
                        PR.DoNotSubmit = GetTextTest(rsPR, "DoNotSubmit") = "DoNotSubmit"

                        PR.CurrTaxYrEndDate = GetDateString(rsPR, "CurrTaxYrEndDate")
                        ' As in the other overload, the stored flag becomes the string "yes" or
                        ' "no".
                        If SToB(GetTextTest(rsPR, "Ceased")) Then
                            PR.Ceased = "yes"
                        Else
                            PR.Ceased = "no"
                        End If
                        PR.DateCeased = GetDateString(rsPR, "DateCeased")
                        PR.EAApplicable = GetTextTest(rsPR, "EAApplicable")
                        PR.EAClaimed = GetTextTest(rsPR, "EAClaimed")

                        PR.ALConCompLevyAll = GetTextTest(rsPR, "ALConCompLevyAll")
                        PR.ALNotReq = GetTextTest(rsPR, "ALNotReq")

                        ' Empty values are kept as they are, and non-empty ones are reduced to "Y"
                        ' or "N", matching the AddB2 calls in SavePayroll.
                        If PR.EAApplicable <> "" Then
                            If SToB(PR.EAApplicable) Then
                                PR.EAApplicable = "Y"
                            Else
                                PR.EAApplicable = "N"
                            End If
                        End If
                        If PR.EAClaimed <> "" Then
                            If SToB(PR.EAClaimed) Then
                                PR.EAClaimed = "Y"
                            Else
                                PR.EAClaimed = "N"
                            End If
                        End If

                        PR.SmallEmpStatRecRate = GetTextTest(rsPR, "SmallEmpStatRecRate")

                        PR.SetOrigs()
                        bFound = True
                    End If
                End If

                If (rsPR IsNot Nothing) AndAlso Not (rsPR.IsClosed) Then
                    rsPR.Close()
                End If
                ' The reader is closed first, then the connection, and the connection only when
                ' this call opened it.
                If bCloseConn AndAlso (PRCon IsNot Nothing) Then
                    PRCon.Close()
                End If

                ' A non-positive ID or a missing row gives an InitNew(TestMode) object.
                If Not bFound Then
                    PR.InitNew(TestMode)
                End If

                Return PR
            Else ' no connection
                PR.InitNew(False)
                Return PR
            End If

        Catch ex As Exception
            ' On failure only a connection this call opened is closed, and Nothing is returned
            ' after the message.
            If bCloseConn AndAlso (PRCon IsNot Nothing) Then
                PRCon.Close()
            End If
            If (rsPR IsNot Nothing) AndAlso Not (rsPR.IsClosed) Then
                rsPR.Close()
            End If

            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' SavePayroll maps each Payroll property back to its column through SQLBuilder, inserting or
    ''' updating by ID, and uses the connection-ownership rule of GetPayroll.
    ''' </summary>
    Public Sub SavePayroll(ByRef PR As Payroll, Optional ByVal conObj As ConnectionObj = Nothing)
        ' save to the database

        Dim PRCon As OleDbConnection = Nothing
        ' When conObj is supplied its connection stays open after the save, so several calls can
        ' share it.
        Dim bCloseConn As Boolean = False
        Try
            If conObj Is Nothing Then
                PRCon = Connection
                bCloseConn = True
            Else
                PRCon = conObj.Con
            End If

            If PRCon IsNot Nothing Then
                Dim sqlB As New SQLBuilder
                sqlB.TableName = "Payrolls"
                sqlB.IDName = "PayrollID"
                sqlB.IDValue = CStr(PR.ID)
                ' An ID of 0 or below builds an insert; a positive ID, say 5, builds an update of
                ' the Payrolls row whose PayrollID is 5.
                sqlB.IsInsert = (PR.ID <= 0)

                ' add the fields and values, tests if required
                sqlB.Add("payrollName", PR.payrollName, PR.Touched_payrollName)

                ' Each Add pairs a column with a property value and that property's Touched_ flag.
                sqlB.Add("HMRCOfficeName", PR.HMRCOfficeName, PR.Touched_HMRCOfficeName)
                sqlB.Add("HMRCOfficeNo", PR.HMRCOfficeNo, PR.Touched_HMRCOfficeNo)
                sqlB.Add("HMRCOfficeRef", PR.HMRCOfficeRef, PR.Touched_HMRCOfficeRef)

                sqlB.Add("TaxRef", PR.TaxRef, PR.Touched_TaxRef)
                sqlB.Add("SelfAssUnTaxRef", PR.SelfAssUnTaxRef, PR.Touched_SelfAssUnTaxRef)
                sqlB.Add("CorpTaxRef", PR.CorpTaxRef, PR.Touched_CorpTaxRef)

                sqlB.Add("senderType", PR.senderType, PR.Touched_senderType)
                sqlB.Add("EncSenderPassword", PR.SenderPassword, PR.Touched_SenderPassword)
                sqlB.Add("EncSenderID", PR.SenderID, PR.Touched_SenderID)

                sqlB.Add("ContactTtl", PR.ContactTtl, PR.Touched_ContactTtl)
                sqlB.Add("ContactFore1", PR.ContactFore1, PR.Touched_ContactFore1)
                sqlB.Add("ContactFore2", PR.ContactFore2, PR.Touched_ContactFore2)
                sqlB.Add("ContactSur", PR.ContactSur, PR.Touched_ContactSur)
                sqlB.Add("contactTelNo", PR.contactTelNo, PR.Touched_contactTelNo)

                sqlB.Add("empName", PR.empName, PR.Touched_empName)
                sqlB.Add("empAddress1", PR.empAddress1, PR.Touched_empAddress1)
                sqlB.Add("empAddress2", PR.empAddress2, PR.Touched_empAddress2)
                sqlB.Add("empAddress3", PR.empAddress3, PR.Touched_empAddress3)
                sqlB.Add("empAddress4", PR.empAddress4, PR.Touched_empAddress4)
                sqlB.Add("empPostcode", PR.empPostcode, PR.Touched_empPostcode)

                ' AddD is used for the fields that GetPayroll reads with GetDateString.
                sqlB.AddD("defDate", PR.defDate, PR.Touched_defDate)

                ' DoNotSubmit passes True where the other fields pass a Touched_ flag, and its
                ' Boolean is written as the text "DoNotSubmit" or an empty string, matching the
                ' exact-text test used when loading.
                sqlB.Add("DoNotSubmit", SolveTo.GlobalProcs.IIf(PR.DoNotSubmit, "DoNotSubmit", ""), True)

                sqlB.AddD("CurrTaxYrEndDate", PR.CurrTaxYrEndDate, PR.Touched_CurrTaxYrEndDate)
                ' Ceased holds "yes" or "no" from loading and goes through AddB, as do ALNotReq
                ' and SmallEmpStatRecRate.
                sqlB.AddB("Ceased", PR.Ceased, PR.Touched_Ceased)
                sqlB.AddD("DateCeased", PR.DateCeased, PR.Touched_DateCeased)
                ' EAApplicable and EAClaimed hold "Y", "N" or empty from loading and go through
                ' AddB2.
                sqlB.AddB2("EAApplicable", PR.EAApplicable, PR.Touched_EAApplicable)
                sqlB.AddB2("EAClaimed", PR.EAClaimed, PR.Touched_EAClaimed)

                ' ALConCompLevyAll is the only field added through AddN.
                sqlB.AddN("ALConCompLevyAll", PR.ALConCompLevyAll, PR.Touched_ALConCompLevyAll)
                sqlB.AddB("ALNotReq", PR.ALNotReq, PR.Touched_ALNotReq)

                sqlB.AddB("SmallEmpStatRecRate", PR.SmallEmpStatRecRate, PR.Touched_SmallEmpStatRecRate)

                ' No command is run when CanExecute is false, yet SetOrigs below still runs.
                If sqlB.CanExecute Then
                    ' The statement text comes from BuildStatements, and the values are attached
                    ' to the command by SetParameters.
                    Dim m_cmdSave As New OleDbCommand(sqlB.BuildStatements, PRCon)
                    sqlB.SetParameters(m_cmdSave)

                    m_cmdSave.ExecuteNonQuery()

                    ' After an insert the new autonumber is read back into PR.ID, so a following
                    ' save of the same object builds an update instead of a second insert.
                    If sqlB.IsInsert Then
                        ' get insert autonumber value
                        PR.ID = CLongS(Me(PRCon))
                    End If
                End If

                ' SetOrigs runs after a save as it does after a load, whether or not a command
                ' ran.
                PR.SetOrigs()

                ' Only a connection this call opened is closed, on both the success and the error
                ' path.
                If bCloseConn AndAlso (PRCon IsNot Nothing) Then
                    PRCon.Close()
                End If
            End If

        Catch ex As Exception
            If bCloseConn AndAlso (PRCon IsNot Nothing) Then
                PRCon.Close()
            End If

            ' The error is shown but not rethrown, so a caller cannot tell a failed save from a
            ' successful one by return value.
            MsgBox(ex.Message)
        End Try

    End Sub


End Class
