''' <summary>
''' On-screen preview of one printed page: the page is drawn in millimetres on a white A4
''' picture through Grphic, by the DrawScreen callback when the form loads.
''' </summary>
Public Class frmScrPrt
    Inherits System.Windows.Forms.Form

    Public Delegate Sub DrawScreenHandler(ByRef frm As frmScrPrt)
    Public DrawScreen As DrawScreenHandler

    Protected m_Page As Bitmap
    Protected m_Grphic As Graphics
    Protected PagePic As New PictureBox

    Public ReadOnly Property Grphic() As Graphics
        Get
            Return m_Grphic
        End Get
    End Property

    ''' <summary>
    ''' Makes the blank page, 210 × 297 mm at 96 dots per inch.
    ''' </summary>
    Public Sub InitPage()
        m_Page = New Bitmap(794, 1123)
        m_Page.SetResolution(96, 96)
        m_Grphic = Graphics.FromImage(m_Page)
        m_Grphic.Clear(Color.White)
        m_Grphic.PageUnit = GraphicsUnit.Millimeter
        Text = "   Print Preview"
        AutoScroll = True
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(830, 700)
        PagePic.SizeMode = PictureBoxSizeMode.AutoSize
        PagePic.Image = m_Page
        Controls.Add(PagePic)
    End Sub

    Private Sub frmScrPrt_Load(sender As Object, e As EventArgs) Handles Me.Load
        If DrawScreen IsNot Nothing Then DrawScreen(Me)
        PagePic.Invalidate()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If m_Grphic IsNot Nothing Then m_Grphic.Dispose()
            If m_Page IsNot Nothing Then m_Page.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
