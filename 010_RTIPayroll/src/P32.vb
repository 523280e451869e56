Imports SolveTo
Imports AlveNia.DataConnection

''' <summary>
''' Form showing one payroll's P32 record for a tax year. Months 1 to 12 are listed, and the
''' selected month is edited in the text boxes. The list rows, the P32Objs array and the text boxes
''' are kept in step by StoreData, DispData and UpdateItem.
''' </summary>
Public Class P32
    Private _Months As Lists.MonthFlds

    ''' <summary>
    ''' The arrays are declared (12), which gives indexes 0 to 12. Index = month number, so index 0
    ''' is never used.
    ''' </summary>
    Dim m_pr As Integer,            'payroll ID
        m_IsLoading As Boolean,
        m_IsValidating As Boolean,
        m_New As Boolean,
        m_cancelled As Boolean = False,
        PRObj As Payroll,
        P32Objs(12) As P32Rec,
        GrossForNI(12) As Decimal,
        PRALNotReq As Boolean = False,
        PRAnnAllow As String = "",
        SelectedMonthNo As Integer = 0

    ''' <summary>
    ''' A failed SaveData has already shown its message, and cancelling the close keeps the form
    ''' open so the edits are not lost.
    ''' </summary>
    Private Sub P32_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stop the Form being closed if there is a save to make
        If Not m_cancelled Then
            If Not SaveData() Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Init must run before the form loads, because this handler reads PRObj straight away.
    ''' </summary>
    Private Sub P32_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TyISd As Date, TYESdt As Date

        ' Suppresses the TextChanged handlers while the fields and the list are filled.
        Me.m_IsLoading = True

        ' TY start date and end date used to default P32 Period from/to

        'Get the Tax Year End Date (or a default date if not known)
        If PRObj.CurrTaxYrEndDate <> "" Then
            ' The end date is parsed from text. A blank value falls back to the fixed default
            ' below.
            TYESdt = CDate(PRObj.CurrTaxYrEndDate)
        Else
            'not known so default date
            TYESdt = #4/5/2014#
        End If

        'Calculate the Tax Year Start Date from the Tax Year End Date
        TyISd = TYESdt.AddYears(-1)
        ' Start = end minus one year plus one day, e.g. end 2019-04-05 gives start 2018-04-06.
        ' Later code parses this text back with CDate/CDateS, so the format must stay parseable.
        TYStartDate.Text = Format(TyISd.AddDays(1), "yyyy-MM-dd")

        TYEndDate.Text = Format(TYESdt, "yyyy-MM-dd")

        Application.DoEvents()
        payrollName.Text = PRObj.payrollName

        'Get the Annual Allowance code and required flag
        PRAnnAllow = PRObj.ALConCompLevyAll
        ' When this flag is set, levy fields are blanked on display, cleared on store and disabled
        ' for editing.
        PRALNotReq = SToB(PRObj.ALNotReq)

        Call LoadLists()

        m_IsLoading = False
    End Sub

    ''' <summary>
    ''' prID + 1 is the value passed to every data layer call on this form.
    ''' </summary>
    Public Sub Init(ByVal prID As Long)
        'set the payroll ID
        m_pr = prID + 1

        'Get the original Payroll Obj via the PR datalayer call
        PRObj = My.Application.DataCon.GetPayroll(m_pr, Nothing)

    End Sub

    Private Sub LoadLists()

        Dim Con As P32ConObj,
            SelectedID As String = "",
            ItemsToAdd As New List(Of ListViewItem),
            P32ToDateAL As Decimal,
            P32ToDatePP As Decimal,
            P32ToDateAD As Decimal,
            P32ToDateEA As Decimal

        'Open the database connection to the 'P32' table
        Con = My.Application.DataCon.OpenP32Con
        Try

        ListView1.Items.Clear()

        ' Months must be processed in order because each month's levy figures feed the next
        ' month's calculation.
        For i As Integer = 1 To 12
            ' The record is read through the shared connection opened above and closed at the end
            ' of this method.
            P32Objs(i) = My.Application.DataCon.GetP32DC(Con, m_pr, (TYStartDate.Text), i)

            'Calc the basic data, totals etc
            P32Calc.CalcDataDC(Con, m_pr, P32Objs(i), P32Objs(i).NewRec, Properties.ALAllowance(TYStartDate.Text), Properties.ALPercent(TYStartDate.Text), PRAnnAllow, PRALNotReq, P32ToDateAL, GrossForNI(i), P32ToDatePP, P32ToDateAD, P32ToDateEA)

            'Update the Apprentice Levy variables based on the P32 record
            P32ToDateAL = CDecS(P32Objs(i).ALRelevantPayToDate)
            ' These three are replaced, not summed, because the record already holds year-to-date
            ' figures. Month i is calculated with month i-1's values.
            P32ToDatePP = CDecS(P32Objs(i).ALPreviouslyPaid)
            P32ToDateAD = CDecS(P32Objs(i).ALDueThisMonth)
            ' Employment allowance is summed. It is added after CalcDataDC, so month i sees months
            ' 1 to i-1, e.g. 100 + 0 + 50 = 150 for month 4. LoadData and RecalcBtn_Click build
            ' the same total.
            P32ToDateEA = P32ToDateEA + CDecS(P32Objs(i).EmpAllow)

            Dim Item As New ListViewItem()

            ' The "K" & MonthNo key is how UpdateItem and the selection code find a month's row.
            ' Keep the two in step.
            Item.Name = "K" & P32Objs(i).MonthNo
            Item.Text = P32Objs(i).MonthNo
            ' Sub-item order must match the designer's column headers. UpdateItem writes by index:
            ' 2 PAYE through 8 levy.
            Item.SubItems.Add(P32Objs(i).Period)
            Item.SubItems.Add(FormatC(P32Objs(i).PAYEIncTax))
            Item.SubItems.Add(FormatC(P32Objs(i).StudLoanDeds))
            Item.SubItems.Add(FormatC(P32Objs(i).GrossNICs))
            Item.SubItems.Add(FormatC(P32Objs(i).TotDedsFromNICs))
            Item.SubItems.Add(FormatC(P32Objs(i).AmountDue))
            Item.SubItems.Add(FormatC(P32Objs(i).IncTaxSubCont))
            Item.SubItems.Add(FormatC(P32Objs(i).ALDueThisMonth))

            'Add the item to the array (don't put it in the listview as slow performance)
            ItemsToAdd.Add(Item)
        Next

        'Load the ListItems into the ListView control (quicker than a loop add)
        ListView1.Items.AddRange(ItemsToAdd.ToArray)

        ' Select the current month
        If SelectedID = "" Then SelectedID = "K1"
        ' Selecting the row raises ItemSelectionChanged. SaveData does nothing while
        ' SelectedMonthNo is 0, and month 1 is then loaded into the fields.
        ListView1.Items(SelectedID).Selected = True

        Finally
        'Close the connection to the P32 file
        My.Application.DataCon.closeP32Con(Con)
        End Try

    End Sub


    ''' <summary>
    ''' Refreshes R's row, then carries the change forward through every later month, because levy
    ''' and amount due are cumulative.
    ''' </summary>
    Private Sub UpdateItem(ByVal R As P32Rec)
        ' Updates a single item

        Dim I As Integer,
            sb As System.Text.StringBuilder, Item As ListViewItem,
            ALThresh As Decimal,
            ALProp As Decimal,
            P32ToDateAL As Decimal,     'amount due
            P32thisMonthD As Date,
            RelPayToDate As Decimal

        ' Levy threshold and rate are taken for the tax year start date and applied to every
        ' month.
        P32thisMonthD = CDate(TYStartDate.Text)

        ALThresh = Properties.ALAllowance(P32thisMonthD)
        ALProp = Properties.ALPercent(P32thisMonthD)

        ' Get or create the item to display it on
        Item = ListView1.Items("K" & R.MonthNo)

        Item.SubItems(2).Text = (FormatC(R.PAYEIncTax))
        Item.SubItems(3).Text = (FormatC(R.StudLoanDeds))
        Item.SubItems(4).Text = (FormatC(R.GrossNICs))
        Item.SubItems(5).Text = (FormatC(R.TotDedsFromNICs))
        Item.SubItems(6).Text = (FormatC(R.AmountDue))
        Item.SubItems(7).Text = (FormatC(R.IncTaxSubCont))
        Item.SubItems(8).Text = (FormatC(R.ALDueThisMonth))

        ' Update any items affected by this change
        sb = New System.Text.StringBuilder
        ' These run as totals-to-date of the month before I. They are refreshed at the bottom of
        ' each pass, including months on or before R, so the first month after R starts from
        ' correct figures.
        P32ToDateAL = 0.0
        RelPayToDate = 0.0

        'Update AD (Apprenticeship Levy) for each month based on R
        For I = 1 To 12
            ' Months on or before R only feed the running totals and are not changed.
            If I > R.MonthNo Then
                ' Skip items which have manually entered values
                If Not P32Objs(I).Manual Then
                    ' Due to the change in amount due this month also
                    ' recalc amount due this month
                    P32Calc.CalcALDataDC(P32Objs(I), ALThresh, ALProp, PRAnnAllow, PRALNotReq, P32ToDateAL, (GrossForNI(I) + RelPayToDate))
                    ' Update the amount due
                    Dim Con1 As Decimal, Con2 As Decimal, Con3 As Decimal, Con4 As Decimal, Con5 As Decimal, Tot As Decimal
                    ' Amount due = PAYE + student loan + net CIS + net NICs + levy, e.g. 1,000 +
                    ' 100 + 50 + 400 + 20 = 1,570.
                    Con1 = CDecS(P32Objs(I).PAYEIncTax)
                    Con2 = CDecS(P32Objs(I).StudLoanDeds)
                    Con3 = CDecS(P32Objs(I).IncTaxSubCont)
                    Con4 = CDecS(P32Objs(I).NetNICs)
                    Con5 = CDecS(P32Objs(I).ALDueThisMonth)
                    Tot = Con1 + Con2 + Con3 + Con4 + Con5
                    P32Objs(I).AmountDue = FormatC2(Tot)
                End If
                ' Update display
                ' Get the sub item in the listview Item
                ' the "K" & I is the name of the Listview item
                ' the "I" variable is the index for the P32Objs array
                ' the number represents the column. Used FormatC to ensure the data is formatted as a currency
                ListView1.Items("K" & I).SubItems(6).Text = FormatC(P32Objs(I).AmountDue)   'col 6 = amount due
                ListView1.Items("K" & I).SubItems(8).Text = FormatC(P32Objs(I).ALDueThisMonth)  'col 8 = apprenticeship levy due this month
            End If

            ' Previously paid for the next month = this month's previously paid + due this month,
            ' e.g. 300 + 45 = 345.
            P32ToDateAL = CDecS(P32Objs(I).ALPreviouslyPaid) + CDecS(P32Objs(I).ALDueThisMonth)
            ' Next month's relevant pay = this figure + its own GrossForNI, e.g. 10,000 + 2,500 =
            ' 12,500.
            RelPayToDate = CDecS(P32Objs(I).ALRelevantPayToDate)

        Next

    End Sub

    ''' <summary>
    ''' Re-reads the month from the store, dropping unsaved edits for that month. Undo relies on
    ''' this. Later months are not re-read.
    ''' </summary>
    Private Sub LoadData(ByVal MN As Integer, ByVal TYSD As Date)
        ' Load data into P32 objects instance variables - works for both list load and init, and selection of item on list

        Dim Con As P32ConObj
        Dim ALThresh As Decimal,
            ALProp As Decimal,
            P32ToDateAL As Decimal, 'amount due
            P32ToDatePP As Decimal,
            P32ToDateAD As Decimal,
            P32ToDateEA As Decimal  'amount due (for Emp with allowance)

        ' Record the month number
        SelectedMonthNo = MN

        'Open the P32 db connection
        Con = My.Application.DataCon.OpenP32Con()
        Try

        ' Get the data for the selected month
        P32Objs(MN) = My.Application.DataCon.GetP32(m_pr, Format(TYSD, "yyyy-MM-dd"), MN)

        'Initialise the variables
        P32ToDateAL = 0.0
        P32ToDatePP = 0.0
        P32ToDateAD = 0.0

        'update the month specific variables from the previous month record if its NOT month 1
        If MN > 1 Then
            ' Cumulative levy inputs come from the in-memory previous month, not from the store,
            ' so unsaved changes to earlier months are used.
            P32ToDateAL = CDecS(P32Objs(MN - 1).ALRelevantPayToDate)
            P32ToDatePP = CDecS(P32Objs(MN - 1).ALPreviouslyPaid)
            P32ToDateAD = CDecS(P32Objs(MN - 1).ALDueThisMonth)
        End If

        'load the annual values
        ALThresh = Properties.ALAllowance(TYSD)
        ALProp = Properties.ALPercent(TYSD)
        P32ToDateEA = 0.0

        ' NOTE: EmpAllowance is a single value across the year, whereas P32 amount due may be by month
        For i = 1 To MN - 1
            P32ToDateEA = P32ToDateEA + CDecS(P32Objs(i).EmpAllow)
        Next

        ' Calc the data in record for the selected month
        P32Calc.CalcDataDC(Con, m_pr, P32Objs(MN), P32Objs(MN).NewRec, ALThresh, ALProp, PRAnnAllow, PRALNotReq, P32ToDateAL, GrossForNI(MN), P32ToDatePP, P32ToDateAD, P32ToDateEA)

        ' Display the data from P32Objs[MN] (values and field enabling)
        DispData()

        Finally
        ' Close the database connection
        My.Application.DataCon.closeP32Con(Con)
        End Try

    End Sub


    Private Sub DispData()
        ' Display the data from P32Objs(SelectedMonthNo) item
        Me.m_IsLoading = True

        ' SelectedMonthNo is 0 until the first row is selected. The guard stops index 0 being
        ' shown.
        If SelectedMonthNo > 0 Then
            'Load the fields
            MonthNo.Text = P32Objs(SelectedMonthNo).MonthNo
            PymtFromDt.Text = FormatD(P32Objs(SelectedMonthNo).PymtFromDt)
            PymtToDt.Text = FormatD(P32Objs(SelectedMonthNo).PymtToDt)
            PAYEIncTax.Text = FormatC(P32Objs(SelectedMonthNo).PAYEIncTax)
            StudLoanDeds.Text = FormatC(P32Objs(SelectedMonthNo).StudLoanDeds)
            GrossNICs.Text = FormatC(P32Objs(SelectedMonthNo).GrossNICs)

            'Check if Filled in and if not default as “zero”

            CISDedMade.Text = FormatC(P32Objs(SelectedMonthNo).CISDedMade)
            ' A blank CIS amount is shown as 0.00, so the Made minus Suffered sum always has two
            ' numbers.
            If CISDedMade.Text = "" Then CISDedMade.Text = "0.00"

            CISDedSuffered.Text = FormatC(P32Objs(SelectedMonthNo).CISDedSuffered)
            If CISDedSuffered.Text = "" Then CISDedSuffered.Text = "0.00"

            IncTaxSubCont.Text = FormatC(P32Objs(SelectedMonthNo).IncTaxSubCont)
            If IncTaxSubCont.Text = "" Then IncTaxSubCont.Text = "0.00"

            SMPRec.Text = FormatC(P32Objs(SelectedMonthNo).SMPRec)
            SMPNIComp.Text = FormatC(P32Objs(SelectedMonthNo).SMPNIComp)
            OSPPRec.Text = FormatC(P32Objs(SelectedMonthNo).OSPPRec)
            OSPPNIComp.Text = FormatC(P32Objs(SelectedMonthNo).OSPPNIComp)
            ASPPRec.Text = FormatC(P32Objs(SelectedMonthNo).ASPPRec)
            ASPPNIComp.Text = FormatC(P32Objs(SelectedMonthNo).ASPPNIComp)
            SAPRec.Text = FormatC(P32Objs(SelectedMonthNo).SAPRec)
            SAPNIComp.Text = FormatC(P32Objs(SelectedMonthNo).SAPNIComp)

            SPBPRec.Text = FormatC(P32Objs(SelectedMonthNo).SPBPRec)
            SPBPNIComp.Text = FormatC(P32Objs(SelectedMonthNo).SPBPNIComp)
            SNCPRec.Text = FormatC(P32Objs(SelectedMonthNo).SNCPRec)
            SNCPNIComp.Text = FormatC(P32Objs(SelectedMonthNo).SNCPNIComp)

            TotDedsFromNICs.Text = FormatC(P32Objs(SelectedMonthNo).TotDedsFromNICs)
            NetNICs.Text = FormatC(P32Objs(SelectedMonthNo).NetNICs)
            AmountDue.Text = FormatC(P32Objs(SelectedMonthNo).AmountDue)

            'Load the Apprentice Levy Employer data if enterd/selected
            If PRALNotReq Then
                'Hide
                ALRelevantPayToDate.Text = ""
                ALAllowanceToDate.Text = ""
                ALDueToDate.Text = ""
                ALPreviouslyPaid.Text = ""
                ALDueThisMonth.Text = ""
            Else
                ALRelevantPayToDate.Text = FormatC(P32Objs(SelectedMonthNo).ALRelevantPayToDate)
                ALAllowanceToDate.Text = FormatC(P32Objs(SelectedMonthNo).ALAllowanceToDate)
                ' Levy due to date is shown without pence. StoreData and TBValidatingNoP keep it
                ' the same way.
                ALDueToDate.Text = FormatCRemovePence(P32Objs(SelectedMonthNo).ALDueToDate)
                ALPreviouslyPaid.Text = FormatC(P32Objs(SelectedMonthNo).ALPreviouslyPaid)
                ALDueThisMonth.Text = FormatC(P32Objs(SelectedMonthNo).ALDueThisMonth)
            End If

            ' This runs after the values are filled, so the boxes become editable only once they
            ' hold the month's data.
            EnabTextBox(P32Objs(SelectedMonthNo).Manual, PRALNotReq)
        End If

        'Let the Textbox change events process data again (see TextBoxChange Routine)
        Me.m_IsLoading = False
    End Sub

    ''' <summary>
    ''' Only manual months get editable total boxes. Otherwise the boxes show calculated figures.
    ''' </summary>
    Private Sub EnabTextBox(ByVal Manual As Boolean, ByVal NotReq As Boolean)
        ' Only enab box if manually entered value
        EnabTB(PAYEIncTax, Manual)
        EnabTB(StudLoanDeds, Manual)
        EnabTB(GrossNICs, Manual)

        EnabTB(SMPRec, Manual)
        EnabTB(SMPNIComp, Manual)
        EnabTB(OSPPRec, Manual)
        EnabTB(OSPPNIComp, Manual)
        EnabTB(ASPPRec, Manual)
        EnabTB(ASPPNIComp, Manual)
        EnabTB(SAPRec, Manual)
        EnabTB(SAPNIComp, Manual)
        EnabTB(SPBPRec, Manual)
        EnabTB(SPBPNIComp, Manual)
        EnabTB(SNCPRec, Manual)
        EnabTB(SNCPNIComp, Manual)

        EnabTB(TotDedsFromNICs, Manual)
        EnabTB(NetNICs, Manual)
        EnabTB(AmountDue, Manual)

        'Apprentice Levy Handling

        'Check both if not required or if the tax year ends before 5 April 2018
        If NotReq Or (CDateS(TYEndDate.Text) < #4/5/2018#) Then
            '..so any fields for apprentice levy must be disabled on the P32 process for this month
            EnabTB(ALRelevantPayToDate, False)
            EnabTB(ALAllowanceToDate, False)
            EnabTB(ALDueToDate, False)
            EnabTB(ALPreviouslyPaid, False)
            EnabTB(ALDueThisMonth, False)

        Else
            'Allow fields to be enabled on this months P32
            EnabTB(ALRelevantPayToDate, Manual)
            EnabTB(ALAllowanceToDate, Manual)
            EnabTB(ALDueToDate, Manual)
            EnabTB(ALPreviouslyPaid, Manual)
            EnabTB(ALDueThisMonth, Manual)
        End If

        ' Both buttons share one position, so exactly one is visible: enter manual mode, or leave
        ' it by recalculating.
        ManualEntBtn.Visible = Not Manual
        RecalcBtn.Visible = Manual
    End Sub

    ''' <summary>
    ''' Writes every text box back into the selected month's record. All amounts go through
    ''' FormatC2, so the record holds formatted text, not numbers.
    ''' </summary>
    Private Sub StoreData()
        ' Take the textbox data stored in object instance for this month and store it in the P32Objs object structure
        If SelectedMonthNo > 0 Then
            P32Objs(SelectedMonthNo).PAYEIncTax = FormatC2(PAYEIncTax.Text)
            P32Objs(SelectedMonthNo).StudLoanDeds = FormatC2(StudLoanDeds.Text)
            P32Objs(SelectedMonthNo).GrossNICs = FormatC2(GrossNICs.Text)
            P32Objs(SelectedMonthNo).IncTaxSubCont = FormatC2(IncTaxSubCont.Text)
            P32Objs(SelectedMonthNo).CISDedMade = FormatC2(CISDedMade.Text)
            P32Objs(SelectedMonthNo).CISDedSuffered = FormatC2(CISDedSuffered.Text)
            P32Objs(SelectedMonthNo).SMPRec = FormatC2(SMPRec.Text)
            P32Objs(SelectedMonthNo).SMPNIComp = FormatC2(SMPNIComp.Text)
            P32Objs(SelectedMonthNo).OSPPRec = FormatC2(OSPPRec.Text)
            P32Objs(SelectedMonthNo).OSPPNIComp = FormatC2(OSPPNIComp.Text)
            P32Objs(SelectedMonthNo).ASPPRec = FormatC2(ASPPRec.Text)
            P32Objs(SelectedMonthNo).ASPPNIComp = FormatC2(ASPPNIComp.Text)
            P32Objs(SelectedMonthNo).SAPRec = FormatC2(SAPRec.Text)
            P32Objs(SelectedMonthNo).SAPNIComp = FormatC2(SAPNIComp.Text)
            P32Objs(SelectedMonthNo).SPBPRec = FormatC2(SPBPRec.Text)
            P32Objs(SelectedMonthNo).SPBPNIComp = FormatC2(SPBPNIComp.Text)
            P32Objs(SelectedMonthNo).SNCPRec = FormatC2(SNCPRec.Text)
            P32Objs(SelectedMonthNo).SNCPNIComp = FormatC2(SNCPNIComp.Text)
            P32Objs(SelectedMonthNo).TotDedsFromNICs = FormatC2(TotDedsFromNICs.Text)
            P32Objs(SelectedMonthNo).NetNICs = FormatC2(NetNICs.Text)
            P32Objs(SelectedMonthNo).AmountDue = FormatC2(AmountDue.Text)

            P32Objs(SelectedMonthNo).ALRelevantPayToDate = FormatC2(ALRelevantPayToDate.Text)
            P32Objs(SelectedMonthNo).ALAllowanceToDate = FormatC2(ALAllowanceToDate.Text)
            ' The pence are dropped again here, so a value typed with pence is stored the same way
            ' it is shown.
            P32Objs(SelectedMonthNo).ALDueToDate = FormatC2RemovePence(ALDueToDate.Text)
            P32Objs(SelectedMonthNo).ALPreviouslyPaid = FormatC2(ALPreviouslyPaid.Text)
            P32Objs(SelectedMonthNo).ALDueThisMonth = FormatC2(ALDueThisMonth.Text)

            ' When the levy is not required, the stored levy fields are blank rather than 0.00,
            ' whatever the boxes held.
            If PRALNotReq Then
                P32Objs(SelectedMonthNo).ALRelevantPayToDate = ""
                P32Objs(SelectedMonthNo).ALAllowanceToDate = ""
                P32Objs(SelectedMonthNo).ALDueToDate = ""
                P32Objs(SelectedMonthNo).ALPreviouslyPaid = ""
                P32Objs(SelectedMonthNo).ALDueThisMonth = ""
            End If
        End If
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        'Undo changes (rereads the original data back into the "P32Objs" array and updates the screen)

        LoadData(CDecI(MonthNo.Text), CDateS(TYStartDate.Text))
        UpdateItem(P32Objs(SelectedMonthNo))
    End Sub

    ''' <summary>
    ''' Unlike TBTextChanged and TBTextChangedMan, this runs in both manual and automatic mode. CIS
    ''' boxes are editable either way.
    ''' </summary>
    Private Sub TBTextChanged2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CISDedMade.TextChanged,
        CISDedSuffered.TextChanged

        Dim MadeTot As Decimal,
            SuffTot As Decimal

        ' Called from the fields which are directly entered and change the amount of
        'CIS Deductions Made and CIS Deductions Suffered for the month
        ' It calculates the "Net CIS Deductions" total for that month which is no longer affected by
        'changes to the NICs deducted total

        If Not m_IsLoading Then
            '2 values are entered into CISDedMade & CISDedSuffered
            'Update the amount due to match this
            '-- calc the P32 value
            If SelectedMonthNo > 0 Then
                ' Net CIS = made - suffered, e.g. 500.00 - 120.00 = 380.00. Setting IncTaxSubCont
                ' below also fires that box's own TextChanged handlers.
                MadeTot = CDecS(CISDedMade.Text)
                SuffTot = CDecS(CISDedSuffered.Text)
                IncTaxSubCont.Text = FormatC(MadeTot - SuffTot)

                ' Store the data & update things that do not affect other months
                StoreData()
                ' Recalc everything for this record
                P32Calc.CalcTotals(P32Objs(SelectedMonthNo), 0, 0,
                                         PRALNotReq,
                                         PRAnnAllow,
                                         Properties.ALAllowance(P32Objs(SelectedMonthNo).TYStartDate),
                                         Properties.ALPercent(P32Objs(SelectedMonthNo).TYStartDate))

                TotDedsFromNICs.Text = FormatC(P32Objs(SelectedMonthNo).TotDedsFromNICs)
                NetNICs.Text = FormatC(P32Objs(SelectedMonthNo).NetNICs)
                AmountDue.Text = FormatC(P32Objs(SelectedMonthNo).AmountDue)

                ' The change is carried to later months so their levy and amount due follow it.
                UpdateItem(P32Objs(SelectedMonthNo))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs only for manual months. TBTextChanged handles the same boxes for automatic months, so
    ''' each change is recalculated once.
    ''' </summary>
    Private Sub TBTextChangedMan(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles PAYEIncTax.TextChanged, StudLoanDeds.TextChanged, GrossNICs.TextChanged, IncTaxSubCont.TextChanged,
            SMPRec.TextChanged, SMPNIComp.TextChanged, OSPPRec.TextChanged, OSPPNIComp.TextChanged,
            ASPPRec.TextChanged, ASPPNIComp.TextChanged, SAPRec.TextChanged, SAPNIComp.TextChanged,
            SPBPRec.TextChanged, SPBPNIComp.TextChanged, SNCPRec.TextChanged, SNCPNIComp.TextChanged,
            TotDedsFromNICs.TextChanged, NetNICs.TextChanged, AmountDue.TextChanged,
            CISDedMade.TextChanged, CISDedSuffered.TextChanged,
            ALRelevantPayToDate.TextChanged, ALAllowanceToDate.TextChanged,
            ALDueToDate.TextChanged, ALPreviouslyPaid.TextChanged, ALDueThisMonth.TextChanged
        'Text changed manual override

        Dim Item1 As Short = 0,
            Item2 As Short = 0,
            FocusName As String

        ' m_IsValidating stops the reformatting done in TBValidating from counting as a user edit.
        If Not m_IsLoading AndAlso Not m_IsValidating Then
            If SelectedMonthNo > 0 Then
                If P32Objs(SelectedMonthNo).Manual Then

                    ' Store the data & update things that do not affect other months
                    StoreData()

                    ' Item1 and Item2 tell CalcTotals, and the refresh below, which total the user
                    ' is typing in, so that box is kept as entered and not overwritten mid-typing.
                    Item1 = 0
                    Item2 = 0

                    'Get the textbox name
                    FocusName = sender.name

                    'P32 fields: PAYEIncTax, StudLoanDeds, GrossNICs, IncTaxSubCont, TotDedsFromNICs, NetNICs, AmountDue
                    'Get the textbox that is receiving focus from manual entry and what is on that page
                    If TotDedsFromNICs.Focused Then
                        Item1 = 1
                    ElseIf NetNICs.Focused Then
                        Item1 = 2
                    ElseIf AmountDue.Focused Then
                        Item1 = 3
                    ElseIf ALRelevantPayToDate.Focused Then
                        Item2 = 1
                    ElseIf ALAllowanceToDate.Focused Then
                        Item2 = 2
                    ElseIf ALDueToDate.Focused Then
                        Item2 = 3
                    ElseIf ALPreviouslyPaid.Focused Then
                        Item2 = 4
                    ElseIf ALDueThisMonth.Focused Then
                        Item2 = 5
                    End If

                    'Calculate the totals
                    P32Calc.CalcTotals(P32Objs(SelectedMonthNo), Item1, Item2,
                                             PRALNotReq,
                                             PRAnnAllow,
                                             Properties.ALAllowance(P32Objs(SelectedMonthNo).TYStartDate),
                                             Properties.ALPercent(P32Objs(SelectedMonthNo).TYStartDate))
                    'Calculates the totals so that the figures can update

                    'Update the value displayed now that it is modifyed based on manual changes 

                    'P32 fields: PAYEIncTax, StudLoanDeds, GrossNICs, IncTaxSubCont, TotDedsFromNICs, NetNICs, AmountDue     Item1
                    'Apprentice Lev fields: ALDueThisMonth															Item2

                    'if Item1=1 (Tot.Deds.From NICs) then don't update textbox Tot.Deds.From NICs even if changed
                    'if Item1=2 (Net NICs) then don't update textbox Net NICs even if Changed
                    'If Item1=3 (Amount Due from Employer) then don't update textbox Amount Due even if changed

                    If Item1 <> 1 Then
                        ' Every total except the one being typed in is refreshed.
                        TotDedsFromNICs.Text = FormatC(P32Objs(SelectedMonthNo).TotDedsFromNICs)
                    End If
                    If Item1 <> 2 Then
                        NetNICs.Text = FormatC(P32Objs(SelectedMonthNo).NetNICs)
                    End If
                    If Item1 <> 3 Then
                        AmountDue.Text = FormatC(P32Objs(SelectedMonthNo).AmountDue)
                    End If

                    'Update the Apprentice Levy Employer data if enterd/selected
                    If Not PRALNotReq Then
                        ' Equivalent to Item2 <> 1. Each levy box is refreshed unless it is the
                        ' one being typed in.
                        If Not (Item2 = 1) Or (Item2 = 0) Then ALRelevantPayToDate.Text = FormatC(P32Objs(SelectedMonthNo).ALRelevantPayToDate)
                        If Not (Item2 = 2) Or (Item2 = 0) Then ALAllowanceToDate.Text = FormatC(P32Objs(SelectedMonthNo).ALAllowanceToDate)
                        If Not (Item2 = 3) Or (Item2 = 0) Then ALDueToDate.Text = FormatCRemovePence(P32Objs(SelectedMonthNo).ALDueToDate)
                        If Not (Item2 = 4) Or (Item2 = 0) Then ALPreviouslyPaid.Text = FormatC(P32Objs(SelectedMonthNo).ALPreviouslyPaid)
                        If Not (Item2 = 5) Or (Item2 = 0) Then ALDueThisMonth.Text = FormatC(P32Objs(SelectedMonthNo).ALDueThisMonth)
                    End If

                    'Update any changed amount due value based on changes to the P32
                    UpdateItem(P32Objs(SelectedMonthNo))
                End If
            End If
        End If
    End Sub


    Private Sub TBTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncTaxSubCont.TextChanged,
        SMPRec.TextChanged, SMPNIComp.TextChanged, OSPPRec.TextChanged, OSPPNIComp.TextChanged,
        ASPPRec.TextChanged, ASPPNIComp.TextChanged, SAPRec.TextChanged, SAPNIComp.TextChanged,
        SPBPRec.TextChanged, SPBPNIComp.TextChanged, SNCPRec.TextChanged, SNCPNIComp.TextChanged,
        ALPreviouslyPaid.TextChanged, ALDueThisMonth.TextChanged
        ' Text changed automated
        Dim Item1 As Short = 0,
            Item2 As Short = 0

        'Calc the totals only

        If Not m_IsLoading AndAlso Not m_IsValidating AndAlso SelectedMonthNo > 0 Then
            ' Automatic months only. Manual months are handled by TBTextChangedMan.
            If Not P32Objs(SelectedMonthNo).Manual Then
                ' Store the data & update things that do not affect other months
                StoreData()

                ' Only the two levy boxes can be the focused one here. Item1 stays 0, so all NIC
                ' totals are recalculated.
                If Not PRALNotReq Then
                    'code to check which row had focus so it can update the rows not receiving focus
                    If ALPreviouslyPaid.Focused Then
                        Item2 = 4
                    ElseIf ALDueThisMonth.Focused Then
                        Item2 = 5
                    End If
                End If

                P32Calc.CalcTotals(P32Objs(SelectedMonthNo), 0, Item2,
                                         PRALNotReq,
                                         PRAnnAllow,
                                         Properties.ALAllowance(P32Objs(SelectedMonthNo).TYStartDate),
                                         Properties.ALPercent(P32Objs(SelectedMonthNo).TYStartDate))

                'Calculates the totals so that the figures can update

                ' Update display
                TotDedsFromNICs.Text = FormatC(P32Objs(SelectedMonthNo).TotDedsFromNICs)
                NetNICs.Text = FormatC(P32Objs(SelectedMonthNo).NetNICs)

                If Not PRALNotReq Then
                    ' The levy box being typed in is left as entered. The other one is refreshed.
                    If Not (Item2 = 4) Then ALPreviouslyPaid.Text = FormatC(P32Objs(SelectedMonthNo).ALPreviouslyPaid)
                    If Not (Item2 = 5) Then ALDueThisMonth.Text = FormatC(P32Objs(SelectedMonthNo).ALDueThisMonth)
                End If

                AmountDue.Text = FormatC(P32Objs(SelectedMonthNo).AmountDue)

                ' Update any items affected by this change
                UpdateItem(P32Objs(SelectedMonthNo))
            End If
        End If
    End Sub

    Private Sub TBKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StudLoanDeds.KeyPress,
        PAYEIncTax.KeyPress, GrossNICs.KeyPress, SMPRec.KeyPress, SMPNIComp.KeyPress, OSPPRec.KeyPress,
        OSPPNIComp.KeyPress, ASPPRec.KeyPress, ASPPNIComp.KeyPress, SAPRec.KeyPress, SAPNIComp.KeyPress,
        SPBPRec.KeyPress, SPBPNIComp.KeyPress, SNCPRec.KeyPress, SNCPNIComp.KeyPress,
        IncTaxSubCont.KeyPress, CISDedMade.KeyPress, CISDedSuffered.KeyPress, TotDedsFromNICs.KeyPress,
        NetNICs.KeyPress, AmountDue.KeyPress, ALRelevantPayToDate.KeyPress, ALAllowanceToDate.KeyPress,
        ALDueToDate.KeyPress, ALPreviouslyPaid.KeyPress, ALDueThisMonth.KeyPress
        Dim TB As TextBox = sender
        ' Every amount box shares the same key filter.
        ValidatePAmountTB(sender, e)
    End Sub

    ''' <summary>
    ''' ALDueToDate is left out here and handled by TBValidatingNoP so it keeps no pence.
    ''' </summary>
    Private Sub TBValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles StudLoanDeds.Validating, PAYEIncTax.Validating, GrossNICs.Validating, SMPRec.Validating,
        SMPNIComp.Validating, OSPPRec.Validating, OSPPNIComp.Validating, ASPPRec.Validating, ASPPNIComp.Validating,
        SAPRec.Validating, SAPNIComp.Validating, SPBPRec.Validating, SPBPNIComp.Validating, SNCPRec.Validating, SNCPNIComp.Validating,
        IncTaxSubCont.Validating, CISDedMade.Validating, CISDedSuffered.Validating,
        TotDedsFromNICs.Validating, NetNICs.Validating, AmountDue.Validating, ALRelevantPayToDate.Validating,
        ALAllowanceToDate.Validating, ALPreviouslyPaid.Validating, ALDueThisMonth.Validating
        ' Convert the amount data to a valid value

        Dim TB As TextBox,
            TextBoxTwoPlaces As String

        TB = sender

        If TB.Text <> "" Then
            If IsNumber(TB.Text) Then
                ' The flag keeps the reformat from re-running the TextChanged recalculations. Text
                ' that is not a number is cleared with the flag off, so that clear is
                ' recalculated.
                m_IsValidating = True
                TextBoxTwoPlaces = CFSDec(TB.Text)
                TB.Text = TextBoxTwoPlaces
                My.Application.DoEvents()
                m_IsValidating = False
            Else
                TB.Text = ""
                Exit Sub
            End If
        End If
    End Sub

    Private Sub TBValidatingNoP(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ALDueToDate.Validating
        ' Convert the amount data to a valid value

        Dim TB As TextBox,
            NoPenceTextBox As String

        TB = sender

        If TB.Text <> "" Then
            If IsNumber(TB.Text) Then
                m_IsValidating = True
                ' Fix truncates toward zero: 1,234.99 becomes 1,234 and -12.70 becomes -12.
                NoPenceTextBox = FormatC(Fix(CDecS(TB.Text)))   'drop the pence from the value
                TB.Text = NoPenceTextBox
                My.Application.DoEvents()
                m_IsValidating = False
            Else
                TB.Text = ""
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns False only when the data layer throws. Callers use False to cancel the close or skip
    ''' loading the newly selected month.
    ''' </summary>
    Private Function SaveData() As Boolean
        ' Save the data
        Dim SelectedMonth As Integer = 0

        SaveData = False

        Try
            ' Save all the touched months
            SelectedMonth = SelectedMonthNo
            If SelectedMonthNo > 0 Then
                ' Store the data for the selected month
                StoreData()
                ' The selected month is saved first. UpdateItem then pushes its effect into the
                ' later months, which the loop below saves.
                My.Application.DataCon.SaveP32(P32Objs(SelectedMonth), m_pr)
                UpdateItem(P32Objs(SelectedMonth))

                ' Save all touched months after this one
                Dim Touched As Long
                ' Later months are saved as well, because UpdateItem may have changed their levy
                ' and amount due in memory.
                For i = SelectedMonth + 1 To 12
                    Touched = 0
                    If P32Objs(i).Touched_ALAllowanceToDate Then Touched = Touched + 1
                    If P32Objs(i).Touched_ALDueThisMonth Then Touched = Touched + 1
                    If P32Objs(i).Touched_ALDueToDate Then Touched = Touched + 1
                    If P32Objs(i).Touched_ALPreviouslyPaid Then Touched = Touched + 1
                    If P32Objs(i).Touched_ALRelevantPayToDate Then Touched = Touched + 1

                    If Touched >= 0 Then
                        My.Application.DataCon.SaveP32(P32Objs(i), m_pr)
                        ' SetOrigs runs after each later month is saved.
                        P32Objs(i).SetOrigs()
                    End If
                Next
            End If
            SaveData = True

        Catch ex As Exception
            ' The message is shown here, so callers only need the False result.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Save P32")
        End Try

    End Function

    Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click
        Me.Close()        ' Calls the Form Closing routine (above)
    End Sub

    ''' <summary>
    ''' Leaves manual mode for the selected month and recalculates it from payroll data. The results
    ''' then flow forward through the later months.
    ''' </summary>
    Private Sub RecalcBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecalcBtn.Click
        Dim ALThresh As Decimal, ALProp As Decimal, Mth As Integer,
            Con As P32ConObj, P32ToDateAL As Decimal,
            P32ToDatePP As Decimal, P32ToDateAD As Decimal, P32ToDateEA As Decimal

        ' Recalculate non manual values when in manual mode

        'Opens the 'P32' table data connection
        Con = My.Application.DataCon.OpenP32Con
        Try

        If SelectedMonthNo > 0 Then
            ' Store textbox data into objects
            StoreData()
            ALThresh = Properties.ALAllowance(CDate(TYStartDate.Text))
            ALProp = Properties.ALPercent(CDate(TYStartDate.Text))

            ' Force the manual flag off
            P32Objs(SelectedMonthNo).Manual = False

            'Get the previous months cumulative amounts

            'Initialise the variables
            P32ToDateAL = 0.0
            P32ToDatePP = 0.0
            P32ToDateAD = 0.0

            Mth = CInt(P32Objs(SelectedMonthNo).MonthNo)
            'update the month specific variables from the previous month record if its NOT month 1
            If Mth > 1 Then
                ' Previous-month levy inputs come from memory, matching LoadData.
                P32ToDatePP = CDecS(P32Objs(Mth - 1).ALPreviouslyPaid)
                P32ToDateAD = CDecS(P32Objs(Mth - 1).ALDueThisMonth)
                P32ToDateAL = CDecS(P32Objs(Mth - 1).ALRelevantPayToDate)
            End If

            P32ToDateEA = 0.0

            ' NOTE: EmpAllowance is a single value across the year, whereas P32 amount due may be by month
            For i = 1 To Mth - 1
                P32ToDateEA = P32ToDateEA + CDecS(P32Objs(i).EmpAllow)
            Next

            ' NewRec is passed as False, so the existing record is recalculated rather than
            ' treated as new.
            P32Calc.CalcDataDC(Con, m_pr, P32Objs(SelectedMonthNo), False, ALThresh, ALProp, PRAnnAllow, PRALNotReq, P32ToDateAL, GrossForNI(SelectedMonthNo), P32ToDatePP, P32ToDateAD, P32ToDateEA)

            UpdateItem(P32Objs(SelectedMonthNo))

            ' Display updated data
            DispData()
        End If

        Finally
        'Closes the 'P32' table data connection
        My.Application.DataCon.closeP32Con(Con)
        End Try

    End Sub

    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged

        ' The event fires for the row being deselected too. Only the newly selected row triggers a
        ' save and load.
        If e.IsSelected Then
            ' The current month is saved before the other month is loaded, so its edits are not
            ' lost when the fields are overwritten.
            If SaveData Then LoadData(CDecI(e.Item.Text), CDateS(TYStartDate.Text))  ' Save before loading item
        End If
    End Sub

    Private Sub ManualEntBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualEntBtn.Click
        If SelectedMonthNo > 0 Then
            ' Store textbox data into objects
            StoreData()

            ' Only the flag changes here. Figures stay as they were until the user edits them, and
            ' DispData unlocks the boxes.
            P32Objs(SelectedMonthNo).Manual = True
            UpdateItem(P32Objs(SelectedMonthNo))

            ' Display updated data
            DispData()
        End If
    End Sub

    Private Sub ExportBtn_Click(sender As Object, e As EventArgs) Handles ExportBtn.Click
        ' The rows are exported as displayed, i.e. as the formatted text in the list.
        Call exportToExcel(ListView1)
    End Sub

    Private Sub ListView1_RegionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.RegionChanged

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

End Class
