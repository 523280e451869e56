' Selects the list entry whose stored numeric ID equals a given value, with overloads for
' ComboBox, ListBox and ListView. The ComboBox and ListBox forms compare VB6-compatibility item
' data. The ListView form converts each item's Tag to a number. Each stops at the first match.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Public Module LiteFunctions
    Private Declare Function ShellExecute Lib _
              "shell32.dll" Alias "ShellExecuteA" _
               (ByVal hwnd As Integer, _
                ByVal lpOperation As String, _
                ByVal lpFile As String, _
                ByVal lpParameters As String, _
                ByVal lpDirectory As String, _
                ByVal nShowCmd As Integer) As Integer

    Public Sub SetComboOnID(ByVal cbo As ComboBox, ByVal id As Long)
        For i As Integer = 0 To cbo.Items.Count - 1
            ' Returns at the first matching entry, so with duplicate IDs the lowest index wins;
            ' with no match the selection is unchanged.
            If Compatibility.VB6.Support.GetItemData(cbo, i) = id Then
                cbo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

    Public Sub SetLstOnID(ByVal cbo As ListBox, ByVal id As Long)
        For i As Integer = 0 To cbo.Items.Count - 1
            If Compatibility.VB6.Support.GetItemData(cbo, i) = id Then
                cbo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

    Public Sub SetLstOnID(ByVal cbo As ListView, ByVal id As Long)
        ' Clearing first leaves nothing selected when no Tag matches the ID.
        cbo.SelectedItems.Clear()
        For i As Integer = 0 To cbo.Items.Count - 1
            ' The Tag is turned into a string and then into a number through CDecL before the
            ' comparison.
            If CDecL(CStr(cbo.Items(i).Tag)) = id Then
                cbo.Items(i).Selected = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' This ComboBox overload goes through the same steps as SetComboOnID.
    ''' </summary>
    Public Sub SetLstOnID(ByVal cbo As ComboBox, ByVal id As Long)
        For i As Integer = 0 To cbo.Items.Count - 1
            If Compatibility.VB6.Support.GetItemData(cbo, i) = id Then
                cbo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub
End Module
