Namespace Global.RTIRestore
    ''' <summary>
    ''' Restores a backup made by HSDRTIBackUp.cBackUp: the user chooses the backup's folder, and
    ''' its payroll database and submission files go back where its Backup.xml says they came from.
    ''' </summary>
    Public Class cRestore
        ''' <summary>
        ''' This is used only in the folder dialog's caption.
        ''' </summary>
        Private m_ProductName As String

        Public Sub New(ByVal ProductName As String)
            m_ProductName = ProductName
        End Sub

        ''' <summary>
        ''' IsPayroll comes back True when the payroll database was restored.
        ''' </summary>
        Public Function Restore(ByRef IsPayroll As Boolean, ByVal BackUpFolder As String) As Boolean
            ' The user picks a folder. It must hold the manifest, and the user must confirm,
            ' before RestoreFrom copies anything.
            Using FB As New FolderBrowserDialog
                FB.Description = "Select the " & m_ProductName & " backup to restore"
                ' The suggested folder is used only if it exists; otherwise the dialog opens at
                ' its default.
                If Directory.Exists(BackUpFolder) Then FB.SelectedPath = BackUpFolder
                If FB.ShowDialog() <> DialogResult.OK Then Return False
                If Not File.Exists(Path.Combine(FB.SelectedPath, HSDRTIBackUp.cBackUp.ManifestName)) Then
                    MsgBox("The folder selected is not a backup.", MsgBoxStyle.Exclamation, "   Restore")
                    Return False
                End If
                ' DefaultButton2 makes Cancel the default, and any answer but OK ends without
                ' changes.
                If MsgBox("This will replace the payroll data and submission files with those of the backup [" & FB.SelectedPath & "].",
                          MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, "   Restore") <> MsgBoxResult.Ok Then Return False
                Return RestoreFrom(FB.SelectedPath, IsPayroll)
            End Using
        End Function

        ''' <summary>
        ''' IsPayroll is set only when the manifest lists the database; otherwise it keeps the
        ''' caller's value, so the caller should start it as False.
        ''' </summary>
        Public Function RestoreFrom(ByVal Backup As String, ByRef IsPayroll As Boolean) As Boolean
            Try
                Dim Doc As New XmlDocument
                Doc.Load(Path.Combine(Backup, HSDRTIBackUp.cBackUp.ManifestName))
                Dim PR As XmlNode = Doc.SelectSingleNode("Backup/Payrolls")
                If PR IsNot Nothing Then
                    Directory.CreateDirectory(Path.GetDirectoryName(PR.InnerText))
                    ' The backup holds the database under its original file name, so that name is
                    ' taken from the path in the manifest. The copy overwrites the current file.
                    File.Copy(Path.Combine(Backup, Path.GetFileName(PR.InnerText)), PR.InnerText, True)
                    IsPayroll = True
                End If
                Dim Docs As XmlNode = Doc.SelectSingleNode("Backup/Docs")
                ' Files are copied back over the original folder, replacing same-named ones. Files
                ' absent from the backup are left in place.
                If Docs IsNot Nothing Then HSDRTIBackUp.cBackUp.CopyFolder(Path.Combine(Backup, "UserDocs"), Docs.InnerText)
                Return True
            Catch ex As Exception
                ' Any failure ends the restore with the message shown. Parts already copied stay
                ' copied.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Restore")
                Return False
            End Try
        End Function
    End Class
End Namespace
