Friend Class aboutVELROLIX
    Inherits System.Windows.Forms.Form
    Private Sub CloseBtn_Click()
        mnuClose_Click(mnuClose, New System.EventArgs())
    End Sub
    Private Sub aboutVELROLIX_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' ADD IN YOUR HYPERLINK
        Dim x As New LinkLabel.Link(0, LinkLabel1.Text.Length)
        ' SET THE NAME OF WEBSITE
        x.Description = "support@samplevendor.example"
        ' SET THE .START TO POS 0
        x.Start = 0
        ' THE LENGTH OF WEBSITE NAME IS GIVEN WITH THE LINK: MONO'S LENGTH SETTER NEEDS THE LINK ADDED
        ' SET THE LINKDATA (WHERE TO GO ON CLICK)
        x.Name = "enquiries"
        ' The click handler passes this string to Process.Start, so it must stay a full mailto
        ' URI.
        x.LinkData = "mailto:support@samplevendor.example"
        x.Enabled = True
        ' CLEAR THE CONTENTS
        LinkLabel1.Links.Clear()
        ' ADD THE LINK
        LinkLabel1.Links.Add(x)
        ' VB string comparison treats Nothing as empty, so a blank or missing licence number keeps
        ' the designer's "Unlicensed Product" text.
        If (Licensing.LicNo > "") Then
            licensedToLbl.Text = Licensing.LicNo
        End If
        If (Not RTI.TestMode) Then
            Label1.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        Else
            Label1.Text = "Evaluation Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        End If
    End Sub
    Private Sub Label5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label5.Click
        Licensing.DelLic()
    End Sub
    Public Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub
    Private Sub Picture2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture2.DoubleClick
        ' Acts only while the program is unlicensed.
        If (Licensing.ProgramLicensed = False) Then
            Licensing.KillLic()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(CStr(e.Link.LinkData))
    End Sub
End Class
