' Lets the user revoke the current license, either offline by generating a revocation code from
' the serial and PIN numbers held in Revoke_Main, or online through Revoke_Main.CL.OnlineRevoke.
' Both paths need a Yes to a confirmation whose default button is No. Both then delete the license
' file and set Revoke_Main.Revoked. The offline code can then be saved to a .rev text file.
Option Strict Off
Option Explicit On


Friend Class frmUnLic
    Inherits System.Windows.Forms.Form
	
    Private Sub CloseBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseBtn.Click

        Me.Close()
    End Sub
	
	
	
    Private Sub frmUnLic_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        txtPinNo.Text = Revoke_Main.PinNo
        txtLicNo.Text = Revoke_Main.LicNo
        txtSerNo.Text = Revoke_Main.SerNo


    End Sub
	
	Private Sub GenBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GenBtn.Click
		
		If MsgBox("Are you sure that you wish to revoke this license?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "   Revoke License") = MsgBoxResult.Yes Then
			txtRvk.Text = Revoke_Main.CL.GenerateRevokeCode(Revoke_Main.SerNo, Revoke_Main.PinNo)
            Revoke_Main.CL.KillLicenceFile()
            Revoke_Main.Revoked = True
            SaveRevFileBtn.Enabled = True
		End If
		
	End Sub
	
    Private Sub OnlineBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OnlineBtn.Click
        If MsgBox("Are you sure that you wish to revoke this license?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "   Revoke License") = MsgBoxResult.Yes Then

            ' Label6 is handed to CL as its message target, and the license number is set, before
            ' OnlineRevoke is called. On a False result nothing is revoked or deleted, and the
            ' form stays open.
            Revoke_Main.CL.MsgTxtBox = Label6
            Revoke_Main.CL.LicenseNumber = Revoke_Main.LicNo
            If Revoke_Main.CL.OnlineRevoke(Revoke_Main.SerNo, Revoke_Main.PinNo) Then
                Revoke_Main.Revoked = True
                Me.Close()
                Revoke_Main.CL.KillLicenceFile()
            End If
        End If

    End Sub
	
    Private Sub SaveRevFileBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveRevFileBtn.Click

        On Error GoTo SaveRevFileBtn_Click_Error

        CDGSave.Filter = "Revocation Code File (*.REV) | *.rev"
        CDGSave.FileName = ""
        CDGSave.InitialDirectory = "c:\"
        CDGSave.DefaultExt = ".rev"
        If CDGSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            WriteRevFile(CDGSave.FileName, txtRvk.Text)
        End If

        Exit Sub
SaveRevFileBtn_Click_Error:
        If Err.Number = 32755 Then Exit Sub 'User pressed Cancel button

        MsgBox(Err.Description, vbExclamation, "  Error Occured")

    End Sub
	
	Private Sub WriteRevFile(ByRef fn As String, ByRef Rvk As String)
        Dim FileNum As Short
        Dim reply As Boolean = True
        ' Dir returns an empty string when no file matches, so a new path is written without
        ' asking. That is why reply starts True.
        If Dir(fn) <> "" Then
            reply = (MsgBox("File already exists.  Do you want to overwrite the existing file?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "  File Exists") = MsgBoxResult.Yes)
        End If
        If reply Then
            FileNum = FreeFile
            ' Output mode replaces any existing contents, so the file holds just the one
            ' revocation code line.
            FileOpen(FileNum, fn, OpenMode.Output)
            PrintLine(FileNum, Rvk)
            FileClose(FileNum)
        End If
    End Sub
End Class
