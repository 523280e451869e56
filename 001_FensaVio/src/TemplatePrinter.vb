' Turns payroll and VAT figures into printed pages or PDF files by filling XML layout templates
' and passing them to one shared print wrapper. A caller first sets up printer settings with
' PrepPrinter or PrepPrinterNoOpt, then loads a template by type name, which deserializes the
' layout into m_Printer.Tmplt, and then calls a Print, Email, Screen or SingleDoc method. Each
' single print resets the page counters, names the output through Init, builds a DocData of keyed
' strings and finishes with EndPrint. Batch flows instead fill m_Printer.Docs one index at a time
' between an Init method and an End method. Variable-length reports first build an alternate
' template page by page, splitting table rows across pages, and helper functions supply the
' currency, date, tax-year and file-name text that every path shares.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Drawing.Printing
Imports SolveTo
Imports VELROLIXVatDataClass

Public Class TemplatePrinter
    ''' <summary>
    ''' The one print wrapper every method works through. It holds the printer settings (PSets), the
    ''' loaded template (Tmplt), any page-built template (AltTmplt), the single document (Doc), the
    ''' batch (Docs) and the page counters. Nearly every public method overwrites these members, so
    ''' two print jobs must not be interleaved on one instance.
    ''' </summary>
    Protected m_Printer As cPrintDocWrapper = New cPrintDocWrapper
    ''' <summary>
    ''' Fallback value for SingleDoc while no printer settings exist. PrepPrinter sets it from its
    ''' argument and PrepPrinterNoOpt always sets it to True.
    ''' </summary>
    Protected m_SingleDocDef As Boolean = False
    ''' <summary>
    ''' Start of the current tax year. Only the BuildTaxYear overload that takes no date reads it,
    ''' deriving its "yyyy-yy" label from this value.
    ''' </summary>
    Public CurrentTaxYearStartDate As Date
    ''' <summary>
    ''' Base folder for template lookup. Every template path is built from it by string
    ''' concatenation, so it must be set before LoadTemplate or any path property is used.
    ''' </summary>
    Public AppDataPathString As String
    ''' <summary>
    ''' Decides whether PrepPrinter shows the single-document checkbox on its dialog; the checkbox's
    ''' initial state still comes from PrepPrinter's argument.
    ''' </summary>
    Public ShowSingleDocOpt As Boolean = True
    ''' <summary>
    ''' Upper-cased type name from the last LoadTemplate call that found its file.
    ''' CreatePaySlipDocData compares it with "PAYSLIP" and "PAYSLIP2023" to choose between the
    ''' numbered-slot payslip layout and the shorter one.
    ''' </summary>
    Protected LoadedTemplate As String = ""
    ''' <summary>
    ''' Output folder for the per-employee PrintP60. It is passed to both Init and EndPrint, and the
    ''' other print paths pass an empty string in its place.
    ''' </summary>
    Public P60Fldr As String = ""
    ''' <summary>
    ''' When True, the per-employee PrintP60 names its output just "P60" instead of using the
    ''' employee's name, and it passes this flag to EndPrint as the fourth argument.
    ''' </summary>
    Public ForEmail As Boolean = False
    ''' <summary>
    ''' Path of the last PDF the wrapper produced, or an empty string when there is no wrapper
    ''' object.
    ''' </summary>
    Public ReadOnly Property LastPDFFile() As String
        Get
            Dim s As String = ""
            If m_Printer IsNot Nothing Then
                s = m_Printer.LastPDFPath
            End If
            Return s
        End Get
    End Property
#Region " Templates "
    Protected ReadOnly Property AppDataPath() As String
        Get
            Return AppDataPathString
        End Get
    End Property
    Protected ReadOnly Property AppSettingsPath() As String
        Get
            Return AppDataPath() & "\Settings"
        End Get
    End Property
    ''' <summary>
    ''' Template paths are plain concatenations with no existence check. With AppDataPathString set
    ''' to &lt;base&gt;, this gives &lt;base&gt;\Settings\templates, and P11Template then gives
    ''' &lt;base&gt;\Settings\templates\P11.xml. LoadTemplate is where the existence check happens,
    ''' through Dir.
    ''' </summary>
    Protected ReadOnly Property TemplateFolder() As String
        Get
            Return AppSettingsPath() & "\templates"
        End Get
    End Property
    Protected ReadOnly Property PenPaySlipTemplate() As String
        Get
            Return TemplateFolder() & "\penpayslip.xml"
        End Get
    End Property
    Protected ReadOnly Property PaySlip2023Template() As String
        Get
            Return TemplateFolder() & "\payslip2023.xml"
        End Get
    End Property
    Protected ReadOnly Property PaySlipTemplate() As String
        Get
            Return TemplateFolder() & "\payslip.xml"
        End Get
    End Property
    Protected ReadOnly Property P11Template() As String
        Get
            Return TemplateFolder() & "\P11.xml"
        End Get
    End Property
    Protected ReadOnly Property P32Template() As String
        Get
            Return TemplateFolder() & "\P32.xml"
        End Get
    End Property
    Protected ReadOnly Property P32NoSSPTemplate() As String
        Get
            Return TemplateFolder() & "\P32NoSSP.xml"
        End Get
    End Property
    Protected ReadOnly Property P45Template() As String
        Get
            Return TemplateFolder() & "\P45.xml"
        End Get
    End Property
    Protected ReadOnly Property P45FullTemplate() As String
        Get
            Return TemplateFolder() & "\P45 Full.xml"
        End Get
    End Property
    Protected ReadOnly Property SalesList() As String
        Get
            Return TemplateFolder() & "\Sales.xml"
        End Get
    End Property
    Protected ReadOnly Property SalesList_TC() As String
        Get
            Return TemplateFolder() & "\Sales_TC.xml"
        End Get
    End Property
    Protected ReadOnly Property TxnCodesList() As String
        Get
            Return TemplateFolder() & "\TxnCodes.xml"
        End Get
    End Property
    Protected ReadOnly Property PurchasesList() As String
        Get
            Return TemplateFolder() & "\Purchases.xml"
        End Get
    End Property
    Protected ReadOnly Property PurchasesList_TC() As String
        Get
            Return TemplateFolder() & "\Purchases_TC.xml"
        End Get
    End Property
    ''' <summary>
    ''' Adds the tax-year text after a space only when it is non-empty: "2024" gives "...\P60
    ''' 2024.xml", and an empty string gives "...\P60.xml".
    ''' </summary>
    Protected ReadOnly Property P60Template(ByVal TYS As String) As String
        Get
            Dim s As String = TemplateFolder() & "\P60"
            If TYS <> "" Then
                s = s & " " & TYS
            End If
            s = s & ".xml"
            Return s
        End Get
    End Property
    ''' <summary>
    ''' Builds the full-page P60 file name from an optional year and an optional " PDF" suffix.
    ''' ("2024", True) gives "...\P60 Full 2024 PDF.xml", and ("", False) gives "...\P60 Full.xml".
    ''' </summary>
    Protected ReadOnly Property P60FullTemplate(ByVal TYS As String, IsPDF As Boolean) As String
        Get
            Dim s As String = TemplateFolder() & "\P60 Full"
            If TYS <> "" Then
                s = s & " " & TYS
            End If
            If IsPDF Then
                s &= " PDF"
            End If
            s = s & ".xml"
            Return s
        End Get
    End Property
    Protected ReadOnly Property VATRECTemplate() As String
        Get
            Return TemplateFolder() & "\VATREC.xml"
        End Get
    End Property
    ''' <summary>
    ''' Default indexed property. True selects "VerVRNCHK.xml" and False selects "VRNCHK.xml" in the
    ''' template folder.
    ''' </summary>
    Protected Default ReadOnly Property VRN_Check(ByVal IsVer As Boolean) As String
        Get
            Return TemplateFolder() & "\" & IIf(IsVer, "Ver", "") & "VRNCHK.xml"
        End Get
    End Property
    Protected ReadOnly Property VATRETTemplate() As String
        Get
            Return TemplateFolder() & "\VATRET.xml"
        End Get
    End Property
    Protected ReadOnly Property VATRET2021Template() As String
        Get
            Return TemplateFolder() & "\VATRET2021.xml"
        End Get
    End Property
    Protected ReadOnly Property RPTTXNITemplate() As String
        Get
            Return TemplateFolder() & "\RPTTXNI.xml"
        End Get
    End Property
    Protected ReadOnly Property RPTNESTTemplate() As String
        Get
            Return TemplateFolder() & "\RPTNEST.xml"
        End Get
    End Property
    Protected ReadOnly Property RPTEPSCHEDTemplate() As String
        Get
            Return TemplateFolder() & "\RPTEPSCHED.xml"
        End Get
    End Property
    ''' <summary>
    ''' Reports whether output goes into one combined document. Once printer settings exist, the
    ''' value comes from them; before that it is the default stored by the last PrepPrinter or
    ''' PrepPrinterNoOpt call.
    ''' </summary>
    Public ReadOnly Property SingleDoc() As Boolean
        Get
            If m_Printer.PSets Is Nothing Then
                Return m_SingleDocDef
            Else
                Return m_Printer.PSets.SingleDoc
            End If
        End Get
    End Property
    ''' <summary>
    ''' Exposes the wrapper's settings object. It is Nothing until PrepPrinter, PrepPrinterNoOpt or
    ''' one of the print methods that take a PrinterSettings argument has assigned it.
    ''' </summary>
    Public ReadOnly Property PSettings() As System.Drawing.Printing.PrinterSettings
        Get
            Return m_Printer.PSets
        End Get
    End Property
    ''' <summary>
    ''' Maps a case-insensitive type name to a template file, checks that the file exists and
    ''' deserializes it into the wrapper, returning InitTemplate's result. An unknown name throws
    ''' InvalidTemplateException with no path, and a missing file throws it with the path. The P45
    ''' and P60 cases read m_Printer.PSets.IsPDF, so printer settings must already be set; if PSets
    ''' is Nothing, those cases fail with a NullReferenceException.
    ''' </summary>
    Public Function LoadTemplate(ByVal Typ As String, ByVal XO As Decimal, ByVal YO As Decimal) As Boolean
        Dim s As String = ""
        Dim RV As Boolean = False
        ' For the year-labelled P60 cases, the "yy-yy" label becomes the ending year. "P60 23-24"
        ' loads "P60 2024.xml" for a printer and "P60 Full 2024 PDF.xml" for PDF output. For the
        ' unlabelled P60 and "P60 16-17", the flag passed to P60FullTemplate is False, so their
        ' full file names carry no " PDF" suffix.
        Select Case UCase(Typ)
            Case "PAYSLIP"
                s = PaySlipTemplate
            Case "PAYSLIP2023"
                s = PaySlip2023Template
            Case "PENPAYSLIP"
                s = PenPaySlipTemplate
            Case "PENPAYSLIP2023"
                s = PenPaySlipTemplate
            Case "P11"
                s = P11Template
            Case "P32"
                s = P32Template
            Case "P32NOSSP"
                s = P32NoSSPTemplate
            Case "P45"
                ' For PDF output a P45 request switches to the "P45 Full" file; for printed output
                ' it uses the plain P45 file. Requesting "P45FULL" always gives the full file.
                If m_Printer.PSets.IsPDF Then
                    s = P45FullTemplate
                Else
                    s = P45Template
                End If
            Case "P45FULL"
                s = P45FullTemplate
            Case "P60"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("", False)
                Else
                    s = P60Template("")
                End If
            Case "P60FULL"
                s = P60FullTemplate("", False)
            Case "P60 16-17"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2017", False)
                Else
                    s = P60Template("2017")
                End If
            Case "P60FULL 16-17"
                s = P60FullTemplate("2017", False)
            Case "P60 17-18"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2018", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2018")
                End If
            Case "P60FULL 17-18"
                s = P60FullTemplate("2018", m_Printer.PSets.IsPDF)
            Case "P60 18-19"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2019", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2019")
                End If
            Case "P60FULL 18-19"
                s = P60FullTemplate("2019", m_Printer.PSets.IsPDF)
            Case "P60 19-20"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2020", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2020")
                End If
            Case "P60FULL 19-20"
                s = P60FullTemplate("2020", m_Printer.PSets.IsPDF)
            Case "P60 20-21"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2021", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2021")
                End If
            Case "P60FULL 20-21"
                s = P60FullTemplate("2021", m_Printer.PSets.IsPDF)
            Case "P60 21-22"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2022", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2022")
                End If
            Case "P60FULL 21-22"
                s = P60FullTemplate("2022", m_Printer.PSets.IsPDF)
            Case "P60 22-23"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2023", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2023")
                End If
            Case "P60FULL 22-23"
                s = P60FullTemplate("2023", m_Printer.PSets.IsPDF)
            Case "P60 23-24"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2024", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2024")
                End If
            Case "P60FULL 23-24"
                s = P60FullTemplate("2024", m_Printer.PSets.IsPDF)
            Case "P60 24-25"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2025", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2025")
                End If
            Case "P60FULL 24-25"
                s = P60FullTemplate("2025", m_Printer.PSets.IsPDF)
            Case "P60 25-26"
                If m_Printer.PSets.IsPDF Then
                    s = P60FullTemplate("2026", m_Printer.PSets.IsPDF)
                Else
                    s = P60Template("2026")
                End If
            Case "P60FULL 25-26"
                s = P60FullTemplate("2026", m_Printer.PSets.IsPDF)
            Case "VATREC"
                s = VATRECTemplate
            Case "VATRET"
                s = VATRETTemplate
            Case "VATRET2021"
                s = VATRET2021Template
            Case "RPTTXNI"
                s = RPTTXNITemplate
            Case "RPTNEST"
                s = RPTNESTTemplate
            Case "EPSCHED"
                s = RPTEPSCHEDTemplate
            Case "SALES"
                s = SalesList
            Case "PURCHASES"
                s = PurchasesList
            Case "SALES_TC"
                s = SalesList_TC
            Case "PURCHASES_TC"
                s = PurchasesList_TC
            Case "TXNCODES"
                s = TxnCodesList
            Case "VRNCHK"
                s = VRN_Check(False)
            Case "VERVRNCHK"
                s = VRN_Check(True)
            Case Else
                Throw New InvalidTemplateException
        End Select
        If s <> "" Then
            ' Dir returns an empty string when no file matches. A missing template therefore stops
            ' here, before LoadedTemplate or the wrapper's file are changed.
            If Dir(s) = "" Then
                Throw New InvalidTemplateException(s)
            End If
            ' The type name, file and offsets are stored before deserializing. If InitTemplate
            ' then fails, these name the new template while Tmplt still holds whatever was loaded
            ' before.
            LoadedTemplate = UCase(Typ)
            m_Printer.File = s
            ' XO and YO are handed to the wrapper's offset loader only after a template file has
            ' been chosen and found.
            m_Printer.LoadOffsets(XO, YO)
            RV = InitTemplate()
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Opens the file named in m_Printer.File read-only and deserializes it as a Template with
    ''' XmlSerializer, storing the result in m_Printer.Tmplt. Any failure, such as a locked file or
    ''' malformed XML, is shown in a message box and returned as False instead of being thrown. The
    ''' stream is closed on both paths.
    ''' </summary>
    Protected Function InitTemplate() As Boolean
        Dim RV As Boolean = False
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(m_Printer.File, FileMode.Open, FileAccess.Read)
            Dim s As XmlSerializer = New XmlSerializer(GetType(Template))
            m_Printer.Tmplt = CType(s.Deserialize(fs), Template)
            fs.Close()
            RV = True
        Catch ex As Exception
            If fs IsNot Nothing Then
                fs.Close()
            End If
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "   Loading Template")
        End Try
        Return RV
    End Function
#End Region
#Region " Printer Preparation "
    ''' <summary>
    ''' Sets up printer settings before a run. With ShowP, the print dialog decides; cancelling
    ''' leaves PSets as it was and returns False. Without ShowP, settings are created for PDF output
    ''' as one combined document with no viewer opened. Both successful paths start the progress
    ''' display with NoDocs, which ResetProg later hides.
    ''' </summary>
    Public Function PrepPrinter(ByVal DefSingDoc As Boolean, ByVal NoDocs As Long, Optional ByVal ShowP As Boolean = True) As Boolean
        Dim RV As Boolean = False
        ' Stored first so that SingleDoc has a value even when the dialog is cancelled or PSets
        ' stays Nothing.
        m_SingleDocDef = DefSingDoc
        If ShowP Then
            Dim f As New frmPrtDlg
            f.lblPrt.Visible = False
            f.chkSingleDoc.Visible = ShowSingleDocOpt
            f.SingleDocDef = DefSingDoc
            f.chkSingleDoc.Checked = DefSingDoc
            f.ShowDialog()
            ' Only an OK result replaces the settings. The dialog is disposed whichever way it
            ' closed.
            If f.IsOK Then
                m_Printer.PSets = f.PrintersSettings
                m_Printer.PSets.ShowProgress(NoDocs)
                RV = True
            End If
            f.Dispose()
        Else ' PDF
            m_Printer.PSets = New cPrintSettings
            m_Printer.PSets.IsPDF = True
            m_Printer.PSets.VieWPDF = False
            m_Printer.PSets.SingleDoc = True
            m_Printer.PSets.ShowProgress(NoDocs)
            RV = True
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Always prepares a single combined document. For PDF, settings are created directly, and the
    ''' PDF is opened for viewing only when exactly one document is expected. Otherwise the dialog
    ''' is shown with the single-document, PDF-view and output-type controls hidden and the printer
    ''' option pre-checked, so the user can only choose a printer. Cancelling returns False.
    ''' </summary>
    Public Function PrepPrinterNoOpt(ByVal NoDocs As Long, IsPdf As Boolean) As Boolean
        m_SingleDocDef = True
        Dim RV As Boolean = False
        If IsPdf Then
            m_Printer.PSets = New cPrintSettings
            m_Printer.PSets.IsPDF = True
            ' Viewing is turned on only for a run of exactly one document; a batch of several PDFs
            ' is written without opening any of them.
            m_Printer.PSets.VieWPDF = (NoDocs = 1)
            m_Printer.PSets.SingleDoc = True
            m_Printer.PSets.ShowProgress(NoDocs)
            RV = True
        Else
            Dim f As New frmPrtDlg
            f.chkSingleDoc.Visible = False
            f.SingleDocDef = True
            f.chkViewPDF.Visible = False

            f.chkSingleDoc.Checked = True
            f.optPDF.Visible = False
            f.optPrinter.Visible = False
            f.optPrinter.Checked = True
            f.lblPrt.Visible = True
            f.ShowDialog()
            If f.IsOK Then
                m_Printer.PSets = f.PrintersSettings
                m_Printer.PSets.ShowProgress(NoDocs)
                RV = True
            End If
            f.Dispose()
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Hides the progress display started by the Prep methods. It does nothing while no settings
    ''' exist.
    ''' </summary>
    Public Sub ResetProg()
        If m_Printer.PSets IsNot Nothing Then
            m_Printer.PSets.HideProg()
        End If
    End Sub
#End Region
#Region " Pay Slip "
    '------------------------------------------------------------------------------
    Public Sub PrintPaySlip(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal Add As String, ByVal PRName As String, ByVal GPDesc As String, ByVal GPAmt As Decimal, ByVal Stat As Decimal, BenefitsTaxedViaPayroll As Decimal, NonTaxOrNICPmt As Decimal, TaxDeductedOrRefunded As Decimal, EmpeeContribnsInPd As Decimal, StudentLoanRecovered As Decimal, EmpeeContribnsPaid As Decimal, EmpeeContribnsNotPaid As Decimal, DednsFromNetPay As Decimal, ItemsSubjectToClass1NIC As Decimal, GrossPayTDForPS As Decimal, TaxablePayTD As Decimal, TotalTaxTD As Decimal, EmpeeContribnsYTD As Decimal, StudentLoansTD As Decimal, EmpeeContribnsPaidYTD As Decimal, EmpeeContribnsNotPaidYTD As Decimal, TaxablePay As Decimal, GrossPayForPS As Decimal, GrossEarningsForNICsInPd As Decimal, NINO As String, PerNo As String, PmtDate As String, TaxCode As String, PayId As String, Name As String, NetPay As Decimal, DEA As Decimal, Basic As Decimal, Overtime As Decimal, Bonus As Decimal, PGLoan As Decimal, PGLoanTD As Decimal, BPHours As Decimal, BPRate As Decimal, OTHours As Decimal, OTRate As Decimal, OTAHours As Decimal, OTARate As Decimal, DRIncome As Decimal, TermPayt As Decimal)
        ' Installs the given settings on the wrapper and passes every value unchanged to the
        ' field-by-field overload below, which does the printing.
        m_Printer.PSets = PS
        PrintPaySlip(Add, PRName, GPDesc, GPAmt, Stat, BenefitsTaxedViaPayroll, NonTaxOrNICPmt, TaxDeductedOrRefunded, EmpeeContribnsInPd, StudentLoanRecovered, EmpeeContribnsPaid, EmpeeContribnsNotPaid, DednsFromNetPay, ItemsSubjectToClass1NIC, GrossPayTDForPS, TaxablePayTD, TotalTaxTD, EmpeeContribnsYTD, StudentLoansTD, EmpeeContribnsPaidYTD, EmpeeContribnsNotPaidYTD, TaxablePay, GrossPayForPS, GrossEarningsForNICsInPd, NINO, PerNo, PmtDate, TaxCode, PayId, Name, NetPay, DEA, Basic, Overtime, Bonus, PGLoan, PGLoanTD, BPHours, BPRate, OTHours, OTRate, OTAHours, OTARate, DRIncome, TermPayt)
    End Sub

    ''' <summary>
    ''' Prints one payslip from individual values. It resets the page counters from the loaded
    ''' template, names the output "Payslip - &lt;Name&gt;" through BuildEmployeeName, builds the
    ''' document data and ends the job. A template must already be loaded, because Tmplt.PageCount
    ''' is read first.
    ''' </summary>
    Public Sub PrintPaySlip(ByVal Add As String, ByVal PRName As String, ByVal GPDesc As String, ByVal GPAmt As Decimal, ByVal Stat As Decimal, ByVal BenefitsTaxedViaPayroll As Decimal, ByVal NonTaxOrNICPmt As Decimal, ByVal TaxDeductedOrRefunded As Decimal, ByVal EmpeeContribnsInPd As Decimal, ByVal StudentLoanRecovered As Decimal, ByVal EmpeeContribnsPaid As Decimal, ByVal EmpeeContribnsNotPaid As Decimal, ByVal DednsFromNetPay As Decimal, ByVal ItemsSubjectToClass1NIC As Decimal, ByVal GrossPayTDForPS As Decimal, ByVal TaxablePayTD As Decimal, ByVal TotalTaxTD As Decimal, ByVal EmpeeContribnsYTD As Decimal, ByVal StudentLoansTD As Decimal, ByVal EmpeeContribnsPaidYTD As Decimal, ByVal EmpeeContribnsNotPaidYTD As Decimal, ByVal TaxablePay As Decimal, ByVal GrossPayForPS As Decimal, ByVal GrossEarningsForNICsInPd As Decimal, ByVal NINO As String, ByVal PerNo As String, ByVal PmtDate As String, ByVal TaxCode As String, ByVal PayId As String, ByVal Name As String, ByVal NetPay As Decimal, ByVal DEA As Decimal, ByVal Basic As Decimal, ByVal Overtime As Decimal, ByVal Bonus As Decimal, ByVal PGLoan As Decimal, ByVal PGLoanTD As Decimal, ByVal BPHours As Decimal, ByVal BPRate As Decimal, ByVal OTHours As Decimal, ByVal OTRate As Decimal, ByVal OTAHours As Decimal, ByVal OTARate As Decimal, ByVal DRIncome As Decimal, ByVal TermPayt As Decimal)
        ' Pg is the current page, PGCount the total pages of the job and DPgCnt the pages of one
        ' document; for a single payslip the last two are the same.
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, BuildEmployeeName(Name, "Payslip"), False, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        PrepPaySlipDocData(Add, PRName, GPDesc, GPAmt, Stat, BenefitsTaxedViaPayroll, NonTaxOrNICPmt, TaxDeductedOrRefunded, EmpeeContribnsInPd, StudentLoanRecovered, EmpeeContribnsPaid, EmpeeContribnsNotPaid, DednsFromNetPay, ItemsSubjectToClass1NIC, GrossPayTDForPS, TaxablePayTD, TotalTaxTD, EmpeeContribnsYTD, StudentLoansTD, EmpeeContribnsPaidYTD, EmpeeContribnsNotPaidYTD, TaxablePay, GrossPayForPS, GrossEarningsForNICsInPd, NINO, PerNo, PmtDate, TaxCode, PayId, Name, NetPay, DEA, Basic, Overtime, Bonus, PGLoan, PGLoanTD, BPHours, BPRate, OTHours, OTRate, OTAHours, OTARate, DRIncome, TermPayt)
        m_Printer.EndPrint(False, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Email route. It installs the settings and calls the PayslipData overload with IsEmail True,
    ''' which passes True to Init and EndPrint and dates the file from the payment date.
    ''' </summary>
    Public Sub EmailPaySlip(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal P As PayslipData)
        m_Printer.PSets = PS
        PrintPaySlip(P, True)
    End Sub
    '-----------------------------------------------------------------------------
    Public Sub PrintPaySlip(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal P As PayslipData)
        m_Printer.PSets = PS
        PrintPaySlip(P, False)
    End Sub
    ''' <summary>
    ''' Shows one payslip on screen. Unlike the print paths it calls no Init, because no output name
    ''' is needed, and it hands straight to ScreenPrint.
    ''' </summary>
    Public Sub ScreenPayslip(ByVal P As PayslipData)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        PrepPaySlipDocData(P)
        m_Printer.ScreenPrint(False)
    End Sub
    ''' <summary>
    ''' Prints or emails one payslip from a PayslipData record, naming the output "Payslip -
    ''' &lt;P.Name&gt;". For email, the payment date is formatted by Converters.FormatDtISO and
    ''' passed as EndPrint's last argument; a plain print passes an empty string there.
    ''' </summary>
    Public Sub PrintPaySlip(ByVal P As PayslipData, IsEmail As Boolean)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, BuildPSNamefromPayslipData(P, "Payslip"), False, cPrintDocWrapper.enum_Offsets.Zero2, "", IsEmail)
        PrepPaySlipDocData(P)
        's = id to assign file date from payment date
        Dim s As String = ""
        If IsEmail Then
            s = Converters.FormatDtISO(P.PmtDate)
        End If
        m_Printer.EndPrint(False, False, "", True, IsEmail, s)
    End Sub
    '------------------------------------------------------------------------------
    Public Sub PrintPaySlip(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal P() As PayslipData, ByVal PRN As String)
        ' Batch overload for a whole payroll. It installs the settings and prints every record,
        ' because PrtOnly is False and the count is the array length.
        m_Printer.PSets = PS
        PrintPaySlip(P, PRN, False, P.Length)
    End Sub
    ''' <summary>
    ''' Prints several payslips as one batch named "Payslips - &lt;PRN&gt;". PGCount is the
    ''' template's page count times noP, and DPgCnt is the pages of one slip; for example, a
    ''' one-page template and 12 slips give 12 and 1. With PrtOnly True, slips flagged EmailPayslip
    ''' are left out. noP must then equal the number of slips that remain, because the batch array
    ''' is sized from it.
    ''' </summary>
    Public Sub PrintPaySlip(ByVal P() As PayslipData, ByVal PRN As String, ByVal PrtOnly As Boolean, ByVal noP As Long)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount * noP
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, BuildPayrollName(PRN, "Payslips"), False, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        PrepPaySlipDocData(P, Not PrtOnly, noP)
        m_Printer.EndPrint(False, True, "", True, False, "")
    End Sub
#End Region
#Region " P11 "
    ''' <summary>
    ''' Prints one employee's P11 with the NI table always laid out. LANNELIA comes from
    ''' Rec.StartDateInTaxYear, and only then are the previous-employment tax and pay read. When
    ''' either of those is non-zero, the PIT table gets one extra row. That row matches the leading
    ''' row PrepP11DocDataWithNI writes under index 0, which shifts every period row down one place.
    ''' </summary>
    Public Sub PrintP11(ByVal Rec As P11HdrData, PTY As Boolean, PayID As String, NINO As String, Title As String, Surname As String, Forenames As String, Initials As String, PTNI As Boolean)
        Dim LANNELIA As Boolean = Rec.StartDateInTaxYear
        Dim P45Tax As Decimal = 0, P45GrossPay As Decimal = 0
        If LANNELIA Then
            P45Tax = CDecS(Rec.P45Tax)
            P45GrossPay = CDecS(Rec.P45GrossPay)
        End If
        m_Printer.Pg = 1
        ' PGCount is a placeholder of 1 until the page-built template exists; it is then replaced
        ' by that template's page count.
        m_Printer.PGCount = 1
        m_Printer.Init(TemplateFolder, BuildEmployeePSName(Surname, Forenames, Initials, PTNI, "P11"), False, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        ' Example: 12 period records and a non-zero P45 figure give 12 NIS rows and 13 PIT rows.
        ' With no P45 figures, both tables get 12 rows.
        BuildAltTemplateForP11(Rec.Count, Rec.Count + IIf(LANNELIA And (P45Tax <> 0 Or P45GrossPay <> 0), 1, 0))
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        PrepP11DocDataWithNI(Rec, PTY, LANNELIA, P45Tax, P45GrossPay)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Variant that builds the layout with the three-argument BuildAltTemplateForP11, passing
    ''' Rec.HasStudentLoans as that method's third argument. This flag decides whether the NIS
    ''' section is laid out, and the same flag goes to PrepP11DocData, where it decides whether NI
    ''' row data is written. The P45 row is passed as a separate count of 0 or 1, which the builder
    ''' adds to Rec.Count for the PIT table.
    ''' </summary>
    Public Sub PrintP11P(ByVal Rec As P11HdrData, PTY As Boolean, PayID As String, NINO As String, Title As String, Surname As String, Forenames As String, Initials As String, PTNI As Boolean)
        Dim LANNELIA As Boolean = Rec.StartDateInTaxYear
        Dim P45Tax As Decimal = 0, P45GrossPay As Decimal = 0
        If LANNELIA Then
            P45Tax = CDecS(Rec.P45Tax)
            P45GrossPay = CDecS(Rec.P45GrossPay)
        End If
        m_Printer.Pg = 1
        m_Printer.PGCount = 1
        Dim SL As Boolean = Rec.HasStudentLoans
        m_Printer.Init(TemplateFolder, BuildEmployeePSName(Surname, Forenames, Initials, PTNI, "P11"), False, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        BuildAltTemplateForP11(Rec.Count, IIf(LANNELIA And (P45Tax <> 0 Or P45GrossPay <> 0), 1, 0), SL)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        PrepP11DocData(Rec, PTY, LANNELIA, P45Tax, P45GrossPay, SL)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
#End Region
#Region " P45 "
    ''' <summary>
    ''' Prints one P45 as its own output, named "P45 - &lt;employee&gt;" by BuildEmployeePSName,
    ''' with no border offsets. The fresh DocData assigned here is then replaced by the one
    ''' PrepP45DocData builds, which also puts the wrapper into single-document mode.
    ''' </summary>
    Public Sub PrintP45(ByVal OffNo As String, ByVal RefNo As String, ByVal PayID As String, ByVal NINO As String, ByVal Title As String, ByVal Surname As String, ByVal Forenames As String, ByVal Initials As String, ByVal PTNI As Boolean, ByVal LeaveDay As String, ByVal LeaveMonth As String, ByVal LeaveYear As String, ByVal StdLoanDed As String, ByVal LeaveTaxCode As String, ByVal LeaveW1M1 As String, ByVal LeaveWkNo As String, ByVal LeaveMthNo As String, ByVal TotPayToDate As String, ByVal TotTaxToDate As String, ByVal TotPayInEmp As String, ByVal TotTaxInEmp As String, ByVal PayRollDept As String, ByVal IsMale As String, ByVal IsFemale As String, ByVal DayOfBirth As String, ByVal MonthOfBirth As String, ByVal YearOfBirth As String, ByVal EmployeeAdd As String, ByVal EmployeePC As String, ByVal CompanyAdd As String, ByVal CompanyPC As String, ByVal P45Day As String, ByVal P45Month As String, ByVal P45Year As String, ByVal EmpDied As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, BuildEmployeePSName(Surname, Forenames, Initials, PTNI, "P45"), True, cPrintDocWrapper.enum_Offsets.NoBorder, "", False)
        m_Printer.Doc = New DocData
        PrepP45DocData(OffNo, RefNo, PayID, NINO, Title, Surname, Forenames, Initials, PTNI, LeaveDay, LeaveMonth, LeaveYear, StdLoanDed, LeaveTaxCode, LeaveW1M1, LeaveWkNo, LeaveMthNo, TotPayToDate, TotTaxToDate, TotPayInEmp, TotTaxInEmp, PayRollDept, IsMale, IsFemale, DayOfBirth, MonthOfBirth, YearOfBirth, EmployeeAdd, EmployeePC, CompanyAdd, CompanyPC, P45Day, P45Month, P45Year, EmpDied)
        m_Printer.EndPrint(False, False, "", True, False, "")
    End Sub

    ''' <summary>
    ''' P60 wrapper - prints a P60 without a tax year
    ''' </summary>
    Public Sub PrintP60(ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, ByVal SPBP As String, ByVal SNCP As String)
        ' Passes an empty tax-year string, so CreateP60DocData adds neither TaxYr nor TaxYrs.
        ' Naming, folder and the ForEmail behaviour follow the per-employee PrintP60 below.
        PrintP60("", Sur, Fores, NINO, PayId, PInPE, TInPE, PInTE, TInTE, PTot, TTot, WnO, TaxCode, NIL1, LEL1, LELtoPT1, PTtoUAP1, UAPtoUEL1, PTtoUEL1, EmpeeConts1, NIL2, LEL2, LELtoPT2, PTtoUAP2, UAPtoUEL2, PTtoUEL2, EmpeeConts2, NIL3, LEL3, LELtoPT3, PTtoUAP3, UAPtoUEL3, PTtoUEL3, EmpeeConts3, NIL4, LEL4, LELtoPT4, PTtoUAP4, UAPtoUEL4, PTtoUEL4, EmpeeConts4, SSP, SMP, OSPP, ASPP, SAP, StdLoan, EmpeAdd, EmprAdd, PAYERef, Duplicate, W1, M1, PGLoan, SPBP, SNCP)
    End Sub
    ''' <summary>
    ''' wrapper for email P60 which has offsets set as is direct print needs to be aligned to bottom of page for signature
    ''' </summary>
    Public Sub EmailP60(ByVal TYSD As String, ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, ByVal SPBP As String, ByVal SNCP As String)

        ' Always names the output "P60 - <employee>" and uses the Alt offsets. It passes True as
        ' Init's last argument and as EndPrint's fifth argument, which is the same position the
        ' payslip email path fills with its IsEmail flag.
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        Dim s As String = BuildEmployeePSName(Sur, Fores, "", False, "P60")
        m_Printer.Init(TemplateFolder, s, True, cPrintDocWrapper.enum_Offsets.Alt, "", True)
        m_Printer.Doc = New DocData
        PrepP60DocData(TYSD, Sur, Fores, NINO, PayId, PInPE, TInPE, PInTE, TInTE, PTot, TTot, WnO, TaxCode, NIL1, LEL1, LELtoPT1, PTtoUAP1, UAPtoUEL1, PTtoUEL1, EmpeeConts1, NIL2, LEL2, LELtoPT2, PTtoUAP2, UAPtoUEL2, PTtoUEL2, EmpeeConts2, NIL3, LEL3, LELtoPT3, PTtoUAP3, UAPtoUEL3, PTtoUEL3, EmpeeConts3, NIL4, LEL4, LELtoPT4, PTtoUAP4, UAPtoUEL4, PTtoUEL4, EmpeeConts4, SSP, SMP, OSPP, ASPP, SAP, StdLoan, EmpeAdd, EmprAdd, PAYERef, Duplicate, W1, M1, PGLoan, SPBP, SNCP)
        m_Printer.EndPrint(False, False, "", True, True, "")
    End Sub

    ''' <summary>
    ''' Prints a P60 to the P60 folder, named by employee unless it is for email
    ''' </summary>
    Public Sub PrintP60(ByVal TYSD As String, ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, ByVal SPBP As String, ByVal SNCP As String)

        ' Unlike EmailP60, this path passes False as Init's last argument and as EndPrint's fifth
        ' argument. It takes the output folder from P60Fldr and hands ForEmail to EndPrint as the
        ' fourth argument.
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        Dim s As String = "P60"
        If Not ForEmail Then
            s = BuildEmployeePSName(Sur, Fores, "", False, "P60")
        End If
        m_Printer.Init(TemplateFolder, s, True, cPrintDocWrapper.enum_Offsets.Alt, P60Fldr, False)
        m_Printer.Doc = New DocData
        PrepP60DocData(TYSD, Sur, Fores, NINO, PayId, PInPE, TInPE, PInTE, TInTE, PTot, TTot, WnO, TaxCode, NIL1, LEL1, LELtoPT1, PTtoUAP1, UAPtoUEL1, PTtoUEL1, EmpeeConts1, NIL2, LEL2, LELtoPT2, PTtoUAP2, UAPtoUEL2, PTtoUEL2, EmpeeConts2, NIL3, LEL3, LELtoPT3, PTtoUAP3, UAPtoUEL3, PTtoUEL3, EmpeeConts3, NIL4, LEL4, LELtoPT4, PTtoUAP4, UAPtoUEL4, PTtoUEL4, EmpeeConts4, SSP, SMP, OSPP, ASPP, SAP, StdLoan, EmpeAdd, EmprAdd, PAYERef, Duplicate, W1, M1, PGLoan, SPBP, SNCP)
        m_Printer.EndPrint(False, False, P60Fldr, ForEmail, False, "")
    End Sub
    ''' <summary>
    ''' Starts a combined P60 document for NoP60s employees. It must be followed by one
    ''' SingleDocPrintP60 per employee, with indexes 0, 1, 2 and so on, and then by
    ''' SingleDocPrintP60End. PGCount is the template's pages times NoP60s. Printer settings must
    ''' exist, because IsPDF is read.
    ''' </summary>
    Public Sub SingleDocPrintP60Init(ByVal NoP60s As Long, ByVal PayrollName As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount * NoP60s
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        Dim s As String = PayrollName
        If s <> "" Then
            s &= " "
        End If
        ' Only printed output gets today's date in yyyy-MM-dd form. For example, payroll "Main" on
        ' paper becomes "P60 - Main <today>", while PDF output leaves it undated.
        If Not m_Printer.PSets.IsPDF Then
            s &= Format(Now, "yyyy-MM-dd")
        End If
        m_Printer.Init(TemplateFolder, BuildPayrollName(s, "P60"), True, cPrintDocWrapper.enum_Offsets.Alt, "", False)
        m_Printer.Doc = New DocData
    End Sub
    ''' <summary>
    ''' Adds one employee as document Di of the open batch. Nothing is output until
    ''' SingleDocPrintP60End runs.
    ''' </summary>
    Public Sub SingleDocPrintP60(ByVal Di As Long, ByVal TYSD As String, ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, ByVal SPBP As String, ByVal SNCP As String)
        SDPrepP60DocData(Di, TYSD, Sur, Fores, NINO, PayId, PInPE, TInPE, PInTE, TInTE, PTot, TTot, WnO, TaxCode, NIL1, LEL1, LELtoPT1, PTtoUAP1, UAPtoUEL1, PTtoUEL1, EmpeeConts1, NIL2, LEL2, LELtoPT2, PTtoUAP2, UAPtoUEL2, PTtoUEL2, EmpeeConts2, NIL3, LEL3, LELtoPT3, PTtoUAP3, UAPtoUEL3, PTtoUEL3, EmpeeConts3, NIL4, LEL4, LELtoPT4, PTtoUAP4, UAPtoUEL4, PTtoUEL4, EmpeeConts4, SSP, SMP, OSPP, ASPP, SAP, StdLoan, EmpeAdd, EmprAdd, PAYERef, Duplicate, W1, M1, PGLoan, SPBP, SNCP)
    End Sub
    ''' <summary>
    ''' Finishes the batch opened by SingleDocPrintP60Init. Every batch end passes True as
    ''' EndPrint's second argument, and every single print passes False.
    ''' </summary>
    Public Sub SingleDocPrintP60End()
        m_Printer.EndPrint(False, True, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Opens a combined P45 batch in the same way as the P60 batch. The name is dated for printed
    ''' output only, PGCount is the template's pages times NoP45s, and the batch must be filled with
    ''' SingleDocPrintP45 and closed with SingleDocPrintP45End.
    ''' </summary>
    Public Sub SingleDocPrintP45Init(ByVal NoP45s As Long, ByVal PayrollName As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount * NoP45s
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        Dim s As String = PayrollName
        If s <> "" Then
            s &= " "
        End If
        If Not m_Printer.PSets.IsPDF Then
            s &= Format(Now, "yyyy-MM-dd")
        End If
        m_Printer.Init(TemplateFolder, BuildPayrollName(s, "P45"), True, cPrintDocWrapper.enum_Offsets.Alt, "", False)
        m_Printer.Doc = New DocData
    End Sub
    ''' <summary>
    ''' Adds one leaver as document Di of the open P45 batch; output happens only at
    ''' SingleDocPrintP45End.
    ''' </summary>
    Public Sub SingleDocPrintP45(ByVal Di As Long, ByVal OffNo As String, ByVal RefNo As String, ByVal PayID As String, ByVal NINO As String, ByVal Title As String, ByVal Surname As String, ByVal Forenames As String, ByVal Initials As String, ByVal PTNI As Boolean, ByVal LeaveDay As String, ByVal LeaveMonth As String, ByVal LeaveYear As String, ByVal StdLoanDed As String, ByVal LeaveTaxCode As String, ByVal LeaveW1M1 As String, ByVal LeaveWkNo As String, ByVal LeaveMthNo As String, ByVal TotPayToDate As String, ByVal TotTaxToDate As String, ByVal TotPayInEmp As String, ByVal TotTaxInEmp As String, ByVal PayRollDept As String, ByVal IsMale As String, ByVal IsFemale As String, ByVal DayOfBirth As String, ByVal MonthOfBirth As String, ByVal YearOfBirth As String, ByVal EmployeeAdd As String, ByVal EmployeePC As String, ByVal CompanyAdd As String, ByVal CompanyPC As String, ByVal P45Day As String, ByVal P45Month As String, ByVal P45Year As String, ByVal EmpDied As String)
        SDPrepP45DocData(Di, OffNo, RefNo, PayID, NINO, Title, Surname, Forenames, Initials, PTNI, LeaveDay, LeaveMonth, LeaveYear, StdLoanDed, LeaveTaxCode, LeaveW1M1, LeaveWkNo, LeaveMthNo, TotPayToDate, TotTaxToDate, TotPayInEmp, TotTaxInEmp, PayRollDept, IsMale, IsFemale, DayOfBirth, MonthOfBirth, YearOfBirth, EmployeeAdd, EmployeePC, CompanyAdd, CompanyPC, P45Day, P45Month, P45Year, EmpDied)
    End Sub
    Public Sub SingleDocPrintP45End()
        m_Printer.EndPrint(False, True, "", True, False, "")
    End Sub


#End Region
#Region " VAT LIST "
    ''' <summary>
    ''' Prints one VAT reconciliation named "VATRec - &lt;VRN&gt; - &lt;period end&gt;". The end
    ''' date is shown in dd MMM yyyy form by cDateP, or left empty if it is not a date.
    ''' </summary>
    Public Sub PrintVATREC(ByVal VRN As String, ByVal PSD As String, ByVal PED As String, ByVal PDD As String, ByVal PAMT As String, ByVal MSGS As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, "VATRec - " & VRN & " - " & cDateP(PED), True, cPrintDocWrapper.enum_Offsets.Zero, "", False)
        m_Printer.Doc = New DocData
        PrepVRDocData(VRN, PSD, PED, PDD, PAMT, MSGS)
        m_Printer.EndPrint(False, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Opens a reconciliation batch for NoVRs documents. Unlike the P60 and P45 batches, its name
    ''' is always dated with today's date, whatever the output type.
    ''' </summary>
    Public Sub SingleDocPrintVATRECInit(ByVal NoVRs As Long)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount * NoVRs
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        Dim s As String = "VAT Rec - " & Format(Now, "yyyy-MM-dd")
        m_Printer.Init(TemplateFolder, s, True, cPrintDocWrapper.enum_Offsets.Alt, "", False)
        m_Printer.Doc = New DocData
    End Sub
    ''' <summary>
    ''' Adds reconciliation Di to the batch. CreateVRDocData is told to attach the currently loaded
    ''' template to this document.
    ''' </summary>
    Public Sub SingleDocPrintVATREC(ByVal Di As Long, ByVal VRN As String, ByVal PSD As String, ByVal PED As String, ByVal PDD As String, ByVal PAMT As String, ByVal MSGS As String)
        SDPrepVRDocData(Di, VRN, PSD, PED, PDD, PAMT, MSGS)
    End Sub
    Public Sub SingleDocPrintVATRECEnd()
        m_Printer.EndPrint(False, True, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Prints a sales listing of any length. BuildAltTemplateForSales lays out Dta.Count + 2 table
    ''' rows: one per sale, one blank and one totals row, matching the extra keys PrepSalesDocData
    ''' writes. EndPrint's first argument is True on every path that has built such a page-by-page
    ''' template, and False elsewhere.
    ''' </summary>
    Public Sub PrintSalesList(ByVal Caption As String, ByVal Dta As List(Of SalesRpt), ByVal Nm As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, Nm, True, cPrintDocWrapper.enum_Offsets.Zero, "", False)
        m_Printer.Doc = New DocData
        BuildAltTemplateForSales(Dta.Count + 2)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        PrepSalesDocData(Dta, Caption)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Purchases counterpart of PrintSalesList. Dta.Count + 2 rows leave room for the blank row and
    ''' the totals row that PrepPurchasesDocData adds after the data.
    ''' </summary>
    Public Sub PrintPurchasesList(ByVal Caption As String, ByVal Dta As List(Of PurchasesRpt), ByVal Nm As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, Nm, True, cPrintDocWrapper.enum_Offsets.Zero, "", False)
        m_Printer.Doc = New DocData
        BuildAltTemplateForPurchases(Dta.Count + 2)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        PrepPurchasesDocData(Dta, Caption)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub

    ''' <summary>
    ''' Prints one VAT registration check record under the file name Nm supplied by the caller.
    ''' </summary>
    Public Sub PrintVRNCheck(ByVal tNm As String, ByVal tVN As String, ByVal tAdd As String, ByVal tPC As String, ByVal tCC As String, ByVal Req As String, ByVal conNum As String, ByVal procDt As String, ByVal Nm As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, Nm, True, cPrintDocWrapper.enum_Offsets.Zero, "", False)
        m_Printer.Doc = New DocData
        PrepVRNCheckDocData(tNm, tVN, tAdd, tPC, tCC, Req, conNum, procDt)
        m_Printer.EndPrint(False, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Adds check Di to an open batch; SingleDocPrintVRNCheckEnd produces the output.
    ''' </summary>
    Public Sub SingleDocPrintVRNCheck(ByVal Di As Long, ByVal tNm As String, ByVal tVN As String, ByVal tAdd As String, ByVal tPC As String, ByVal tCC As String, ByVal Req As String, ByVal conNum As String, ByVal procDt As String)
        SDPreptVRNCheckDocData(Di, tNm, tVN, tAdd, tPC, tCC, Req, conNum, procDt)
    End Sub

#End Region
#Region " Report List "
    ''' <summary>
    ''' Builds a page-by-page P11 template from the loaded one. Source page 0 items are copied once
    ''' as a header. Then the NIS section (source page 1) and the PIT section (source page 2) are
    ''' each repeated for as many pages as their tables need. The page counter PC keeps running, so
    ''' the PIT pages follow the NIS pages. R1 and R2 are the row counts of the NISP and PIT tables.
    ''' </summary>
    Private Sub BuildAltTemplateForP11(ByVal R1 As Integer, ByVal R2 As Integer)
        m_Printer.AltTmplt = New Template
        ' The built template inherits the source orientation, so landscape layouts stay landscape.
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem(TDI(Di))
            Next
        End If
        Dim PC As Integer = 0
        ' NIS
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("NISP")
            Dim RPP As Integer = tdi1.RowsPerPage
            ' The table item's default property, given the row count, yields how many pages the
            ' loop makes. Zero is raised to one so that an empty table still gets a page of fixed
            ' items.
            Dim tR As UInteger = tdi1(R1)
            If tR = 0 Then
                tR = 1
            End If
            For PNo As Integer = 1 To tR
                PC += 1
                For Di As Integer = 0 To TDI.GetUpperBound(0)
                    If UCase(TDI(Di).Type) = "TABLE" Then
                        If R1 > 0 Then
                            ' Page PNo takes the next slice of rows: it starts at row RPP × (PNo −
                            ' 1) and holds at most RPP rows. With R1 = 25 and RPP = 10, the three
                            ' pages get 10, 10 and 5 rows, starting at 0, 10 and 20. When R1 is 0,
                            ' no table item is added at all.
                            Dim nr As Integer = R1 - RPP * (PNo - 1)
                            If nr > RPP Then
                                nr = RPP
                            End If
                            m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                        End If
                    Else
                        ' Non-table items such as labels and lines are copied onto every page of
                        ' the section, so headings repeat on each continuation page.
                        m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                    End If
                Next
            Next
        End If
        ' PIT
        TDI = m_Printer.Tmplt.SpecPageDataItem(2)
        If TDI IsNot Nothing Then
            Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("PIT")
            Dim RPP As Integer = tdi1.RowsPerPage
            ' The PIT section sizes itself from R2, which can exceed R1 by one when a
            ' previous-employment row leads the table.
            Dim tR As UInteger = tdi1(R2)
            If tR = 0 Then
                tR = 1
            End If
            For PNo As Integer = 1 To tR
                PC += 1
                For Di As Integer = 0 To TDI.GetUpperBound(0)
                    If UCase(TDI(Di).Type) = "TABLE" Then
                        If R2 > 0 Then
                            Dim nr As Integer = R2 - RPP * (PNo - 1)
                            If nr > RPP Then
                                nr = RPP
                            End If
                            m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                        End If
                    Else
                        m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Differs from the two-argument builder in three ways. Header items go through AddItem2 onto
    ''' page 1, the NIS section is laid out only when LANNELIA is True, and the PIT table holds R1 +
    ''' P2 rows. When LANNELIA is False, the first PIT page is therefore page 1.
    ''' </summary>
    Private Sub BuildAltTemplateForP11(ByVal R1 As Integer, ByVal P2 As Integer, ByVal LANNELIA As Boolean)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem2(TDI(Di), 1)
            Next
        End If
        Dim PC As Integer = 0
        ' NIS
        If LANNELIA Then
            TDI = m_Printer.Tmplt.SpecPageDataItem(1)
            If TDI IsNot Nothing Then
                Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("NISP")
                Dim RPP As Integer = tdi1.RowsPerPage
                Dim tR As UInteger = tdi1(R1)
                If tR = 0 Then
                    tR = 1
                End If
                For PNo As Integer = 1 To tR
                    PC += 1
                    For Di As Integer = 0 To TDI.GetUpperBound(0)
                        If UCase(TDI(Di).Type) = "TABLE" Then
                            If R1 > 0 Then
                                Dim nr As Integer = R1 - RPP * (PNo - 1)
                                If nr > RPP Then
                                    nr = RPP
                                End If
                                m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                            End If
                        Else
                            m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                        End If
                    Next
                Next
            End If
        End If
        ' PIT
        TDI = m_Printer.Tmplt.SpecPageDataItem(2)
        If TDI IsNot Nothing Then
            Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("PIT")
            Dim RPP As Integer = tdi1.RowsPerPage
            Dim tR As Integer = R1 + P2
            ' Example: 12 periods plus one P45 row give tR = 13. With 10 rows per page, the loop
            ' makes two pages holding 10 and 3 rows.
            Dim tr1 As UInteger = tdi1(tR)   ' CHG 081216
            If tr1 = 0 Then
                tr1 = 1
            End If
            For PNo As Integer = 1 To tr1    ' CHG 081216
                PC += 1
                For Di As Integer = 0 To TDI.GetUpperBound(0)
                    If UCase(TDI(Di).Type) = "TABLE" Then
                        If tR > 0 Then    ' CHG 081216
                            Dim nr As Integer = tR - RPP * (PNo - 1)    ' CHG 081216
                            If nr > RPP Then
                                nr = RPP
                            End If
                            m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                        End If
                    Else
                        m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Single-section builder for the transaction code list. The header is copied once, then source
    ''' page 1 is repeated for each page of the CODES table, with R1 rows split into slices of
    ''' RowsPerPage as in the P11 builder.
    ''' </summary>
    Private Sub BuildAltTemplateForTxnCodes(ByVal R1 As Integer)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem(TDI(Di))
            Next
        End If
        Dim PC As Integer = 0
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("CODES")
            Dim RPP As Integer = tdi1.RowsPerPage
            Dim tR As UInteger = tdi1(R1)
            If tR = 0 Then
                tR = 1
            End If
            For PNo As Integer = 1 To tR
                PC += 1
                For Di As Integer = 0 To TDI.GetUpperBound(0)
                    If UCase(TDI(Di).Type) = "TABLE" Then
                        If R1 > 0 Then
                            Dim nr As Integer = R1 - RPP * (PNo - 1)
                            If nr > RPP Then
                                nr = RPP
                            End If
                            m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                        End If
                    Else
                        m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sales version of the single-section builder, sized from the SALES table item. The row count
    ''' it receives already includes the blank row and the totals row.
    ''' </summary>
    Private Sub BuildAltTemplateForSales(ByVal R1 As Integer)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem(TDI(Di))
            Next
        End If
        Dim PC As Integer = 0
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("SALES")
            Dim RPP As Integer = tdi1.RowsPerPage
            Dim tR As UInteger = tdi1(R1)
            If tR = 0 Then
                tR = 1
            End If
            For PNo As Integer = 1 To tR
                PC += 1
                For Di As Integer = 0 To TDI.GetUpperBound(0)
                    If UCase(TDI(Di).Type) = "TABLE" Then
                        If R1 > 0 Then
                            Dim nr As Integer = R1 - RPP * (PNo - 1)
                            If nr > RPP Then
                                nr = RPP
                            End If
                            m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                        End If
                    Else
                        m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Purchases version of the single-section builder, sized from the PURCHASES table item with
    ''' the same slice-per-page rule.
    ''' </summary>
    Private Sub BuildAltTemplateForPurchases(ByVal R1 As Integer)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem(TDI(Di))
            Next
        End If
        Dim PC As Integer = 0
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim tdi1 As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("PURCHASES")
            Dim RPP As Integer = tdi1.RowsPerPage
            Dim tR As UInteger = tdi1(R1)
            If tR = 0 Then
                tR = 1
            End If
            For PNo As Integer = 1 To tR
                PC += 1
                For Di As Integer = 0 To TDI.GetUpperBound(0)
                    If UCase(TDI(Di).Type) = "TABLE" Then
                        If R1 > 0 Then
                            Dim nr As Integer = R1 - RPP * (PNo - 1)
                            If nr > RPP Then
                                nr = RPP
                            End If
                            m_Printer.AltTmplt.AddTableItem(TDI(Di), PC, nr, RPP * (PNo - 1))
                        End If
                    Else
                        m_Printer.AltTmplt.AddItem(TDI(Di), PC)
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub BuildAltTemplateForRptTxAndNI(ByVal Rec As PaytSumRpt)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem2(TDI(Di), 1)
            Next
        End If
        Dim PC As Integer = 0
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim td As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("DATA")
            Dim tt As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("TOTAL")
            Dim tgt As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("GRANDTOTAL")
            Dim RPP As Integer = td.RowsPerPage
            Dim rh As Integer = td.RowHeight
            Dim rln As Integer = 0
            ' The first body page is opened before any row, so it receives the fixed items of
            ' source page 1 just as continuation pages do.
            NewPage(TDI, PC, rln)
            For Each sk As String In Rec.Sects.Keys
                Dim s As PaytSumRpt.Sect = Rec.Sects.Item(sk)
                Dim nRow As Integer = 0
                For Each r As PaytSumRpt.Row In s.Rows
                    nRow += 1
                    If rln > RPP Then
                        NewPage(TDI, PC, rln)
                    End If
                    ' Each row carries its own values from r.DataRow. The flag marks the last row
                    ' of its section, for example the fourth row when a section has four.
                    m_Printer.AltTmplt.AddTableItem(td, r.DataRow, PC, rln, nRow = s.Rows.Count, False)
                    rln += 1
                Next
                If rln > RPP Then
                    NewPage(TDI, PC, rln)
                End If
                m_Printer.AltTmplt.AddTableItem(tt, s.DataRow, PC, rln, False, True)
                rln += 1
                ' The second increment leaves a blank line between a section total and the next
                ' section.
                rln += 1
            Next
            If rln > RPP Then
                NewPage(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(tgt, Rec.DataRow, PC, rln, False, True)
        End If
    End Sub
    ''' <summary>
    ''' Same layout as the tax and NI report, with sections, totals and the grand total taken from a
    ''' NestSumRpt.
    ''' </summary>
    Private Sub BuildAltTemplateForRptNEST(ByVal Rec As NestSumRpt)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem2(TDI(Di), 1)
            Next
        End If
        Dim PC As Integer = 0
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim td As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("DATA")
            Dim tt As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("TOTAL")
            Dim tgt As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("GRANDTOTAL")
            Dim RPP As Integer = td.RowsPerPage
            Dim rh As Integer = td.RowHeight
            Dim rln As Integer = 0
            NewPage(TDI, PC, rln)
            For Each sk As String In Rec.Sects.Keys
                Dim s As NestSumRpt.Sect = Rec.Sects.Item(sk)
                Dim nRow As Integer = 0
                For Each r As NestSumRpt.Row In s.Rows
                    nRow += 1
                    If rln > RPP Then
                        NewPage(TDI, PC, rln)
                    End If
                    m_Printer.AltTmplt.AddTableItem(td, r.DataRow, PC, rln, nRow = s.Rows.Count, False)
                    rln += 1
                Next
                If rln > RPP Then
                    NewPage(TDI, PC, rln)
                End If
                m_Printer.AltTmplt.AddTableItem(tt, s.DataRow, PC, rln, False, True)
                rln += 1
                rln += 1
            Next
            If rln > RPP Then
                NewPage(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(tgt, Rec.DataRow, PC, rln, False, True)
        End If
    End Sub
    ''' <summary>
    ''' Sections run straight on, without totals per section, and the last-row flag is set only on
    ''' the final row of the final section. New pages in the listing repeat the fixed items except
    ''' lines. After the TOTAL row comes a summary block of labelled amounts, each a one-row table
    ''' from the source template filled with a literal label and a FormatC amount. Page breaks
    ''' inside the block use NewPageNoHdr, which adds no fixed items.
    ''' </summary>
    Private Sub BuildAltTemplateForRptEPS(ByVal Rec As EmpPaytSchedRpt)
        m_Printer.AltTmplt = New Template
        m_Printer.AltTmplt.Orientation = m_Printer.Tmplt.Orientation  ' CHG: 160416
        Dim TDI() As TemplateDataItem
        ' header
        TDI = m_Printer.Tmplt.SpecPageDataItem(0)
        If TDI IsNot Nothing Then
            For Di As Integer = 0 To TDI.GetUpperBound(0)
                m_Printer.AltTmplt.AddItem2(TDI(Di), 1)
            Next
        End If
        Dim PC As Integer = 0
        TDI = m_Printer.Tmplt.SpecPageDataItem(1)
        If TDI IsNot Nothing Then
            Dim td As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("DATA")
            Dim tt As TemplateDataItem = m_Printer.Tmplt.GetTableDataItem("TOTAL")
            Dim RPP As Integer = td.RowsPerPage
            Dim rh As Integer = td.RowHeight
            Dim rln As Integer = 0
            NewPageExcLines(TDI, PC, rln)
            ' nS counts sections so that the last-row check can tell when the final section is
            ' reached.
            Dim nS As Long = 0
            For Each sk As String In Rec.Sects.Keys
                nS += 1
                Dim s As EmpPaytSchedRpt.Sect = Rec.Sects.Item(sk)
                Dim nRow As Integer = 0
                For Each r As EmpPaytSchedRpt.Row In s.Rows
                    nRow += 1
                    If rln > RPP Then
                        NewPageExcLines(TDI, PC, rln)
                    End If
                    m_Printer.AltTmplt.AddTableItem(td, r.DataRow, PC, rln, (nS = Rec.Sects.Count) AndAlso (nRow = s.Rows.Count), False)
                    rln += 1
                Next
            Next
            If rln > RPP Then
                NewPageExcLines(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(tt, Rec.DataRow, PC, rln, False, True)
            ' Two lines are skipped: one past the total row and one blank line before the rule
            ' line L1.
            rln += 2
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            ' AddRelativeItem places the L1 line at the current line position instead of its fixed
            ' spot in the template, so the rule follows however long the listing ran.
            m_Printer.AltTmplt.AddRelativeItem(m_Printer.Tmplt.GetLineDataItem("L1"), PC, rln)
            rln += 2
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            ' Label and amount go in the first and third cells, with the middle cell left empty;
            ' the later summary rows use the same three-cell shape.
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("PENPROV"), New String() {"Payment to Pension Provider", "", FormatC(Rec.PenProv)}, PC, rln, False, True)
            rln += 1
            rln += 2
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddRelativeItem(m_Printer.Tmplt.GetLineDataItem("L1"), PC, rln)
            rln += 2
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("PAYTHMRC"), New String() {"Payments to HMRC"}, PC, rln, False, True)
            rln += 1
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("PAYE"), New String() {"PAYE Tax", "", FormatC(Rec.Tax)}, PC, rln, False, True)
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("NIC"), New String() {"National Insurance Contributions", "", FormatC(Rec.NI)}, PC, rln, False, True)
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("SLDED"), New String() {"Student Loan Deductions", "", FormatC(Rec.StudentLn)}, PC, rln, False, True)
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("ALDUE"), New String() {"Apprenticeship Levy Due", "", FormatC(Rec.AppLevy)}, PC, rln, False, True)
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            ' CHG: 080817
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("CISDED"), New String() {"Net CIS deductions", "", FormatC(Rec.NetCIS)}, PC, rln, False, True)
            ' CHG: END
            rln += 1
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("DEDS"), New String() {"Deductions"}, PC, rln, False, True)
            rln += 1
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("STAT"), New String() {"Statutory Payments Recovered", "", FormatC(Rec.StatPaytRec)}, PC, rln, False, True)
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("EMPALL"), New String() {"Less Employement Allowance", "", FormatC(Rec.EmpAll)}, PC, rln, False, True)
            rln += 1
            rln += 1
            If rln > RPP Then
                NewPageNoHdr(TDI, PC, rln)
            End If
            m_Printer.AltTmplt.AddTableItem(m_Printer.Tmplt.GetTableDataItem("DUEAMT"), New String() {"Net Payment Due to HMRC", "", FormatC(Rec.AmtDue)}, PC, rln, False, True)
            rln += 1
        End If
    End Sub
    ''' <summary>
    ''' Opens the next page. It increments PC, copies every non-table item of the section's source
    ''' page onto that page and resets the line counter. PC and LN are ByRef, so the caller's
    ''' counters move.
    ''' </summary>
    Private Sub NewPage(ByVal OTI() As TemplateDataItem, ByRef PC As Long, ByRef LN As Integer)
        PC += 1
        For Di As Integer = 0 To OTI.GetUpperBound(0)
            If UCase(OTI(Di).Type) <> "TABLE" Then
                m_Printer.AltTmplt.AddItem(OTI(Di), PC)
            End If
        Next
        LN = 0
    End Sub
    ''' <summary>
    ''' Same as NewPage, but LINE items are skipped as well as tables, so continuation pages of the
    ''' payment schedule repeat headings without rule lines.
    ''' </summary>
    Private Sub NewPageExcLines(ByVal OTI() As TemplateDataItem, ByRef PC As Long, ByRef LN As Integer)
        PC += 1
        For Di As Integer = 0 To OTI.GetUpperBound(0)
            Dim s As String = UCase(OTI(Di).Type)
            If s <> "TABLE" And s <> "LINE" Then
                m_Printer.AltTmplt.AddItem(OTI(Di), PC)
            End If
        Next
        LN = 0
    End Sub
    ''' <summary>
    ''' Moves to a fresh page by advancing PC and resetting LN, without adding any fixed items to
    ''' it.
    ''' </summary>
    Private Sub NewPageNoHdr(ByVal OTI() As TemplateDataItem, ByRef PC As Long, ByRef LN As Integer)
        PC += 1
        LN = 0
    End Sub
    ''' <summary>
    ''' Installs the settings, names the output "Pay and Tax Summary", builds the line-laid template
    ''' and then takes PGCount and DPgCnt from it. Only STARTDT and ENDDT go into the document data,
    ''' because the rows already sit inside the alternate template.
    ''' </summary>
    Public Sub PrintTxAndNISum(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal Rec As PaytSumRpt)
        m_Printer.PSets = PS
        m_Printer.Pg = 1
        m_Printer.PGCount = 1
        m_Printer.Init(TemplateFolder, "Pay and Tax Summary", True, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        BuildAltTemplateForRptTxAndNI(Rec)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("STARTDT", Rec.FromDate_ddMMyyyy)
        m_Printer.Doc.AddDataItem("ENDDT", Rec.ToDate_ddMMyyyy)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Pension contribution counterpart of PrintTxAndNISum. The rows come from the NestSumRpt
    ''' through BuildAltTemplateForRptNEST, and only the date fields go into Doc.
    ''' </summary>
    Public Sub PrintNESTSum(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal Rec As NestSumRpt)
        m_Printer.PSets = PS
        m_Printer.Pg = 1
        m_Printer.PGCount = 1
        m_Printer.Init(TemplateFolder, "Pension Contribution Summary", True, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        BuildAltTemplateForRptNEST(Rec)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("STARTDT", Rec.FromDate_ddMMyyyy)
        m_Printer.Doc.AddDataItem("ENDDT", Rec.ToDate_ddMMyyyy)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Employer payment schedule print. Besides the period dates, it stamps RUNDT with the current
    ''' date and time in dd/MM/yyyy HH:mm form.
    ''' </summary>
    Public Sub PrintEPSched(ByVal PS As System.Drawing.Printing.PrinterSettings, ByVal Rec As EmpPaytSchedRpt)
        m_Printer.PSets = PS
        m_Printer.Pg = 1
        m_Printer.PGCount = 1
        m_Printer.Init(TemplateFolder, "Employer Payment Schedule", True, cPrintDocWrapper.enum_Offsets.Zero2, "", False)
        BuildAltTemplateForRptEPS(Rec)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("STARTDT", Rec.FromDate_ddMMyyyy)
        m_Printer.Doc.AddDataItem("ENDDT", Rec.ToDate_ddMMyyyy)
        m_Printer.Doc.AddDataItem("RUNDT", Format(Now, "dd/MM/yyyy HH:mm"))
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
#End Region
#Region " Document Construction "
#Region " Pay Slip "
    ''' <summary>
    ''' Puts one payslip's data in Doc and switches the wrapper to single-document mode: Docs is
    ''' cleared, Batch is False and the batch counter BC is 0. The single-document Prep methods for
    ''' payslips, P45s, P60s, reconciliations and VAT returns end in this state, and the SDPrep
    ''' methods set the opposite.
    ''' </summary>
    Protected Sub PrepPaySlipDocData(ByVal Add As String, ByVal PRName As String, ByVal GPDesc As String, ByVal GPAmt As Decimal, ByVal Stat As Decimal, BenefitsTaxedViaPayroll As Decimal, NonTaxOrNICPmt As Decimal, TaxDeductedOrRefunded As Decimal, EmpeeContribnsInPd As Decimal, StudentLoanRecovered As Decimal, EmpeeContribnsPaid As Decimal, EmpeeContribnsNotPaid As Decimal, DednsFromNetPay As Decimal, ItemsSubjectToClass1NIC As Decimal, GrossPayTDForPS As Decimal, TaxablePayTD As Decimal, TotalTaxTD As Decimal, EmpeeContribnsYTD As Decimal, StudentLoansTD As Decimal, EmpeeContribnsPaidYTD As Decimal, EmpeeContribnsNotPaidYTD As Decimal, TaxablePay As Decimal, GrossPayForPS As Decimal, GrossEarningsForNICsInPd As Decimal, NINO As String, PerNo As String, PmtDate As String, TaxCode As String, PayId As String, Name As String, NetPay As Decimal, DEA As Decimal, Basic As Decimal, Overtime As Decimal, Bonus As Decimal, PGLoan As Decimal, PGLoanTD As Decimal, BPHours As Decimal, BPRate As Decimal, OTHours As Decimal, OTRate As Decimal, OTAHours As Decimal, OTARate As Decimal, DRIncome As Decimal, ByVal TermPayt As Decimal)
        m_Printer.Doc = CreatePaySlipDocData(Add, PRName, GPDesc, GPAmt, Stat, BenefitsTaxedViaPayroll, NonTaxOrNICPmt, TaxDeductedOrRefunded, EmpeeContribnsInPd, StudentLoanRecovered, EmpeeContribnsPaid, EmpeeContribnsNotPaid, DednsFromNetPay, ItemsSubjectToClass1NIC, GrossPayTDForPS, TaxablePayTD, TotalTaxTD, EmpeeContribnsYTD, StudentLoansTD, EmpeeContribnsPaidYTD, EmpeeContribnsNotPaidYTD, TaxablePay, GrossPayForPS, GrossEarningsForNICsInPd, NINO, PerNo, PmtDate, TaxCode, PayId, Name, NetPay, DEA, Basic, Overtime, Bonus, PGLoan, PGLoanTD, BPHours, BPRate, OTHours, OTRate, OTAHours, OTARate, DRIncome, TermPayt)
        m_Printer.Docs = Nothing
        m_Printer.Batch = False
        m_Printer.BC = 0
    End Sub
    ''' <summary>
    ''' Maps the payslip values to template keys, formatting money with FormatC. Templates loaded as
    ''' PAYSLIP or PAYSLIP2023 use numbered slots: payments AMT1–AMT7, deductions OD1–OD5 and
    ''' to-date items TD1–TD3. Each slot is filled only by a non-zero amount, in a fixed order, and
    ''' the rest are padded with blanks. Other templates get NONTAXPYMT and a two-slot deduction
    ''' list. PmtDate must be a valid date, because CDate raises otherwise.
    ''' </summary>
    Protected Function CreatePaySlipDocData(ByVal Add As String, ByVal PRName As String, ByVal GPDesc As String, ByVal GPAmt As Decimal, ByVal Stat As Decimal, BenefitsTaxedViaPayroll As Decimal, NonTaxOrNICPmt As Decimal, TaxDeductedOrRefunded As Decimal, EmpeeContribnsInPd As Decimal, StudentLoanRecovered As Decimal, EmpeeContribnsPaid As Decimal, EmpeeContribnsNotPaid As Decimal, DednsFromNetPay As Decimal, ItemsSubjectToClass1NIC As Decimal, GrossPayTDForPS As Decimal, TaxablePayTD As Decimal, TotalTaxTD As Decimal, EmpeeContribnsYTD As Decimal, StudentLoansTD As Decimal, EmpeeContribnsPaidYTD As Decimal, EmpeeContribnsNotPaidYTD As Decimal, TaxablePay As Decimal, GrossPayForPS As Decimal, GrossEarningsForNICsInPd As Decimal, NINO As String, PerNo As String, PmtDate As String, TaxCode As String, PayId As String, Name As String, NetPay As Decimal, DEA As Decimal, Basic As Decimal, Overtime As Decimal, Bonus As Decimal, PGLoan As Decimal, PGLoanTD As Decimal, BPHours As Decimal, BPRate As Decimal, OTHours As Decimal, OTRate As Decimal, OTAHours As Decimal, OTARate As Decimal, DRIncome As Decimal, ByVal TermPayt As Decimal) As DocData
        Dim RV As New DocData
        RV.AddDataItem("ADDRESS", Add)
        RV.AddDataItem("PAYROLLNAME", PRName)
        RV.AddDataItem("DESC", GPDesc)
        RV.AddDataItem("AMT", FormatC(GPAmt))
        Dim BPH As String = ""
        Dim BPR As String = ""
        ' Hours and rate print only when positive; zero leaves the fields blank. Hours are
        ' converted to text without currency formatting.
        If BPHours > 0 Then
            BPH = BPHours
        End If
        If BPRate > 0 Then
            BPR = FormatC(BPRate)
        End If
        RV.AddDataItem("BPH", BPH)
        RV.AddDataItem("BPR", BPR)
        RV.AddDataItem("BASIC", FormatC(Basic))
        Dim mc As Integer = 0
        If LoadedTemplate = "PAYSLIP" Or LoadedTemplate = "PAYSLIP2023" Then
            Dim OTH As String = ""
            Dim OTRt As String = ""
            ' Overtime hours and rate come from the first pair in which both values are positive;
            ' the second pair is used only when the first pair does not qualify. Only the AMT1
            ' slot has hours and rate fields.
            If OTHours > 0 And OTRate > 0 Then
                OTH = OTHours
                OTRt = FormatC(OTRate)
            ElseIf OTAHours > 0 And OTARate > 0 Then
                OTH = OTAHours
                OTRt = FormatC(OTARate)
            End If
            ' Slots are numbered in call order, and zero amounts are skipped. For example,
            ' Overtime 0, Bonus 100 and Statutory 50 put "Bonus Pay" in AMT1 and "Statutory
            ' Payments" in AMT2, with blank hours and rate on AMT1. The loop then blanks
            ' AMT3–AMT7. Because overtime is added first, its hours and rate always land on AMT1
            ' when overtime is non-zero.
            AddAmt(RV, "AMT", "Overtime Pay", OTH, OTRt, Overtime, mc)
            AddAmt(RV, "AMT", "Bonus Pay", "", "", Bonus, mc)
            AddAmt(RV, "AMT", "Statutory Payments", "", "", Stat, mc)
            AddAmt(RV, "AMT", "Benefits", "", "", BenefitsTaxedViaPayroll, mc)
            AddAmt(RV, "AMT", "Non Taxable Payment", "", "", NonTaxOrNICPmt, mc)
            AddAmt(RV, "AMT", "DR Income", "", "", DRIncome, mc)
            AddAmt(RV, "AMT", "Termination Payment", "", "", TermPayt, mc)
            ' Blanks every unused slot up to seven, so every key the template references has a
            ' value. The loop runs only while fewer than seven amounts were non-zero.
            Do While mc < 7
                mc += 1
                AddBAmt(RV, "AMT", mc)
            Loop
        Else
            ' Templates other than the two PAYSLIP layouts show the non-taxable payment in its own
            ' field, even when it is zero.
            RV.AddDataItem("NONTAXPYMT", FormatC(NonTaxOrNICPmt))
        End If
        RV.AddDataItem("PAYE", FormatC(TaxDeductedOrRefunded))
        RV.AddDataItem("NI", FormatC(EmpeeContribnsInPd))
        ' Deduction slots restart at 1. The pension line adds paid and not-paid contributions, and
        ' "Other Deductions" adds net-pay deductions, Class 1 NIC items and DEA.
        mc = 0
        If LoadedTemplate = "PAYSLIP" Or LoadedTemplate = "PAYSLIP2023" Then
            AddAmt(RV, "OD", "Student Loan", "", "", StudentLoanRecovered, mc)
            AddAmt(RV, "OD", "Postgraduate Loan", "", "", PGLoan, mc)

            AddAmt(RV, "OD", "Employee Pension", "", "", EmpeeContribnsPaid + EmpeeContribnsNotPaid, mc)
            AddAmt(RV, "OD", "Other Deductions", "", "", DednsFromNetPay + ItemsSubjectToClass1NIC + DEA, mc)
            Do While mc < 5
                mc += 1
                AddBAmt(RV, "OD", mc)
            Loop
        Else
            AddAmt(RV, "OD", "Other Deductions", "", "", DednsFromNetPay + ItemsSubjectToClass1NIC + DEA, mc)
            ' Non-payslip templates have only OD1 and OD2. OD1 holds "Other Deductions" when that
            ' total is non-zero, and blanks fill the rest.
            Do While mc < 2
                mc += 1
                AddBAmt(RV, "OD", mc)
            Loop
        End If
        RV.AddDataItem("TOTGROSSTD", FormatC(GrossPayTDForPS))
        RV.AddDataItem("TGROSSFTAXTD", FormatC(TaxablePayTD))
        RV.AddDataItem("TAXTD", FormatC(TotalTaxTD))
        RV.AddDataItem("NITD", FormatC(EmpeeContribnsYTD))
        ' The to-date loan and pension lines exist only on the PAYSLIP layouts; other templates
        ' get no TD keys at all.
        If LoadedTemplate = "PAYSLIP" Or LoadedTemplate = "PAYSLIP2023" Then
            mc = 0
            AddAmt(RV, "TD", "Student Loan TD", "", "", StudentLoansTD, mc)
            AddAmt(RV, "TD", "Postgraduate Loan TD", "", "", PGLoanTD, mc)
            AddAmt(RV, "TD", "Employee Pension TD", "", "", EmpeeContribnsPaidYTD + EmpeeContribnsNotPaidYTD, mc)

            Do While mc < 3
                mc += 1
                AddBAmt(RV, "TD", mc)
            Loop
        End If
        RV.AddDataItem("GROSS4TAX", FormatC(TaxablePay))
        RV.AddDataItem("TOTGROSS", FormatC(GrossPayForPS))
        RV.AddDataItem("NIEARN", FormatC(GrossEarningsForNICsInPd))
        RV.AddDataItem("NINO", NINO)
        RV.AddDataItem("TAXPERNO", PerNo)
        RV.AddDataItem("PDATE", FormatDt(CDate(PmtDate)))
        RV.AddDataItem("TAXCD", TaxCode)
        RV.AddDataItem("PAYID", PayId)
        RV.AddDataItem("NAME", Name)
        RV.AddDataItem("NET", FormatC(NetPay))
        Return RV
    End Function
    ''' <summary>
    ''' Writes one slot only when Amt is non-zero, advancing the caller's counter n first, so slot
    ''' numbers stay contiguous. Keys are the prefix, the slot number and a suffix, such as "OD2TXT"
    ''' and "OD2VAL". The HR and RT keys are added only for "AMT1".
    ''' </summary>
    Protected Sub AddAmt(ByRef Tmp As DocData, ByVal Ref As String, ByVal Txt As String, ByVal H As String, ByVal R As String,
                         Amt As Decimal,
                         ByRef n As Integer)
        If Amt <> 0 Then
            n += 1
            Dim s As String = Ref & n
            Tmp.AddDataItem(s & "TXT", Txt)
            If s = "AMT1" Then
                Tmp.AddDataItem(s & "HR", H)
                Tmp.AddDataItem(s & "RT", R)
            End If
            Tmp.AddDataItem(s & "VAL", FormatC(Amt))
        End If
    End Sub
    ''' <summary>
    ''' Blanks slot n with the same key set AddAmt would write, including HR and RT for AMT1. The
    ''' caller advances n before each call.
    ''' </summary>
    Protected Sub AddBAmt(ByRef Tmp As DocData, ByVal Ref As String, ByRef n As Integer)
        Dim s As String = Ref & n
        Tmp.AddDataItem(s & "TXT", "")
        If s = "AMT1" Then
            Tmp.AddDataItem(s & "HR", "")
            Tmp.AddDataItem(s & "RT", "")
        End If
        Tmp.AddDataItem(s & "VAL", "")
    End Sub
    ''' <summary>
    ''' Record-based counterpart of the field-by-field preparation. It also leaves the wrapper in
    ''' single-document mode.
    ''' </summary>
    Protected Sub PrepPaySlipDocData(ByVal P As PayslipData)
        m_Printer.Doc = CreatePaySlipDocData(P)
        m_Printer.Docs = Nothing
        m_Printer.Batch = False
        m_Printer.BC = 0
    End Sub
    ''' <summary>
    ''' Sizes Docs to noP entries (upper bound noP − 1) and fills them from index 0, skipping
    ''' records with EmailPayslip set unless All is True. Doc is cleared and Batch is set. noP must
    ''' not be smaller than the number of records that pass the filter, because n indexes Docs
    ''' directly.
    ''' </summary>
    Protected Sub PrepPaySlipDocData(ByVal P() As PayslipData, ByVal All As Boolean, ByVal noP As Long)
        Dim UB As Integer = UBound(P)
        m_Printer.RedimDocs(CInt(noP - 1), False)
        m_Printer.Doc = Nothing
        m_Printer.Batch = True
        m_Printer.BC = 0
        Dim n As Integer = 0
        For Di As Integer = 0 To UBound(P)
            If All OrElse (Not P(Di).EmailPayslip) Then
                m_Printer.Docs(n) = CreatePaySlipDocData(P(Di))
                n += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unpacks a PayslipData into the field-by-field builder. PostGradLoan and PostGradLoanTD feed
    ''' its PGLoan and PGLoanTD parameters.
    ''' </summary>
    Protected Function CreatePaySlipDocData(ByVal P As PayslipData) As DocData
        Return CreatePaySlipDocData(P.Add, P.PRName, P.GPDesc, P.GPAmt, P.Stat, P.BenefitsTaxedViaPayroll, P.NonTaxOrNICPmt, P.TaxDeductedOrRefunded, P.EmpeeContribnsInPd, P.StudentLoanRecovered, P.EmpeeContribnsPaid, P.EmpeeContribnsNotPaid, P.DednsFromNetPay, P.ItemsSubjectToClass1NIC, P.GrossPayTDForPS, P.TaxablePayTD, P.TotalTaxTD, P.EmpeeContribnsYTD, P.StudentLoansTD, P.EmpeeContribnsPaidYTD, P.EmpeeContribnsNotPaidYTD, P.TaxablePay, P.GrossPayForPS, P.GrossEarningsForNICsInPd, P.NINO, P.PerNo, P.PmtDate, P.TaxCode, P.PayId, P.Name, P.NetPay, P.DEA, P.Basic, P.Overtime, P.Bonus, P.PostGradLoan, P.PostGradLoanTD, P.BPHours, P.BPRate, P.OTHours, P.OTRate, P.OTAHours, P.OTARate, P.DRIncome, P.TermPayt)
    End Function
#End Region
#Region " P32 "
    ''' <summary>
    ''' One column of P32 figures, held as already-formatted strings. REF is the suffix that ties
    ''' each field to its template key. The aggregate constructors parse each input's strings with
    ''' CDecS, add them and format the total with FormatC, so totals can be built from other totals.
    ''' </summary>
    Public Class P32Vals
        Public FullIncTax As String = ""
        Public NetIncTax As String = ""
        Public REF As String = ""
        Public IncTax As String = ""
        Public StudLoanDedns As String = ""
        Public IncTaxSCDeds As String = ""
        Public GrossNICs As String = ""
        Public SSPRec As String = ""
        Public SMPRec As String = ""
        Public SMPNIC As String = ""
        Public OSPPRec As String = ""
        Public OSPPNIC As String = ""
        Public ASPPRec As String = ""
        Public ASPPNIC As String = ""
        Public SAPRec As String = ""
        Public SAPNIC As String = ""
        Public SPBPRec As String = ""
        Public SPBPNIC As String = ""
        Public TotDedns As String = ""
        Public NetNICs As String = ""
        Public AmountDue As String = ""
        Public ShPAndPBPRec As String = ""
        Public ShPAndPBPNIC As String = ""

        ''' <summary>
        ''' Default REF is "Test". PrepP32DocData builds every key from REF, so an object made here
        ''' produces keys ending in "Test".
        ''' </summary>
        Public Sub New()
            REF = "Test"
        End Sub
        Public Sub New(ByVal fRef As String)
            REF = fRef
        End Sub
        ''' <summary>
        ''' Three-period total: every field except REF is the sum of the same field across the three
        ''' inputs, reformatted as currency.
        ''' </summary>
        Public Sub New(ByVal fRef As String, ByVal P1 As P32Vals, ByVal P2 As P32Vals, ByVal P3 As P32Vals)
            REF = fRef
            FullIncTax = FormatC(CDecS(P1.FullIncTax) + CDecS(P2.FullIncTax) + CDecS(P3.FullIncTax))
            NetIncTax = FormatC(CDecS(P1.NetIncTax) + CDecS(P2.NetIncTax) + CDecS(P3.NetIncTax))
            IncTax = FormatC(CDecS(P1.IncTax) + CDecS(P2.IncTax) + CDecS(P3.IncTax))
            StudLoanDedns = FormatC(CDecS(P1.StudLoanDedns) + CDecS(P2.StudLoanDedns) + CDecS(P3.StudLoanDedns))
            IncTaxSCDeds = FormatC(CDecS(P1.IncTaxSCDeds) + CDecS(P2.IncTaxSCDeds) + CDecS(P3.IncTaxSCDeds))
            GrossNICs = FormatC(CDecS(P1.GrossNICs) + CDecS(P2.GrossNICs) + CDecS(P3.GrossNICs))
            SSPRec = FormatC(CDecS(P1.SSPRec) + CDecS(P2.SSPRec) + CDecS(P3.SSPRec))
            SMPRec = FormatC(CDecS(P1.SMPRec) + CDecS(P2.SMPRec) + CDecS(P3.SMPRec))
            SMPNIC = FormatC(CDecS(P1.SMPNIC) + CDecS(P2.SMPNIC) + CDecS(P3.SMPNIC))
            OSPPRec = FormatC(CDecS(P1.OSPPRec) + CDecS(P2.OSPPRec) + CDecS(P3.OSPPRec))
            OSPPNIC = FormatC(CDecS(P1.OSPPNIC) + CDecS(P2.OSPPNIC) + CDecS(P3.OSPPNIC))
            ASPPRec = FormatC(CDecS(P1.ASPPRec) + CDecS(P2.ASPPRec) + CDecS(P3.ASPPRec))
            ASPPNIC = FormatC(CDecS(P1.ASPPNIC) + CDecS(P2.ASPPNIC) + CDecS(P3.ASPPNIC))
            SAPRec = FormatC(CDecS(P1.SAPRec) + CDecS(P2.SAPRec) + CDecS(P3.SAPRec))
            SAPNIC = FormatC(CDecS(P1.SAPNIC) + CDecS(P2.SAPNIC) + CDecS(P3.SAPNIC))
            SPBPRec = FormatC(CDecS(P1.SPBPRec) + CDecS(P2.SPBPRec) + CDecS(P3.SPBPRec))
            SPBPNIC = FormatC(CDecS(P1.SPBPNIC) + CDecS(P2.SPBPNIC) + CDecS(P3.SPBPNIC))
            ShPAndPBPRec = FormatC(CDecS(P1.ShPAndPBPRec) + CDecS(P2.ShPAndPBPRec) + CDecS(P3.ShPAndPBPRec))
            ShPAndPBPNIC = FormatC(CDecS(P1.ShPAndPBPNIC) + CDecS(P2.ShPAndPBPNIC) + CDecS(P3.ShPAndPBPNIC))
            TotDedns = FormatC(CDecS(P1.TotDedns) + CDecS(P2.TotDedns) + CDecS(P3.TotDedns))
            NetNICs = FormatC(CDecS(P1.NetNICs) + CDecS(P2.NetNICs) + CDecS(P3.NetNICs))
            AmountDue = FormatC(CDecS(P1.AmountDue) + CDecS(P2.AmountDue) + CDecS(P3.AmountDue))

        End Sub
        ''' <summary>
        ''' Four-period total. Fields are summed as in the three-period constructor except the two
        ''' ShPAndPBP totals, which are built from the four ASPP values and the four SPBP values
        ''' instead of the inputs' own ShPAndPBP fields. For example, ASPPRec 10 in one period and
        ''' SPBPRec 5 in another give ShPAndPBPRec 15.
        ''' </summary>
        Public Sub New(ByVal fRef As String, ByVal P1 As P32Vals, ByVal P2 As P32Vals, ByVal P3 As P32Vals, ByVal P4 As P32Vals)
            REF = fRef
            FullIncTax = FormatC(CDecS(P1.FullIncTax) + CDecS(P2.FullIncTax) + CDecS(P3.FullIncTax) + CDecS(P4.FullIncTax))
            NetIncTax = FormatC(CDecS(P1.NetIncTax) + CDecS(P2.NetIncTax) + CDecS(P3.NetIncTax) + CDecS(P4.NetIncTax))
            IncTax = FormatC(CDecS(P1.IncTax) + CDecS(P2.IncTax) + CDecS(P3.IncTax) + CDecS(P4.IncTax))
            StudLoanDedns = FormatC(CDecS(P1.StudLoanDedns) + CDecS(P2.StudLoanDedns) + CDecS(P3.StudLoanDedns) + CDecS(P4.StudLoanDedns))
            IncTaxSCDeds = FormatC(CDecS(P1.IncTaxSCDeds) + CDecS(P2.IncTaxSCDeds) + CDecS(P3.IncTaxSCDeds) + CDecS(P4.IncTaxSCDeds))
            GrossNICs = FormatC(CDecS(P1.GrossNICs) + CDecS(P2.GrossNICs) + CDecS(P3.GrossNICs) + CDecS(P4.GrossNICs))
            SSPRec = FormatC(CDecS(P1.SSPRec) + CDecS(P2.SSPRec) + CDecS(P3.SSPRec) + CDecS(P4.SSPRec))
            SMPRec = FormatC(CDecS(P1.SMPRec) + CDecS(P2.SMPRec) + CDecS(P3.SMPRec) + CDecS(P4.SMPRec))
            SMPNIC = FormatC(CDecS(P1.SMPNIC) + CDecS(P2.SMPNIC) + CDecS(P3.SMPNIC) + CDecS(P4.SMPNIC))
            OSPPRec = FormatC(CDecS(P1.OSPPRec) + CDecS(P2.OSPPRec) + CDecS(P3.OSPPRec) + CDecS(P4.OSPPRec))
            OSPPNIC = FormatC(CDecS(P1.OSPPNIC) + CDecS(P2.OSPPNIC) + CDecS(P3.OSPPNIC) + CDecS(P4.OSPPNIC))
            ASPPRec = FormatC(CDecS(P1.ASPPRec) + CDecS(P2.ASPPRec) + CDecS(P3.ASPPRec) + CDecS(P4.ASPPRec))
            ASPPNIC = FormatC(CDecS(P1.ASPPNIC) + CDecS(P2.ASPPNIC) + CDecS(P3.ASPPNIC) + CDecS(P4.ASPPNIC))
            SAPRec = FormatC(CDecS(P1.SAPRec) + CDecS(P2.SAPRec) + CDecS(P3.SAPRec) + CDecS(P4.SAPRec))
            SAPNIC = FormatC(CDecS(P1.SAPNIC) + CDecS(P2.SAPNIC) + CDecS(P3.SAPNIC) + CDecS(P4.SAPNIC))
            SPBPRec = FormatC(CDecS(P1.SPBPRec) + CDecS(P2.SPBPRec) + CDecS(P3.SPBPRec) + CDecS(P4.SPBPRec))
            SPBPNIC = FormatC(CDecS(P1.SPBPNIC) + CDecS(P2.SPBPNIC) + CDecS(P3.SPBPNIC) + CDecS(P4.SPBPNIC))
            ShPAndPBPRec = FormatC(CDecS(P1.ASPPRec) + CDecS(P2.ASPPRec) + CDecS(P3.ASPPRec) + CDecS(P4.ASPPRec) + CDecS(P1.SPBPRec) + CDecS(P2.SPBPRec) + CDecS(P3.SPBPRec) + CDecS(P4.SPBPRec))
            ShPAndPBPNIC = FormatC(CDecS(P1.ASPPNIC) + CDecS(P2.ASPPNIC) + CDecS(P3.ASPPNIC) + CDecS(P4.ASPPNIC) + CDecS(P1.SPBPNIC) + CDecS(P2.SPBPNIC) + CDecS(P3.SPBPNIC) + CDecS(P4.SPBPNIC))
            TotDedns = FormatC(CDecS(P1.TotDedns) + CDecS(P2.TotDedns) + CDecS(P3.TotDedns) + CDecS(P4.TotDedns))
            NetNICs = FormatC(CDecS(P1.NetNICs) + CDecS(P2.NetNICs) + CDecS(P3.NetNICs) + CDecS(P4.NetNICs))
            AmountDue = FormatC(CDecS(P1.AmountDue) + CDecS(P2.AmountDue) + CDecS(P3.AmountDue) + CDecS(P4.AmountDue))

        End Sub

    End Class
    Public Sub PrintP32(ByVal TYSD As Date, ByVal PayrollName As String, ByVal TaxRef As String,
                                ByVal PAYERef As String, ByVal EmpName As String, ByVal V() As P32Vals)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        ' DPgCnt copies PGCount, which is the template page count just set, because a P32 is a
        ' single document.
        m_Printer.DPgCnt = m_Printer.PGCount
        m_Printer.Init(TemplateFolder, BuildPayrollName(PayrollName, "P32"), False, cPrintDocWrapper.enum_Offsets.None, "", False)
        PrepP32DocData(TYSD, EmpName, TaxRef, PAYERef, V)
        m_Printer.EndPrint(False, False, "", True, False, "")
    End Sub

    ''' <summary>
    ''' Opens a VAT return batch. The name is formed from the VRN, with today's date added for
    ''' printed output; the separating space is added only when a VRN exists, so a PDF return is
    ''' named "RET - &lt;VRN&gt;".
    ''' </summary>
    Public Sub SingleDocPrintVRetInit(NoVRs As Long, VRN As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount * NoVRs
        m_Printer.DPgCnt = m_Printer.Tmplt.PageCount
        Dim s As String = VRN
        If Not m_Printer.PSets.IsPDF Then
            If s <> "" Then
                s &= " "
            End If
            s &= Format(Now, "yyyy-MM-dd")
        End If
        m_Printer.Init(TemplateFolder, BuildPayrollName(s, "RET"), True, cPrintDocWrapper.enum_Offsets.Alt, "", False)
        m_Printer.Doc = New DocData
    End Sub
    ''' <summary>
    ''' Adds return Di to the batch, with its own reference to the loaded template.
    ''' </summary>
    Public Sub SingleDocPrintVRet(Di As Long, Dta As VatRetData)
        SDPrepVRetDocData(Di, Dta)
    End Sub
    ''' <summary>
    ''' Finishes a batch of VAT number checks added through SingleDocPrintVRNCheck.
    ''' </summary>
    Public Sub SingleDocPrintVRNCheckEnd()
        m_Printer.EndPrint(False, True, "", True, False, "")
    End Sub

    Public Sub SingleDocPrintVRetEnd()
        m_Printer.EndPrint(False, True, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Reuses the batch initializer, with a count of one, for the counters and file name. It then
    ''' replaces the initializer's empty Doc with this return's data in single-document mode and
    ''' ends as a single print.
    ''' </summary>
    Public Sub PrintVatRet(ByVal Dta As VatRetData)
        SingleDocPrintVRetInit(1, Dta.VRN)
        PrepVRetDocData(Dta)
        m_Printer.EndPrint(False, False, "", True, False, "")
    End Sub
#End Region
#Region " Document Construction - Support Routines "
    ''' <summary>
    ''' Writes the header fields, then 16 figure keys for each of V(0) through V(16), so V needs at
    ''' least 17 entries. Each key is a fixed prefix plus that column's REF: REF "1" gives "INCTAX1"
    ''' through "AMTDUE1". The ASPPREC and NCASPP keys take the combined ShPAndPBP values.
    ''' </summary>
    Protected Sub PrepP32DocData(ByVal TYSD As Date, ByVal EmpName As String, ByVal TaxRef As String, ByVal PAYERef As String, ByVal V() As P32Vals)
        m_Printer.Doc = New DocData
        ' A start date in 2024 gives the label "2024-25" through the date overload of
        ' BuildTaxYear.
        m_Printer.Doc.AddDataItem("TAXYR", BuildTaxYear(TYSD))
        m_Printer.Doc.AddDataItem("EMPNAME", EmpName)
        m_Printer.Doc.AddDataItem("AOREF", TaxRef)
        m_Printer.Doc.AddDataItem("PAYEREF", PAYERef)
        For i As Integer = 0 To 16
            m_Printer.Doc.AddDataItem("INCTAX" & V(i).REF, V(i).FullIncTax)
            m_Printer.Doc.AddDataItem("ISLD" & V(i).REF, V(i).StudLoanDedns)
            m_Printer.Doc.AddDataItem("NETINCTAX" & V(i).REF, V(i).NetIncTax)
            m_Printer.Doc.AddDataItem("GROSSNIC" & V(i).REF, V(i).GrossNICs)
            m_Printer.Doc.AddDataItem("SSPREC" & V(i).REF, V(i).SSPRec)
            m_Printer.Doc.AddDataItem("SMPREC" & V(i).REF, V(i).SMPRec)
            m_Printer.Doc.AddDataItem("NCSMP" & V(i).REF, V(i).SMPNIC)
            m_Printer.Doc.AddDataItem("OSPPREC" & V(i).REF, V(i).OSPPRec)
            m_Printer.Doc.AddDataItem("NCOSPP" & V(i).REF, V(i).OSPPNIC)
            m_Printer.Doc.AddDataItem("ASPPREC" & V(i).REF, V(i).ShPAndPBPRec)
            m_Printer.Doc.AddDataItem("NCASPP" & V(i).REF, V(i).ShPAndPBPNIC)
            m_Printer.Doc.AddDataItem("SAPREC" & V(i).REF, V(i).SAPRec)
            m_Printer.Doc.AddDataItem("NCSAP" & V(i).REF, V(i).SAPNIC)
            m_Printer.Doc.AddDataItem("TOTDEDS" & V(i).REF, V(i).TotDedns)
            m_Printer.Doc.AddDataItem("NETNICS" & V(i).REF, V(i).NetNICs)
            m_Printer.Doc.AddDataItem("AMTDUE" & V(i).REF, V(i).AmountDue)
        Next
    End Sub
#End Region
#Region " P11 "
    ''' <summary>
    ''' Fills two tables. The NI rows (T1…, GROSS…, band and contribution keys) are indexed by
    ''' period from 0. The tax rows (T2…, PAYTD…, TAX…) shift down one place when a
    ''' previous-employment row is present. Several tax columns are written as empty strings so that
    ''' their template cells print blank.
    ''' </summary>
    Protected Sub PrepP11DocDataWithNI(ByVal Rec As P11HdrData, ByVal PTY As Boolean, ByVal IsStr As Boolean, ByVal TT As Decimal, ByVal TP As Decimal)
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("TAXYR", Rec.TAXYR)
        m_Printer.Doc.AddDataItem("EMPNAME", Rec.EMPNAME)
        m_Printer.Doc.AddDataItem("SUR", Rec.SUR)
        m_Printer.Doc.AddDataItem("NINO", Rec.NINO)
        m_Printer.Doc.AddDataItem("STARTDATE", Rec.STARTDATE)
        m_Printer.Doc.AddDataItem("TAXCD", Rec.TAXCD)
        m_Printer.Doc.AddDataItem("W1M1", Rec.W1M1)
        m_Printer.Doc.AddDataItem("AOREF", Rec.AOREF)
        m_Printer.Doc.AddDataItem("OFFNO", Rec.OFFNO)
        m_Printer.Doc.AddDataItem("OFFREF", Rec.OFFREF)
        m_Printer.Doc.AddDataItem("FORES", Rec.FORES)
        m_Printer.Doc.AddDataItem("DOB", Rec.DOB)
        m_Printer.Doc.AddDataItem("LEAVEDATE", Rec.LEAVEDATE)
        m_Printer.Doc.AddDataItem("PAYID", Rec.PAYID)
        For R As Integer = 0 To Rec.Count - 1
            Dim dtR As P11Rec = Rec(R)
            m_Printer.Doc.AddDataItem("T1WNO" & R, dtR.WeekNo)
            m_Printer.Doc.AddDataItem("T1MNO" & R, dtR.MonthNo)
            m_Printer.Doc.AddDataItem("GROSS" & R, PrepString(dtR.GROSS))
            ' Band columns pass True, so a zero band prints blank, while money columns such as
            ' GROSS always print a value.
            m_Printer.Doc.AddDataItem("LEL" & R, PrepString(dtR.LEL, True))
            m_Printer.Doc.AddDataItem("LELPT" & R, PrepString(dtR.LELPT, True))
            m_Printer.Doc.AddDataItem("PTUAP" & R, PrepString(dtR.PTUAP, True))
            m_Printer.Doc.AddDataItem("UAPUEL" & R, PrepString(dtR.UAPUEL, True))
            m_Printer.Doc.AddDataItem("PTUEL" & R, PrepString(dtR.PTUAP + dtR.UAPUEL, True))
            m_Printer.Doc.AddDataItem("TOTALCONT" & R, PrepString(dtR.TOTALCONT))
            m_Printer.Doc.AddDataItem("EMPEECONT" & R, PrepString(dtR.EMPEECONT))
            m_Printer.Doc.AddDataItem("EMPERCONT" & R, PrepString(dtR.EMPERCONT))
            m_Printer.Doc.AddDataItem("SSP" & R, PrepString(dtR.SSP))
            m_Printer.Doc.AddDataItem("SMP" & R, PrepString(dtR.SMP))
            m_Printer.Doc.AddDataItem("OSPP" & R, PrepString(dtR.OSPP))
            m_Printer.Doc.AddDataItem("ASPP" & R, PrepString(dtR.ASPP))
            m_Printer.Doc.AddDataItem("SAP" & R, PrepString(dtR.SAP))
            m_Printer.Doc.AddDataItem("SPBP" & R, PrepString(dtR.SPBP))
            m_Printer.Doc.AddDataItem("SLD" & R, PrepString(dtR.SLD))
        Next
        Dim mc As Integer = 0
        ' Row 0 of the tax table carries the previous employment's pay and tax to date when the
        ' start falls in the tax year and either figure is non-zero. mc = 1 then moves each period
        ' to index R + 1, so the first period writes T2WNO1.
        If IsStr And (TP <> 0 Or TT <> 0) Then
            mc = 1
            m_Printer.Doc.AddDataItem("T2WNO0", "")
            m_Printer.Doc.AddDataItem("T2MNO0", "")
            m_Printer.Doc.AddDataItem("PAYINCSTAT0", "")
            m_Printer.Doc.AddDataItem("PAYTD0", FormatC(TP))
            m_Printer.Doc.AddDataItem("FREEPAYTD0", "")
            m_Printer.Doc.AddDataItem("ADDPAYTD0", "")
            m_Printer.Doc.AddDataItem("TPAYTD0", "")
            m_Printer.Doc.AddDataItem("TAXDUETD0", FormatC(TT))
            m_Printer.Doc.AddDataItem("TAXATPEREND0", "")
            m_Printer.Doc.AddDataItem("REGLIMIT0", "")
            m_Printer.Doc.AddDataItem("TAX0", "")
            m_Printer.Doc.AddDataItem("NOTTAX0", "")
        End If
        For R As Integer = 0 To Rec.Count - 1
            Dim nR As Integer = R + mc
            Dim dtR As P11Rec = Rec(R)
            m_Printer.Doc.AddDataItem("T2WNO" & nR, dtR.WeekNo)
            m_Printer.Doc.AddDataItem("T2MNO" & nR, dtR.MonthNo)
            m_Printer.Doc.AddDataItem("PAYINCSTAT" & nR, FormatC(dtR.PAYINCSTAT))
            m_Printer.Doc.AddDataItem("PAYTD" & nR, FormatC(dtR.PAYTD))
            m_Printer.Doc.AddDataItem("FREEPAYTD" & nR, "")
            m_Printer.Doc.AddDataItem("ADDPAYTD" & nR, "")
            m_Printer.Doc.AddDataItem("TPAYTD" & nR, "")
            m_Printer.Doc.AddDataItem("TAXDUETD" & nR, "")
            m_Printer.Doc.AddDataItem("TAXATPEREND" & nR, "")
            m_Printer.Doc.AddDataItem("REGLIMIT" & nR, "")
            m_Printer.Doc.AddDataItem("TAX" & nR, FormatC(dtR.TAX))
            m_Printer.Doc.AddDataItem("NOTTAX" & nR, "")
        Next
    End Sub
    ''' <summary>
    ''' Formats text that parses as a Decimal in the current culture with FormatC, and passes other
    ''' text through unchanged. With CIZ, a zero becomes an empty string: "0.00" gives "", and "N/A"
    ''' stays "N/A".
    ''' </summary>
    Protected Function PrepString(ByVal V As String, Optional ByVal CIZ As Boolean = False) As String
        Dim R As String
        Dim D As Decimal
        If Decimal.TryParse(V, D) Then
            If CIZ AndAlso D = 0 Then
                R = ""
            Else
                R = FormatC(D)
            End If
        Else
            R = V
        End If
        Return R
    End Function
    ''' <summary>
    ''' Decimal overload with the same rule: FormatC text, or an empty string for zero when CIZ is
    ''' set.
    ''' </summary>
    Protected Function PrepString(ByVal V As Decimal, Optional ByVal CIZ As Boolean = False) As String
        Dim R As String
        If CIZ AndAlso V = 0 Then
            R = ""
        Else
            R = FormatC(V)
        End If
        Return R
    End Function

    ''' <summary>
    ''' Writes the same keys as PrepP11DocDataWithNI, except that the NI rows are written only when
    ''' LANNELIA is True. IsStr, TT and TP decide the leading previous-employment row as they do
    ''' there.
    ''' </summary>
    Protected Sub PrepP11DocData(ByVal Rec As P11HdrData, ByVal PTY As Boolean, ByVal IsStr As Boolean, ByVal TT As Decimal, ByVal TP As Decimal, LANNELIA As Boolean)
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("TAXYR", Rec.TAXYR)
        m_Printer.Doc.AddDataItem("EMPNAME", Rec.EMPNAME)
        m_Printer.Doc.AddDataItem("SUR", Rec.SUR)
        m_Printer.Doc.AddDataItem("NINO", Rec.NINO)
        m_Printer.Doc.AddDataItem("STARTDATE", Rec.STARTDATE)
        m_Printer.Doc.AddDataItem("TAXCD", Rec.TAXCD)
        m_Printer.Doc.AddDataItem("W1M1", Rec.W1M1)
        m_Printer.Doc.AddDataItem("AOREF", Rec.AOREF)
        m_Printer.Doc.AddDataItem("OFFNO", Rec.OFFNO)
        m_Printer.Doc.AddDataItem("OFFREF", Rec.OFFREF)
        m_Printer.Doc.AddDataItem("FORES", Rec.FORES)
        m_Printer.Doc.AddDataItem("DOB", Rec.DOB)
        m_Printer.Doc.AddDataItem("LEAVEDATE", Rec.LEAVEDATE)
        m_Printer.Doc.AddDataItem("PAYID", Rec.PAYID)
        If LANNELIA Then
            For R As Integer = 0 To Rec.Count - 1
                Dim dtR As P11Rec = Rec(R)
                m_Printer.Doc.AddDataItem("T1WNO" & R, dtR.WeekNo)
                m_Printer.Doc.AddDataItem("T1MNO" & R, dtR.MonthNo)
                m_Printer.Doc.AddDataItem("GROSS" & R, PrepString(dtR.GROSS))
                m_Printer.Doc.AddDataItem("LEL" & R, PrepString(dtR.LEL, True))
                m_Printer.Doc.AddDataItem("LELPT" & R, PrepString(dtR.LELPT, True))
                m_Printer.Doc.AddDataItem("PTUAP" & R, PrepString(dtR.PTUAP, True))
                m_Printer.Doc.AddDataItem("UAPUEL" & R, PrepString(dtR.UAPUEL, True))
                m_Printer.Doc.AddDataItem("PTUEL" & R, PrepString(dtR.PTUAP + dtR.UAPUEL, True))
                m_Printer.Doc.AddDataItem("TOTALCONT" & R, PrepString(dtR.TOTALCONT))
                m_Printer.Doc.AddDataItem("EMPEECONT" & R, PrepString(dtR.EMPEECONT))
                m_Printer.Doc.AddDataItem("EMPERCONT" & R, PrepString(dtR.EMPERCONT))
                m_Printer.Doc.AddDataItem("SSP" & R, PrepString(dtR.SSP))
                m_Printer.Doc.AddDataItem("SMP" & R, PrepString(dtR.SMP))
                m_Printer.Doc.AddDataItem("OSPP" & R, PrepString(dtR.OSPP))
                m_Printer.Doc.AddDataItem("ASPP" & R, PrepString(dtR.ASPP))
                m_Printer.Doc.AddDataItem("SAP" & R, PrepString(dtR.SAP))
                m_Printer.Doc.AddDataItem("SPBP" & R, PrepString(dtR.SPBP))
                m_Printer.Doc.AddDataItem("SLD" & R, PrepString(dtR.SLD))
            Next
        End If

        Dim mc As Integer = 0
        If IsStr And (TP <> 0 Or TT <> 0) Then
            mc = 1
            m_Printer.Doc.AddDataItem("T2WNO0", "")
            m_Printer.Doc.AddDataItem("T2MNO0", "")
            m_Printer.Doc.AddDataItem("PAYINCSTAT0", "")
            m_Printer.Doc.AddDataItem("PAYTD0", FormatC(TP))
            m_Printer.Doc.AddDataItem("FREEPAYTD0", "")
            m_Printer.Doc.AddDataItem("ADDPAYTD0", "")
            m_Printer.Doc.AddDataItem("TPAYTD0", "")
            m_Printer.Doc.AddDataItem("TAXDUETD0", FormatC(TT))
            m_Printer.Doc.AddDataItem("TAXATPEREND0", "")
            m_Printer.Doc.AddDataItem("REGLIMIT0", "")
            m_Printer.Doc.AddDataItem("TAX0", "")
            m_Printer.Doc.AddDataItem("NOTTAX0", "")
        End If
        For R As Integer = 0 To Rec.Count - 1
            Dim nR As Integer = R + mc
            Dim dtR As P11Rec = Rec(R)
            m_Printer.Doc.AddDataItem("T2WNO" & nR, dtR.WeekNo)
            m_Printer.Doc.AddDataItem("T2MNO" & nR, dtR.MonthNo)
            m_Printer.Doc.AddDataItem("PAYINCSTAT" & nR, FormatC(dtR.PAYINCSTAT))
            m_Printer.Doc.AddDataItem("PAYTD" & nR, FormatC(dtR.PAYTD))
            m_Printer.Doc.AddDataItem("FREEPAYTD" & nR, "")
            m_Printer.Doc.AddDataItem("ADDPAYTD" & nR, "")
            m_Printer.Doc.AddDataItem("TPAYTD" & nR, "")
            m_Printer.Doc.AddDataItem("TAXDUETD" & nR, "")
            m_Printer.Doc.AddDataItem("TAXATPEREND" & nR, "")
            m_Printer.Doc.AddDataItem("REGLIMIT" & nR, "")
            m_Printer.Doc.AddDataItem("TAX" & nR, FormatC(dtR.TAX))
            m_Printer.Doc.AddDataItem("NOTTAX" & nR, "")
        Next
    End Sub
#End Region
#Region " P45 "
    ''' <summary>
    ''' Builds one P45's data and puts the wrapper in single-document mode, clearing any batch
    ''' array.
    ''' </summary>
    Protected Sub PrepP45DocData(ByVal OffNo As String, ByVal RefNo As String, ByVal PayID As String, ByVal NINO As String, ByVal Title As String, ByVal Surname As String, ByVal Forenames As String, ByVal Initials As String, ByVal PTNI As Boolean, ByVal LeaveDay As String, ByVal LeaveMonth As String, ByVal LeaveYear As String, ByVal StdLoanDed As String, ByVal LeaveTaxCode As String, ByVal LeaveW1M1 As String, ByVal LeaveWkNo As String, ByVal LeaveMthNo As String, ByVal TotPayToDate As String, ByVal TotTaxToDate As String, ByVal TotPayInEmp As String, ByVal TotTaxInEmp As String, ByVal PayRollDept As String, ByVal IsMale As String, ByVal IsFemale As String, ByVal DayOfBirth As String, ByVal MonthOfBirth As String, ByVal YearOfBirth As String, ByVal EmployeeAdd As String, ByVal EmployeePC As String, ByVal CompanyAdd As String, ByVal CompanyPC As String, ByVal P45Day As String, ByVal P45Month As String, ByVal P45Year As String, ByVal EmpDied As String)
        m_Printer.Doc = CreateP45DocData(OffNo, RefNo, PayID, NINO, Title, Surname, Forenames, Initials, PTNI, LeaveDay, LeaveMonth, LeaveYear, StdLoanDed, LeaveTaxCode, LeaveW1M1, LeaveWkNo, LeaveMthNo, TotPayToDate, TotTaxToDate, TotPayInEmp, TotTaxInEmp, PayRollDept, IsMale, IsFemale, DayOfBirth, MonthOfBirth, YearOfBirth, EmployeeAdd, EmployeePC, CompanyAdd, CompanyPC, P45Day, P45Month, P45Year, EmpDied)
        m_Printer.Docs = Nothing
        m_Printer.Batch = False
        m_Printer.BC = 0
    End Sub
    ''' <summary>
    ''' Batch counterpart. It resizes Docs to upper bound Di before storing document Di, clears Doc
    ''' and sets Batch. Callers pass Di in order 0, 1, 2 between the Init and End calls; the other
    ''' SDPrep methods follow the same pattern.
    ''' </summary>
    Protected Sub SDPrepP45DocData(ByVal Di As Long, ByVal OffNo As String, ByVal RefNo As String, ByVal PayID As String, ByVal NINO As String, ByVal Title As String, ByVal Surname As String, ByVal Forenames As String, ByVal Initials As String, ByVal PTNI As Boolean, ByVal LeaveDay As String, ByVal LeaveMonth As String, ByVal LeaveYear As String, ByVal StdLoanDed As String, ByVal LeaveTaxCode As String, ByVal LeaveW1M1 As String, ByVal LeaveWkNo As String, ByVal LeaveMthNo As String, ByVal TotPayToDate As String, ByVal TotTaxToDate As String, ByVal TotPayInEmp As String, ByVal TotTaxInEmp As String, ByVal PayRollDept As String, ByVal IsMale As String, ByVal IsFemale As String, ByVal DayOfBirth As String, ByVal MonthOfBirth As String, ByVal YearOfBirth As String, ByVal EmployeeAdd As String, ByVal EmployeePC As String, ByVal CompanyAdd As String, ByVal CompanyPC As String, ByVal P45Day As String, ByVal P45Month As String, ByVal P45Year As String, ByVal EmpDied As String)
        m_Printer.RedimDocs(Di, True)
        m_Printer.Doc = Nothing
        m_Printer.Batch = True
        m_Printer.BC = 0
        m_Printer.Docs(Di) = CreateP45DocData(OffNo, RefNo, PayID, NINO, Title, Surname, Forenames, Initials, PTNI, LeaveDay, LeaveMonth, LeaveYear, StdLoanDed, LeaveTaxCode, LeaveW1M1, LeaveWkNo, LeaveMthNo, TotPayToDate, TotTaxToDate, TotPayInEmp, TotTaxInEmp, PayRollDept, IsMale, IsFemale, DayOfBirth, MonthOfBirth, YearOfBirth, EmployeeAdd, EmployeePC, CompanyAdd, CompanyPC, P45Day, P45Month, P45Year, EmpDied)
    End Sub
    ''' <summary>
    ''' Copies the P45 fields under template keys. Money fields go through CPart with "A", which
    ''' gives the full "#,##0.00" text, or an empty string for non-numeric input such as a blank.
    ''' </summary>
    Protected Function CreateP45DocData(ByVal OffNo As String, ByVal RefNo As String, ByVal PayID As String, ByVal NINO As String, ByVal Title As String, ByVal Surname As String, ByVal Forenames As String, ByVal Initials As String, ByVal PTNI As Boolean, ByVal LeaveDay As String, ByVal LeaveMonth As String, ByVal LeaveYear As String, ByVal StdLoanDed As String, ByVal LeaveTaxCode As String, ByVal LeaveW1M1 As String, ByVal LeaveWkNo As String, ByVal LeaveMthNo As String, ByVal TotPayToDate As String, ByVal TotTaxToDate As String, ByVal TotPayInEmp As String, ByVal TotTaxInEmp As String, ByVal PayRollDept As String, ByVal IsMale As String, ByVal IsFemale As String, ByVal DayOfBirth As String, ByVal MonthOfBirth As String, ByVal YearOfBirth As String, ByVal EmployeeAdd As String, ByVal EmployeePC As String, ByVal CompanyAdd As String, ByVal CompanyPC As String, ByVal P45Day As String, ByVal P45Month As String, ByVal P45Year As String, ByVal EmpDied As String) As DocData
        Dim RV As New DocData
        RV.AddDataItem("OffNo", OffNo)
        RV.AddDataItem("RefNo", RefNo)
        RV.AddDataItem("NINO", NINO)
        RV.AddDataItem("Title", Title)
        RV.AddDataItem("Surname", Surname)
        RV.AddDataItem("Forenames", Forenames)
        RV.AddDataItem("LeaveDay", LeaveDay)
        RV.AddDataItem("LeaveMonth", LeaveMonth)
        RV.AddDataItem("LeaveYear", LeaveYear)
        RV.AddDataItem("StdLoanDed", StdLoanDed)
        RV.AddDataItem("LeaveTaxCode", LeaveTaxCode)
        RV.AddDataItem("LeaveW1M1", LeaveW1M1)
        ' A LeaveW1M1 value of "X" blanks the leaving week and month numbers and the pay and tax
        ' to date. The pay and tax in this employment still print.
        If LeaveW1M1 = "X" Then
            RV.AddDataItem("LeaveWkNo", "")
            RV.AddDataItem("LeaveMthNo", "")
            RV.AddDataItem("TotPayToDate", "")
            RV.AddDataItem("TotTaxToDate", "")
        Else
            RV.AddDataItem("LeaveWkNo", LeaveWkNo)
            RV.AddDataItem("LeaveMthNo", LeaveMthNo)
            RV.AddDataItem("TotPayToDate", CPart(TotPayToDate, "A"))
            RV.AddDataItem("TotTaxToDate", CPart(TotTaxToDate, "A"))
        End If
        RV.AddDataItem("TotPayInEmp", CPart(TotPayInEmp, "A"))
        RV.AddDataItem("TotTaxInEmp", CPart(TotTaxInEmp, "A"))
        RV.AddDataItem("PayRollDept", PayRollDept)
        RV.AddDataItem("IsMale", IsMale)
        RV.AddDataItem("IsFemale", IsFemale)
        RV.AddDataItem("DayOfBirth", DayOfBirth)
        RV.AddDataItem("MonthOfBirth", MonthOfBirth)
        RV.AddDataItem("YearOfBirth", YearOfBirth)
        RV.AddDataItem("EmployeeAdd", EmployeeAdd)
        RV.AddDataItem("EmployeePC", EmployeePC)
        RV.AddDataItem("CompanyAdd", CompanyAdd)
        RV.AddDataItem("CompanyPC", CompanyPC)
        RV.AddDataItem("P45Day", P45Day)
        RV.AddDataItem("P45Month", P45Month)
        RV.AddDataItem("P45Year", P45Year)
        RV.AddDataItem("EmpDied", EmpDied)
        Return RV
    End Function
#End Region
#Region " P60 "
    Protected Sub PrepP60DocData(ByVal TYSD As String, ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, ByVal SPBP As String, ByVal SNCP As String)
        m_Printer.Doc = CreateP60DocData(TYSD, Sur, Fores, NINO, PayId, PInPE, TInPE, PInTE, TInTE, PTot, TTot, WnO, TaxCode, NIL1, LEL1, LELtoPT1, PTtoUAP1, UAPtoUEL1, PTtoUEL1, EmpeeConts1, NIL2, LEL2, LELtoPT2, PTtoUAP2, UAPtoUEL2, PTtoUEL2, EmpeeConts2, NIL3, LEL3, LELtoPT3, PTtoUAP3, UAPtoUEL3, PTtoUEL3, EmpeeConts3, NIL4, LEL4, LELtoPT4, PTtoUAP4, UAPtoUEL4, PTtoUEL4, EmpeeConts4, SSP, SMP, OSPP, ASPP, SAP, StdLoan, EmpeAdd, EmprAdd, PAYERef, Duplicate, W1, M1, PGLoan, SPBP, SNCP)
        m_Printer.Docs = Nothing
        m_Printer.Batch = False
        m_Printer.BC = 0
    End Sub
    ''' <summary>
    ''' Batch counterpart for P60s: resizes Docs to upper bound Di, switches to batch mode and
    ''' stores the built document at Di.
    ''' </summary>
    Protected Sub SDPrepP60DocData(ByVal Di As Long, ByVal TYSD As String, ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, SPBP As String, SNCP As String)
        m_Printer.RedimDocs(Di, True)
        m_Printer.Doc = Nothing
        m_Printer.Batch = True
        m_Printer.BC = 0
        m_Printer.Docs(Di) = CreateP60DocData(TYSD, Sur, Fores, NINO, PayId, PInPE, TInPE, PInTE, TInTE, PTot, TTot, WnO, TaxCode, NIL1, LEL1, LELtoPT1, PTtoUAP1, UAPtoUEL1, PTtoUEL1, EmpeeConts1, NIL2, LEL2, LELtoPT2, PTtoUAP2, UAPtoUEL2, PTtoUEL2, EmpeeConts2, NIL3, LEL3, LELtoPT3, PTtoUAP3, UAPtoUEL3, PTtoUEL3, EmpeeConts3, NIL4, LEL4, LELtoPT4, PTtoUAP4, UAPtoUEL4, PTtoUEL4, EmpeeConts4, SSP, SMP, OSPP, ASPP, SAP, StdLoan, EmpeAdd, EmprAdd, PAYERef, Duplicate, W1, M1, PGLoan, SPBP, SNCP)
    End Sub
    ''' <summary>
    ''' Money values are split by CPart into separate pounds ("L") and pence ("R") fields, so
    ''' "1234.5" gives "1,234" and "50". NI band values use the whole formatted amount ("A"), and
    ''' codes and references are upper-cased.
    ''' </summary>
    Protected Function CreateP60DocData(ByVal TYSD As String, ByVal Sur As String, ByVal Fores As String, ByVal NINO As String, ByVal PayId As String, ByVal PInPE As String, ByVal TInPE As String, ByVal PInTE As String, ByVal TInTE As String, ByVal PTot As String, ByVal TTot As String, ByVal WnO As String, ByVal TaxCode As String, ByVal NIL1 As String, ByVal LEL1 As String, ByVal LELtoPT1 As String, ByVal PTtoUAP1 As String, ByVal UAPtoUEL1 As String, ByVal PTtoUEL1 As String, ByVal EmpeeConts1 As String, ByVal NIL2 As String, ByVal LEL2 As String, ByVal LELtoPT2 As String, ByVal PTtoUAP2 As String, ByVal UAPtoUEL2 As String, ByVal PTtoUEL2 As String, ByVal EmpeeConts2 As String, ByVal NIL3 As String, ByVal LEL3 As String, ByVal LELtoPT3 As String, ByVal PTtoUAP3 As String, ByVal UAPtoUEL3 As String, ByVal PTtoUEL3 As String, ByVal EmpeeConts3 As String, ByVal NIL4 As String, ByVal LEL4 As String, ByVal LELtoPT4 As String, ByVal PTtoUAP4 As String, ByVal UAPtoUEL4 As String, ByVal PTtoUEL4 As String, ByVal EmpeeConts4 As String, ByVal SSP As String, ByVal SMP As String, ByVal OSPP As String, ByVal ASPP As String, ByVal SAP As String, ByVal StdLoan As String, ByVal EmpeAdd As String, ByVal EmprAdd As String, ByVal PAYERef As String, ByVal Duplicate As String, ByVal W1 As Boolean, ByVal M1 As Boolean, ByVal PGLoan As String, ByVal SPBP As String, ByVal SNCP As String) As DocData
        Dim RV As New DocData
        ' With a tax-year value, the document also gets a "yyyy-yy" label that ends in that year:
        ' TYSD "2025" gives TaxYrs "2024-25". An empty TYSD leaves out both keys.
        If TYSD <> "" Then
            RV.AddDataItem("TaxYr", TYSD)
            Dim i As Integer = CIntS(TYSD)
            Dim iM As Integer = i - 1
            RV.AddDataItem("TaxYrs", iM & "-" & Format(i Mod 100, "00"))
        End If
        RV.AddDataItem("sur", Sur)
        RV.AddDataItem("fores", Fores)
        RV.AddDataItem("nino", UCase(NINO))
        RV.AddDataItem("wkNo", PayId)
        RV.AddDataItem("PrevEmpTaxable", CPart(PInPE, "L"))
        RV.AddDataItem("PrevEmpTaxableP", CPart(PInPE, "R"))
        RV.AddDataItem("PrevEmpTax", CPart(TInPE, "L"))
        RV.AddDataItem("PrevEmpTaxP", CPart(TInPE, "R"))
        RV.AddDataItem("ThisEmpTaxable", CPart(PInTE, "L"))
        RV.AddDataItem("ThisEmpTaxableP", CPart(PInTE, "R"))
        ' This employment's tax uses the LM and RM forms, so a negative amount shows with a
        ' leading R instead of a minus sign: "-12.30" becomes "R12" and "30".
        RV.AddDataItem("ThisEmpTax", CPart(TInTE, "LM"))
        RV.AddDataItem("ThisEmpTaxP", CPart(TInTE, "RM"))

        RV.AddDataItem("YearTotTaxable", CPart(PTot, "L"))
        RV.AddDataItem("YearTotTaxableP", CPart(PTot, "R"))

        RV.AddDataItem("YearTotTax", CPart(TTot, "L"))
        RV.AddDataItem("YearTotTaxP", CPart(TTot, "R"))


        RV.AddDataItem("WidOrph", CPart(WnO, "L"))
        RV.AddDataItem("WidOrphP", CPart(WnO, "R"))
        ' W1 takes precedence over M1 when both are set. Either marker is appended only when the
        ' code does not already end in W1 or M1.
        If W1 Then
            RV.AddDataItem("Code", AppendW1(TaxCode))
        ElseIf M1 Then
            RV.AddDataItem("Code", AppendM1(TaxCode))
        Else
            RV.AddDataItem("Code", UCase(TaxCode))
        End If
        RV.AddDataItem("NIL1", UCase(NIL1))
        RV.AddDataItem("LEL1", CPart(LEL1, "A"))
        RV.AddDataItem("LELtoPT1", CPart(LELtoPT1, "A"))
        RV.AddDataItem("PTtoUAP1", CPart(PTtoUAP1, "A"))
        RV.AddDataItem("UAPtoUEL1", CPart(UAPtoUEL1, "A"))
        RV.AddDataItem("PTtoUEL1", CPart(PTtoUEL1, "A"))
        RV.AddDataItem("EmpConts1", CPart(EmpeeConts1, "L"))
        RV.AddDataItem("EmpContsP1", CPart(EmpeeConts1, "R"))
        RV.AddDataItem("NIL2", UCase(NIL2))
        RV.AddDataItem("LEL2", CPart(LEL2, "A"))
        RV.AddDataItem("LELtoPT2", CPart(LELtoPT2, "A"))
        RV.AddDataItem("PTtoUAP2", CPart(PTtoUAP2, "A"))
        RV.AddDataItem("UAPtoUEL2", CPart(UAPtoUEL2, "A"))
        RV.AddDataItem("PTtoUEL2", CPart(PTtoUEL2, "A"))
        RV.AddDataItem("EmpConts2", CPart(EmpeeConts2, "L"))
        RV.AddDataItem("EmpContsP2", CPart(EmpeeConts2, "R"))
        RV.AddDataItem("NIL3", UCase(NIL3))
        RV.AddDataItem("LEL3", CPart(LEL3, "A"))
        RV.AddDataItem("LELtoPT3", CPart(LELtoPT3, "A"))
        RV.AddDataItem("PTtoUAP3", CPart(PTtoUAP3, "A"))
        RV.AddDataItem("UAPtoUEL3", CPart(UAPtoUEL3, "A"))
        RV.AddDataItem("PTtoUEL3", CPart(PTtoUEL3, "A"))
        RV.AddDataItem("EmpConts3", CPart(EmpeeConts3, "L"))
        RV.AddDataItem("EmpContsP3", CPart(EmpeeConts3, "R"))
        RV.AddDataItem("NIL4", UCase(NIL4))
        RV.AddDataItem("LEL4", CPart(LEL4, "A"))
        RV.AddDataItem("LELtoPT4", CPart(LELtoPT4, "A"))
        RV.AddDataItem("PTtoUAP4", CPart(PTtoUAP4, "A"))
        RV.AddDataItem("UAPtoUEL4", CPart(UAPtoUEL4, "A"))
        RV.AddDataItem("PTtoUEL4", CPart(PTtoUEL4, "A"))
        RV.AddDataItem("EmpConts4", CPart(EmpeeConts4, "L"))
        RV.AddDataItem("EmpContsP4", CPart(EmpeeConts4, "R"))
        RV.AddDataItem("SMP", CPart(SMP, "L"))
        RV.AddDataItem("SMPp", CPart(SMP, "R"))
        RV.AddDataItem("OSPP", CPart(OSPP, "L"))
        RV.AddDataItem("OSPPp", CPart(OSPP, "R"))
        RV.AddDataItem("ASPP", CPart(ASPP, "L"))
        RV.AddDataItem("ASPPp", CPart(ASPP, "R"))
        RV.AddDataItem("SAP", CPart(SAP, "L"))
        RV.AddDataItem("SAPp", CPart(SAP, "R"))
        RV.AddDataItem("SPBP", CPart(SPBP, "L"))
        RV.AddDataItem("SPBPp", CPart(SPBP, "R"))
        RV.AddDataItem("SNCP", CPart(SNCP, "L"))
        RV.AddDataItem("SNCPp", CPart(SNCP, "R"))

        RV.AddDataItem("StudLoan", CPart(StdLoan, "L"))
        RV.AddDataItem("PGLoan", CPart(PGLoan, "L"))
        RV.AddDataItem("memAddress", EmpeAdd)
        RV.AddDataItem("empAddress", EmprAdd)
        RV.AddDataItem("empPAYERef", UCase(PAYERef))
        ' SToB converts the Duplicate flag text. True prints the word DUPLICATE, and anything else
        ' leaves the field blank.
        RV.AddDataItem("DUPLICATE", IIf(SToB(Duplicate), "DUPLICATE", ""))
        Return RV
    End Function
#End Region
#Region " VAT List "
    ''' <summary>
    ''' Single-document reconciliation. No template is attached to the document, because assignTmp
    ''' is False.
    ''' </summary>
    Protected Sub PrepVRDocData(ByVal VRN As String, ByVal PSD As String, ByVal PED As String, ByVal PDD As String, ByVal PAMT As String, ByVal MSGS As String)
        m_Printer.Doc = CreateVRDocData(VRN, PSD, PED, PDD, PAMT, MSGS, False)
        m_Printer.Docs = Nothing
        m_Printer.Batch = False
        m_Printer.BC = 0
    End Sub
    ''' <summary>
    ''' Single-document VAT return, built without attaching the template. It switches the wrapper
    ''' out of batch mode.
    ''' </summary>
    Protected Sub PrepVRetDocData(ByVal Dta As VatRetData)
        m_Printer.Doc = CreateVRetData(Dta, False)
        m_Printer.Docs = Nothing
        m_Printer.Batch = False
        m_Printer.BC = 0
    End Sub
    ''' <summary>
    ''' Batch counterpart for VAT returns. The document stores a reference to the loaded template
    ''' along with its data.
    ''' </summary>
    Protected Sub SDPrepVRetDocData(ByVal Di As Long, ByVal Dta As VatRetData)
        m_Printer.RedimDocs(Di, True)
        m_Printer.Doc = Nothing
        m_Printer.Batch = True
        m_Printer.BC = 0
        m_Printer.Docs(Di) = CreateVRetData(Dta, True)
    End Sub
    Protected Sub SDPrepVRDocData(ByVal Di As Long, ByVal VRN As String, ByVal PSD As String, ByVal PED As String, ByVal PDD As String, ByVal PAMT As String, ByVal MSGS As String)
        m_Printer.RedimDocs(Di, True)
        m_Printer.Doc = Nothing
        m_Printer.Batch = True
        m_Printer.BC = 0
        m_Printer.Docs(Di) = CreateVRDocData(VRN, PSD, PED, PDD, PAMT, MSGS, True)
    End Sub
    ''' <summary>
    ''' With assignTmp, the document records the loaded template as its own, and the batch paths
    ''' request this for each document. Dates go through cDateP and PAMT through CPart with "A", so
    ''' invalid dates and non-numeric amounts print blank.
    ''' </summary>
    Protected Function CreateVRDocData(ByVal VRN As String, ByVal PSD As String, ByVal PED As String, ByVal PDD As String, ByVal PAMT As String, ByVal MSGS As String, ByVal assignTmp As Boolean) As DocData
        Dim RV As New DocData
        RV.UsePerDocTmp = assignTmp
        If assignTmp Then
            RV.Tmp = m_Printer.Tmplt
        End If
        RV.AddDataItem("VRN", VRN)
        RV.AddDataItem("PSD", cDateP(PSD))
        RV.AddDataItem("PED", cDateP(PED))
        RV.AddDataItem("PDD", cDateP(PDD))
        RV.AddDataItem("PAMT", CPart(PAMT, "A"))
        RV.AddDataItem("MSGS", MSGS)
        Return RV
    End Function
    ' CHG: 180118
    Protected Sub PrepSalesDocData(ByVal Rec As List(Of SalesRpt), ByVal Caption As String)
        ' Writes one row of keys per sale, indexed from 0, while summing net, VAT and gross. Row n
        ' = Rec.Count is left blank and row n + 1 holds the totals, matching the Count + 2 rows
        ' laid out by BuildAltTemplateForSales. For example, three sales fill rows 0–2, leave row
        ' 3 blank and put the totals in row 4.
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("HDR", Caption)
        Dim TN As Decimal = 0
        Dim TG As Decimal = 0
        Dim TV As Decimal = 0
        Dim n As Integer = Rec.Count
        For R As Integer = 0 To Rec.Count - 1
            Dim dtR As SalesRpt = Rec(R)
            m_Printer.Doc.AddDataItem("INVNO" & R, dtR.InvoiceNo)
            m_Printer.Doc.AddDataItem("INVDT" & R, FormatDtLocM(dtR.invDate))
            m_Printer.Doc.AddDataItem("PYTDT" & R, FormatDtLocM(dtR.PaytDate))
            m_Printer.Doc.AddDataItem("DESC" & R, dtR.salesDesc)
            m_Printer.Doc.AddDataItem("CODE" & R, dtR.TxnCode)
            TN += dtR.netAmt
            TG += dtR.GrossAmt
            TV += dtR.vatAmt
            ' Amounts print with a pound sign. The gross column passes the blank-on-zero option,
            ' so a zero gross prints as an empty cell, while a zero net or VAT still prints as £
            ' followed by the FormatC text.
            m_Printer.Doc.AddDataItem("NETAMT" & R, frmtCurrDec(dtR.netAmt, False, False))
            m_Printer.Doc.AddDataItem("VATAMT" & R, frmtCurrDec(dtR.vatAmt, True, False))
            m_Printer.Doc.AddDataItem("GROSSAMT" & R, frmtCurrDec(dtR.GrossAmt, False, True))
        Next
        ' CHG: 190118
        m_Printer.Doc.AddDataItem("INVNO" & n, "")
        m_Printer.Doc.AddDataItem("INVDT" & n, "")
        m_Printer.Doc.AddDataItem("PYTDT" & n, "")
        m_Printer.Doc.AddDataItem("DESC" & n, "")
        m_Printer.Doc.AddDataItem("CODE" & n, "")
        m_Printer.Doc.AddDataItem("NETAMT" & n, "")
        m_Printer.Doc.AddDataItem("VATAMT" & n, "")
        m_Printer.Doc.AddDataItem("GROSSAMT" & n, "")
        n += 1
        m_Printer.Doc.AddDataItem("INVNO" & n, "")
        m_Printer.Doc.AddDataItem("INVDT" & n, "")
        m_Printer.Doc.AddDataItem("PYTDT" & n, "")
        m_Printer.Doc.AddDataItem("DESC" & n, "")
        m_Printer.Doc.AddDataItem("CODE" & n, "")
        m_Printer.Doc.AddDataItem("NETAMT" & n, frmtCurrDec(TN, False, False))
        m_Printer.Doc.AddDataItem("VATAMT" & n, frmtCurrDec(TV, True, False))
        m_Printer.Doc.AddDataItem("GROSSAMT" & n, frmtCurrDec(TG, False, True))
        ' CHG: END
    End Sub
    ''' <summary>
    ''' Purchases counterpart. VAT is split into recoverable (VATAMT) and non-recoverable (NRVTAMT),
    ''' each totalled separately, and the same blank row and totals row follow the data.
    ''' </summary>
    Protected Sub PrepPurchasesDocData(ByVal Rec As List(Of PurchasesRpt), ByVal Caption As String)
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("HDR", Caption)
        Dim TN As Decimal = 0
        Dim TG As Decimal = 0
        Dim TRV As Decimal = 0
        Dim TNRV As Decimal = 0
        Dim n As Integer = Rec.Count
        For R As Integer = 0 To Rec.Count - 1
            Dim dtR As PurchasesRpt = Rec(R)
            m_Printer.Doc.AddDataItem("INVNO" & R, dtR.InvoiceNo)
            m_Printer.Doc.AddDataItem("INVDT" & R, FormatDtLocM(dtR.invDate))
            m_Printer.Doc.AddDataItem("PYTDT" & R, FormatDtLocM(dtR.PaytDate))
            m_Printer.Doc.AddDataItem("DESC" & R, dtR.purchaseDesc)
            m_Printer.Doc.AddDataItem("CODE" & R, dtR.TxnCode)
            TN += dtR.netAmt
            TG += dtR.GrossAmt
            TRV += dtR.RecVAT
            TNRV += dtR.NonRecVAT
            m_Printer.Doc.AddDataItem("NETAMT" & R, frmtCurrDec(dtR.netAmt, False, False))
            m_Printer.Doc.AddDataItem("VATAMT" & R, frmtCurrDec(dtR.RecVAT, True, False))
            ' Non-recoverable VAT and gross use the blank-on-zero option; net and recoverable VAT
            ' always print.
            m_Printer.Doc.AddDataItem("NRVTAMT" & R, frmtCurrDec(dtR.NonRecVAT, False, True))
            m_Printer.Doc.AddDataItem("GROSSAMT" & R, frmtCurrDec(dtR.GrossAmt, False, True))
        Next
        ' CHG: 190118
        m_Printer.Doc.AddDataItem("INVNO" & n, "")
        m_Printer.Doc.AddDataItem("INVDT" & n, "")
        m_Printer.Doc.AddDataItem("PYTDT" & n, "")
        m_Printer.Doc.AddDataItem("DESC" & n, "")
        m_Printer.Doc.AddDataItem("CODE" & n, "")
        m_Printer.Doc.AddDataItem("NETAMT" & n, "")
        m_Printer.Doc.AddDataItem("VATAMT" & n, "")
        m_Printer.Doc.AddDataItem("NRVTAMT" & n, "")
        m_Printer.Doc.AddDataItem("GROSSAMT" & n, "")
        n += 1
        m_Printer.Doc.AddDataItem("INVNO" & n, "")
        m_Printer.Doc.AddDataItem("INVDT" & n, "")
        m_Printer.Doc.AddDataItem("PYTDT" & n, "")
        m_Printer.Doc.AddDataItem("DESC" & n, "")
        m_Printer.Doc.AddDataItem("CODE" & n, "")
        m_Printer.Doc.AddDataItem("NETAMT" & n, frmtCurrDec(TN, False, False))
        m_Printer.Doc.AddDataItem("VATAMT" & n, frmtCurrDec(TRV, True, False))
        m_Printer.Doc.AddDataItem("NRVTAMT" & n, frmtCurrDec(TNRV, False, True))
        m_Printer.Doc.AddDataItem("GROSSAMT" & n, frmtCurrDec(TG, False, True))
        ' CHG: END
    End Sub
    Protected Sub PrepVRNCheckDocData(ByVal tNm As String, ByVal tVN As String, ByVal tAdd As String, ByVal tPC As String, ByVal tCC As String, ByVal Req As String, ByVal conNum As String, ByVal procDt As String)
        m_Printer.Doc = CreatepVRNCheck(tNm, tVN, tAdd, tPC, tCC, Req, conNum, procDt)
    End Sub
    ''' <summary>
    ''' Batch counterpart for VAT number checks. It resizes Docs to upper bound Di, switches to
    ''' batch mode and stores the check at Di.
    ''' </summary>
    Protected Sub SDPreptVRNCheckDocData(ByVal Di As Long, ByVal tNm As String, ByVal tVN As String, ByVal tAdd As String, ByVal tPC As String, ByVal tCC As String, ByVal Req As String, ByVal conNum As String, ByVal procDt As String)

        m_Printer.RedimDocs(Di, True)
        m_Printer.Doc = Nothing
        m_Printer.Batch = True
        m_Printer.BC = 0
        m_Printer.Docs(Di) = CreatepVRNCheck(tNm, tVN, tAdd, tPC, tCC, Req, conNum, procDt)
    End Sub
    ''' <summary>
    ''' Copies the eight check values under fixed keys without formatting them.
    ''' </summary>
    Protected Function CreatepVRNCheck(ByVal tNm As String, ByVal tVN As String, ByVal tAdd As String, ByVal tPC As String, ByVal tCC As String, ByVal Req As String, ByVal conNum As String, ByVal procDt As String) As DocData
        Dim RV As New DocData
        RV.AddDataItem("TRGTNAME", tNm)
        RV.AddDataItem("TRGTNUMBER", tVN)
        RV.AddDataItem("ADDR", tAdd)
        RV.AddDataItem("PCODE", tPC)
        RV.AddDataItem("CCODE", tCC)
        RV.AddDataItem("REQUESTER", Req)
        RV.AddDataItem("REF", conNum)
        RV.AddDataItem("PROCDATE", procDt)
        Return RV
    End Function
#End Region
    ''' <summary>
    ''' Prints the transaction codes shown in a ListView. The list's row count sizes
    ''' BuildAltTemplateForTxnCodes, and PrepTxnCodeDocData then reads the same items, so the list
    ''' must not change between the two calls.
    ''' </summary>
    Public Sub PrintTxnList(ByVal Caption As String, ByVal lv As ListView, ByVal Nm As String)
        m_Printer.Pg = 1
        m_Printer.PGCount = m_Printer.Tmplt.PageCount
        m_Printer.Init(TemplateFolder, Nm, True, cPrintDocWrapper.enum_Offsets.Zero, "", False)
        m_Printer.Doc = New DocData
        BuildAltTemplateForTxnCodes(lv.Items.Count)
        m_Printer.PGCount = m_Printer.AltTmplt.PageCount
        m_Printer.DPgCnt = m_Printer.AltTmplt.PageCount
        PrepTxnCodeDocData(lv, Caption)
        m_Printer.EndPrint(True, False, "", True, False, "")
    End Sub
    ''' <summary>
    ''' Each item needs at least five columns (its text plus sub-items 1 to 4); fewer raise an
    ''' ArgumentOutOfRangeException from SubItems. The values go to TXNCODE, DESC, NOTES, ENTRY and
    ''' ALT, suffixed with the row index.
    ''' </summary>
    Protected Sub PrepTxnCodeDocData(ByVal lv As ListView, ByVal Caption As String)
        m_Printer.Doc = New DocData
        m_Printer.Doc.AddDataItem("HDR", Caption)
        For R As Integer = 0 To lv.Items.Count - 1
            Dim dtR As ListViewItem = lv.Items(R)
            m_Printer.Doc.AddDataItem("TXNCODE" & R, dtR.Text)
            m_Printer.Doc.AddDataItem("DESC" & R, dtR.SubItems(1).Text)
            m_Printer.Doc.AddDataItem("NOTES" & R, dtR.SubItems(2).Text)
            m_Printer.Doc.AddDataItem("ENTRY" & R, dtR.SubItems(3).Text)
            m_Printer.Doc.AddDataItem("ALT" & R, dtR.SubItems(4).Text)
        Next
    End Sub
#End Region
#Region " Helper Functions "
    ''' <summary>
    ''' Returns the date in "dd MMM yyyy" form when IsDate accepts the text under the current
    ''' culture, and an empty string otherwise.
    ''' </summary>
    Protected Function cDateP(ByVal s As String) As String
        Dim RV As String
        If IsDate(s) Then
            RV = Format(CDate(s), "dd MMM yyyy")
        Else
            RV = ""
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Long-month form, "dd MMMM yyyy", used for the submitted-date footer of a VAT return.
    ''' </summary>
    Protected Function cDatePF(ByVal s As String) As String
        Dim RV As String
        If IsDate(s) Then
            RV = Format(CDate(s), "dd MMMM yyyy")
        Else
            RV = ""
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Parses in the current culture and formats as "#,##0.00". Text that does not parse leaves v
    ''' at 0, so it prints "0.00" rather than a blank: "1234.5" gives "1,234.50", and "abc" gives
    ''' "0.00".
    ''' </summary>
    Protected Function cDecP(ByVal s As String) As String
        Dim v As Decimal
        Decimal.TryParse(s, v)
        Return Format(v, "#,##0.00")
    End Function
    ''' <summary>
    ''' Returns the 6 April on or before Dt: 6 April of Dt's year, moved back a year when that falls
    ''' after Dt. A date in March therefore gives 6 April of the previous year, and 6 April itself
    ''' maps to itself.
    ''' </summary>
    Private Function GetTaxYrStartDate(ByVal Dt As Date) As Date
        Dim RV As New Date(Dt.Year, 4, 6)
        If RV > Dt Then
            RV = RV.AddYears(-1)
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Pairs a date with the original position of its node. Comparison uses only the date, so
    ''' Array.Sort orders the pairs by date.
    ''' </summary>
    Public Class IndexDate
        Implements IComparable(Of IndexDate)
        Public Dt As Date
        Public Id As Integer
        Public Function CompareTo(other As IndexDate) As Integer Implements IComparable(Of IndexDate).CompareTo
            Return Dt.CompareTo(other.Dt)
        End Function
    End Class
    ''' <summary>
    ''' Orders the nodes of an XmlNodeList by a date read from each node, and IDs exposes their
    ''' original indexes in that order. An empty list leaves IDs as Nothing.
    ''' </summary>
    Public Class IndexDateSorter
        Dim D() As IndexDate
        Public Sub Init(NL As XmlNodeList, DP As String)
            If NL.Count = 0 Then
                D = Nothing
                Exit Sub
            End If
            ReDim D(NL.Count - 1)
            For Di As Integer = 0 To NL.Count - 1
                D(Di) = New IndexDate
                D(Di).Id = Di
                D(Di).Dt = GetNodeDate(NL(Di), DP)
            Next
            ' Array.Sort is not stable, so nodes with equal dates may come back in any relative
            ' order.
            Array.Sort(D)
        End Sub
        ''' <summary>
        ''' For example, nodes 0, 1 and 2 dated in March, January and February give IDs {1, 2, 0}. A
        ''' new array is built on each read.
        ''' </summary>
        Public ReadOnly Property IDs() As Integer()
            Get
                If D Is Nothing Then
                    Return Nothing
                Else
                    Dim UB As Integer = D.GetUpperBound(0)
                    Dim RV(UB) As Integer
                    For i As Integer = 0 To UB
                        RV(i) = D(i).Id
                    Next
                    Return RV
                End If
            End Get
        End Property
        ''' <summary>
        ''' Evaluates the XPath P relative to the node and reads an attribute's value or an
        ''' element's inner text. A missing node or empty text leaves the Date default, which sorts
        ''' before any real date. Text that CDate cannot parse raises an InvalidCastException.
        ''' </summary>
        Protected Function GetNodeDate(ByVal Nd As XmlNode, ByVal P As String) As Date
            Dim RV As Date
            Dim n As XmlNode = Nd.SelectSingleNode(P)
            Dim s As String = ""
            If n IsNot Nothing Then
                If n.NodeType = XmlNodeType.Attribute Then
                    s = n.Value
                ElseIf n.NodeType = XmlNodeType.Element Then
                    s = n.InnerText
                End If
            End If
            If s <> "" Then
                RV = CDate(s)
            End If
            Return RV
        End Function
    End Class
#End Region
#Region " Document Construction Shared "
    ''' <summary>
    ''' Builds a VAT return's keys. Dates go through cDateP, the boxes and the balance through cDecP
    ''' (so an unparseable box prints 0.00), and the VRN through FormatVRN. assignTmp attaches the
    ''' loaded template as in CreateVRDocData.
    ''' </summary>
    Protected Function CreateVRetData(ByVal Dta As VatRetData, ByVal assignTmp As Boolean) As DocData
        Dim RV As New DocData
        RV.UsePerDocTmp = assignTmp
        If assignTmp Then
            RV.Tmp = m_Printer.Tmplt
        End If
        RV.AddDataItem("ADDR", Dta.Address)
        RV.AddDataItem("VRN", FormatVRN(Dta.VRN))
        RV.AddDataItem("PSD", cDateP(Dta.FromDate))
        RV.AddDataItem("PED", cDateP(Dta.ToDate))
        RV.AddDataItem("RDD", cDateP(Dta.DueDate))
        RV.AddDataItem("PRTD", cDateP(Dta.PrintedDate))
        RV.AddDataItem("BOX1", cDecP(Dta.Box1_VATSalesandOP))
        RV.AddDataItem("BOX2", cDecP(Dta.Box2_VATAcqEC))
        RV.AddDataItem("BOX3", cDecP(Dta.Box3_VATTotal))
        RV.AddDataItem("BOX4", cDecP(Dta.Box4_VATRec))
        RV.AddDataItem("BOX5", cDecP(Dta.Box5_VATNet))
        RV.AddDataItem("BOX6", cDecP(Dta.Box6_NetSalesandOP))
        RV.AddDataItem("BOX7", cDecP(Dta.Box7_NetPurchase))
        RV.AddDataItem("BOX8", cDecP(Dta.Box8_NetSupplies))
        RV.AddDataItem("BOX9", cDecP(Dta.Box9_NetAcqEC))

        RV.AddDataItem("BALAMT", cDecP(Dta.Box_BalAmt))
        ' The footer is empty until the return is submitted. After that it shows the submitted
        ' message, with ": <date in full>" appended only when SubmittedDate is a valid date.
        If Not Dta.IsSubmitted Then
            RV.AddDataItem("FTR1", "")
        Else
            Dim s As String = cDatePF(Dta.SubmittedDate)
            If s <> "" Then
                s = ": " & s
            End If
            RV.AddDataItem("FTR1", "RETURN SUCCESSFULLY SUBMITTED" & s)
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Parses money text with a new NumberFormatInfo, whose decimal separator is "." and group
    ''' separator ",", under the currency number style. When the character third from the end of the
    ''' original text is a comma, spaces and non-breaking spaces are removed and commas become
    ''' points. For example, "£12,50" has a comma in that position and parses as 12.50.
    ''' </summary>
    Protected Function TryParseCurr(t As String, ByRef V As Decimal) As Boolean
        Dim s As String = t
        ' occasionaly a pound sign in our string
        ' should then be removed
        s = Replace(t, "£", "")


        If Len(t) > 3 Then
            Dim lc As String = Mid(t, Len(t) - 2, 1)
            If lc <> "." Then
                If lc = "," Then
                    ' special case # comma becomes a decimal point
                    s = s.Replace(" ", "").Replace(Chr(160), "").Replace(",", ".")
                End If
            End If
        End If
        ' A fresh NumberFormatInfo uses the generic ¤ sign as its currency symbol and would not
        ' accept a £ sign, which is why the £ is stripped from s first.
        Return Decimal.TryParse(s, System.Globalization.NumberStyles.Currency, New System.Globalization.NumberFormatInfo(), V)
    End Function
    ''' <summary>
    ''' Like PrepString, but parses with TryParseCurr, so text with a pound sign or a decimal comma
    ''' is still formatted. Unparseable text passes through unchanged.
    ''' </summary>
    Protected Function PrepStringLoc(ByVal V As String, Optional ByVal CIZ As Boolean = False) As String
        Dim R As String
        Dim D As Decimal
        If TryParseCurr(V, D) Then
            If CIZ AndAlso D = 0 Then
                R = ""
            Else
                R = FormatC(D)
            End If
        Else
            R = V
        End If
        Return R
    End Function
    ''' <summary>
    ''' Prefixes the FormatC text with a pound sign; with CIZ, a zero gives an empty string instead.
    ''' </summary>
    Protected Function frmtCurrDec(tmp As Decimal, ZeroIfBlank As Boolean, Optional ByVal CIZ As Boolean = False) As String
        Dim RV As String = ""
        If CIZ AndAlso tmp = 0 Then
            RV = ""
        Else
            RV = "£" & FormatC(tmp)
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Removes spaces and, when exactly nine digits remain, groups them 3-4-2: "123456789" becomes
    ''' "123 4567 89". Any other input is returned unchanged, spaces included.
    ''' </summary>
    Private Function FormatVRN(ByVal vrn As String) As String
        Dim v As Object = vrn
        Dim s As String = Trim(Replace(vrn, " ", ""))
        If System.Text.RegularExpressions.Regex.IsMatch(s, "^[0-9]{9}$") Then
            v = Mid(s, 1, 3) & " " & Mid(s, 4, 4) & " " & Mid(s, 8, 2)
        End If
        Return v
    End Function
    ''' <summary>
    ''' Gives "&lt;Pre&gt; - &lt;P.Name&gt;", or just Pre when the name is empty.
    ''' </summary>
    Protected Function BuildPSNamefromPayslipData(ByVal P As PayslipData, ByVal Pre As String) As String
        Dim RV As String = Pre
        Dim S As String = P.Name
        AppendStr(RV, S, " - ")
        Return RV
    End Function
    Protected Function BuildEmployeeName(ByVal Name As String, ByVal Pre As String) As String
        Dim RV As String = Pre
        AppendStr(RV, Name, " - ")
        Return RV
    End Function
    ''' <summary>
    ''' Gives "&lt;Pre&gt; - &lt;Name&gt;"; with an empty name, only the prefix remains, such as
    ''' "P32".
    ''' </summary>
    Protected Function BuildPayrollName(ByVal Name As String, ByVal Pre As String) As String
        Dim RV As String = Pre
        AppendStr(RV, Name, " - ")
        Return RV
    End Function
    ''' <summary>
    ''' Builds "&lt;Pre&gt; - &lt;person&gt;" for output names. Normally the person part is the
    ''' forenames, or the initials when the forenames are empty, followed by the surname, with a
    ''' space only when both exist. When PTNI is True, only the surname is used: forenames "A" and
    ''' surname "B" give "P45 - A B", or "P45 - B" with PTNI.
    ''' </summary>
    Protected Function BuildEmployeePSName(ByVal Surname As String, ByVal Forenames As String, ByVal Initials As String, PTNI As Boolean, ByVal Pre As String) As String
        Dim RV As String = Pre
        Dim fs As String = ""
        If Not PTNI Then
            fs = Forenames
            If fs = "" Then
                fs = Initials
            End If
            If fs <> "" And Surname <> "" Then
                fs = fs & " "
            End If
            fs = fs & Surname
        Else
            fs = Surname
        End If
        AppendStr(RV, fs, " - ")
        Return RV
    End Function
    ''' <summary>
    ''' Appends S to Str and inserts Sep only when Str is already non-empty. An empty S leaves Str
    ''' unchanged, and an empty Sep becomes a single space.
    ''' </summary>
    Protected Sub AppendStr(ByRef Str As String, ByVal S As String, Optional ByVal Sep As String = " ")
        Dim s1 As String = Sep
        If s1 = "" Then
            s1 = " "
        End If
        If S <> "" Then
            If Str <> "" Then
                Str = Str & s1
            End If
            Str = Str & S
        End If
    End Sub
    ''' <summary>
    ''' Labels the tax year that starts at CurrentTaxYearStartDate, or the year before when PTY is
    ''' set. The end date is the start plus one year less one day, formatted "yyyy-yy": a start in
    ''' 2024 gives "2024-25", or "2023-24" with PTY.
    ''' </summary>
    Protected Function BuildTaxYear(Optional ByVal PTY As Boolean = False) As String
        Dim TYSD As Date = CurrentTaxYearStartDate
        If PTY Then
            TYSD = TYSD.AddYears(-1)
        End If
        Dim TYFD As Date = TYSD.AddYears(1).AddDays(-1)
        Return Format(TYSD, "yyyy") & "-" & Format(TYFD, "yy")
    End Function
    ''' <summary>
    ''' Returns the tax year string i.e. yyyy-yy
    ''' </summary>
    ''' <param name="DT">Tax year start date</param>
    Protected Function BuildTaxYear(ByVal DT As Date) As String
        ' The end year's digits come from the day before the next start, so a start date in 2025
        ' gives "2025-26".
        Dim TYFD As Date = DT.AddYears(1).AddDays(-1)
        Return Format(DT, "yyyy") & "-" & Format(TYFD, "yy")
    End Function
    ''' <summary>
    ''' Formats a numeric string as "#,##0.00" and returns part of it. "L" or "£" gives the text
    ''' before the point, "R" or "P" the two digits after it, and "LM" or "RM" the same parts after
    ''' a minus sign is turned into R; any other type, such as "A", gives the whole text.
    ''' Non-numeric input, or any error while formatting, gives an empty string. For example,
    ''' "-1234.5" gives "-1,234" with "L" and "R1,234" with "LM".
    ''' </summary>
    Private Function CPart(ByVal S As String, ByVal T As String) As String
        Dim RV As String = ""
        Try
            If IsNumeric(S) Then
                Dim ts As String = Format(CDec(S), "#,##0.00")
                If UCase(T) = "LM" Or UCase(T) = "RM" Then
                    ts = Replace(ts, "-", "R")
                End If
                Dim ln As Integer = InStr(ts, ".")
                Select Case UCase(T)
                    Case "L", "£"
                        RV = Mid(ts, 1, ln - 1)
                    Case "R", "P"
                        RV = Mid(ts, ln + 1)
                    Case "LM"
                        RV = Mid(ts, 1, ln - 1)
                    Case "RM"
                        RV = Mid(ts, ln + 1)
                    Case Else
                        RV = ts
                End Select
            End If
        Catch ex As Exception

        End Try
        Return RV
    End Function
    ''' <summary>
    ''' Upper-cases and trims the tax code, then appends " W1" unless it already ends in W1 or M1:
    ''' "abc" becomes "ABC W1", and "ABC M1" stays as it is.
    ''' </summary>
    Private Function AppendW1(ByVal tc As String) As String
        Dim RV As String = Trim(UCase(tc))
        If Right(RV, 2) <> "W1" And Right(RV, 2) <> "M1" Then
            RV &= " W1"
        End If
        Return RV
    End Function
    ''' <summary>
    ''' Month counterpart of AppendW1. It appends " M1" unless the trimmed, upper-cased code already
    ''' ends in W1 or M1.
    ''' </summary>
    Private Function AppendM1(ByVal tc As String) As String
        Dim RV As String = Trim(UCase(tc))
        If Right(RV, 2) <> "W1" And Right(RV, 2) <> "M1" Then
            RV &= " M1"
        End If
        Return RV
    End Function
#End Region
End Class
