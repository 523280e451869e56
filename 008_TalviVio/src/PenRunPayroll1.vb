''' <summary>
''' Lets the user pick employees for a payroll run and create their payments, with all data work
''' done by delegates the caller assigns before the form loads. LoadData fills lvEmpA, the full
''' hidden list, and FilterLV copies the rows that pass the current filters into lvEmp, the visible
''' list. Ticks made in lvEmp are mirrored back into lvEmpA by key, so they survive each refilter.
''' Creating payments runs ValidateData and then SaveData, and on success the form reloads and
''' refilters. ViewPayment and AddPayment open or add a single row's payment, chosen by whether that
''' row already carries a payment ID.
''' </summary>
Public Class PenRunPayroll1
    Private Property ShowSelected As Boolean
        Get
            Return m_ShowSelected
        End Get
        Set
            ' FilterLV reads the backing field directly, so the setter only has to keep the button
            ' caption in step with the mode.
            m_ShowSelected = Value
            If Value Then
                ShowBtn.Text = "Show All"
            Else
                ShowBtn.Text = "Show Selected"
            End If
        End Set
    End Property
    Private m_ShowSelected As Boolean = False
    Public SaveData As Delegates.SaveRunPayroll1
    Public ValidateData As Delegates.ValidateRunPayroll1
    Public LoadData As Delegates.LoadRunPayroll1
    Public ViewPayment As Delegates.LoadPayment
    Public AddPayment As Delegates.AddPayment
    Private Sub LoadPPList()
        Dim newChar As String
        Dim strPP As String
        Dim indexInsert As Integer
        'create a list of pay periods for filtering with.
        cboEPP.Items.Clear()
        ' Clearing the items leaves no selection, so selecting "All" here raises
        ' cboEPP_SelectedIndexChanged and refilters once before the list is complete.
        cboEPP.Items.Insert(0, "All")
        cboEPP.SelectedIndex = 0
        For incItm As Integer = 0 To lvEmpA.Items.Count - 1
            strPP = lvEmpA.Items(incItm).SubItems(4).Text
            If cboEPP.Items.Contains(strPP) = False Then
                indexInsert = cboEPP.Items.Count
                ' The scan starts at 1 to skip "All" and inserts before the first entry that sorts
                ' below the new one, keeping periods in descending order. For example, with All, B
                ' present, "C" goes in at 1 (All, C, B), while "A" finds nothing smaller and is
                ' appended.
                For inc As Integer = 1 To cboEPP.Items.Count - 1
                    newChar = cboEPP.Items(inc)
                    If StrComp(strPP, newChar) > 0 Then
                        indexInsert = inc
                        Exit For
                    End If
                Next
                cboEPP.Items.Insert(indexInsert, strPP)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Set once a save succeeds, so closing the form by any route, even Cancel, reports OK and the
    ''' caller knows payments were created.
    ''' </summary>
    Private fg As Boolean = False

    Private Sub RunPayroll1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If fg = True Then DialogResult = DialogResult.OK
    End Sub

    Private Sub LoadList()
        chkCbnR.Enabled = False
        Cursor = Cursors.WaitCursor
        ' The pay period list is built from lvEmpA, so it must wait until LoadData has filled that
        ' list.
        LoadData(Me)
        LoadPPList()
        ShowSelected = False
        FilterLV()
        Cursor = Cursors.Default
        chkCbnR.Enabled = True
    End Sub

    Private Sub SelectEmployees_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Every button on the right is aligned to CheckAllBtn's width, 19 px in from the form's
        ' edge, and the visible list stretches to 6 px short of them.
        CheckAllBtn.Left = Width - 19 - CheckAllBtn.Width
        UnchkAllBtn.Left = Width - 19 - CheckAllBtn.Width
        ShowBtn.Left = Width - 19 - CheckAllBtn.Width
        VPPBtn.Left = Width - 19 - CheckAllBtn.Width
        EPPBtn.Left = Width - 19 - CheckAllBtn.Width
        CancelBtn.Left = Width - 19 - CheckAllBtn.Width
        lvEmp.Width = ShowBtn.Left - lvEmp.Left - 6
        ProgressBar1.Width = lvEmp.Width
        ExportToExcelBtn.Left = CancelBtn.Left - ExportToExcelBtn.Width - 6
        lvEmp.SortOnCol(0, SortOrder.Ascending)
        LoadList()
    End Sub

    Private Sub CPaytBtn_Click(sender As Object, e As System.EventArgs) Handles CPaytBtn.Click
        Dim sReply As String
        ProgressBar1.Minimum = 0
        ' The bar is sized to the number of ticked rows. It is reset to 0..1 at the end, whatever
        ' the outcome.
        ProgressBar1.Maximum = lvEmp.CheckedItems.Count
        ProgressBar1.Value = 0
        CPaytBtn.Enabled = False
        'do payments
        Cursor = Cursors.WaitCursor
        If ValidateData(Me) = True Then
            Cursor = Cursors.WaitCursor
            If SaveData(Me) = True Then
                fg = True
                sReply = " was"
                ' For example, 1 gives "1 payment was created" and 3 gives "3 payments were
                ' created".
                If lvEmp.CheckedItems.Count <> 1 Then
                    sReply = "s were"
                End If
                MsgBox(lvEmp.CheckedItems.Count & " payment" & sReply & " created", MsgBoxStyle.Information, "Create Payments")
                LoadData(Me)
                ' Reloading resets the period filter to "All", but the show-selected mode is kept.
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


    Private Sub CancelBtn_Click(sender As Object, e As System.EventArgs) Handles CancelBtn.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CheckAllBtn_Click(sender As System.Object, e As System.EventArgs) Handles CheckAllBtn.Click
        For Each itm As ListViewItem In lvEmp.Items
            ' Only rows with an amount in column 6 or 7 are ticked here. The ItemChecked handler
            ' can still untick any of them.
            If (itm.SubItems(6).Text <> "") Or (itm.SubItems(7).Text <> "") Then
                itm.Checked = True
            End If
        Next
    End Sub

    Private Sub UnchkAllBtn_Click(sender As System.Object, e As System.EventArgs) Handles UnchkAllBtn.Click
        For Each itm As ListViewItem In lvEmp.Items
            itm.Checked = False
        Next
    End Sub

    Public EmpText As String

    Private Sub lvEmp_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lvEmp.DoubleClick
        ' A double-click carries no position, so the point stored by lvEmp_MouseDown is used for
        ' the hit test.
        Dim s As ListViewHitTestInfo = lvEmp.HitTest(p)
        If s IsNot Nothing Then
            If s.Item IsNot Nothing Then
                s.Item.Selected = True
                VPPBtn_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub lvEmp_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvEmp.ItemChecked
        If e.Item.Checked = True Then
            ' A row whose column 2 tag converts to True can never be ticked.
            If SToB(e.Item.SubItems(2).Tag) = True Then
                e.Item.Checked = False
                Exit Sub
            End If
        End If
        ' Unticking inside this handler raises ItemChecked again with Checked False. That second
        ' pass falls through to the Else branch and writes False into lvEmpA, so the two lists
        ' stay in step.
        If e.Item.Checked = True And e.Item.SubItems(6).Text = "" And e.Item.SubItems(7).Text = "" Then
            e.Item.Checked = False
            MsgBox("The regular payment amount needs to be entered on the " & EmpText & " details screen to be included in the run payroll process.", MsgBoxStyle.Exclamation, Me.Text)
        ElseIf e.Item.Checked = True And CDecS(e.Item.SubItems(6).Text) = 0 And CDecS(e.Item.SubItems(7).Text) = 0 Then
            e.Item.Checked = False
        Else
            e.Item.Selected = True
            ' The row's Tag is the key of its matching row in lvEmpA, and FilterLV sets Name to
            ' the same value.
            lvEmpA.Items(e.Item.Tag.ToString).Checked = e.Item.Checked
        End If
    End Sub

    Private Sub lvEmp_ItemSelectionChanged(sender As System.Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvEmp.ItemSelectionChanged
        If e.IsSelected Then
        End If
    End Sub
    Private p As Point
    Private Sub lvEmp_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lvEmp.MouseDown
        p = e.Location
    End Sub

    Private Sub lvEmp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvEmp.SelectedIndexChanged
    End Sub

    Private Sub chkCbnR_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCbnR.CheckedChanged
        chkCbnR.Enabled = False
        ' The checkbox is disabled and the UI is pumped while refiltering, so the screen repaints
        ' and the box cannot be toggled again mid-rebuild.
        Application.DoEvents()
        FilterLV()
        Application.DoEvents()
        chkCbnR.Enabled = True
    End Sub

    Private Sub lvEmpA_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvEmpA.SelectedIndexChanged
    End Sub

    Private Sub FilterLV()
        Dim strPP As String
        lvEmp.Items.Clear()
        strPP = ""
        ' Index 0 is "All", which leaves strPP empty and turns off the period filter.
        If cboEPP.SelectedIndex > 0 Then strPP = cboEPP.SelectedItem
        Dim hCBnR As New PayPerLUList

        Dim itms As New List(Of ListViewItem)
        For inc As Integer = 0 To lvEmpA.Items.Count - 1
            ' Three filters must all pass: the row is ticked or show-selected is off, its column 2
            ' tag is True or chkCbnR is unticked, and no period is chosen or its column 4 text
            ' matches the chosen period.
            If m_ShowSelected = False Or lvEmpA.Items(inc).Checked = True Then
                Dim b01 = Not chkCbnR.Checked
                Dim b02 = SToB(lvEmpA.Items(inc).SubItems(2).Tag)
                If b01 Or b02 Then
                    If strPP = "" Or StrComp(strPP, lvEmpA.Items(inc).SubItems(4).Text) = 0 Then
                        Dim itm As New ListViewItem
                        itm.Text = lvEmpA.Items(inc).Text
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(1))
                        ' The tags on columns 2 and 4 are copied because the checks and filters
                        ' above read them, and other code reads the tag on column 6.
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(2)).Tag = lvEmpA.Items(inc).SubItems(2).Tag
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(3))
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(4)).Tag = lvEmpA.Items(inc).SubItems(4).Tag
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(5))
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(6))
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(7))
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(8))
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(9))
                        itm.SubItems.Add(lvEmpA.Items(inc).SubItems(10))
                        itm.Tag = lvEmpA.Items(inc).Tag
                        itm.Name = itm.Tag
                        itm.Checked = lvEmpA.Items(inc).Checked
                        itms.Add(itm)
                    End If
                End If
            End If
        Next
        ' Rows are collected first and added in one call rather than one at a time.
        lvEmp.Items.AddRange(itms.ToArray)
    End Sub

    Private Sub ShowBtn_Click(sender As System.Object, e As System.EventArgs) Handles ShowBtn.Click
        ShowSelected = Not (ShowSelected)
        FilterLV()
    End Sub

    Private Sub txtDate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDate.Validating
        If txtDate.Text <> "" Then
            If IsDate(txtDate.Text) Then
                ' A parsable date is rewritten as dd/MM/yyyy, and anything unparsable is cleared
                ' instead of blocking focus.
                txtDate.Text = Format(CDate(txtDate.Text), "dd/MM/yyyy")
            Else
                txtDate.Text = ""
            End If
        End If
    End Sub

    Private Sub ExportToExcelBtn_Click(sender As System.Object, e As System.EventArgs) Handles ExportToExcelBtn.Click
        exportToExcel(lvEmp)
    End Sub
    Private Sub TodayBtn_Click(sender As Object, e As System.EventArgs) Handles TodayBtn.Click
        txtDate.Text = Format(Now.Date, "dd/MM/yyyy")
    End Sub

    Private Sub cboEPP_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboEPP.SelectedIndexChanged
        FilterLV()
    End Sub

    Private Sub VPPBtn_Click(sender As System.Object, e As System.EventArgs) Handles VPPBtn.Click
        Dim itm As ListViewItem
        Dim lngPayID As Long
        Dim lngEmpID As Long
        Dim blnPID As Boolean
        blnPID = False
        ' The Visible check also covers the double-click route, so hiding this button disables
        ' viewing by double-click.
        If VPPBtn.Visible Then
            If lvEmp.SelectedItems.Count = 1 And ViewPayment IsNot Nothing Then
                itm = lvEmp.SelectedItems(0)
                ' The tag on column 6 holds the payment ID. An empty or negative value means no
                ' payment exists yet.
                If CStr(itm.SubItems(6).Tag) <> "" Then
                    lngPayID = CDecL(itm.SubItems(6).Tag)
                    If lngPayID >= 0 Then
                        blnPID = True
                        lngEmpID = CDecL(itm.Tag)
                        ViewPayment(Me, lngEmpID, lngPayID, itm)
                        ' The rebuild shows any changes the delegate made to the rows.
                        FilterLV()
                    End If
                End If
                If blnPID = False Then
                    MsgBox("The payment has not yet been created.", MsgBoxStyle.Information, "View Pay Details")
                End If
            End If
        End If
    End Sub

    Private Sub EPPBtn1_Click(sender As System.Object, e As System.EventArgs) Handles EPPBtn.Click
        Dim itm As ListViewItem
        Dim lngEmpID As Long
        Dim blnPID As Boolean
        blnPID = False
        If EPPBtn.Visible Then
            If lvEmp.SelectedItems.Count = 1 And AddPayment IsNot Nothing Then
                itm = lvEmp.SelectedItems(0)
                ' This is the same test as in VPPBtn_Click, reversed: a payment is added only when
                ' no payment ID of 0 or more exists.
                If CStr(itm.SubItems(6).Tag) <> "" Then
                    If CDecL(itm.SubItems(6).Tag) >= 0 Then
                        blnPID = True
                    End If
                End If
                If blnPID = True Then
                    MsgBox("The payment has already been created.", MsgBoxStyle.Information, "Enter Pay Details")
                Else
                    lngEmpID = CDecL(itm.Tag)
                    AddPayment(Me, lngEmpID, itm)
                    FilterLV()
                End If
            End If
        End If
    End Sub

End Class
