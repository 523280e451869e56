Imports System.Xml

''' <summary>
''' Asks how a CSV file to import is laid out: its delimiter and whether the first row holds the
''' column headings. The choice is kept in the user settings file (USF) for the next import.
''' </summary>
Public Class CSVProps
    Inherits Form

    Public USF As String
    Public IsOK As Boolean = False

    Friend optComma As New RadioButton With {.Text = "Comma", .AutoSize = True, .Checked = True}
    Friend optTab As New RadioButton With {.Text = "Tab", .AutoSize = True}
    Friend optSemi As New RadioButton With {.Text = "Semicolon", .AutoSize = True}
    Friend optOther As New RadioButton With {.Text = "Other", .AutoSize = True}
    Friend OtherDel As New TextBox With {.Width = 30, .MaxLength = 1}
    Friend chkIncHdrs As New CheckBox With {.Text = "The first row holds the column headings", .AutoSize = True, .Checked = True}
    Friend WithEvents OKBtn As New Button With {.Text = "OK"}
    Friend WithEvents CancelBtn As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Private Const NodeDel As String = "HSDRTI/CSV/Delimeter"
    Private Const NodeHdrs As String = "HSDRTI/CSV/IncHdrs"

    Public Sub New()
        Text = "   CSV File Options"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim F As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        Dim D As New FlowLayoutPanel With {.AutoSize = True}
        D.Controls.AddRange(New Control() {optComma, optTab, optSemi, optOther, OtherDel})
        Dim B As New FlowLayoutPanel With {.AutoSize = True}
        B.Controls.AddRange(New Control() {OKBtn, CancelBtn})
        F.Controls.AddRange(New Control() {New Label With {.Text = "Delimiter", .AutoSize = True}, D, chkIncHdrs, B})
        Controls.Add(F)
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    Public ReadOnly Property Delimeter As String
        Get
            If optTab.Checked Then Return vbTab
            If optSemi.Checked Then Return ";"
            If optOther.Checked Then Return OtherDel.Text
            Return ","
        End Get
    End Property

    Public ReadOnly Property IncHdrs As Boolean
        Get
            Return chkIncHdrs.Checked
        End Get
    End Property

    Private Sub CSVProps_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Doc As XmlDocument = LoadUSF()
        If Doc Is Nothing Then Exit Sub
        Dim N As XmlNode = Doc.SelectSingleNode(NodeDel)
        If N IsNot Nothing Then
            Select Case N.InnerText
                Case "," : optComma.Checked = True
                Case vbTab : optTab.Checked = True
                Case ";" : optSemi.Checked = True
                Case "" : optComma.Checked = True
                Case Else
                    optOther.Checked = True
                    OtherDel.Text = N.InnerText
            End Select
        End If
        N = Doc.SelectSingleNode(NodeHdrs)
        If N IsNot Nothing Then chkIncHdrs.Checked = RTI.SToB(N.InnerText)
    End Sub

    Private Sub OKBtn_Click(sender As Object, e As EventArgs) Handles OKBtn.Click
        If Delimeter = "" Then
            MsgBox("Please enter the [Other] delimiter", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        Dim Doc As XmlDocument = LoadUSF()
        If Doc IsNot Nothing Then
            SetNode(Doc, NodeDel, Delimeter)
            SetNode(Doc, NodeHdrs, If(IncHdrs, "yes", "no"))
            Doc.Save(USF)
        End If
        IsOK = True
        Close()
    End Sub

    Private Function LoadUSF() As XmlDocument
        If USF = "" OrElse Not IO.File.Exists(USF) Then Return Nothing
        Dim Doc As New XmlDocument
        Doc.Load(USF)
        Return Doc
    End Function

    ''' <summary>Sets the text of a node under the root, making the node if it is missing.</summary>
    Private Shared Sub SetNode(ByVal Doc As XmlDocument, ByVal XPath As String, ByVal V As String)
        Dim Parent As XmlNode = Doc.DocumentElement
        For Each Nm As String In XPath.Split("/"c).Skip(1)
            Dim C As XmlNode = Parent.SelectSingleNode(Nm)
            If C Is Nothing Then C = Parent.AppendChild(Doc.CreateElement(Nm))
            Parent = C
        Next
        Parent.InnerText = V
    End Sub
End Class
