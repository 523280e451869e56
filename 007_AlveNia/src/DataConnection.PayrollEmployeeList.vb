' Reads payroll employee and statutory payment data through OleDb readers and turns it into arrays
' or filled list controls. GetStatPaytAmountDC reads year-to-date statutory amounts for each
' payment row and asks IsStatRecYes, on the second connection, for over/under flags. The
' PopulatePREmpList overloads clear their target control, open a reader from EmployeesList on
' Connection, filter each row by name text, pay id and leaver status, and add the rows that pass.
' On both the success and the error path they close the reader and then the connection, and they
' report errors in a message box instead of raising them. The test routine shows every column of
' the current reader row in one message box.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports SolveTo
Imports System.Text

Partial Public Class DataConnection


    ''' <summary>
    ''' Builds one StatPaytsAmt per row returned by StatPaytValues for the employee and date range.
    ''' The result is Nothing when DC or DC.Con is Nothing or when no rows come back. If an
    ''' exception occurs partway through, it holds only the rows built so far.
    ''' </summary>
    Public Function GetStatPaytAmountDC(DC As P32ConObj, pID As Long, SD As Date, ED As Date) As StatPaytsAmt()
        Dim OutVal As StatPaytsAmt() = Nothing
        Dim ArrID As Integer = 0
        Dim DR As OleDbDataReader = Nothing
        Try

            If Not DC Is Nothing AndAlso Not DC.Con Is Nothing Then
                Dim LstI As New List(Of ListViewItem)
                DR = StatPaytValues(DC.Con, pID, SD, ED)

                Do While DR.Read
                    ' The array grows by one slot per row, and ArrID is always the next free
                    ' index, so three rows give indices 0 to 2.
                    ReDim Preserve OutVal(ArrID)
                    ' These are declared inside the loop, so each row starts with all fourteen
                    ' flags False and no value carries over from the previous payment.
                    Dim oSMP As Boolean = False
                    Dim uSMP As Boolean = False
                    Dim oSPP As Boolean = False
                    Dim uSPP As Boolean = False
                    Dim oASPP As Boolean = False
                    Dim uASPP As Boolean = False
                    Dim oShPP As Boolean = False
                    Dim uShPP As Boolean = False
                    Dim oSAP As Boolean = False
                    Dim uSAP As Boolean = False
                    Dim oSPBP As Boolean = False
                    Dim uSPBP As Boolean = False
                    Dim oSNCP As Boolean = False
                    Dim uSNCP As Boolean = False

                    OutVal(ArrID) = New StatPaytsAmt

                    ' SSP gets only an amount, and the seven other payment types also get an over
                    ' and an under flag further down.
                    OutVal(ArrID).SSP = CDecS(GetText(DR, "SSPYTD"))
                    OutVal(ArrID).SMP = CDecS(GetText(DR, "SMPYTD"))
                    OutVal(ArrID).OSPP = CDecS(GetText(DR, "OSPPYTD"))
                    OutVal(ArrID).ASPP = CDecS(GetText(DR, "ASPPYTD"))
                    OutVal(ArrID).SAP = CDecS(GetText(DR, "SAPYTD"))
                    OutVal(ArrID).ShPP = CDecS(GetText(DR, "ShPPYTD"))
                    OutVal(ArrID).SPBP = CDecS(GetText(DR, "SPBPYTD"))
                    OutVal(ArrID).SNCP = CDecS(GetText(DR, "SNCPYTD"))

                    ' Prefixing "" turns a DBNull paymentID into text before CDecL converts it.
                    ' The flag order must match IsStatRecYes's parameter list, and here SAP comes
                    ' before ShPP.
                    IsStatRecYes(DC.Con2, CDecL("" & DR("paymentID")),
                                 oSMP, uSMP, oSPP, uSPP, oASPP, uASPP, oSAP,
                                 uSAP, oShPP, uShPP, oSPBP, uSPBP, oSNCP, uSNCP)

                    OutVal(ArrID).IsOverSER_SMP = oSMP
                    OutVal(ArrID).IsUnderSER_SMP = uSMP
                    ' The flags named for SPP are stored in the OSPP fields.
                    OutVal(ArrID).IsOverSER_OSPP = oSPP
                    OutVal(ArrID).IsUnderSER_OSPP = uSPP
                    OutVal(ArrID).IsOverSER_ASPP = oASPP
                    OutVal(ArrID).IsUnderSER_ASPP = uASPP
                    OutVal(ArrID).IsOverSER_SAP = oSAP
                    OutVal(ArrID).IsUnderSER_SAP = uSAP
                    OutVal(ArrID).IsOverSER_ShPP = oShPP
                    OutVal(ArrID).IsUnderSER_ShPP = uShPP
                    OutVal(ArrID).IsOverSER_SPBP = oSPBP
                    OutVal(ArrID).IsUnderSER_SPBP = uSPBP
                    OutVal(ArrID).IsOverSER_SNCP = oSNCP
                    OutVal(ArrID).IsUnderSER_SNCP = uSNCP

                    ArrID += 1
                Loop

                DR.Close()
            End If

        Catch ex As Exception
            ' The reader is closed before the message, and the function still returns whatever
            ' OutVal held.
            If Not DR Is Nothing Then
                DR.Close()
            End If
            MsgBox(ex.Message)
        End Try

        Return OutVal
    End Function


    ''' <summary>
    ''' Fills a ListView with employees whose built record text matches STxt, whose PayId matches
    ''' WrkNo, and who pass the leaver check. Each item keeps employeeID as both Tag and Name, so
    ''' callers can read the id back or look the item up by key.
    ''' </summary>
    Public Sub PopulatePREmpList(LV As ListView, prID As Long, STxt As String,
                                 WrkNo As String, IncLeavers As Boolean)
        Dim DC As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            'Get Connection
            DC = Connection

            ' Clearing comes before the connection check, so the list ends empty when no
            ' connection is available.
            LV.Items.Clear()

            If Not DC Is Nothing Then
                DR = EmployeesList(DC, prID)

                If Not DR.IsClosed Then
                    Dim LstI As New List(Of ListViewItem)
                    Do While DR.Read
                        Dim ID As String = GetTextTest(DR, "employeeID")
                        Dim EmpRec As String = BuildEmpRec(DR)
                        Dim WrkRec As String = GetText(DR, "PayId")

                        ' The conditions short-circuit, so IsValidLeaver runs only for rows whose
                        ' name and pay id already match.
                        If IsValidEmp(EmpRec, STxt) AndAlso IsValidEmp(WrkRec, WrkNo) AndAlso
                                    IsValidLeaver(DR, IncLeavers) Then
                            Dim TmpLst As New ListViewItem

                            TmpLst.Tag = ID
                            TmpLst.Name = ID
                            TmpLst.Text = EmpRec
                            TmpLst.SubItems.Add(WrkRec)
                            LstI.Add(TmpLst)

                        End If

                    Loop

                    ' Adding all matched items in one AddRange call avoids updating the control
                    ' once per row.
                    LV.Items.AddRange(LstI.ToArray)


                    DR.Close()
                End If

                ' After the Close above, IsClosed is True, so this guard only matters if the
                ' earlier block was skipped.
                If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                    DR.Close()
                End If

                ' The connection is closed only after the reader, which matches the error path
                ' below.
                If Not DC Is Nothing Then
                    DC.Close()
                End If
            End If

        Catch ex As Exception
            If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                DR.Close()
            End If

            If Not DC Is Nothing Then
                DC.Close()
            End If

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ListBox version without the pay id filter. The employee id is attached to each entry through
    ''' SetItemData, using the index that Items.Add returns. A non-numeric employeeID makes CInt
    ''' throw, which leaves the list holding only the rows added before the failure.
    ''' </summary>
    Public Sub PopulatePREmpList(lst As ListBox, prID As Long, STxt As String, IncLeavers As Boolean)
        Dim DC As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            'Get Connection
            DC = Connection

            lst.Items.Clear()

            If Not DC Is Nothing Then
                DR = EmployeesList(DC, prID)

                ' The reader is only read if EmployeesList handed it back open.
                If Not DR.IsClosed Then
                    Do While DR.Read
                        Dim ID As String = GetTextTest(DR, "employeeID")
                        Dim EmpRec As String = BuildEmpRec(DR)

                        If IsValidEmp(EmpRec, STxt) AndAlso IsValidLeaver(DR, IncLeavers) Then
                            Dim ItmNo As Integer = lst.Items.Add(EmpRec)
                            SetItemData(lst, ItmNo, CInt(ID))
                        End If

                    Loop

                    DR.Close()
                End If

                If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                    DR.Close()
                End If

                If Not DC Is Nothing Then
                    DC.Close()
                End If
            End If

        Catch ex As Exception
            If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                DR.Close()
            End If

            If Not DC Is Nothing Then
                DC.Close()
            End If

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedListBox version with no text filters. Passing False to IsValidLeaver means the
    ''' include-leavers option is always off. Each entry is a LstItem pairing the record text with
    ''' the numeric employee id.
    ''' </summary>
    Public Sub PopulatePREmpList(lst As CheckedListBox, prID As Long)
        Dim DC As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            'Get Connection
            DC = Connection

            lst.Items.Clear()

            If Not DC Is Nothing Then
                DR = EmployeesList(DC, prID)

                If Not DR.IsClosed Then
                    Do While DR.Read
                        Dim ID As String = GetTextTest(DR, "employeeID")
                        Dim EmpRec As String = BuildEmpRec(DR)

                        If IsValidLeaver(DR, False) Then
                            lst.Items.Add(New LstItem(EmpRec, CInt(ID)))
                        End If

                    Loop

                    DR.Close()
                End If

                If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                    DR.Close()
                End If

                If Not DC Is Nothing Then
                    DC.Close()
                End If
            End If

        Catch ex As Exception
            If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                DR.Close()
            End If

            If Not DC Is Nothing Then
                DC.Close()
            End If

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same three filters as the ListView version but stores LstItem entries, so the id
    ''' travels with each checked item.
    ''' </summary>
    Public Sub PopulatePREmpList(lst As CheckedListBox, prID As Long, STxt As String,
                                 WrkNo As String, IncLeavers As Boolean)
        Dim DC As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            'Get Connection
            DC = Connection

            ' The list is emptied first, so an error or a missing connection never leaves stale
            ' employees behind.
            lst.Items.Clear()

            If Not DC Is Nothing Then
                DR = EmployeesList(DC, prID)

                If Not DR.IsClosed Then
                    Do While DR.Read
                        Dim ID As String = GetTextTest(DR, "employeeID")
                        Dim EmpRec As String = BuildEmpRec(DR)
                        Dim WrkRec As String = GetText(DR, "PayId")

                        If IsValidEmp(EmpRec, STxt) AndAlso IsValidEmp(WrkRec, WrkNo) AndAlso
                                    IsValidLeaver(DR, IncLeavers) Then
                            lst.Items.Add(New LstItem(EmpRec, CInt(ID)))
                        End If

                    Loop

                    DR.Close()
                End If

                If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                    DR.Close()
                End If

                If Not DC Is Nothing Then
                    DC.Close()
                End If
            End If

        Catch ex As Exception
            If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                DR.Close()
            End If

            If Not DC Is Nothing Then
                DC.Close()
            End If

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the works number, NINO and leaver flag to EmployeesList for the query. It still
    ''' matches Surname against the built record text and repeats the leaver check row by row.
    ''' </summary>
    Public Sub PopulatePREmpList(lst As ListBox, prID As Long, Surname As String, NINO As String, WkNo As String, IncLeavers As Boolean)
        Dim DC As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            'Get Connection
            DC = Connection

            lst.Items.Clear()

            If Not DC Is Nothing Then
                DR = EmployeesList(DC, prID, WkNo, NINO, IncLeavers)

                If Not DR.IsClosed Then
                    Do While DR.Read
                        Dim ID As String = GetTextTest(DR, "employeeID")
                        Dim EmpRec As String = BuildEmpRec(DR)

                        ' Only the surname is matched locally here, because NINO and WkNo were
                        ' already handed to EmployeesList.
                        If IsValidEmp(EmpRec, Surname) AndAlso IsValidLeaver(DR, IncLeavers) Then
                            Dim ItmNo As Integer = lst.Items.Add(EmpRec)
                            SetItemData(lst, ItmNo, CInt(ID))
                        End If

                    Loop

                    DR.Close()
                End If

                If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                    DR.Close()
                End If

                If Not DC Is Nothing Then
                    DC.Close()
                End If
            End If

        Catch ex As Exception
            If Not DR Is Nothing AndAlso Not DR.IsClosed Then
                DR.Close()
            End If

            If Not DC Is Nothing Then
                DC.Close()
            End If

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists each column of the reader's current row on its own line as index, name and value, for
    ''' example 0- 'employeeID': '12'.
    ''' </summary>
    Private Sub test(DR As OleDbDataReader)
        Dim sb As New StringBuilder

        For i As Integer = 0 To DR.FieldCount - 1
            If i > 0 Then sb.AppendLine()
            ' Concatenating with "" shows DBNull values as empty text instead of raising an error.
            sb.AppendFormat("{0}- '{1}': '{2}'", i, DR.GetName(i), "" & DR.GetValue(i))
        Next

        MsgBox(sb.ToString)
    End Sub

End Class
