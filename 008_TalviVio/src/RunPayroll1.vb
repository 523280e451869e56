' Lets the user choose which employees to pay and create payments for them, through delegates the
' caller supplies. lvEmpA serves as the master list: after LoadData runs, LoadPPList builds the
' pay-period filter from its column 4 and FilterLV copies the rows that pass the filters into the
' visible lvEmp. Checks made in lvEmp are copied back to the matching lvEmpA row, so they survive
' each refilter. Creating payments runs ValidateData then SaveData, and then reloads, refills the
' filter and refilters in the same order as the initial load. Once any save succeeds, the form
' closes with an OK result.
Imports System.ComponentModel
Imports AlveNia
Imports SolveTo
Imports DorveTor

Public Class RunPayroll1
    ''' <summary>
    ''' Supplied by the caller and called with this form. ValidateData must return True before
    ''' SaveData runs, and LoadData runs on load and after each successful save.
    ''' </summary>
    Public SaveData As Delegates.SaveRunPayroll1
    Public ValidateData As Delegates.ValidateRunPayroll1
    Public LoadData As Delegates.LoadRunPayroll1
    Public ViewPayment As Delegates.LoadPayment
    Public AddPayment As Delegates.AddPayment
    ''' <summary>
    ''' Set after the first successful save so that FormClosing reports OK, even if the user then
    ''' presses Cancel.
    ''' </summary>
    Private fg As Boolean = False

    ''' <summary>
    ''' Last mouse-down position in lvEmp, which the double-click handler needs because DoubleClick
    ''' carries no location.
    ''' </summary>
    Private p As Point
    ''' <summary>
    ''' Wording inserted into the missing-amount message in lvEmp_ItemChecked.
    ''' </summary>
    Public EmpText As String


    ''' <summary>
    ''' Setting this also flips the toggle button caption. FilterLV reads the backing field
    ''' directly.
    ''' </summary>
    Private Property ShowSelected As Boolean
        Set(value As Boolean)
            m_ShowSelected = value
            If value Then
                ShowBtn.Text = "Show All"
            Else
                ShowBtn.Text = "Show Selected"
            End If
        End Set
        Get
            Return m_ShowSelected
        End Get
    End Property

    Private m_ShowSelected As Boolean = False


    ''' <summary>
    ''' Resetting to index 0 ("All") makes FilterLV apply no pay-period filter until the user picks
    ''' one.
    ''' </summary>
    Private Sub LoadPPList()
        ' clear the load list
        cboEPP.Items.Clear()
        'and load with the current EPP list
        cboEPP.Items.Insert(0, "All")
        cboEPP.SelectedIndex = 0
        For idx As Integer = 0 To lvEmpA.Items.Count - 1
            Dim epp As String = lvEmpA.Items(idx).SubItems(4).Text
            If Not cboEPP.Items.Contains(epp) Then
                ' Each new value goes before the first existing entry it compares greater than, or
                ' at the end otherwise. For example, with All, B, adding C gives All, C, B, and
                ' then adding A appends it.
                Dim pos As Integer = cboEPP.Items.Count
                For idxE As Integer = 1 To (cboEPP.Items.Count - 1)
                    If StrComp(epp, cboEPP.Items(idxE)) > 0 Then
                        pos = idxE
                        Exit For
                    End If
                Next
                cboEPP.Items.Insert(pos, epp)
            End If
        Next
    End Sub


    ''' <summary>
    ''' This runs after CancelBtn sets Cancel, so the OK set here wins whenever a save has happened.
    ''' </summary>
    Private Sub RunPayroll1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fg Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' The checkbox stays disabled while loading so its handler cannot refilter a half-loaded list.
    ''' </summary>
    Private Sub LoadList()

        chkCbnR.Enabled = False
        Cursor = Cursors.WaitCursor
        LoadData(Me)

        LoadPPList()
        ShowSelected = False

        FilterLV()
        Cursor = Cursors.Default
        chkCbnR.Enabled = True

    End Sub

    Private Sub SelectEmployees_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every button is aligned using CheckAllBtn's width. For example, with a form width of 800
        ' and a button width of 100, each Left is 680, and lvEmp stretches to 6 pixels short of
        ' that.
        CheckAllBtn.Left = (Me.Width - 20 - CheckAllBtn.Width)
        UnchkAllBtn.Left = (Me.Width - 20 - CheckAllBtn.Width)
        ShowBtn.Left = (Me.Width - 20 - CheckAllBtn.Width)
        VPPBtn.Left = (Me.Width - 20 - CheckAllBtn.Width)
        EPPBtn.Left = (Me.Width - 20 - CheckAllBtn.Width)
        CancelBtn.Left = (Me.Width - 20 - CheckAllBtn.Width)
        lvEmp.Width = (ShowBtn.Left - lvEmp.Left) - 6

        ProgressBar1.Width = lvEmp.Width
        ExportToExcelBtn.Left = CancelBtn.Left - ExportToExcelBtn.Width - 6
        lvEmp.SortOnCol(0, SortOrder.Ascending)


        LoadList()
    End Sub

    Private Sub CPaytBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CPaytBtn.Click
        ' Create payments for all those selected
        ProgressBar1.Minimum = 0
        ' The bar's range is the number of checked rows. After the save attempt it is reset to
        ' 0..1.
        ProgressBar1.Maximum = lvEmp.CheckedItems.Count
        ProgressBar1.Value = 0

        CPaytBtn.Enabled = False
        Cursor = Cursors.WaitCursor
        If ValidateData(Me) Then
            Cursor = Cursors.WaitCursor
            If SaveData(Me) Then
                fg = True
                ' The count is taken before the reload. For example, 1 gives "1 payment was
                ' created" and 3 gives "3 payments were created".
                Dim s As String = " was"
                If (lvEmp.CheckedItems.Count <> 1) Then s = "s were"
                MsgBox((lvEmp.CheckedItems.Count & " payment" & s & " created"),
                       MsgBoxStyle.OkOnly Or MsgBoxStyle.Information,
                       "Create Payments")
                ' The lists are rebuilt from LoadData, and the current filter and Show Selected
                ' state are reapplied.
                LoadData(Me)

                LoadPPList()
                FilterLV()
            End If
            Cursor = Cursors.Default
        End If
        Cursor = Cursors.Default
        CPaytBtn.Enabled = True
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 1
        ProgressBar1.Value = 0
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CheckAllBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAllBtn.Click
        For Each itm As ListViewItem In lvEmp.Items
            ' Rows with an empty amount in column 6 are skipped. lvEmp_ItemChecked still rejects
            ' rows that are flagged or have a zero amount.
            If itm.SubItems(6).Text <> "" Then itm.Checked = True
        Next
    End Sub

    Private Sub UnchkAllBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnchkAllBtn.Click
        For Each itm As ListViewItem In lvEmp.Items
            itm.Checked = False
        Next
    End Sub

    Private Sub lvEmp_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvEmp.DoubleClick
        ' Uses the point stored by lvEmp_MouseDown. The row is selected first because VPPBtn_Click
        ' acts only when exactly one row is selected.
        Dim hitTest As ListViewHitTestInfo = lvEmp.HitTest(p)
        If (hitTest IsNot Nothing) AndAlso (hitTest.Item IsNot Nothing) Then
            hitTest.Item.Selected = True
            VPPBtn_Click(sender, e)
        End If
    End Sub

    Private Sub lvEmp_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvEmp.ItemChecked
        ' A row whose column-2 tag gives True through SToB can never be checked, and no message is
        ' shown.
        If e.Item.Checked AndAlso Convertors.SToB(e.Item.SubItems(2).Tag) Then
            e.Item.Checked = False
            Exit Sub
        End If
        ' A blank amount is rejected with an explanation, while an amount that converts to zero is
        ' rejected silently.
        If (e.Item.Checked And e.Item.SubItems(6).Text = "") Then
            e.Item.Checked = False
            MsgBox("The regular payment amount needs to be entered on the " &
                             EmpText & " details screen to be included in the run payroll process.",
                             MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        ElseIf e.Item.Checked And Convertors.CDecS(e.Item.SubItems(6).Text) = 0 Then
            e.Item.Checked = False
            Exit Sub
        Else
            e.Item.Selected = True
            ' Both checking and unchecking reach this branch. The master row is found by key using
            ' the visible row's Tag, so the check state survives later refilters.
            lvEmpA.Items(e.Item.Tag.ToString).Checked = e.Item.Checked
        End If
    End Sub

    Private Sub lvEmp_ItemSelectionChanged(
            ByVal sender As Object,
            ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvEmp.ItemSelectionChanged
        Dim selc As Boolean = e.IsSelected
    End Sub

    Private Sub lvEmp_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvEmp.MouseDown
        p = e.Location
    End Sub

    Private Sub lvEmp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvEmp.SelectedIndexChanged
    End Sub

    Private Sub chkCbnR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCbnR.CheckedChanged
        ' Disabled during the refilter so the box cannot be toggled again before the list is
        ' rebuilt.
        chkCbnR.Enabled = False
        Application.DoEvents()
        FilterLV()
        Application.DoEvents()
        chkCbnR.Enabled = True
    End Sub

    Private Sub lvEmpA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvEmpA.SelectedIndexChanged
    End Sub

    Private Sub FilterLV()
        lvEmp.Items.Clear()
        Dim epp As String = ""
        ' Index 0 is "All" and leaves epp empty, which disables the pay-period test below.
        If cboEPP.SelectedIndex > 0 Then epp = cboEPP.SelectedItem
        Dim ncb As New PayPerLUList()
        Dim itmList As New List(Of ListViewItem)
        For idx As Integer = 0 To lvEmpA.Items.Count - 1
            ' In Show Selected mode, only master rows that are checked pass.
            If m_ShowSelected Then
                If Not lvEmpA.Items(idx).Checked Then Continue For
            End If
            ' With the box unchecked every row passes this test. With it checked, only rows whose
            ' column-2 tag gives True through SToB are shown.
            Dim cbnR As Boolean = Not (chkCbnR.Checked)
            cbnR = cbnR Or Convertors.SToB(lvEmpA.Items(idx).SubItems(2).Tag)
            If cbnR AndAlso (epp = "" Or StrComp(epp, lvEmpA.Items(idx).SubItems(4).Text) = 0) Then
                Dim item As New ListViewItem
                item.Text = lvEmpA.Items(idx).Text
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(1))
                ' The column-2 and column-4 tags are carried across because the check handler and
                ' the filter read them from the visible row.
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(2)).Tag = lvEmpA.Items(idx).SubItems(2).Tag
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(3))
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(4)).Tag = lvEmpA.Items(idx).SubItems(4).Tag
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(5))
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(6))
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(7))
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(8))
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(9))
                item.SubItems.Add(lvEmpA.Items(idx).SubItems(10))
                item.Tag = lvEmpA.Items(idx).Tag
                ' The name is set to the Tag so the row can be looked up by key, the same way
                ' lvEmp_ItemChecked looks up master rows.
                item.Name = item.Tag
                item.Checked = lvEmpA.Items(idx).Checked
                itmList.Add(item)
            End If
        Next
        ' Rows are added in one batch rather than one at a time.
        lvEmp.Items.AddRange(itmList.ToArray)
    End Sub

    Private Sub ShowBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowBtn.Click
        ShowSelected = Not (ShowSelected)
        FilterLV()
    End Sub

    Private Sub txtDate_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDate.Validating
        ' A blank date is allowed. A valid date is rewritten as dd/MM/yyyy and an invalid one is
        ' cleared, and validation is never cancelled.
        If txtDate.Text = "" Then Exit Sub
        If IsDate(txtDate.Text) Then
            txtDate.Text = Format(CDate(txtDate.Text), "dd/MM/yyyy")
        Else
            txtDate.Text = ""
        End If
    End Sub

    Private Sub ExportToExcelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToExcelBtn.Click
        Exporting.exportToExcel(Me.lvEmp)
    End Sub

    Private Sub TodayBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TodayBtn.Click
        txtDate.Text = Format(Now.Date, "dd/MM/yyyy")
    End Sub

    Private Sub cboEPP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEPP.SelectedIndexChanged
        FilterLV()

    End Sub

    Private Sub VPPBtn_Click(sender As Object, e As EventArgs) Handles VPPBtn.Click
        Dim fnd As Boolean = False
        ' Nothing happens, with no message, unless the button is visible, exactly one row is
        ' selected and the delegate is set.
        If VPPBtn.Visible AndAlso
            lvEmp.SelectedItems.Count = 1 AndAlso
            ViewPayment IsNot Nothing Then
            Dim itm As ListViewItem = lvEmp.SelectedItems(0)
            ' The column-6 tag holds the payment id. A non-empty tag that converts to 0 or more
            ' counts as an existing payment.
            If CStr(itm.SubItems(6).Tag) <> "" Then
                Dim paymentId As Long = Convertors.CDecL(CStr(itm.SubItems(6).Tag))
                If paymentId >= 0 Then
                    fnd = True
                    Call ViewPayment(Me, Convertors.CDecL(CStr(itm.Tag)), paymentId, itm)
                    ' The list is rebuilt after viewing in case the delegate changed the row.
                    FilterLV()
                End If
            End If
            If Not fnd Then
                MsgBox("The payment has not yet been created.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "View Pay Details")
            End If
        End If
    End Sub

    Private Sub EPPBtn1_Click(sender As Object, e As EventArgs) Handles EPPBtn.Click
        Dim fnd As Boolean = False
        If EPPBtn.Visible AndAlso
            lvEmp.SelectedItems.Count = 1 AndAlso
            AddPayment IsNot Nothing Then
            Dim itm As ListViewItem = lvEmp.SelectedItems(0)
            ' Uses the same existing-payment test as VPPBtn_Click, but with the opposite outcome:
            ' an existing payment blocks adding a new one.
            If (CStr(itm.SubItems(6).Tag) <> "") AndAlso
                        (Convertors.CDecL(CStr(itm.SubItems(6).Tag)) >= 0) Then
                fnd = True
            End If
            If fnd Then
                MsgBox("The payment has already been created.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Enter Pay Details")
            Else
                Call AddPayment(Me, Convertors.CDecL(CStr(itm.Tag)), itm)
                FilterLV()
            End If
        End If
    End Sub
End Class
