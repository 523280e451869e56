' Lets the user pick a tax year, a payroll and an employee, then either starts the year-end update
' wizard or closes with UseOrig set so another path can be used. PTY is the shared state: its
' value comes from the selected cboTY item, and showHidCtrls uses it to enable or disable the
' employee filters. Changing the payroll or a filter refills lstEmployees through ListEmp.
' LoadList is expected before the form loads, and the Load handler falls back to the current tax
' year when no year is selected.
Imports Microsoft.VisualBasic.Compatibility

Public Class EYUCtrl
    ''' <summary>
    ''' Set True when Continue closes the form without starting the wizard; Cancel leaves it False.
    ''' </summary>
    Public UseOrig As Boolean = False   'initialize to false
    Private Sub cboTY_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTY.SelectedIndexChanged

        showHidCtrls()

    End Sub
    ''' <summary>
    ''' Fills cboTY from _Years and selects a year. A blank Ref selects the year of the last
    ''' switchover date; a Ref that matches no item also falls back to that year.
    ''' </summary>
    Public Sub LoadList(Ref As String)
        Lists.InitList(cboTY, _Years)
        Dim thisMonth As Date = Now.Date  'used .Date part of Now to get NZ format
        ' The year only advances after 19 April: on 19 April 2024 the date is >= today, so it
        ' becomes 19 April 2023 and gives 2023; on 20 April 2024 it stays 2024.
        Dim yearSwitchOverDate As New Date(thisMonth.Year, 4, 19)
        If yearSwitchOverDate >= thisMonth Then
            yearSwitchOverDate = yearSwitchOverDate.AddYears(-1)
        End If
        If Ref = "" Then
            PTY = yearSwitchOverDate.Year
            PTY = CDecI(yearSwitchOverDate.Year)
        Else
            PTY = CDecI(Ref)
            ' After the setter runs, index -1 means Ref matched neither the Ref nor the AltRef of
            ' any item.
            If cboTY.SelectedIndex = -1 Then
                PTY = CDecI(yearSwitchOverDate.Year)
            End If
        End If
    End Sub
    Public Property PTY() As Integer 'year used for updater
        Get
            Dim lstFld As Lists.ListFld
            ' Returns 0 when nothing is selected, so showHidCtrls treats an empty selection as a
            ' year before 2015.
            PTY = 0
            lstFld = cboTY.SelectedItem
            If lstFld IsNot Nothing Then
                PTY = lstFld.Ref
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim lstFld As Lists.ListFld
            Dim i%     'byte

            ' Clearing first means a value with no match leaves nothing selected. Otherwise the
            ' first item whose Ref or AltRef matches is chosen.
            cboTY.SelectedIndex = -1
            For i% = 0 To cboTY.Items.Count - 1
                lstFld = CType(cboTY.Items(i%), Lists.ListFld)
                If lstFld.Ref = Value Or lstFld.AltRef = Value Then
                    cboTY.SelectedIndex = i%
                    Exit For
                End If
            Next
            ' Called explicitly so the controls are refreshed even when the selected index did not
            ' change and no change event fires.
            showHidCtrls()
        End Set
    End Property
    ''' <summary>
    ''' The payroll filters and the employee list are usable only for years from 2015.
    ''' </summary>
    Private Sub showHidCtrls()
        If PTY >= 2015 Then
            chkIncLeft.Enabled = True
            TextBox1.ReadOnly = False
            TextBox2.ReadOnly = False
            lstEmployees.Enabled = True
        Else
            chkIncLeft.Enabled = False
            TextBox1.ReadOnly = True
            TextBox2.ReadOnly = True
            lstEmployees.Enabled = False
        End If
    End Sub
    Public Refs As RefsCol
    Private Sub optTY_CheckedChanged(sender As Object, e As EventArgs)
        showHidCtrls()
    End Sub

    Private Sub ContinueBtn_Click(sender As Object, e As EventArgs) Handles ContinueBtn.Click
        If cboPayroll.SelectedIndex < 0 Then
            MsgBox("Please select a payroll.", MsgBoxStyle.Exclamation, "   Missing Value")
            Exit Sub
        End If
        If PTY >= 2015 Then
            ' The wizard is started only when exactly one employee is selected. None or several
            ' selected sets UseOrig instead.
            If lstEmployees.SelectedItems.Count <> 1 Then
                UseOrig = True
                Me.Close()
                Exit Sub
            End If
            ' The form is hidden before the wizard starts and closed after StartWizard returns.
            Me.Visible = False
            Dim EYU As VELROLIXGen.EYUWizard
            ' The wizard is given its callbacks as delegates, along with app settings and the data
            ' connection. It receives the chosen year as UseTaxYearEnd and the selected payroll
            ' and employee IDs.
            EYU = New VELROLIXGen.EYUWizard(Properties.AppDataPath)
            With EYU
                .IsPensionData = False
                .IsPforP = False
                .CDGOpen = PRMenu.CDGOpen
                .MoveEYU = AddressOf MoveXSL.MoveEYU
                .SubmitStatistics = AddressOf SubStats.SubmitStatistics
                .MoveReceipt = AddressOf MoveXSL.MoveReceipt
                .NextFileName = AddressOf Properties.NextFileName
                .LoadPRData = AddressOf PayrollsData.LoadPRData
                .UseTaxYearEnd = PTY
                .ReqPwd = My.Application.AdvSetting.ReqSenderPassword
                .ReqSndrID = My.Application.AdvSetting.ReqSenderID
                .DCon = My.Application.DataCon
                .ValidateFolder = AddressOf RTI.ValidateFolder
                .ValidSenderDetails = AddressOf RTI.ValidSenderDetails
                .fAppDataPath = Properties.AppDataPath
                .fAPP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
                .fIsVista = Properties.IsVista
                .fSubTyp = Properties.SubTyp
                .fEYUFolder = Properties.EYUFolder
                .fPRODNM = Properties.PRODNM
                .fPRODVER = Properties.PRODVER
                .fSetYearFlag = False
                .fCurrentTaxYearStartDate = RTI.CurrentTaxYearStartDate
                .StartWizard(My.Application.DataCon, SelectedPayrollID, SelectedEmpID)
            End With

            Me.Close()
        Else
            UseOrig = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any change to the payroll, the two text filters or the include-left box rebuilds the
    ''' employee list.
    ''' </summary>
    Private Sub cboPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged, cboPayroll.SelectedIndexChanged, chkIncLeft.CheckedChanged, TextBox2.TextChanged
        ListEmp()
    End Sub
    Private Sub ListEmp()
        Dim PrID As Long
        PrID = SelectedPayrollID
        ' PrID is 0 when no payroll is selected.
        My.Application.DataCon.PopulatePREmpList(lstEmployees, PrID, TextBox1.Text, TextBox2.Text, chkIncLeft.Checked)
    End Sub
    Public Property SelectedPayrollID() As Long
        Get
            SelectedPayrollID = 0
            If cboPayroll.SelectedIndex >= 0 Then
                ' The payroll ID is the item data stored against the selected combo entry.
                SelectedPayrollID = VB6.GetItemData(cboPayroll, cboPayroll.SelectedIndex)
            End If
        End Get
        Set(ByVal Value As Long)
            ' Zero or negative values are ignored, leaving the current selection unchanged.
            If Not Value <= 0 Then
                LiteFunctions.SetLstOnID(cboPayroll, Value)
            End If

        End Set
    End Property
    Public AutoSelPR As Long
    Dim _Years As New TaxYearsList
    Private ReadOnly Property SelectedEmpID() As Long
        Get
            SelectedEmpID = 0
            If lstEmployees.SelectedItems.Count > 0 Then
                ' The employee ID comes from the Tag of the first selected list item.
                SelectedEmpID = CDecL(lstEmployees.SelectedItems(0).Tag)
            End If
        End Get
    End Property
    Private Sub EYUCtrl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim thisMonth As Date = Now.Date  'used .Date part of Now to get NZ format
        Dim yearSwitchOverDate As New Date(thisMonth.Year, 4, 19)
        If yearSwitchOverDate >= thisMonth Then
            yearSwitchOverDate = yearSwitchOverDate.AddYears(-1)
        End If
        ' Applies the default year only if LoadList left nothing selected.
        If cboTY.SelectedIndex = -1 Then
            Me.PTY = yearSwitchOverDate.Year
        End If

        My.Application.DataCon.PopulatePRCB(cboPayroll, True)
        If SelectedPayrollID >= 0 Then
            ' Goes through the setter, so an AutoSelPR left at its default of 0 keeps whatever
            ' selection PopulatePRCB made.
            SelectedPayrollID = AutoSelPR
        End If

    End Sub

    ''' <summary>
    ''' Closes without setting UseOrig.
    ''' </summary>
    Private Sub CancelBtn_Click(sender As Object, e As EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub
End Class
