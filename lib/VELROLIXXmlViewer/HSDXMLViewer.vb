''' <summary>
''' Shows XML files (submission receipts, notices) in a window, one tab a file.
''' </summary>
Public Class HSDXMLViewer
    ''' <summary>
    ''' The viewer windows that are open, by the files they show, so that a file already shown is
    ''' brought to the front rather than opened twice.
    ''' </summary>
    Private Shared Viewers As Dictionary(Of String, Form)

    Public Shared Sub InitViewer()
        Viewers = New Dictionary(Of String, Form)
    End Sub

    ''' <summary>
    ''' Wait True shows the window modally.
    ''' </summary>
    Public Shared Sub ShowXML(ByVal Files() As String, ByVal Wait As Boolean)
        If Viewers Is Nothing Then InitViewer()
        Dim Key As String = String.Join("|", Files)
        If Viewers.ContainsKey(Key) AndAlso Not Viewers(Key).IsDisposed Then
            Viewers(Key).Activate()
            Exit Sub
        End If
        Dim F As New Form With {.Text = "XML Viewer", .Width = 800, .Height = 600}
        Dim Tabs As New TabControl With {.Dock = DockStyle.Fill}
        F.Controls.Add(Tabs)
        For Each Fl As String In Files
            Dim Txt As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}
            Try
                Dim Doc As New XmlDocument
                Doc.Load(Fl)
                Using SW As New StringWriter
                    Using XW As New XmlTextWriter(SW) With {.Formatting = Formatting.Indented}
                        Doc.WriteTo(XW)
                    End Using
                    Txt.Text = SW.ToString.Replace(vbLf, vbCrLf)
                End Using
            Catch ex As Exception
                Txt.Text = ex.Message
            End Try
            Dim TP As New TabPage(Path.GetFileName(Fl))
            TP.Controls.Add(Txt)
            Tabs.TabPages.Add(TP)
        Next
        Viewers(Key) = F
        If Wait Then F.ShowDialog() Else F.Show()
    End Sub
End Class
