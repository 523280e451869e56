' Lets the user pick tax-code change rows from a sortable list view and write the chosen ones to
' the data layer for the payroll held in prID. Checked rows are collected into a MatchRecords
' collection. It keeps one record per employer reference, NINO and works number, taking the row
' with the latest effective date. UpdateTaxCodes then sends each kept record to
' My.Application.DataCon, and the form removes the sent rows. Rows whose Tag is "False" cannot
' stay checked, so they never reach the update.
Imports System.IO

Public Class UpdTaxCode
    ''' <summary>
    ''' Payroll id passed with every tax-code update, so the caller must set it before the update
    ''' button is used.
    ''' </summary>
    Public prID As Long
    Private lvwColumnSorter As ListViewColumnSorter
    Private Sub UpdTaxCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The sorter is held in a field so that ColumnClick can change its column and direction
        ' later.
        lvwColumnSorter = New ListViewColumnSorter
        lvUTaxCode.ListViewItemSorter = lvwColumnSorter
    End Sub
    Private Sub lvUTaxCode_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvUTaxCode.ColumnClick
        ' Clicking the column already sorted flips the direction, while clicking any other column
        ' sorts it ascending.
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
        Me.lvUTaxCode.Sort()
    End Sub
    Private Sub lvUTaxCode_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvUTaxCode.ItemChecked
        ' A row tagged "False" is not eligible. Checking it, directly or through CheckAllBtn, is
        ' undone at once, so CheckedItems holds only eligible rows.
        If e.Item.Checked AndAlso e.Item.Tag = "False" Then e.Item.Checked = False
    End Sub

    Private Sub CheckAllBtn_Click(sender As Object, e As EventArgs) Handles CheckAllBtn.Click
        For Each Itm As ListViewItem In lvUTaxCode.Items
            ' Setting Checked raises ItemChecked, which unchecks ineligible rows again.
            Itm.Checked = True
        Next
    End Sub
    Private Sub UnchkAllBtn_Click(sender As Object, e As EventArgs) Handles UnchkAllBtn.Click
        For Each Itm As ListViewItem In lvUTaxCode.Items
            Itm.Checked = False
        Next
    End Sub
    Private Sub UpdSelTCBtn_Click(sender As Object, e As EventArgs) Handles UpdSelTCBtn.Click
        If lvUTaxCode.CheckedItems.Count = 0 Then
            MsgBox("Please choose at least on record to be updated",
                    MsgBoxStyle.Exclamation,
                    "   Update Tax Code")
        Else
            ' Column mapping: subitem 0 is the employer reference, 2 the NINO, 3 the works number,
            ' the Tag of 4 the effective date, 5 the tax code and 6 the W1M1 flag as text.
            Dim MR As New MatchRecords
            ' The cursor is saved so that it is restored on both the success path and the failure
            ' path.
            Dim SvCursor As Cursor = Cursor
            Try
                Cursor = Cursors.WaitCursor
                For Each lvm As ListViewItem In lvUTaxCode.CheckedItems
                    With lvm
                        MR.AddRec(.SubItems(0).Text,
                                  .SubItems(2).Text,
                                  .SubItems(3).Text,
                                  .SubItems(4).Tag,
                                  .SubItems(5).Text,
                                  .SubItems(6).Text)
                    End With
                Next
                ' Rows are removed only after every record has been sent. If an update throws, no
                ' rows are removed and the message is shown, but records sent before the failure
                ' stay written.
                MR.UpdateTaxCodes(prID)
                For Each lvm As ListViewItem In lvUTaxCode.CheckedItems
                    lvm.Remove()
                Next
                Cursor = SvCursor
            Catch ex As Exception
                Cursor = SvCursor
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Close()
    End Sub
    Private Function LoadPayrollsFile() As FileStream
        Dim PFileStr As FileStream = Nothing
        Try
            ' The file is opened read/write with FileShare.None, so no other handle may share it.
            ' On any failure a partly opened stream is closed and LPrFileExcp is thrown instead.
            PFileStr = New FileStream(Properties.PayrollsFile,
                                       FileMode.Open,
                                       FileAccess.ReadWrite,
                                       FileShare.None)
            LoadPayrollsFile = PFileStr
        Catch ex As Exception
            If PFileStr IsNot Nothing Then PFileStr.Close()
            Throw New LPrFileExcp
        End Try
    End Function
    Private Class LPrFileExcp
        Inherits Exception
        ''' <summary>
        ''' The fixed message replaces the original error text, which is not kept on this exception.
        ''' </summary>
        Public Overrides ReadOnly Property Message As String
            Get
                Message = "Could not load payrolls file"
            End Get
        End Property
    End Class

    Private Sub ExportToExcelBTn_Click(sender As Object, e As EventArgs) Handles ExportToExcelBTn.Click
        exportToExcel(lvUTaxCode)
    End Sub

    Private Sub lvUTaxCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvUTaxCode.SelectedIndexChanged

    End Sub

    Public Class MatchRecords
        ''' <summary>
        ''' Holds one Recs for each distinct EmpRef, NINO and WrkNo triple.
        ''' </summary>
        Private m_Collection As List(Of Recs)
        Public Sub New()
            m_Collection = New List(Of Recs)
        End Sub
        Public Sub AddRec(fEmpRef As String,
                          fNINO As String,
                          fWrkNo As String,
                          fEffDate As Date,
                          fTaxCode As String,
                          fW1M1 As Boolean)
            Dim R As Recs
            Dim C As New CompRec(fEmpRef, fNINO, fWrkNo)
            ' Example: two rows for the same triple, with date D1 and code A and a later date D2
            ' and code B, leave one record holding D2 and B in either order. With equal dates the
            ' first row added wins, because the test is a strict less-than.
            R = m_Collection.Find(AddressOf C.Finder)
            If R Is Nothing Then
                R = New Recs(fEmpRef, fNINO, fWrkNo, fEffDate, fTaxCode, fW1M1)
                m_Collection.Add(R)
            Else
                If R.EffDate < fEffDate Then
                    R.EffDate = fEffDate
                    R.TaxCode = fTaxCode
                    R.W1M1 = fW1M1
                End If
            End If
        End Sub
        Public Sub AddRec(fEmpRef As String,
                          fNINO As String,
                          fWrkNo As String,
                          fEffDate As Date,
                          fTaxCode As String,
                          fW1M1 As String)
            ' The W1M1 text is converted by SToB, then the Boolean overload does the matching.
            AddRec(fEmpRef, fNINO, fWrkNo, fEffDate, fTaxCode, SToB(fW1M1))
        End Sub
        Public Sub Clear()
            m_Collection.Clear()
        End Sub
        Public Sub UpdateTaxCodes(prID As Long)
            For Each R As Recs In m_Collection
                UpdateTaxCode(prID, R)
            Next
        End Sub
        Private Sub UpdateTaxCode(prID As Long, R As Recs)
            ' Only NINO and works number identify the employee here. EmpRef and EffDate serve
            ' merging in AddRec but are not passed on.
            My.Application.DataCon.UpdateTaxCode(prID,
                                                  R.NINO,
                                                  R.WrkNo,
                                                  R.TaxCode,
                                                  R.W1M1)
        End Sub
        Public Class CompRec
            Public EmpRef As String
            Public NINO As String
            Public WrkNo As String

            Public Sub New(fEmpRef As String, fNINO As String, fWrkNo As String)
                EmpRef = fEmpRef
                NINO = fNINO
                WrkNo = fWrkNo
            End Sub
            Public Function Finder(R As Recs) As Boolean
                ' A record matches only when all three fields are equal.
                Finder = (EmpRef = R.EmpRef) And (NINO = R.NINO) And (WrkNo = R.WrkNo)
            End Function
        End Class
        Public Class Recs
            Public EmpRef As String
            Public NINO As String
            Public WrkNo As String
            Public EffDate As Date
            Public TaxCode As String
            Public W1M1 As Boolean

            ''' <summary>
            ''' A default record has empty strings, today's date and W1M1 set to False.
            ''' </summary>
            Public Sub New()
                EmpRef = ""
                NINO = ""
                WrkNo = ""
                EffDate = Now.Date
                TaxCode = ""
                W1M1 = False
            End Sub
            Public Sub New(fEmpRef As String,
                           fNINO As String,
                           fWrkNo As String,
                           fEffDate As Date,
                           fTaxCode As String,
                           fW1M1 As Boolean)
                EmpRef = fEmpRef
                NINO = fNINO
                WrkNo = fWrkNo
                EffDate = fEffDate
                TaxCode = fTaxCode
                W1M1 = fW1M1
            End Sub
        End Class
    End Class
End Class
