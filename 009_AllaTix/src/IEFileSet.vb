Public Class IEFileSet

    Private Sub IEFileSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case UCase(My.Settings.DefaultIFT)
            Case "XML" : optXML.Checked = True
            Case "CSV" : optCSV.Checked = True
            Case Else : optXLS.Checked = True
        End Select
        DefFPS.SetPath(My.Settings.FPSDefLoc)
        DefEPS.SetPath(My.Settings.EPSDefLoc)
        DefNVR.SetPath(My.Settings.NVRDefLoc)
        DefPR.SetPath(My.Settings.PAYROLLDefLoc)
        DefNot.SetPath(My.Settings.NOTDefLoc)
    End Sub

    Private Sub optXLS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optXLS.CheckedChanged, optXML.CheckedChanged, optCSV.CheckedChanged
        If Not DirectCast(sender, RadioButton).Checked Then Exit Sub
        If optXLS.Checked Then
            My.Settings.DefaultIFT = "XLS"
        ElseIf optXML.Checked Then
            My.Settings.DefaultIFT = "XML"
        ElseIf optCSV.Checked Then
            My.Settings.DefaultIFT = "CSV"
        End If
    End Sub


    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DefFPS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefFPS.FolderChanged
        My.Settings.FPSDefLoc = DefFPS.Folder
    End Sub

    Private Sub DefEPS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefEPS.FolderChanged
        My.Settings.EPSDefLoc = DefEPS.Folder
    End Sub

    Private Sub DefNVR_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefNVR.FolderChanged
        My.Settings.NVRDefLoc = DefNVR.Folder
    End Sub

    Private Sub DefPR_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefPR.FolderChanged
        My.Settings.PAYROLLDefLoc = DefPR.Folder
    End Sub

    Private Sub DefNot_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles DefNot.FolderChanged
        My.Settings.NOTDefLoc = DefNot.Folder
    End Sub


    Private Sub DefFPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
