Option Strict On
Option Explicit On
Friend Class frmOVMsg
	Dim m_msg As String

	''' <summary>
	''' Must be called before the form is shown. Vers is inserted verbatim into the label text.
	''' </summary>
	Sub SetMessage(ByVal Vers As String)
		m_msg = "You are attempting to run an old version of the application (" & Vers & ").  Please download and install the latest version of the software from the Downloads page of our website: www.vendor.example/downloads"
		Label1.Text = m_msg
	End Sub

	Private Sub OKBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKBtn.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Opens the downloads page through the shell's default handler, normally the browser; the
	''' address is written out here instead of using DownLoadsURL.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		System.Diagnostics.Process.Start("http://www.vendor.example/downloads.html")
	End Sub
End Class
