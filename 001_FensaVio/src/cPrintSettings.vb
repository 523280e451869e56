Imports System.IO

''' <summary>
''' The printer settings of one print job with the choices of frmPrtDlg: PDF or printer, one
''' document or several, view the PDF afterwards. It also shows the job's progress and names the
''' PDF files.
''' </summary>
Public Class cPrintSettings
    Inherits System.Drawing.Printing.PrinterSettings

    Public IsPDF As Boolean = False
    Public SingleDoc As Boolean = False
    Public VieWPDF As Boolean = False

    Protected m_Prog As frmProgress = Nothing
    ''' <summary>
    ''' The folder the job's PDFs go to. When empty, the first PDF asks where to save it, and the
    ''' job's further PDFs go to that folder.
    ''' </summary>
    Public PDFFolder As String = ""

    ''' <summary>
    ''' Shows the progress window, counting NoDocs documents.
    ''' </summary>
    Public Sub ShowProgress(ByVal NoDocs As Long)
        HideProg()
        m_Prog = New frmProgress
        m_Prog.ProgressBar1.Minimum = 0
        m_Prog.ProgressBar1.Maximum = CInt(Math.Max(1, NoDocs))
        m_Prog.ProgressBar1.Value = 0
        m_Prog.Label1.Text = "Printing..."
        m_Prog.Show()
        m_Prog.Refresh()
    End Sub

    ''' <summary>
    ''' Moves the progress on by one document when NextDoc is True; it stops at the count.
    ''' </summary>
    Public Sub IncProgress(ByVal NextDoc As Boolean)
        If m_Prog Is Nothing OrElse Not NextDoc Then Exit Sub
        With m_Prog.ProgressBar1
            If .Value < .Maximum Then .Value += 1
            m_Prog.Label1.Text = "Printing " & .Value & " of " & .Maximum
        End With
        m_Prog.Refresh()
    End Sub

    Public Sub HideProg()
        If m_Prog IsNot Nothing Then
            m_Prog.Close()
            m_Prog.Dispose()
            m_Prog = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The file for a PDF named DocName: in Pth when given, else in the folder picked for this
    ''' job, else where the user saves it. Returns "" when the user cancels.
    ''' </summary>
    Public Function GetNextPath(ByVal DocName As String, ByVal Ext As String, ByVal Pth As String) As String
        If Pth <> "" Then Return GetFreePath(Pth, DocName, Ext)
        If PDFFolder <> "" Then Return GetFreePath(PDFFolder, DocName, Ext)
        Using SFD As New SaveFileDialog
            SFD.FileName = DocName & Ext
            SFD.DefaultExt = Ext
            SFD.Filter = "PDF files (*" & Ext & ")|*" & Ext
            If SFD.ShowDialog() <> DialogResult.OK Then Return ""
            PDFFolder = Path.GetDirectoryName(SFD.FileName)
            Return SFD.FileName
        End Using
    End Function

    ''' <summary>
    ''' The file for a PDF to attach to an e-mail, in the temporary folder.
    ''' </summary>
    Public Function GetEmailNextPath(ByVal DocName As String, ByVal Ext As String) As String
        Return GetFreePath(Path.GetTempPath(), DocName, Ext)
    End Function

    ''' <summary>
    ''' Fldr\DocName.pdf, or the first of "DocName (2).pdf", "DocName (3).pdf" ... not yet there.
    ''' The folder is made when missing.
    ''' </summary>
    Protected Function GetFreePath(ByVal Fldr As String, ByVal DocName As String, ByVal Ext As String) As String
        Directory.CreateDirectory(Fldr)
        Dim RV As String = Path.Combine(Fldr, DocName & Ext)
        Dim n As Integer = 1
        Do While File.Exists(RV)
            n += 1
            RV = Path.Combine(Fldr, DocName & " (" & n & ")" & Ext)
        Loop
        Return RV
    End Function
End Class
