Namespace Global.VELROLIXControls

    ''' <summary>
    ''' A folder picker: the chosen folder's path in a read-only box, with a button that browses for
    ''' another. FolderChanged is raised only when the user picks a folder or SetFolder sets one;
    ''' setting Folder or calling SetPath only shows the path.
    ''' </summary>
    Public Class ucFolder
        Inherits System.Windows.Forms.UserControl

        Public Event FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs)

        Private WithEvents PathTB As New TextBox
        Private WithEvents BrowseBtn As New Button

        Public Sub New()
            PathTB.ReadOnly = True
            PathTB.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            BrowseBtn.Text = "..."
            BrowseBtn.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            BrowseBtn.Size = New Size(30, 23)
            Controls.Add(PathTB)
            Controls.Add(BrowseBtn)
            Size = New Size(300, 31)
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            BrowseBtn.Location = New Point(Math.Max(0, Width - BrowseBtn.Width - 3), 3)
            PathTB.SetBounds(3, 4, Math.Max(0, BrowseBtn.Left - 9), PathTB.Height)
        End Sub

        Public Property Folder() As String
            Get
                Return PathTB.Text
            End Get
            Set(ByVal Value As String)
                PathTB.Text = Value
            End Set
        End Property

        Public Sub SetPath(ByVal P As String)
            Folder = P
        End Sub

        ''' <summary>
        ''' Puts the folder at BaseFolder\Typ, for example "D:\Docs" and "FPS" give "D:\Docs\FPS",
        ''' creates it when missing and raises FolderChanged.
        ''' </summary>
        Public Sub SetFolder(ByVal BaseFolder As String, ByVal Typ As String)
            Dim P As String = BaseFolder & IIf(BaseFolder.EndsWith("\"), "", "\") & Typ
            If Not System.IO.Directory.Exists(P) Then System.IO.Directory.CreateDirectory(P)
            Folder = P
            RaiseEvent FolderChanged(Me, System.EventArgs.Empty)
        End Sub

        Private Sub BrowseBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseBtn.Click
            Using FB As New FolderBrowserDialog
                FB.SelectedPath = Folder
                If FB.ShowDialog(Me) = DialogResult.OK AndAlso FB.SelectedPath <> Folder Then
                    Folder = FB.SelectedPath
                    RaiseEvent FolderChanged(Me, System.EventArgs.Empty)
                End If
            End Using
        End Sub

    End Class

End Namespace
