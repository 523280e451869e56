Imports SolveTo

''' <summary>
''' The payroll (employer) screen: the payrolls on the left, the chosen payroll's record on the
''' right, read and saved through DataConnection (GetPayroll, SavePayroll, DeletePayroll). A
''' payroll ID of 0 or less is a new payroll.
''' </summary>
Public Class Payrolls
    Inherits Form

    ''' <summary>
    ''' ShowPayroll calls this with CurrentTaxYearStartDate formatted as dd/MM/yyyy and shows the
    ''' result in lblAL formatted as #,##0.00, so a result of 15000 shows as 15,000.00.
    ''' </summary>
    Public Delegate Function ALAllowanceDelegate(ByVal Dt As String) As Decimal
    ''' <summary>
    ''' The Import button calls this and refreshes the payroll list only when it returns True.
    ''' </summary>
    Public Delegate Function ImpPayrollDelegate() As Boolean

    Public DataCon As AlveNia.DataConnection
    Public AppDataPath As String = ""
    ''' <summary>
    ''' When True, Crypt leaves the sender ID and password as typed, and a new record is built with
    ''' New Payroll(TestMode).
    ''' </summary>
    Public TestMode As Boolean
    Public RE_ECON As String = ""
    Public CurrentTaxYearStartDate As Date
    ''' <summary>
    ''' Crypt calls its StringEnc and StringDec for the sender fields, so it must be set before any
    ''' record is shown or saved outside test mode.
    ''' </summary>
    Public AdvSetting As VELROLIXAdvancedSettings.AdvSettings
    Public IsPayroll As Boolean
    ''' <summary>
    ''' MoveCeasedDown reads this only when it runs, so changing it afterwards does not show or hide
    ''' the ceased rows.
    ''' </summary>
    Public ShowCeased As Boolean
    Public ImpPayroll As ImpPayrollDelegate
    ''' <summary>
    ''' The payroll last shown or saved, for the caller to select.
    ''' </summary>
    Public Last_prID As Long = -1

    ''' <summary>
    ''' The record's text fields as (caption, property of SolveTo.Payroll).
    ''' </summary>
    Private Shared ReadOnly FieldPairs() As String = {
        "Payroll name", "payrollName",
        "Employer name", "empName",
        "Address", "empAddress1",
        "", "empAddress2",
        "", "empAddress3",
        "", "empAddress4",
        "Postcode", "empPostcode",
        "Tax office number", "HMRCOfficeNo",
        "Tax office reference", "HMRCOfficeRef",
        "Accounts office reference", "TaxRef",
        "SA UTR", "SelfAssUnTaxRef",
        "COTAX reference", "CorpTaxRef",
        "HMRC office name", "HMRCOfficeName",
        "Contact title", "ContactTtl",
        "Contact forename", "ContactFore1",
        "Contact second forename", "ContactFore2",
        "Contact surname", "ContactSur",
        "Contact telephone", "contactTelNo",
        "Sender type", "senderType",
        "Sender ID", "SenderID",
        "Sender password", "SenderPassword",
        "Default payment date", "defDate",
        "Tax year end", "CurrTaxYrEndDate",
        "Employment Allowance applies", "EAApplicable",
        "Employment Allowance claimed", "EAClaimed",
        "Small employer relief rate", "SmallEmpStatRecRate",
        "Connected companies' levy allowance", "ALConCompLevyAll",
        "Apprenticeship Levy not required", "ALNotReq",
        "Ceased", "Ceased",
        "Date ceased", "DateCeased"}
    ''' <summary>
    ''' Pairs of {caption, property name} in display order. The constructor fills it from
    ''' FieldPairs, MoveCeasedDown reorders it, and PrepForm, ShowPayroll and SavePayroll all walk
    ''' it in this order.
    ''' </summary>
    Private ReadOnly Fields As New List(Of String())
    Private ReadOnly Boxes As New Dictionary(Of String, TextBox)
    ''' <summary>
    ''' A label and text box per property name. PrepForm adds them to the table as one row, and
    ''' ShowHideAL and MoveCeasedDown change their visibility.
    ''' </summary>
    Private ReadOnly Rows As New Dictionary(Of String, Control())
    ''' <summary>
    ''' The record being edited. ShowPayroll sets it and SavePayroll writes into it, so a record
    ''' must be shown before Save or Delete is used.
    ''' </summary>
    Private PR As Payroll
    Private ALAllowance As ALAllowanceDelegate

    Friend WithEvents lstPayrolls As New ListBox With {.Dock = DockStyle.Left, .Width = 200}
    Friend WithEvents tblFields As New TableLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .ColumnCount = 2}
    Friend WithEvents chkDoNotSubmit As New CheckBox With {.Text = "Do not submit to HMRC", .AutoSize = True}
    Friend WithEvents lblAL As New Label With {.AutoSize = True}
    Friend WithEvents NewBtn As New Button With {.Text = "New", .Dock = DockStyle.Left}
    Friend WithEvents SaveBtn As New Button With {.Text = "Save", .Dock = DockStyle.Left}
    Friend WithEvents DeleteBtn As New Button With {.Text = "Delete", .Dock = DockStyle.Left}
    ''' <summary>
    ''' The button starts hidden; being Public, the caller can show it.
    ''' </summary>
    Public WithEvents ImportPRBtn As New Button With {.Text = "Import", .Dock = DockStyle.Left, .Visible = False}
    Friend WithEvents CloseBtn As New Button With {.Text = "Close", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' This builds the controls but not the table. DataCon must be set and PrepForm called before
    ''' the form is used.
    ''' </summary>
    Public Sub New()
        Text = "Payrolls"
        Width = 760
        Height = 640
        Dim Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Btns.Controls.AddRange({CloseBtn, ImportPRBtn, DeleteBtn, SaveBtn, NewBtn})
        Controls.AddRange({tblFields, lstPayrolls, Btns})
        CancelButton = CloseBtn
        For I As Integer = 0 To FieldPairs.Length - 1 Step 2
            Fields.Add({FieldPairs(I), FieldPairs(I + 1)})
        Next
        For Each F As String() In Fields
            Dim L As New Label With {.Text = F(0), .AutoSize = True}
            Dim T As New TextBox With {.Width = 300}
            If F(1) = "SenderPassword" Then T.UseSystemPasswordChar = True
            ' Both dictionaries are keyed by property name, so each property may appear only once
            ' in FieldPairs. A repeat would replace the earlier box.
            Boxes(F(1)) = T
            Rows(F(1)) = {L, T}
        Next
    End Sub

    Public Sub ShowHideAL(ByVal Show As Boolean, ByVal AL As ALAllowanceDelegate)
        ALAllowance = AL
        ' Index 0 of each row is the label and index 1 the text box. The delegate is kept even
        ' when Show is False.
        For Each P As String In {"ALConCompLevyAll", "ALNotReq"}
            Rows(P)(0).Visible = Show
            Rows(P)(1).Visible = Show
        Next
        lblAL.Visible = Show
    End Sub

    ''' <summary>
    ''' Puts the ceased fields last, below the record, and shows them only with ShowCeased.
    ''' </summary>
    Public Sub MoveCeasedDown()
        ' Each field is moved to the end of Fields, leaving Ceased then DateCeased last. The table
        ' only reflects the new order once PrepForm rebuilds it.
        For Each P As String In {"Ceased", "DateCeased"}
            Dim I As Integer = Fields.FindIndex(Function(X) X(1) = P)
            Dim F As String() = Fields(I)
            Fields.RemoveAt(I)
            Fields.Add(F)
            Rows(P)(0).Visible = ShowCeased
            Rows(P)(1).Visible = ShowCeased
        Next
    End Sub

    ''' <summary>
    ''' The table has two columns, so each Rows pair fills one row, in the order of Fields.
    ''' </summary>
    Public Sub PrepForm()
        tblFields.Controls.Clear()
        For Each F As String() In Fields
            tblFields.Controls.AddRange(Rows(F(1)))
        Next
        ' The check box and the levy label share one further row below the fields.
        tblFields.Controls.Add(chkDoNotSubmit)
        tblFields.Controls.Add(lblAL)
        RefreshList()
    End Sub

    Private Sub RefreshList()
        DataCon.PopulatePRLst(lstPayrolls, False)
    End Sub

    ''' <summary>
    ''' An ID of 0 or less builds a blank record instead of reading one. Each box is filled by
    ''' reading the property of the same name through late binding, with sender values decrypted.
    ''' </summary>
    Public Sub ShowPayroll(Optional ByVal ID As Long = -1)
        PR = If(ID > 0, DataCon.GetPayroll(ID), New Payroll(TestMode))
        Last_prID = PR.ID
        For Each F As String() In Fields
            Boxes(F(1)).Text = Crypt(F(1), CStr(CallByName(PR, F(1), CallType.Get)), False)
        Next
        chkDoNotSubmit.Checked = PR.DoNotSubmit
        If ALAllowance IsNot Nothing Then lblAL.Text = "Apprenticeship Levy allowance: " & Format(ALAllowance(Format(CurrentTaxYearStartDate, "dd/MM/yyyy")), "#,##0.00")
        ' Only a stored payroll (ID above 0) can be deleted.
        DeleteBtn.Enabled = PR.ID > 0
    End Sub

    ''' <summary>
    ''' Outside test mode the sender ID and password are kept encrypted, as the submissions read them:
    ''' V goes through the program's StringEnc (Encrypt) or StringDec; any other field stays as it is.
    ''' </summary>
    Private Function Crypt(P As String, V As String, Encrypt As Boolean) As String
        If TestMode OrElse (P <> "SenderID" AndAlso P <> "SenderPassword") Then Return V
        Return If(Encrypt, AdvSetting.StringEnc(V), AdvSetting.StringDec(V))
    End Function

    ''' <summary>
    ''' Saves the record shown; False, with the reason shown, when it can't be saved.
    ''' </summary>
    Public Function SavePayroll() As Boolean
        If Boxes("payrollName").Text.Trim = "" Then
            MsgBox("Please enter the payroll name.", MsgBoxStyle.Exclamation, Text)
            Return False
        End If
        ' An empty date ceased is allowed. Any other text must pass IsDate, which follows the
        ' current culture.
        If Boxes("DateCeased").Text <> "" AndAlso Not IsDate(Boxes("DateCeased").Text) Then
            MsgBox("The date ceased is not a date.", MsgBoxStyle.Exclamation, Text)
            Return False
        End If
        ' A property is written only when its box differs from the stored value as decrypted. An
        ' untouched sender ID or password therefore keeps its stored encrypted text instead of
        ' being encrypted again.
        For Each F As String() In Fields
            If Crypt(F(1), CStr(CallByName(PR, F(1), CallType.Get)), False) <> Boxes(F(1)).Text Then CallByName(PR, F(1), CallType.Let, Crypt(F(1), Boxes(F(1)).Text, True))
        Next
        PR.DoNotSubmit = chkDoNotSubmit.Checked
        DataCon.SavePayroll(PR)
        ' SaveBtn reloads the record by this ID. If PR.ID is still 0 or less after saving, the
        ' reload shows a blank new record.
        Last_prID = PR.ID
        RefreshList()
        Return True
    End Function

    Private Sub lstPayrolls_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPayrolls.SelectedIndexChanged
        ' The list's item data hold payroll IDs. An index of -1, as when the list is cleared, is
        ' skipped.
        If lstPayrolls.SelectedIndex >= 0 Then ShowPayroll(Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemData(lstPayrolls, lstPayrolls.SelectedIndex))
    End Sub

    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        ShowPayroll()
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        If SavePayroll() Then ShowPayroll(Last_prID)
    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        ' DefaultButton2 makes No the default, so pressing Enter does not delete.
        If PR.ID > 0 AndAlso MsgBox("Delete the payroll " & PR.payrollName & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Text) = MsgBoxResult.Yes Then
            DataCon.DeletePayroll(PR)
            RefreshList()
            ' After deleting, the form shows a blank new record, since PR no longer refers to a
            ' stored payroll.
            ShowPayroll()
        End If
    End Sub

    Private Sub ImportPRBtn_Click(sender As Object, e As EventArgs) Handles ImportPRBtn.Click
        If ImpPayroll IsNot Nothing AndAlso ImpPayroll() Then RefreshList()
    End Sub
End Class
