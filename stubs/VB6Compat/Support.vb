' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is
' not to be had here: the ItemData of VB6 list boxes, for the items of a ListBox or ComboBox.
' Only the members the program calls.
Imports System.Runtime.CompilerServices

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ' Per control, the number held against each item object, so it follows the item when a
        ' sorted list or an insert moves it.
        Private ReadOnly Data As New ConditionalWeakTable(Of Control, ConditionalWeakTable(Of Object, StrongBox(Of Integer)))

        Private Function Items(ByVal Ctl As Control) As IList
            If TypeOf Ctl Is ComboBox Then Return DirectCast(Ctl, ComboBox).Items
            Return DirectCast(Ctl, ListBox).Items
        End Function

        Public Sub SetItemData(ByVal Ctl As Control, ByVal Index As Integer, ByVal Value As Integer)
            Data.GetOrCreateValue(Ctl).GetOrCreateValue(Items(Ctl)(Index)).Value = Value
        End Sub

        ''' <summary>The number set for the item at Index; 0 when none was set.</summary>
        Public Function GetItemData(ByVal Ctl As Control, ByVal Index As Integer) As Integer
            Dim Box As StrongBox(Of Integer) = Nothing
            If Data.GetOrCreateValue(Ctl).TryGetValue(Items(Ctl)(Index), Box) Then Return Box.Value
            Return 0
        End Function

        Public Function GetItemString(ByVal Ctl As Control, ByVal Index As Integer) As String
            Return DirectCast(Ctl, ListControl).GetItemText(Items(Ctl)(Index))
        End Function

    End Module

End Namespace
