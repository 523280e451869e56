' Stand-in for the commercial PDFDocScout library (PDFDocument, Page, PageOrientation,
' ImageCompressionType): only the members the printing code calls. The drawing is handed on to
' PDFsharp, and text is set in the DejaVu fonts (Debian's fonts-dejavu-core).
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Public Enum PageOrientation
    poPagePortrait
    poPageLandscape
End Enum

Public Enum ImageCompressionType
    itcNone
    itcJpeg
End Enum

Public Class DocumentInformation
    Public Property Title As String = ""
End Class

''' <summary>
''' One PDF file: BeginDocument opens it with a first page, AddPage adds the next, and
''' EndDocument writes it to OutputFileName. Coordinates are points from the page's top left.
''' </summary>
Public Class PDFDocument
    Public Property OutputFileName As String = ""
    Public Property AutoOpenGeneratedPDF As Boolean
    Public ReadOnly Property DocumentInfo As New DocumentInformation
    Public ReadOnly Property Resolution As Integer = 72

    Protected m_Doc As PdfSharp.Pdf.PdfDocument
    Protected m_Page As Page
    Protected m_Images As New List(Of XImage)

    Public ReadOnly Property Page As Page
        Get
            Return m_Page
        End Get
    End Property

    ''' <summary>
    ''' The library's own licence key: this stand-in needs none.
    ''' </summary>
    Public Sub InitLibrary(Licensee As String, Key As String)
    End Sub

    Public Sub BeginDocument()
        DejaVuFontResolver.Register()
        m_Doc = New PdfSharp.Pdf.PdfDocument
        AddPage()
    End Sub

    Public Sub AddPage()
        If m_Page IsNot Nothing Then m_Page.Close()
        m_Page = New Page(m_Doc.AddPage(), Me)
    End Sub

    Public Sub EndDocument()
        If m_Page IsNot Nothing Then m_Page.Close()
        m_Doc.Info.Title = DocumentInfo.Title
        m_Doc.Save(OutputFileName)
        For Each Img As XImage In m_Images
            Img.Dispose()
        Next
        If AutoOpenGeneratedPDF Then
            Try
                Process.Start(OutputFileName)
            Catch ex As Exception
                ' No PDF viewer on this machine: the file stays written.
            End Try
        End If
    End Sub

    Public Function AddImageFromFileName(FileName As String, Compression As ImageCompressionType) As Integer
        m_Images.Add(XImage.FromFile(FileName))
        Return m_Images.Count - 1
    End Function

    Public Function GetImageWidth(Handle As Integer) As Integer
        Return m_Images(Handle).PixelWidth
    End Function

    Public Function GetImageHeight(Handle As Integer) As Integer
        Return m_Images(Handle).PixelHeight
    End Function

    Friend Function Image(Handle As Integer) As XImage
        Return m_Images(Handle)
    End Function
End Class

''' <summary>
''' Maps every font family to DejaVu Sans, in its bold and oblique faces where asked.
''' </summary>
Public Class DejaVuFontResolver
    Implements IFontResolver

    Public Shared FontFolder As String = "/usr/share/fonts/truetype/dejavu"

    Public Shared Sub Register()
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DejaVuFontResolver
    End Sub

    Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim Face As String = "DejaVuSans"
        If bold And italic Then
            Face &= "-BoldOblique"
        ElseIf bold Then
            Face &= "-Bold"
        ElseIf italic Then
            Face &= "-Oblique"
        End If
        Return New FontResolverInfo(Face)
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return File.ReadAllBytes(Path.Combine(FontFolder, faceName & ".ttf"))
    End Function
End Class
