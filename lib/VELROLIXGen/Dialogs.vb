''' <summary>
''' The options of a delimited text file to import: its delimiter and whether its first line holds
''' the headings. The last choice is kept in the user settings file USF.
''' </summary>
Public Class CSVProps
    Inherits Form

    ''' <summary>
    ''' This is the path of the user settings XML. If it is blank or the file is missing, the last
    ''' choice is neither loaded nor saved.
    ''' </summary>
    Public USF As String
    Public IsOK As Boolean
    Friend WithEvents cbDelim As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents chkHdrs As New CheckBox With {.Text = "First line holds the headings", .Dock = DockStyle.Top, .Checked = True}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Parallel to cbDelim's items, so combo index i selects Delims(i). Both lists must keep the
    ''' same order.
    ''' </summary>
    Private Shared ReadOnly Delims() As String = {",", vbTab, ";", "|"}

    Public Sub New()
        Text = "Delimited File"
        Width = 320 : Height = 150
        cbDelim.Items.AddRange({"Comma", "Tab", "Semicolon", "Bar"})
        cbDelim.SelectedIndex = 0
        Dim Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Btns.Controls.AddRange({btnOK, btnCancel})
        Controls.AddRange({chkHdrs, cbDelim, Btns})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    Public ReadOnly Property Delimeter As String
        Get
            ' With no selection (index -1), the comma is used.
            Return Delims(Math.Max(0, cbDelim.SelectedIndex))
        End Get
    End Property

    Public ReadOnly Property IncHdrs As Boolean
        Get
            Return chkHdrs.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the HSDRTI/CSVImport node, or Nothing when there is no file or no such node.
    ''' </summary>
    Private Function Setting() As XmlNode
        If USF = "" OrElse Not File.Exists(USF) Then Return Nothing
        Dim D As New XmlDocument
        D.Load(USF)
        Return D.SelectSingleNode("HSDRTI/CSVImport")
    End Function

    Private Sub CSVProps_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim N As XmlNode = Setting()
        If N Is Nothing Then Exit Sub
        ' The stored delimiter is the character itself. ";" is found at index 2 and selects
        ' Semicolon. A missing or unknown value gives -1, which Math.Max turns into the comma.
        cbDelim.SelectedIndex = Math.Max(0, Array.IndexOf(Delims, N.Attributes("Delimiter")?.Value))
        ' Only a stored "0" unticks the box. A missing attribute compares as empty text, which
        ' leaves it ticked.
        chkHdrs.Checked = N.Attributes("Headings")?.Value <> "0"
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        IsOK = True
        If USF <> "" AndAlso File.Exists(USF) Then
            Dim D As New XmlDocument
            D.Load(USF)
            Dim N As XmlElement = D.SelectSingleNode("HSDRTI/CSVImport")
            ' The node is created under the document's root element the first time a choice is
            ' saved.
            If N Is Nothing Then N = D.DocumentElement.AppendChild(D.CreateElement("CSVImport"))
            N.SetAttribute("Delimiter", Delimeter)
            N.SetAttribute("Headings", If(IncHdrs, "1", "0"))
            D.Save(USF)
        End If
        Close()
    End Sub
End Class

''' <summary>Choose a payroll (ceased ones too if asked): prID and IncCeased once IsOK.</summary>
Public Class SelectPayroll
    Inherits Form

    Public IsOK As Boolean
    Public prID As Long = -1
    Private DataCon As AlveNia.DataConnection
    Friend WithEvents chkIncCeased As New CheckBox With {.Text = "Include ceased payrolls", .Dock = DockStyle.Top}
    Friend WithEvents lstPR As New ListBox With {.Dock = DockStyle.Fill}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Select Payroll"
        Width = 350 : Height = 400
        Dim Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Btns.Controls.AddRange({btnOK, btnCancel})
        Controls.AddRange({lstPR, chkIncCeased, Btns})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' This must be called before the form is shown. Setting Checked fires CheckedChanged only when
    ''' the value changes, so PopList is also called directly.
    ''' </summary>
    Public Sub InitForm(ByVal IncCeased As Boolean, ByVal DC As AlveNia.DataConnection)
        DataCon = DC
        chkIncCeased.Checked = IncCeased
        PopList()
    End Sub

    Public ReadOnly Property IncCeased As Boolean
        Get
            Return chkIncCeased.Checked
        End Get
    End Property

    Private Sub PopList()
        ' The list leaves ceased payrolls out unless the box is ticked.
        If DataCon IsNot Nothing Then DataCon.PopulatePRLst(lstPR, "", "", Not chkIncCeased.Checked, True)
    End Sub

    Private Sub chkIncCeased_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncCeased.CheckedChanged
        PopList()
    End Sub

    ''' <summary>
    ''' A double-click on the list also confirms the choice. With nothing selected, the dialog stays
    ''' open.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstPR.DoubleClick
        If lstPR.SelectedIndex < 0 Then Exit Sub
        ' The list's item data hold payroll IDs.
        prID = Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemData(lstPR, lstPR.SelectedIndex)
        IsOK = True
        Close()
    End Sub
End Class
