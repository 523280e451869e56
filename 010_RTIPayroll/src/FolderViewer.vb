Imports VB = Microsoft.VisualBasic
Friend Class FolderViewer
    Inherits System.Windows.Forms.Form

#Region "Control Objects"
    ''' <summary>
    ''' Category code chosen through CatType; CatDesc and SetPath compare it in upper case, so "p9"
    ''' and "P9" select the same folder.
    ''' </summary>
    Dim m_Type As String
    ''' <summary>
    ''' Folder prefix for the listing. File names are appended to it with no separator added, so it
    ''' must already end with one for the pattern and the tags to point inside the folder.
    ''' </summary>
    Dim Path As String
#End Region

    '__________________________________________________________________________
#Region "Customisations"

    Private Sub lvFiles_ColumnClick(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
                                    Handles lvFiles.ColumnClick

        ' Clicking the column already sorted on flips its direction.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            ' A newly chosen column always starts ascending.
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        lvFiles.Sort()

    End Sub
#End Region
    '__________________________________________________________________________
#Region "Interfaces"

    ''' <summary>
    ''' Each label keeps a trailing space so the title reads, for example, "P9 Folder Viewer"; an
    ''' unknown code gives plain "Folder Viewer".
    ''' </summary>
    Private ReadOnly Property CatDesc() As String
        Get
            Select Case VB.UCase(m_Type)
                Case "RTI" : CatDesc = "RTI "
                Case "P9" : CatDesc = "P9 "
                Case "P6" : CatDesc = "P6/P6B "
                Case "SL1" : CatDesc = "SL1 "
                Case "SL2" : CatDesc = "SL2 "
                Case "AR" : CatDesc = "Annual Reminders "
                Case "NOT" : CatDesc = "Notifications "
                Case Else : CatDesc = ""
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Setting the type retitles the form and, through SetPath, reloads the list at once, so
    ''' assigning "AR" shows the annual reminders folder's files.
    ''' </summary>
    Public Property CatType() As String
        Get
            CatType = m_Type
        End Get
        Set(ByVal value As String)
            m_Type = value
            Me.Text = CatDesc + "Folder Viewer"
            SetPath()
        End Set
    End Property
#End Region
    '__________________________________________________________________________
#Region "Local Subs and Functions"
    ''' <summary>
    ''' Maps the code to its configured folder. An unrecognised code leaves Path empty, so PopList
    ''' clears the list and adds nothing.
    ''' </summary>
    Private Sub SetPath()
        Select Case VB.UCase(m_Type)
            Case "RTI" : Path = Properties.RTINOTFolder
            Case "P9" : Path = Properties.P9NOTFolder
            Case "P6" : Path = Properties.P6NOTFolder
            Case "SL1" : Path = Properties.SL1NOTFolder
            Case "SL2" : Path = Properties.SL2NOTFolder
            Case "AR" : Path = Properties.ARNOTFolder
            Case "NOT" : Path = Properties.NOTNOTFolder
            Case Else : Path = ""
        End Select
        PopList()
    End Sub

    Private Sub CloseBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
    Private Sub PopList()
		lvFiles.Items.Clear()

        Dim Filename As String
        Dim TS As Date
        Dim ItmX As System.Windows.Forms.ListViewItem
        Dim Tmp As String

        'Populate XML files
        If Not (Path = "" Or Path = "\") Then
            ' Dir with a pattern starts the search; each later Dir() returns the next match and ""
            ' when none remain, which ends the loop.
            Filename = Dir(Path & "*.xml")
            Do Until Filename = ""
                ItmX = lvFiles.Items.Add(Filename)

                With ItmX
                    .Tag = Path & Filename
                    Tmp = .Tag
                    ' The path is passed through Tmp and copied back into Tag, so any change the
                    ' call makes to it is kept. The value left in TS fills the second column.
                    GetFileDates(Tmp, TS)
                    .Tag = tmp
                    ' A fresh item has only its text subitem, so the date column is normally added
                    ' here.
                    If .SubItems.Count > 1 Then
                        .SubItems(1).Text = Format(TS, "dd/MM/yyyy HH:mm:ss")
                    Else
                        .SubItems.Add(Format(TS, "dd/MM/yyyy HH:mm:ss"))
                    End If
                End With

                Filename = Dir()
            Loop
        End If
	End Sub

    Private Sub lvFiles_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvFiles.DoubleClick
        ' DoubleClick gives no coordinates, so the item under the point recorded by the last
        ' MouseDown is used. A double-click on empty space opens nothing.
        Dim Itm As System.Windows.Forms.ListViewItem = lvFiles.GetItemAt(curX, curY)
        If Not (Itm Is Nothing) Then OpenItem(Itm)

    End Sub
	''' <summary>
	''' Last mouse-down position in list coordinates, read by the double-click handler.
	''' </summary>
	Private curX As Single
	Private curY As Single
	Private Sub lvFiles_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lvFiles.MouseDown

        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000

        curX = eventArgs.X
        curY = eventArgs.Y
	End Sub

	Private Sub OpenFileBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenFileBtn.Click
		' Opens the focused item, if there is one.
		If Not (lvFiles.FocusedItem Is Nothing) Then
			With lvFiles
                OpenItem(.FocusedItem)
			End With
		End If
	End Sub
    ''' <summary>
    ''' Hands the item's stored full path to OpenFile and writes the possibly updated string back to
    ''' Tag.
    ''' </summary>
    Private Sub OpenItem(ByRef Itm As System.Windows.Forms.ListViewItem)
        With Itm
            Dim Tmp As String
            Tmp = .Tag
            OpenFile(Tmp)
            .Tag = Tmp
        End With
    End Sub
    ''' <summary>
    ''' The sorter must exist before any column click, since the click handler reads and changes its
    ''' settings.
    ''' </summary>
    Private Sub FolderViewer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        lvwColumnSorter = New ListViewColumnSorter()
        lvFiles.ListViewItemSorter = lvwColumnSorter
    End Sub
    Dim lvwColumnSorter As ListViewColumnSorter
#End Region

End Class
