''' <summary>
''' Settings form for the default import file type and five default folders. On load it copies
''' stored Properties values into the radio buttons and folder pickers. After that, each user change
''' writes straight back to Properties, so there is no save step and closing only dismisses the
''' form.
''' </summary>
Public Class IEFileSet

    Private Sub IEFileSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case UCase(Properties.DefaultIFT)
            Case "XML" : optXML.Checked = True
            Case "CSV" : optCSV.Checked = True
            ' Any stored value other than XML or CSV, including an empty one, falls back to XLS.
            Case Else : optXLS.Checked = True
        End Select
        DefFPS.SetPath(Properties.FPSDefLoc)
        DefEPS.SetPath(Properties.EPSDefLoc)
        DefNVR.SetPath(Properties.NVRDefLoc)
        DefPR.SetPath(Properties.PAYROLLDefLoc)
        DefNot.SetPath(Properties.NOTDefLoc)
    End Sub

    Private Sub optXLS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optXLS.CheckedChanged, optXML.CheckedChanged, optCSV.CheckedChanged
        ' Switching buttons raises CheckedChanged on both the button being cleared and the one
        ' being set, so returning on the cleared one makes the property write happen once.
        If Not DirectCast(sender, RadioButton).Checked Then Exit Sub
        If optXLS.Checked Then
            Properties.DefaultIFT = "XLS"
        ElseIf optXML.Checked Then
            Properties.DefaultIFT = "XML"
        ElseIf optCSV.Checked Then
            Properties.DefaultIFT = "CSV"
        End If
    End Sub


    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DefFPS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefFPS.FolderChanged
        ' Each folder picker maps to its own Properties entry, and these five handlers differ only
        ' in that pairing.
        Properties.FPSDefLoc = DefFPS.Folder
    End Sub

    Private Sub DefEPS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefEPS.FolderChanged
        Properties.EPSDefLoc = DefEPS.Folder
    End Sub

    Private Sub DefNVR_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefNVR.FolderChanged
        Properties.NVRDefLoc = DefNVR.Folder
    End Sub

    Private Sub DefPR_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefPR.FolderChanged
        Properties.PAYROLLDefLoc = DefPR.Folder
    End Sub

    Private Sub DefNot_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefNot.FolderChanged
        Properties.NOTDefLoc = DefNot.Folder
    End Sub


    Private Sub DefFPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
