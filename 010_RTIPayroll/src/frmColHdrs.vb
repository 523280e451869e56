' Pairs spreadsheet headers listed in lstH with system fields shown as rows in lvPairings, storing
' each paired header's name in the row's second subitem and its item-data number in that subitem's
' Tag. Assigning takes a header out of the list, and unassigning appends it back with its number,
' so headers move between list and rows rather than being copied. Load must create the column
' sorter before any column click. OK passes the pairings to Ref, which must be set beforehand, and
' raises the flag IsOK reports; Cancel leaves it False.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmColHdrs
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' False from Load until OK is clicked, so callers can tell OK from Cancel or the window close
    ''' box after the form shuts.
    ''' </summary>
    Private fgOk As Boolean
    Dim lvwColumnSorter As VELROLIXBase.ListViewColumnSorter
    Public Ref As VELROLIXBase._IImport
    Private Sub lvPairings_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvPairings.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvPairings.Sort()

    End Sub
    Public ReadOnly Property IsOK() As Boolean
        Get
            Return fgOk
        End Get
    End Property
    Private Sub CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Both a focused field row and a selected header are required; either missing shows a message
    ''' and changes nothing.
    ''' </summary>
    Private Sub AssignBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AssignBtn.Click

        Dim index As Integer
        Dim str As String
        Dim val As Integer

        index = Me.lstH.SelectedIndex
        If Me.lvPairings.FocusedItem Is Nothing Then
            MsgBox("Please Select A System Field")
            Exit Sub
        End If
        If index = -1 Then
            MsgBox("Please Select A Spreadsheat Header")
            Exit Sub
        End If

        ' Text and number are read first because removing the item discards them.
        str = VB6.GetItemString(lstH, index)
        val = VB6.GetItemData(lstH, index)
        ' Any header already paired with this field goes back to the list first.
        Unasign()
        lstH.Items.RemoveAt(index)
        ' A row holding only its field name has no second subitem yet, so one is created.
        If lvPairings.FocusedItem.SubItems.Count > 1 Then
            lvPairings.FocusedItem.SubItems(1).Text = str
        Else
            lvPairings.FocusedItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, str))
        End If
        ' The number is kept as text; GetIndex turns it back with Val.
        lvPairings.FocusedItem.SubItems(1).Tag = CStr(val)

    End Sub

    Private Sub UnassignBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UnassignBtn.Click
        If Me.lvPairings.FocusedItem Is Nothing Then
            MsgBox("Please Select A System Field")
            Exit Sub
        End If
        Unasign()
    End Sub
    ''' <summary>
    ''' Does nothing when GetIndex gives -1; otherwise the header goes back to lstH and the row's
    ''' text and Tag are blanked so a second call is a no-op.
    ''' </summary>
    Private Sub Unasign()
        Dim idx As Integer
        Dim s As String
        Dim pos As Integer

        idx = GetIndex()
        If idx >= 0 Then
            s = lvPairings.FocusedItem.SubItems(1).Text
            With lstH
                pos = .Items.Count
                .Items.Insert(pos, s)
                VB6.SetItemData(lstH, pos, idx)
            End With
            If lvPairings.FocusedItem.SubItems.Count > 1 Then
                lvPairings.FocusedItem.SubItems(1).Text = ""
            Else
                lvPairings.FocusedItem.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
            End If
            lvPairings.FocusedItem.SubItems(1).Tag = ""
        End If
    End Sub
    ''' <summary>
    ''' Returns -1 for no focused row, no second subitem or an empty Tag, else the Tag's number,
    ''' e.g. "7" gives 7.
    ''' </summary>
    Private Function GetIndex() As Integer
        Dim ret As Integer
        ret = -1
        If Not (lvPairings.FocusedItem Is Nothing) Then
            If lvPairings.FocusedItem.SubItems.Count > 1 Then
                If lvPairings.FocusedItem.SubItems(1).Tag <> "" Then
                    ret = CInt(Val(lvPairings.FocusedItem.SubItems(1).Tag))
                End If
            End If
        End If
        GetIndex = ret
    End Function

    Private Sub frmColHdrs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        fgOk = False
        lvwColumnSorter = New VELROLIXBase.ListViewColumnSorter()
        Me.lvPairings.ListViewItemSorter = lvwColumnSorter
    End Sub

    ''' <summary>
    ''' Double-clicking a header assigns it and double-clicking a row unassigns it, reusing the
    ''' button handlers and their checks.
    ''' </summary>
    Private Sub lstH_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstH.DoubleClick
        AssignBtn_Click(AssignBtn, New System.EventArgs())
    End Sub

    Private Sub lvPairings_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvPairings.DoubleClick
        UnassignBtn_Click(UnassignBtn, New System.EventArgs())
    End Sub

    Private Sub OkBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkBtn.Click
        ' The whole list view is handed over, so Ref reads names from subitem 1 and numbers from
        ' its Tag.
        Ref.GetResData(Me.lvPairings)
        fgOk = True

        Me.Close()


    End Sub

End Class
