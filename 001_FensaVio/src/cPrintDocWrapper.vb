' Renders template-driven documents either to a printer through a PrintDocument or to a PDF file
' through the PDF library, and draws a scaled preview on a screen form. Callers set PSets, Tmplt
' (and optionally AltTmplt), Doc or Docs, Pg, PGCount and DPgCnt, then call Init and EndPrint in
' that order. Each page is built by walking the template items for that page number: text items
' are first passed through the current DocData's ProcessTemplateItem, and lines, boxes and images
' are drawn straight from the template. All template coordinates are millimetres, shifted by the
' two-part X/Y offsets; the PDF path also multiplies them by m_pdfScaleFactor. In batch mode a
' running page number is split into a document index into Docs and a page within that document.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Public Class cPrintDocWrapper

    ''' <summary>
    ''' Cleared by Init and set to the output file name once InitPDF has started a PDF, so it stays
    ''' empty when no PDF was produced.
    ''' </summary>
    Public LastPDFPath As String = ""

    Protected m_PSets As cPrintSettings = Nothing

    Protected WithEvents m_PrtDoc As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' True makes progress advance once per page; False makes EndPrint advance it once for the
    ''' whole job.
    ''' </summary>
    Protected SingleDoc As Boolean
    ''' <summary>
    ''' Each axis offset is the sum of two parts. Part 1 is set by LoadOffsets and part 2 by
    ''' LoadOffsets2 or LoadOffsetsAlt2. All are in millimetres.
    ''' </summary>
    Protected m_XOS1 As Decimal, m_XOS2 As Decimal, m_YOS1 As Decimal, m_YOS2 As Decimal
    Protected m_Tmplt As Template, m_AltTmplt As Template
    Protected m_UseAltTemplate As Boolean = False
    Protected m_Batch As Boolean = False
    Protected m_BC As Integer 'batch count - included to determine number of batches when found to be needed
    Protected m_IsPrinting As Boolean
    Protected m_PF As New Lists.PayPerLUList

    ''' <summary>
    ''' m_Docs is indexed by batch number m_BC. Pg is the 1-based running page number, PGCount the
    ''' total page count across every batched document, and DPgCnt the number of pages in each
    ''' document.
    ''' </summary>
    Protected m_Doc As DocData, m_Docs() As DocData = Nothing, m_File As String, m_Pg As Long, m_PGCount As Long, m_DPgCnt As Long

    ''' <summary>
    ''' Starts at 1 and becomes PDF units per millimetre once InitPDF runs; the GDI path never uses
    ''' it.
    ''' </summary>
    Protected m_TemplateFolder As String, m_DocumentName As String, m_PDFFile As String, m_pdfScaleFactor As Decimal = 1

    Public Property TemplateFolder() As String
        Set(value As String)
            m_TemplateFolder = value
        End Set
        Get
            Return m_TemplateFolder
        End Get
    End Property

    Public Property PSets As cPrintSettings
        Set(value As cPrintSettings)
            m_PSets = value
        End Set
        Get
            Return m_PSets
        End Get
    End Property

    Protected ReadOnly Property m_XOffset As Decimal
        Get
            Return m_XOS1 + m_XOS2
        End Get
    End Property

    Protected ReadOnly Property m_YOffset As Decimal
        Get
            Return m_YOS1 + m_YOS2
        End Get
    End Property

    Public Property Tmplt As Template
        Set(value As Template)
            m_Tmplt = value
        End Set
        Get
            Return m_Tmplt
        End Get
    End Property
    Public Property AltTmplt As Template
        Set(value As Template)
            m_AltTmplt = value
        End Set
        Get
            Return m_AltTmplt
        End Get
    End Property

    Public Property Doc As DocData
        Set(value As DocData)
            m_Doc = value
        End Set
        Get
            Return m_Doc
        End Get
    End Property
    Public Property Docs As DocData()
        Set(value As DocData())
            m_Docs = value
        End Set
        Get
            Return m_Docs
        End Get
    End Property

    ''' <summary>
    ''' ReDim takes C as the upper bound, so m_Docs ends up with C + 1 elements (0 to C). With
    ''' Preserve the existing entries are kept; without it every entry is reset to Nothing.
    ''' </summary>
    Public Sub RedimDocs(C As Long, Preserve As Boolean)
        If Preserve Then
            ReDim Preserve m_Docs(C)
        Else
            ReDim m_Docs(C)
        End If

    End Sub

    Public Property File() As String
        Set(value As String)
            m_File = value
        End Set
        Get
            Return m_File
        End Get
    End Property
    Public Property Pg() As Long
        Set(value As Long)
            m_Pg = value
        End Set
        Get
            Return m_Pg
        End Get
    End Property
    Public Property PGCount() As Long
        Set(value As Long)
            m_PGCount = value
        End Set
        Get
            Return m_PGCount
        End Get
    End Property
    Public Property DPgCnt() As Long
        Set(value As Long)
            m_DPgCnt = value
        End Set
        Get
            Return m_DPgCnt
        End Get
    End Property
    Public Property Batch() As Boolean
        Set(value As Boolean)
            m_Batch = value
        End Set
        Get
            Return m_Batch
        End Get
    End Property
    Public Property BC() As Integer
        Set(value As Integer)
            m_BC = value
        End Set
        Get
            Return m_BC
        End Get
    End Property
    Public Sub LoadOffsets(XO As Decimal, YO As Decimal)
        m_XOS1 = XO
        m_YOS1 = YO
    End Sub

    Public Sub LoadOffsets2(XO As Decimal, YO As Decimal)
        m_XOS2 = XO
        m_YOS2 = YO
    End Sub

    ''' <summary>
    ''' Clears the second offset part, leaving the first part untouched.
    ''' </summary>
    Public Sub LoadOffsets2()
        LoadOffsets2(0.0, 0.0)
    End Sub

    ''' <summary>
    ''' Writes the same two fields as LoadOffsets2, so whichever of the two runs last sets the
    ''' second offset part.
    ''' </summary>
    Public Sub LoadOffsetsAlt2(XO As Decimal, YO As Decimal)
        m_XOS2 = XO
        m_YOS2 = YO
    End Sub

    ''' <summary>
    ''' Draws one template page onto a printer page. Item types are matched case-insensitively and
    ''' unknown types are skipped. Only the text types go through ProcessTemplateItem, so m_Doc must
    ''' already hold the right document.
    ''' </summary>
    Protected Sub PrintDPage(tmpl As Template, fPg As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        For Each TDI As TemplateDataItem In tmpl.Item(fPg)
            Select Case UCase$(TDI.Type)
                Case "TEXT"
                    PrintText(e.Graphics, m_Doc.ProcessTemplateItem(TDI))
                Case "CTEXT"
                    PrintCText(e.Graphics, m_Doc.ProcessTemplateItem(TDI))
                Case "BOXTEXT"
                    PrintBText(e.Graphics, m_Doc.ProcessTemplateItem(TDI))

                Case "VISBOXTEXT"
                    PrintNEBText(e.Graphics, m_Doc.ProcessTemplateItem(TDI))
                Case "LINE"
                    PrintLine(e.Graphics, TDI)
                Case "ARROW"
                    PrintArrow(e.Graphics, TDI)
                Case "IMAGE"
                    PrintImage(e.Graphics, TDI)
                Case "HLINE"
                    PrintHLine(e.Graphics, TDI)
                Case "BOX"
                    PrintBox(e.Graphics, TDI)

            End Select
        Next
    End Sub


    ''' <summary>
    ''' Screen-preview variant: SF = 0.65 shrinks font sizes only, while lines, boxes, images and
    ''' text rectangles keep their template sizes.
    ''' </summary>
    Protected Sub PrintDPage(tmpl As Template, fPg As Integer, ByRef Grphics As Graphics)
        Dim SF As Decimal = 65 / 100
        For Each TDI As TemplateDataItem In tmpl.Item(fPg)
            Select Case UCase$(TDI.Type)
                Case "TEXT"
                    PrintText(Grphics, m_Doc.ProcessTemplateItem(TDI), SF)
                Case "CTEXT"
                    PrintCText(Grphics, m_Doc.ProcessTemplateItem(TDI), SF)
                Case "BOXTEXT"
                    PrintBText(Grphics, m_Doc.ProcessTemplateItem(TDI), SF)

                Case "VISBOXTEXT"
                    PrintNEBText(Grphics, m_Doc.ProcessTemplateItem(TDI), SF)
                Case "LINE"
                    PrintLine(Grphics, TDI)
                Case "ARROW"
                    PrintArrow(Grphics, TDI)
                Case "IMAGE"
                    PrintImage(Grphics, TDI)
                Case "HLINE"
                    PrintHLine(Grphics, TDI)
                Case "BOX"
                    PrintBox(Grphics, TDI)

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Raised by PrintDocument once per page. Pg is only advanced here and never reset, so the
    ''' caller must set it to the first page before EndPrint.
    ''' </summary>
    Protected Sub m_PrtDoc_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrtDoc.PrintPage
        ' Template coordinates are millimetres, so the page unit must be set before any drawing.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        If SingleDoc Then m_PSets.IncProgress(True)
        If m_UseAltTemplate Then
            PrintDPage(m_AltTmplt, Pg, e)
        Else
            Dim CPg As Long = Pg
            If m_Batch Then
                ' Batch split, e.g. DPgCnt = 3 and Pg = 5 give m_BC = 4 \ 3 = 1 and CPg = (4 Mod
                ' 3) + 1 = 2, so page 2 of Docs(1). DPgCnt must be non-zero here.
                m_BC = (Pg - 1) \ DPgCnt
                CPg = ((Pg - 1) Mod DPgCnt) + 1
                m_Doc = m_Docs(m_BC)
            End If
            PrintDPage(m_Tmplt, CPg, e)
        End If

        ' Setting HasMorePages to False on the last page ends the job; Pg stops at PGCount rather
        ' than going past it.
        e.HasMorePages = (Pg < PGCount)
        If Pg < PGCount Then Pg += 1
    End Sub

    Protected Sub PrintLine(ByVal Grp As Graphics, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, DI.LineWidth)
        Grp.DrawLine(Pn, DI.X1 + m_XOffset, DI.Y1 + m_YOffset, DI.X2 + m_XOffset, DI.Y2 + m_YOffset)
    End Sub
    Protected Sub PrintArrow(ByVal Grp As Graphics, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, DI.LineWidth)
        ' Arrow head width and length are both ten times the line width, and the final True makes
        ' the head filled.
        Dim cap As New Drawing2D.AdjustableArrowCap(10 * DI.LineWidth, 10 * DI.LineWidth, True)
        Pn.EndCap = Drawing2D.LineCap.Custom
        Pn.CustomEndCap = cap
        Grp.DrawLine(Pn, DI.X1 + m_XOffset, DI.Y1 + m_YOffset, DI.X2 + m_XOffset, DI.Y2 + m_YOffset)
    End Sub
    Protected Sub PrintImage(ByVal Grp As Graphics, DI As TemplateDataItem)
        ' The image file is read from TemplateFolder on every draw and released by Using once
        ' drawn.
        Using BM As New Bitmap(TemplateFolder & "\" & DI.Text)
        Dim x1 As Single = DI.X1 + m_XOffset
        Dim x2 As Single = DI.X2 + m_XOffset
        Dim y1 As Single = DI.Y1 + m_YOffset
        Dim y2 As Single = DI.Y2 + m_YOffset

        ' Only the top-left corner is used; the image is stretched to Width by Height millimetres.
        Grp.DrawImage(BM, x1, y1, DI.Width, DI.Height)
        End Using
    End Sub
    Protected Sub PrintHLine(ByVal Grp As Graphics, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, Math.Abs(DI.Y2 - DI.Y2))
        Dim SB As New SolidBrush(C)
        Dim x1 As Single = DI.X1 + m_XOffset
        Dim x2 As Single = DI.X2 + m_XOffset
        Dim y1 As Single = DI.Y1 + m_YOffset
        Dim y2 As Single = DI.Y2 + m_YOffset
        ' The outline and fill use the same rectangle and colour, so the band appears solid.
        Grp.DrawRectangle(Pn, x1, y1, DI.Width, DI.Height)
        Grp.FillRectangle(SB, x1, y1, DI.Width, DI.Height)
    End Sub
    Protected Sub PrintBox(ByVal Grp As Graphics, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, DI.LineWidth)
        Dim x1 As Single = DI.X1 + m_XOffset
        Dim x2 As Single = DI.X2 + m_XOffset
        Dim y1 As Single = DI.Y1 + m_YOffset
        Dim y2 As Single = DI.Y2 + m_YOffset
        Grp.DrawRectangle(Pn, x1, y1, DI.Width, DI.Height)
    End Sub
    Protected Sub PrintText(ByVal Grp As Graphics, DI As TemplateDataItem, Optional SF As Decimal = 1)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, DI.LineWidth)
        Dim SB As New SolidBrush(C)

        Dim FS As FontStyle = FontStyle.Regular
        ' FontStyle values are separate bit flags, so adding them combines the styles, e.g. bold
        ' plus italic gives Bold Or Italic.
        If DI.Font.Bold Then FS += FontStyle.Bold
        If DI.Font.Italic Then FS += FontStyle.Italic
        If DI.Font.Underline Then FS += FontStyle.Underline

        ' Font size is in points regardless of the page unit, scaled by SF (1 for printing, 0.65
        ' for preview).
        Dim Fnt As New Font(DI.Font.Name, DI.Font.Size * SF, FS, GraphicsUnit.Point)
        Dim SF1 As New System.Drawing.StringFormat

        ' Alignment accepts a letter or a word in any case; anything else, including an empty
        ' value, aligns left.
        Select Case UCase$(DI.Alignment)
            Case "R", "RIGHT"
                SF1.Alignment = StringAlignment.Far
            Case "C", "CENTER", "CENTRE"
                SF1.Alignment = StringAlignment.Center
            Case Else
                SF1.Alignment = StringAlignment.Near
        End Select
        If DI.Text = "£" Then
            Grp.DrawString("£", Fnt, SB, New RectangleF(DI.X1 + m_XOffset, DI.Y1 + m_YOffset, DI.Width, DI.Height), SF1)
        Else
            Grp.DrawString(DI.Text, Fnt, SB, New RectangleF(DI.X1 + m_XOffset, DI.Y1 + m_YOffset, DI.Width, DI.Height), SF1)
        End If
        Fnt.Dispose()
        SF1.Dispose()
        SB.Dispose()
        Pn.Dispose()

    End Sub
    Protected Sub PrintCText(ByVal Grp As Graphics, DI As TemplateDataItem, Optional SF As Decimal = 1)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, DI.LineWidth)
        Dim SB As New SolidBrush(C)

        Dim FS As FontStyle = FontStyle.Regular
        If DI.Font.Bold Then FS += FontStyle.Bold
        If DI.Font.Italic Then FS += FontStyle.Italic
        If DI.Font.Underline Then FS += FontStyle.Underline

        Dim Fnt As New Font(DI.Font.Name, DI.Font.Size * SF, FS, GraphicsUnit.Point)
        Dim SF1 As New System.Drawing.StringFormat
        ' Unlike PrintText, the text is centred vertically within its rectangle.
        SF1.LineAlignment = StringAlignment.Center
        Select Case UCase$(DI.Alignment)
            Case "R", "RIGHT"
                SF1.Alignment = StringAlignment.Far
            Case "C", "CENTER", "CENTRE"
                SF1.Alignment = StringAlignment.Center
            Case Else
                SF1.Alignment = StringAlignment.Near
        End Select
        ' A lone pound sign is drawn as "£ ." aligned to the top, with the rectangle moved down 1
        ' mm and made 1 mm shorter.
        If DI.Text = "£" Then
            SF1.LineAlignment = StringAlignment.Near
            Grp.DrawString("£ .", Fnt, SB, New RectangleF(DI.X1 + m_XOffset, DI.Y1 + m_YOffset + 1, DI.Width, DI.Height - 1), SF1)
        Else
            Grp.DrawString(DI.Text, Fnt, SB, New RectangleF(DI.X1 + m_XOffset, DI.Y1 + m_YOffset, DI.Width, DI.Height), SF1)
        End If
        Fnt.Dispose()
        SF1.Dispose()
        SB.Dispose()
        Pn.Dispose()

    End Sub
    Protected Sub PrintBText(ByVal Grp As Graphics, DI As TemplateDataItem, Optional SF As Decimal = 1)
        Dim C As Color = GetColor(DI.Colour)
        Dim Pn As New Pen(C, DI.LineWidth)
        Dim SB As New SolidBrush(C)

        Dim FS As FontStyle = FontStyle.Regular
        If DI.Font.Bold Then FS += FontStyle.Bold
        If DI.Font.Italic Then FS += FontStyle.Italic
        If DI.Font.Underline Then FS += FontStyle.Underline

        Dim Fnt As New Font(DI.Font.Name, DI.Font.Size * SF, FS, GraphicsUnit.Point)
        Dim SF1 As New System.Drawing.StringFormat
        SF1.LineAlignment = StringAlignment.Center
        Dim x1 As Single, x2 As Single, y1 As Single, y2 As Single
        Select Case UCase$(DI.Alignment)
            Case "R", "RIGHT"
                SF1.Alignment = StringAlignment.Far
            Case "C", "CENTER", "CENTRE"
                SF1.Alignment = StringAlignment.Center
            Case Else
                SF1.Alignment = StringAlignment.Near
        End Select

        x1 = DI.X1 + m_XOffset
        x2 = DI.X2 + m_XOffset
        y1 = DI.Y1 + m_YOffset
        y2 = DI.Y2 + m_YOffset

        ' The outline is drawn first, then the text is inset 1 mm from the left and its width
        ' reduced by 2 mm, so it clears both sides of the border.
        Grp.DrawRectangle(Pn, x1, y1, DI.Width, DI.Height)
        If DI.Text = "£" Then
            Grp.DrawString("£", Fnt, SB, New RectangleF(DI.X1 + m_XOffset + 1, DI.Y1 + m_YOffset, DI.Width - 2, DI.Height), SF1)
        Else
            Grp.DrawString(DI.Text, Fnt, SB, New RectangleF(DI.X1 + m_XOffset + 1, DI.Y1 + m_YOffset, DI.Width - 2, DI.Height), SF1)
        End If
        Fnt.Dispose()
        SF1.Dispose()
        SB.Dispose()
        Pn.Dispose()

    End Sub
    ''' <summary>
    ''' Nothing is drawn for empty text, so an empty item leaves no box at all.
    ''' </summary>
    Protected Sub PrintNEBText(ByVal Grp As Graphics, DI As TemplateDataItem, Optional SF As Decimal = 1)
        If DI.Text <> "" Then
            PrintBText(Grp, DI, SF)
        End If
    End Sub

    ''' <summary>
    ''' The string is read in blue-green-red order, with the last two hex digits as red. For example
    ''' "FF" is padded to "0000FF", giving red 255, and "FF0000" gives blue 255. Characters beyond
    ''' the sixth are ignored, and non-hex digits make Convert throw.
    ''' </summary>
    Protected Function GetColor(S As String) As Color
        Dim Red As Integer, Green As Integer, Blue As Integer
        S = S.PadLeft(6, "0"c)
        Red = Convert.ToInt32(S.Substring(4, 2), 16)
        Green = Convert.ToInt32(S.Substring(2, 2), 16)
        Blue = Convert.ToInt32(S.Substring(0, 2), 16)
        GetColor = Color.FromArgb(Red, Green, Blue)
    End Function

    ''' <summary>
    ''' Produces "#RRGGBB" with each channel padded to two digits, e.g. R = 10 becomes "0A".
    ''' PDFText_All uses it for the CSS colour.
    ''' </summary>
    Protected Function HexCol(C As Color) As String
        HexCol = "#" & Right("00" & Hex(C.R), 2) & Right("00" & Hex(C.G), 2) & Right("00" & Hex(C.B), 2)
    End Function

    ''' <summary>
    ''' Selects how Init fills the offsets. None changes nothing, and NoBorder and Alt both load the
    ''' second part with the negative hard margin.
    ''' </summary>
    Public Enum enum_Offsets
        Zero
        Zero2
        Alt
        None
        NoBorder
    End Enum

    ''' <summary>
    ''' Printer settings, orientation, margins and offsets are only configured for a real printer.
    ''' When ForcePDF is set, Fldr is non-empty, or PSets reports PDF, the whole block is skipped
    ''' and the offsets keep their previous values. PSets and Tmplt must be set before this call.
    ''' </summary>
    Public Sub Init(fTemplateFolder As String, DocName As String, SetBorderless As Boolean, Offsets As enum_Offsets, Optional Fldr As String = "", Optional ForcePDF As Boolean = False)
        TemplateFolder = fTemplateFolder
        m_DocumentName = DocName
        LastPDFPath = ""
        ' AndAlso short-circuits, so PSets.IsPDF is only read when ForcePDF is False and Fldr is
        ' empty.
        If Not ForcePDF AndAlso Fldr = "" AndAlso Not m_PSets.IsPDF Then
            m_PrtDoc.PrinterSettings = m_PSets
            m_PrtDoc.DefaultPageSettings.Landscape = (UCase$(m_Tmplt.Orientation) = "L")
            m_PrtDoc.DocumentName = m_DocumentName
            If SetBorderless Then
                m_PrtDoc.PrinterSettings.DefaultPageSettings.Margins.Bottom = 0
                m_PrtDoc.PrinterSettings.DefaultPageSettings.Margins.Top = 0
                m_PrtDoc.PrinterSettings.DefaultPageSettings.Margins.Left = 0
                m_PrtDoc.PrinterSettings.DefaultPageSettings.Margins.Right = 0
            End If

            Select Case Offsets
                Case enum_Offsets.Zero
                    LoadOffsets(0.0, 0.0)
                Case enum_Offsets.Zero2
                    LoadOffsets2()
                Case enum_Offsets.NoBorder
                    ' HardMarginX/Y are in hundredths of an inch, and 0.254 converts them to
                    ' millimetres. The negative sign shifts drawing back over the unprintable
                    ' edge, e.g. a hard margin of 25 becomes -6.35 mm.
                    LoadOffsets2(m_PrtDoc.PrinterSettings.DefaultPageSettings.HardMarginX * -0.254,
                                m_PrtDoc.PrinterSettings.DefaultPageSettings.HardMarginY * -0.254)
                Case enum_Offsets.Alt
                    LoadOffsetsAlt2(m_PrtDoc.PrinterSettings.DefaultPageSettings.HardMarginX * -0.254,
                                    m_PrtDoc.PrinterSettings.DefaultPageSettings.HardMarginY * -0.254)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Chooses the output route: PDF when ForcePDF, Pth or PSets.IsPDF asks for it, otherwise
    ''' PrintDocument.Print, which raises m_PrtDoc_PrintPage for each page. ForcePDF is passed on to
    ''' InitPDF as its e-mail flag.
    ''' </summary>
    Public Sub EndPrint(UseAltTemplate As Boolean, SPG As Boolean, Optional Pth As String = "", Optional IncDate As Boolean = True, Optional ForcePDF As Boolean = False, Optional PD As String = "")
        m_UseAltTemplate = UseAltTemplate
        m_IsPrinting = True
        SingleDoc = SPG
        If SingleDoc = False Then m_PSets.IncProgress(True)
        If ForcePDF OrElse Pth <> "" OrElse m_PSets.IsPDF Then
            Dim LS As Boolean = UCase$(m_Tmplt.Orientation) = "L"
            Dim PDoc As PDFDocScout.PDFDocument = InitPDF(m_DocumentName, LS, Pth, IncDate, ForcePDF, PD)
            ' InitPDF returns Nothing when no output path could be obtained, and then no pages are
            ' rendered.
            If PDoc IsNot Nothing Then PDFDoc(PDoc, LS)
        Else
            m_PrtDoc.Print()
        End If
    End Sub
    ''' <summary>
    ''' The form calls DrawForm back to paint its graphics; only page 1 of the main template is
    ''' drawn.
    ''' </summary>
    Public Sub ScreenPrint(UseAltTemplate As Boolean)
        m_UseAltTemplate = UseAltTemplate
        Using SP As New frmScrPrt
            SP.InitPage()
            SP.DrawScreen = AddressOf DrawForm
            SP.ShowDialog()
        End Using
    End Sub
    Private Sub DrawForm(ByRef frm As frmScrPrt)
        PrintDPage(m_Tmplt, 1, frm.Grphic)
    End Sub


    ''' <summary>
    ''' The name gets a space and the eight-digit current date when IncDate is set. For e-mail with
    ''' a non-empty PD, PD replaces that suffix. E-mail paths come from a separate PSets method, and
    ''' Pth is only passed to the non-e-mail one.
    ''' </summary>
    Protected Function GetNextPath(Pth As String, IncDate As Boolean, IsEmail As Boolean, PD As String) As String
        Dim DocName = m_DocumentName
        If IncDate Then DocName = m_DocumentName & " " & Format(Now.Date, "yyyyMMdd")
        If IsEmail AndAlso PD <> "" Then DocName = m_DocumentName & " " & PD
        If IsEmail Then
            Return PSets.GetEmailNextPath(DocName, ".pdf")
        Else
            Return PSets.GetNextPath(DocName, ".pdf", Pth)
        End If
    End Function

    ''' <summary>
    ''' An empty path from GetNextPath means no PDF is started. Otherwise the document is begun with
    ''' its first page already open, which is why PDFDoc only adds pages after the first.
    ''' </summary>
    Protected Function InitPDF(DefName As String, IsLandscape As Boolean, Pth As String, IncDate As Boolean, IsEmail As Boolean, PD As String) As PDFDocScout.PDFDocument
        Dim RL As String = GetNextPath(Pth, IncDate, IsEmail, PD)
        If RL <> "" Then ' print to PDF
            Dim PDoc As New PDFDocScout.PDFDocument
            PDoc.InitLibrary("licensee@example.com", "LICENSE-KEY-PLACEHOLDER")
            PDoc.OutputFileName = RL
            PDoc.DocumentInfo.Title = DefName
            If Pth <> "" Or IsEmail Then
                PDoc.AutoOpenGeneratedPDF = False
            Else
                ' Auto-opening after generation follows the PSets setting only for interactive
                ' output; an explicit path or e-mail never opens the file.
                PDoc.AutoOpenGeneratedPDF = PSets.VieWPDF
            End If
            PDoc.BeginDocument()
            If IsLandscape Then
                PDoc.Page.Orientation = PDFDocScout.PageOrientation.poPageLandscape
            Else
                PDoc.Page.Orientation = PDFDocScout.PageOrientation.poPagePortrait
            End If
            ' Converts millimetres to PDF units, e.g. a resolution of 72 gives 72 / 25.4 ≈ 2.835
            ' units per millimetre.
            m_pdfScaleFactor = CDec(PDoc.Resolution / 25.4)
            LastPDFPath = RL
            Return PDoc
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Renders PGCount pages and then ends the document, which writes the file. A DocData flagged
    ''' with UsePerDocTmp supplies its own template in place of the alternate or main one.
    ''' </summary>
    Protected Sub PDFDoc(Doc As PDFDocScout.PDFDocument, IsLandScape As Boolean)
        If m_UseAltTemplate Then
            For i As Integer = 1 To PGCount
                If SingleDoc Then m_PSets.IncProgress(True)
                If m_Doc.UsePerDocTmp Then
                    PDFPage(Doc, m_Doc.Tmp, i, i > 1, IsLandScape)
                Else
                    PDFPage(Doc, m_AltTmplt, i, i > 1, IsLandScape)
                End If

            Next
        Else
            For i As Integer = 1 To PGCount
                ' Progress advances only on the first page of each document, when (i - 1) Mod
                ' m_DPgCnt is 0. DPgCnt must therefore be non-zero even outside batch mode.
                If SingleDoc Then m_PSets.IncProgress((i - 1) Mod m_DPgCnt = 0)
                Dim CPg As Long = i
                If m_Batch Then
                    m_BC = (i - 1) \ DPgCnt
                    CPg = ((i - 1) Mod DPgCnt) + 1
                    m_Doc = m_Docs(m_BC)
                End If
                If m_Doc.UsePerDocTmp Then
                    PDFPage(Doc, m_Doc.Tmp, CPg, i > 1, IsLandScape)
                Else
                    PDFPage(Doc, m_Tmplt, CPg, i > 1, IsLandScape)
                End If
            Next
        End If

        Doc.EndDocument()
    End Sub
    ''' <summary>
    ''' Every text item on the page is written before any graphic item, so lines, boxes and images
    ''' end up drawn over the text.
    ''' </summary>
    Protected Sub PDFPage(Doc As PDFDocScout.PDFDocument, tmpl As Template, fPg As Integer, NewPg As Boolean, IsLandScape As Boolean)
        If NewPg Then Doc.AddPage()
        With Doc.Page
            If IsLandScape Then
                .Orientation = PDFDocScout.PageOrientation.poPageLandscape
            Else
                .Orientation = PDFDocScout.PageOrientation.poPagePortrait
            End If

            For Each TDI As TemplateDataItem In tmpl.Item(fPg)
                Select Case UCase$(TDI.Type)
                    Case "TEXT"
                        PDFText_All(Doc.Page, m_Doc.ProcessTemplateItem(TDI), False, False)
                    Case "CTEXT"
                        PDFText_All(Doc.Page, m_Doc.ProcessTemplateItem(TDI), False, True)
                    Case "BOXTEXT"
                        PDFText_All(Doc.Page, m_Doc.ProcessTemplateItem(TDI), True, True)
                    Case "VISBOXTEXT"
                        PDFNEBText(Doc.Page, m_Doc.ProcessTemplateItem(TDI))
                End Select
            Next

            For Each TDI As TemplateDataItem In tmpl.Item(fPg)
                Select Case UCase$(TDI.Type)
                    Case "LINE"
                        PDFLine(Doc.Page, TDI)
                    Case "ARROW"
                        PDFArrow(Doc.Page, TDI)
                    Case "IMAGE"
                        PDFImage(Doc, Doc.Page, TDI)
                    Case "HLINE"
                        PDFHLine(Doc.Page, TDI)
                    Case "BOX"
                        PDFBox(Doc.Page, TDI)
                End Select
            Next

        End With
    End Sub

    ''' <summary>
    ''' Coordinates and line width are offset in millimetres and then scaled to PDF units.
    ''' </summary>
    Protected Sub PDFLine(ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Dim X1 As Single = (DI.X1 + m_XOffset) * m_pdfScaleFactor, X2 As Single = (DI.X2 + m_XOffset) * m_pdfScaleFactor,
            Y1 As Single = (DI.Y1 + m_YOffset) * m_pdfScaleFactor, Y2 As Single = (DI.Y2 + m_YOffset) * m_pdfScaleFactor
        Pg.SetLineWidth(DI.LineWidth * m_pdfScaleFactor)
        Pg.SetRGBColor(C.R, C.G, C.B)
        Pg.MoveTo(X1, Y1)
        Pg.LineTo(X2, Y2)
        Pg.Stroke()
    End Sub
    Protected Sub PDFArrow(ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Pg.SetLineWidth(DI.LineWidth * m_pdfScaleFactor)
        Pg.SetRGBColor(C.R, C.G, C.B)
        Dim X1 As Single = (DI.X1 + m_XOffset) * m_pdfScaleFactor, X2 As Single = (DI.X2 + m_XOffset) * m_pdfScaleFactor,
            Y1 As Single = (DI.Y1 + m_YOffset) * m_pdfScaleFactor, Y2 As Single = (DI.Y2 + m_YOffset) * m_pdfScaleFactor

        ' Draw Arrow
        Dim x(4) As Decimal, y(4) As Decimal     '=<4 points
        x(0) = X1
        x(1) = X2
        y(0) = Y1
        y(1) = Y2

        ' Draw Arrow
        x(4) = x(1)
        y(4) = y(1)

        ' Draw Arrow
        Dim Dx As Decimal = x(1) - x(0)    '<Get the x difference
        Dim Dy As Decimal = y(1) - y(0)    '<Get the y difference

        ' A zero-length arrow draws nothing at all.
        If (Dx <> 0 Or Dy <> 0) Then
            Dim d As Decimal = CDec(270 * Math.PI / 180)
            Dim t As Decimal
            ' Axis-aligned cases avoid dividing by zero in Atan. For a rightward arrow t = 270°
            ' and a = 20° - 270° = -250°, so corner 2 uses 160° and corner 3 uses 20°. With one
            ' millimetre as the unit this puts both corners about 1.88 mm behind the tip and ±0.68
            ' mm to each side, giving a 20° half-angle head with 2 mm sides.
            If (Dx = 0) Then
                If Dy > 0 Then t = CDec(0 * Math.PI / 180) Else t = CDec(180 * Math.PI / 180)
            ElseIf (Dy = 0) Then
                If Dx > 0 Then t = CDec(270 * Math.PI / 180) Else t = CDec(90 * Math.PI / 180)
            Else
                t = CDec(Math.Atan(CDbl(Dx / Dy)) + CDbl(d))
            End If

            Dim a As Decimal = CDec(20 * Math.PI / 180 - CDbl(d))

            x(2) = CDec(x(1) + CDbl(m_pdfScaleFactor) * Math.Cos(t - a) * 2)
            y(2) = CDec(y(1) + CDbl(m_pdfScaleFactor) * Math.Sin(t - a) * 2)
            x(3) = CDec(x(1) - CDbl(m_pdfScaleFactor) * Math.Cos(t + a) * 2)
            y(3) = CDec(y(1) - CDbl(m_pdfScaleFactor) * Math.Sin(t + a) * 2)


            Pg.MoveTo(x(0), y(0))
            Pg.SetLineWidth(DI.LineWidth * m_pdfScaleFactor)
            ' The shaft stops at the midpoint of the head's back edge so it doesn't run through
            ' the tip.
            Pg.LineTo((x(2) + x(3)) / 2, (y(2) + y(3)) / 2)
            Pg.Stroke()

            'end arrows
            Pg.MoveTo(x(1), y(1))
            ' The triangle tip → corner 2 → corner 3 is closed and filled to form a solid head.
            For i = 2 To 3
                Pg.LineTo(x(i), y(i))
            Next
            Pg.ClosePath()
            Pg.Fill()
            Pg.Stroke()

        End If

    End Sub

    Protected Sub PDFImage(Doc As PDFDocScout.PDFDocument, ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem)
        Dim X1 As Single = (DI.X1 + m_XOffset) * m_pdfScaleFactor, X2 As Single = (DI.X2 + m_XOffset) * m_pdfScaleFactor,
            Y1 As Single = (DI.Y1 + m_YOffset) * m_pdfScaleFactor, Y2 As Single = (DI.Y2 + m_YOffset) * m_pdfScaleFactor

        ' The file is added to the document on every call and stored with JPEG compression. Unlike
        ' the printer path, the image is fitted to the X1–X2, Y1–Y2 box.
        Dim img_hdl As Integer = Doc.AddImageFromFileName(TemplateFolder & "\" & DI.Text, PDFDocScout.ImageCompressionType.itcJpeg)
        Dim w As Integer = Doc.GetImageWidth(img_hdl)
        Dim h As Integer = Doc.GetImageHeight(img_hdl)
        Dim RH As Integer = CInt(Y2 - Y1)
        Dim RW As Integer = CInt(X2 - X1)
        ' The scale factors map image pixels to the box size, e.g. a box 142 units wide and an
        ' image 284 pixels wide give 0.5.
        Pg.PlaceImageEx(img_hdl, X1, Y1, RW / w, RH / h, 0)

        Pg.Stroke()
    End Sub
    Protected Sub PDFHLine(ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem)
        Dim C As Color = GetColor(DI.Colour)
        Pg.SetLineWidth(DI.LineWidth)
        Pg.SetRGBColor(C.R, C.G, C.B)
        ' Stroke and fill use the same colour, so the rectangle appears solid.
        Pg.SetRGBColorFill(C.R, C.G, C.B)


        Dim X1 As Single = (DI.X1 + m_XOffset) * m_pdfScaleFactor, X2 As Single = (DI.X2 + m_XOffset) * m_pdfScaleFactor,
            Y1 As Single = (DI.Y1 + m_YOffset) * m_pdfScaleFactor, Y2 As Single = (DI.Y2 + m_YOffset) * m_pdfScaleFactor

        Pg.AddRectangle(X1, Y1, X2, Y2)
        Pg.Fill()
        Pg.Stroke()
    End Sub
    Protected Sub PDFBox(ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem)
        Dim X1 As Single = (DI.X1 + m_XOffset) * m_pdfScaleFactor, X2 As Single = (DI.X2 + m_XOffset) * m_pdfScaleFactor,
        Y1 As Single = (DI.Y1 + m_YOffset) * m_pdfScaleFactor, Y2 As Single = (DI.Y2 + m_YOffset) * m_pdfScaleFactor
        Dim C As Color = GetColor(DI.Colour)
        Pg.SetLineWidth(DI.LineWidth * m_pdfScaleFactor)
        Pg.SetRGBColor(C.R, C.G, C.B)
        ' A white fill is set, but only Stroke runs, so just the outline is drawn.
        Pg.SetRGBColorFill(255, 255, 255)
        Pg.AddRectangle(X1, Y1, X2, Y2)
        Pg.Stroke()
    End Sub
    ''' <summary>
    ''' Renders text as an HTML box styled with inline CSS. IncBox adds a rectangle around it and
    ''' VCentered adds middle vertical alignment. Font size is written in points without the PDF
    ''' scale factor.
    ''' </summary>
    Protected Sub PDFText_All(ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem, IncBox As Boolean, VCentered As Boolean)
        Dim C As Color = GetColor(DI.Colour)

        Dim X1 As Single = (DI.X1 + m_XOffset) * m_pdfScaleFactor, X2 As Single = (DI.X2 + m_XOffset) * m_pdfScaleFactor,
            Y1 As Single = (DI.Y1 + m_YOffset) * m_pdfScaleFactor, Y2 As Single = (DI.Y2 + m_YOffset) * m_pdfScaleFactor,
            w As Single = (DI.Y2 - DI.Y1) * m_pdfScaleFactor
        Dim h As Single = (DI.X2 - DI.X1) * m_pdfScaleFactor
        Dim FA As String                                        'font-align
        Dim FS As String = "normal"                             'font-style
        Dim FW As String = "normal"                             'font-weight
        ' Only the first letter of the alignment matters here, so any value starting with "R" or
        ' "C" is accepted.
        Select Case Left(UCase$(DI.Alignment), 1)
            Case "R"
                FA = "right"
            Case "C"
                FA = "center"
            Case Else
                FA = "left"
        End Select

        If DI.Font.Italic Then FS = "italic"
        If DI.Font.Bold Then FW = "bold"

        Dim SB As New System.Text.StringBuilder
        If VCentered Then
            SB.AppendFormat("vertical-align: middle;")
        End If
        SB.AppendFormat("border-style: none; border-width:0px; padding:0px; margin:0px;")

        If DI.Font.Name <> "" Then SB.AppendFormat("font-family:{0};", DI.Font.Name)
        If DI.Font.Size > 0 Then SB.AppendFormat("font-size:{0}pt;", DI.Font.Size)
        SB.AppendFormat("text-align:{0};", FA)
        SB.AppendFormat("font-style:{0};", FS)
        SB.AppendFormat("font-weight:{0};", FW)
        If DI.Font.Underline Then SB.AppendFormat("text-decoration:{0};", "underline")
        SB.AppendFormat("color:{0};", HexCol(C))

        Dim T As String = DI.Text
        If T <> "" Then
            ' CRLF is first folded to CR so each line break becomes exactly one <br />. "{BR}"
            ' markers are then replaced case-insensitively.
            T = Replace(T.Replace(vbCrLf, vbCr).Replace(vbCr, "<br />"), "{BR}", "<br />", 1, -1, CompareMethod.Text)

        End If

        Dim HTML As String = "<div style=""" & SB.ToString & """>" & T & "</div>"

        ' The box starts one PDF unit in from the top-left. It is given h - 4 for width and w for
        ' height.
        Pg.AddHTMLBoxEx(HTML, CInt(X1 + 1), CInt(Y1 + 1), CInt(h - 4), CInt(w), False, "")
        If IncBox Then
            Pg.SetLineWidth(DI.LineWidth)
            Pg.SetRGBColor(C.R, C.G, C.B)
            Pg.AddRectangle(X1, Y1, X2, Y2)
        End If
        Pg.Stroke()

    End Sub

    ''' <summary>
    ''' Nothing is drawn for empty text, matching PrintNEBText on the printer path.
    ''' </summary>
    Protected Sub PDFNEBText(ByVal Pg As PDFDocScout.Page, DI As TemplateDataItem)
        If DI.Text <> "" Then
            PDFText_All(Pg, DI, True, True)
        End If
    End Sub

End Class
