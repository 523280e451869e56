' Stand-in for the PDFDocScout page (see PDFDocument.vb): a current path that MoveTo, LineTo and
' AddRectangle build, Fill and Stroke paint, and HTML text boxes, drawn through PDFsharp.
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Public Class Page
    Protected m_Doc As PDFDocument
    Protected m_PdfPage As PdfPage
    Protected m_Gfx As XGraphics
    Protected m_Path As XGraphicsPath
    Protected m_X As Double, m_Y As Double
    Protected m_LineWidth As Double = 1
    Protected m_Color As XColor = XColors.Black
    Protected m_FillColor As XColor = XColors.Black

    Friend Sub New(P As PdfPage, Doc As PDFDocument)
        m_Doc = Doc
        m_PdfPage = P
        m_PdfPage.Size = PdfSharp.PageSize.A4
    End Sub

    ''' <summary>
    ''' Set before anything is drawn on the page.
    ''' </summary>
    Public Property Orientation As PageOrientation
        Get
            Return If(m_PdfPage.Orientation = PdfSharp.PageOrientation.Landscape, PageOrientation.poPageLandscape, PageOrientation.poPagePortrait)
        End Get
        Set(value As PageOrientation)
            If m_Gfx Is Nothing Then
                m_PdfPage.Orientation = If(value = PageOrientation.poPageLandscape, PdfSharp.PageOrientation.Landscape, PdfSharp.PageOrientation.Portrait)
            End If
        End Set
    End Property

    Protected ReadOnly Property Gfx As XGraphics
        Get
            If m_Gfx Is Nothing Then m_Gfx = XGraphics.FromPdfPage(m_PdfPage)
            Return m_Gfx
        End Get
    End Property

    Friend Sub Close()
        If m_Gfx IsNot Nothing Then m_Gfx.Dispose()
        m_Gfx = Nothing
    End Sub

    Protected ReadOnly Property CurrentPath As XGraphicsPath
        Get
            If m_Path Is Nothing Then m_Path = New XGraphicsPath
            Return m_Path
        End Get
    End Property

    Public Sub SetLineWidth(W As Double)
        m_LineWidth = W
    End Sub

    Public Sub SetRGBColor(R As Integer, G As Integer, B As Integer)
        m_Color = XColor.FromArgb(R, G, B)
    End Sub

    Public Sub SetRGBColorFill(R As Integer, G As Integer, B As Integer)
        m_FillColor = XColor.FromArgb(R, G, B)
    End Sub

    Public Sub MoveTo(X As Double, Y As Double)
        CurrentPath.StartFigure()
        m_X = X
        m_Y = Y
    End Sub

    Public Sub LineTo(X As Double, Y As Double)
        CurrentPath.AddLine(m_X, m_Y, X, Y)
        m_X = X
        m_Y = Y
    End Sub

    Public Sub ClosePath()
        CurrentPath.CloseFigure()
    End Sub

    ''' <summary>
    ''' The two corners may come in either order.
    ''' </summary>
    Public Sub AddRectangle(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double)
        CurrentPath.StartFigure()
        CurrentPath.AddRectangle(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Abs(X2 - X1), Math.Abs(Y2 - Y1))
    End Sub

    ''' <summary>
    ''' Paints the inside of the current path; the path stays for a following Stroke.
    ''' </summary>
    Public Sub Fill()
        If m_Path IsNot Nothing Then Gfx.DrawPath(New XSolidBrush(m_FillColor), m_Path)
    End Sub

    ''' <summary>
    ''' Draws the outline of the current path and ends it. Without a path it does nothing.
    ''' </summary>
    Public Sub Stroke()
        If m_Path IsNot Nothing Then Gfx.DrawPath(New XPen(m_Color, m_LineWidth), m_Path)
        m_Path = Nothing
    End Sub

    ''' <summary>
    ''' Draws an image of the document at X, Y, its pixel size times SX and SY.
    ''' </summary>
    Public Sub PlaceImageEx(Handle As Integer, X As Double, Y As Double, SX As Double, SY As Double, Angle As Double)
        Dim Img As XImage = m_Doc.Image(Handle)
        Gfx.DrawImage(Img, X, Y, Img.PixelWidth * SX, Img.PixelHeight * SY)
    End Sub

    ''' <summary>
    ''' Sets an HTML box of the form &lt;div style="..."&gt;text&lt;br /&gt;text&lt;/div&gt; in the
    ''' rectangle at X, Y of width W and height H. The style's font-family, font-size, font-weight,
    ''' font-style, text-decoration, text-align, color and vertical-align: middle are followed;
    ''' lines break at &lt;br /&gt; and wrap at the box's width.
    ''' </summary>
    Public Sub AddHTMLBoxEx(HTML As String, X As Double, Y As Double, W As Double, H As Double, Rotate As Boolean, Reserved As String)
        Dim Style As String = Regex.Match(HTML, "style=""([^""]*)""").Groups(1).Value
        Dim Body As String = Regex.Replace(HTML, "^\s*<div[^>]*>|</div>\s*$", "")
        Dim Css As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Decl As String In Style.Split(";"c)
            Dim i As Integer = Decl.IndexOf(":"c)
            If i > 0 Then Css(Decl.Substring(0, i).Trim) = Decl.Substring(i + 1).Trim
        Next
        Dim Size As Double = 10
        If Css.ContainsKey("font-size") Then Size = Val(Css("font-size"))
        Dim FS As XFontStyleEx = XFontStyleEx.Regular
        If Css.ContainsKey("font-weight") AndAlso Css("font-weight") = "bold" Then FS = FS Or XFontStyleEx.Bold
        If Css.ContainsKey("font-style") AndAlso Css("font-style") = "italic" Then FS = FS Or XFontStyleEx.Italic
        If Css.ContainsKey("text-decoration") AndAlso Css("text-decoration") = "underline" Then FS = FS Or XFontStyleEx.Underline
        Dim Family As String = "DejaVu Sans"
        If Css.ContainsKey("font-family") Then Family = Css("font-family")
        Dim Fnt As New XFont(Family, Size, FS)
        Dim Brush As New XSolidBrush(XColors.Black)
        If Css.ContainsKey("color") AndAlso Css("color").StartsWith("#") Then
            Brush = New XSolidBrush(XColor.FromArgb(Convert.ToInt32(Css("color").Substring(1, 2), 16), Convert.ToInt32(Css("color").Substring(3, 2), 16), Convert.ToInt32(Css("color").Substring(5, 2), 16)))
        End If

        Dim Lines As New List(Of String)
        For Each Part As String In Regex.Split(Body, "<br\s*/?>", RegexOptions.IgnoreCase)
            Dim Line As String = ""
            For Each Word As String In System.Net.WebUtility.HtmlDecode(Part).Split(" "c)
                Dim Tried As String = If(Line = "", Word, Line & " " & Word)
                If Line <> "" AndAlso Gfx.MeasureString(Tried, Fnt).Width > W Then
                    Lines.Add(Line)
                    Line = Word
                Else
                    Line = Tried
                End If
            Next
            Lines.Add(Line)
        Next

        Dim LineH As Double = Fnt.GetHeight()
        Dim Top As Double = Y
        If Css.ContainsKey("vertical-align") AndAlso Css("vertical-align") = "middle" Then Top = Y + (H - LineH * Lines.Count) / 2
        Dim Align As String = "left"
        If Css.ContainsKey("text-align") Then Align = Css("text-align")
        For Each Line As String In Lines
            Dim Left As Double = X
            If Align <> "left" Then
                Dim Free As Double = W - Gfx.MeasureString(Line, Fnt).Width
                Left = X + If(Align = "center", Free / 2, Free)
            End If
            If Line <> "" Then Gfx.DrawString(Line, Fnt, Brush, Left, Top, XStringFormats.TopLeft)
            Top += LineH
        Next
    End Sub
End Class
