' Keeps a keyed collection of import documents (Excel workbooks, CSV files or XML files) for the
' one document kind named by Typ, and takes each through opening, validation, import or
' submission, and receipt viewing. Each document is a Ref holding its path, status, chosen
' worksheet, CSV options, the live Excel workbook while one is open, and the importer created when
' it is validated. Callers set Typ and UseTaxYearEnd first, then open or create documents.
' Validate must mark a document Validated before ImportData or SubmitData will act on it, and a
' successful submission marks it Submitted so ViewRec can show its receipts. One visible Excel
' instance in EApp is shared by all opens and is re-created when it no longer responds.
Imports VELROLIXGen

Public Class RefsCol
    ''' <summary>
    ''' One document in the collection, carrying its status through the validate and submit steps
    ''' and, for Excel documents, the open workbook whose save and close events it intercepts.
    ''' </summary>
    Public Class Ref
        ''' <summary>
        ''' Errored is below zero and Ref is zero, meaning opened but not yet validated; Validate
        ''' sets Validated or Errored, and SubEYU sets Submitted.
        ''' </summary>
        Public Enum DocStatus As Integer
            Ref = 0
            Errored = -1
            Validated = 1
            Submitted = 2
        End Enum

        Private m_File As String
        Private m_Status As DocStatus
        Private m_RecFile() As String
        Private m_Type As String
        Private m_Key As String
        ''' <summary>
        ''' One-based worksheet index chosen by SelectWorkSheet; stays -1 for CSV and XML documents
        ''' and until a sheet is chosen.
        ''' </summary>
        Public SelectedWorkSheet As Integer = -1
        Public HSInclude As Integer = -1
        Public EmpImporter As cEmpImport
        Public PayImporter As cPayImport
        Public EYUImporter As cEYUImport
        Private m_IsXML As Boolean
        Public Property IsXML As Boolean
            Get
                IsXML = m_IsXML
            End Get
            Set(ByVal value As Boolean)
                m_IsXML = value
            End Set
        End Property
        Private m_IsCSV As Boolean
        Public Property IsCSV As Boolean
            Get
                IsCSV = m_IsCSV
            End Get
            Set(ByVal value As Boolean)
                m_IsCSV = value
            End Set
        End Property
        Public CSV_Delimeter As String
        Public CSV_IncHdrs As Boolean
        Public CSV_DateForm As String
        ''' <summary>
        ''' Tax year end captured from the collection at construction and handed to the EYU importer
        ''' during validation.
        ''' </summary>
        Public UseTaxYearEnd As Integer

        ''' <summary>
        ''' Set only while the document is open in Excel; cleared by KillWorkBook and by the
        ''' BeforeClose handler, and Validate uses its presence to decide whether to save first.
        ''' </summary>
        Public WithEvents WrkBook As Microsoft.Office.Interop.Excel.Workbook
        Public Property File As String
            Get
                File = m_File
            End Get
            Set(ByVal value As String)
                m_File = value
            End Set
        End Property
        Public Property Status As DocStatus
            Get
                Status = m_Status
            End Get
            Set(ByVal value As DocStatus)
                m_Status = value
            End Set
        End Property
        Public Property RecFile As String()
            Get
                RecFile = m_RecFile
            End Get
            Set(ByVal value As String())
                m_RecFile = value
            End Set
        End Property
        Public Property Type As String
            Get
                Type = m_Type
            End Get
            Set(ByVal value As String)
                m_Type = value
            End Set
        End Property
        Public ReadOnly Property Key As String
            Get
                Key = m_Key
            End Get
        End Property

        Public Sub New(ByVal Ky As String, ByVal fUseTaxYearEnd As Integer)
            m_Key = Ky
            m_File = ""
            m_Status = DocStatus.Ref
            m_RecFile = Nothing
            m_Type = ""
            UseTaxYearEnd = fUseTaxYearEnd
        End Sub

        ''' <summary>
        ''' Dropping the reference when the user closes the workbook makes KillWorkBook skip it and
        ''' makes SelectWorkSheet open the file in its own hidden Excel instance instead.
        ''' </summary>
        Private Sub WrkBook_BeforeClose(ByRef Cancel As Boolean) Handles WrkBook.BeforeClose
            WrkBook = Nothing
        End Sub

        ''' <summary>
        ''' Cancels Excel's own save and repeats it with events turned off, so this handler is not
        ''' re-entered by its own Save call; if the workbook ends up saved, m_File follows its new
        ''' full name, which matters after a Save As dialog picks another path.
        ''' </summary>
        Private Sub WrkBook_BeforeSave(ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles WrkBook.BeforeSave
            Cancel = True
            WrkBook.Application.EnableEvents = False
            ' Marking the book unsaved first lets the Saved check below tell whether the Save or
            ' the Save As dialog actually wrote the file, since a cancelled dialog leaves it
            ' False.
            WrkBook.Saved = False
            If SaveAsUI Then
                WrkBook.Application.Dialogs(Microsoft.Office.Interop.Excel.XlBuiltInDialog.xlDialogSaveAs).Show()
            Else
                WrkBook.Save()
            End If
            WrkBook.Application.EnableEvents = True
            If WrkBook.Saved Then
                m_File = WrkBook.FullName
            End If
        End Sub
        ''' <summary>
        ''' Closes the workbook without saving and quits Excel once no other workbook is left open
        ''' in it; CSV and XML documents never hold a workbook, so they are skipped.
        ''' </summary>
        Public Sub KillWorkBook()
            If Not IsXML AndAlso Not IsCSV AndAlso Not WrkBook Is Nothing Then
                Dim EA As Microsoft.Office.Interop.Excel.Application
                EA = WrkBook.Application
                WrkBook.Close(False)
                WrkBook = Nothing
                If EA.Workbooks.Count = 0 Then
                    EA.Quit()
                End If
                EA = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Returns True when a worksheet is known to import from. CSV and XML documents return True
        ''' at once without setting SelectedWorkSheet; a single-sheet workbook picks sheet 1;
        ''' otherwise the user picks from a dialog.
        ''' </summary>
        Public Function SelectWorkSheet() As Boolean
            SelectWorkSheet = False
            If IsXML OrElse IsCSV Then
                SelectWorkSheet = True
            Else
                Dim EA As Microsoft.Office.Interop.Excel.Application = Nothing
                Dim WB As Microsoft.Office.Interop.Excel.Workbook = Nothing
                Dim NewWB As Boolean = False
                Try
                    ' BOOKMARK: Opening Document
                    If Not WrkBook Is Nothing Then
                        NewWB = False
                        WB = WrkBook
                    Else
                        NewWB = True
                        EA = New Microsoft.Office.Interop.Excel.Application
                        EA.Visible = False
                        WB = EA.Workbooks.Open(m_File)
                    End If
                    If WB.Worksheets.Count = 1 Then
                        SelectedWorkSheet = 1
                        SelectWorkSheet = True
                    Else
                        Dim F As New SelectWorkSheet
                        ' One list item per sheet, each carrying its one-based sheet index, so the
                        ' chosen index still points at the right sheet after the items are sorted.
                        Dim LBI((WB.Worksheets.Count - 1)) As ListBoxItem
                        For NSh As Integer = 0 To (WB.Worksheets.Count - 1)
                            Dim Sht As Microsoft.Office.Interop.Excel.Worksheet = WB.Worksheets(NSh + 1)
                            LBI(NSh) = New ListBoxItem(Sht.Name, NSh + 1)
                        Next
                        Array.Sort(LBI)
                        F.ListBox1.Items.Clear()
                        F.ListBox1.Items.AddRange(LBI)
                        If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                            SelectedWorkSheet = F.SheetIndex
                        End If
                        ' The result is taken from the dialog's SheetIndex, while
                        ' SelectedWorkSheet itself is only updated when the dialog returns OK.
                        SelectWorkSheet = (F.SheetIndex > 0)
                    End If
                    If NewWB Then
                        WB.Close(False)
                        EA.Quit()
                    End If
                Catch ex As Exception
                    If NewWB Then
                        If Not WB Is Nothing Then
                            WB.Close(False)
                        End If
                        If Not EA Is Nothing Then
                            EA.Quit()
                        End If
                    End If
                    MsgBox(ex.Message)
                End Try
                EA = Nothing
                WB = Nothing
            End If
        End Function


    End Class
    Public Sub New()
    End Sub

    Public AutoSelPR As Long = -1
    Private WithEvents EApp As Microsoft.Office.Interop.Excel.Application
    Private WithEvents WB As Microsoft.Office.Interop.Excel.Workbook
    Private Refs As New Dictionary(Of String, Ref)
    ''' <summary>
    ''' Orders or matches documents by file path, ignoring case; AddRef uses it to find an entry
    ''' already holding the same file.
    ''' </summary>
    Public Class RefComp
        Implements IComparer(Of Ref)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Example: "C:\Data\Emp.xls" and "c:\data\EMP.XLS" compare as 0, so they count as the same
        ''' document.
        ''' </summary>
        Public Function Compare(ByVal x As Ref, ByVal y As Ref) As Integer Implements IComparer(Of Ref).Compare
            Compare = String.Compare(x.File, y.File, True)
        End Function
    End Class
    Private SaveFlag As Boolean
    Public Typ As String
    ''' <summary>
    ''' Keeps at most one Excel entry per file path: any entry whose File matches R's, ignoring
    ''' case, is removed before R is added under its new key. The CSV and XML openers call Refs.Add
    ''' directly and skip this check.
    ''' </summary>
    Private Sub AddRef(ByVal K As String, ByVal R As Ref)
        Dim RCom As New RefComp
        Dim RK As String = ""
        For Each rfr As Ref In Refs.Values
            If RCom.Compare(R, rfr) = 0 Then
                RK = rfr.Key
                Exit For
            End If
        Next
        If Not RK = "" Then
            Refs.Remove(RK)
        End If
        Refs.Add(K, R)
    End Sub
    ''' <summary>
    ''' Treats the file as open elsewhere when opening it for writing throws an IOException, such as
    ''' a sharing violation; other exceptions are not caught here and reach the caller.
    ''' </summary>
    Private Function IsFileOpen(ByVal filePath As String) As Boolean
        IsFileOpen = False
        Try
            System.IO.File.OpenWrite(filePath).Close()
        Catch exp As IO.IOException
            IsFileOpen = True
        End Try
    End Function
    ''' <summary>
    ''' Probes the cached Excel instance with a harmless call; if that throws, for example because
    ''' the user quit Excel, the stale reference is dropped and a new instance is created. The
    ''' instance is then made visible so opened documents can be edited.
    ''' </summary>
    Protected Sub GetExcelObj()
        If Not EApp Is Nothing Then
            Try
                Dim WBCount As Integer = EApp.Workbooks.Count
            Catch ex As Exception
                EApp = Nothing
            End Try
        End If
        If EApp Is Nothing Then
            EApp = New Microsoft.Office.Interop.Excel.Application
        End If
        EApp.Visible = True
    End Sub
    Public NextKey As Long = 1
    ''' <summary>
    ''' Keys run "K1", "K2" and so on, so they never clash with the "DEFR" key used for data-entry
    ''' receipts.
    ''' </summary>
    Protected Function GetNextKey() As String
        GetNextKey = "K" & NextKey
        NextKey += 1
    End Function
    ''' <summary>
    ''' Creates a new document from the template for Typ: the template under the settings folder's
    ''' "Excel Templates" subfolder is opened and saved to a newly generated file name. An empty
    ''' name from GetNewFilename means nothing is created.
    ''' </summary>
    Public Sub NewDoc()
        Dim S As String = GetNewFilename(Typ)
        If Not S = "" Then
            Dim TF As String = AppSettingsPath
            ' Adds a backslash only when AppSettingsPath lacks one, so the path never holds a
            ' doubled separator.
            TF = TF & SolveTo.GlobalProcs.IIf(TF.EndsWith("\"), "", "\") & "Excel Templates\" & GetTName(Typ)
            OpenDocDiffDest(TF, S)
        End If
    End Sub

    ''' <summary>
    ''' Uses the template folder when one is set and otherwise the folder for Typ; the two NEST
    ''' kinds are passed on under different names when generating the file name.
    ''' </summary>
    Private Function GetNewFilename(ByVal Typ As String) As String
        Dim Fld As String = TemplateFldr
        Dim NewTyp As String = Typ
        If Fld = "" Then
            Fld = Folder(Typ)
        End If
        Select Case Typ
            Case "NESTAE"
                NewTyp = "UpdConts"
            Case "NESTEE"
                NewTyp = "EnrolEmp"

        End Select
        GetNewFilename = NextSSFileNameInSpecFldr(NewTyp, Fld)
    End Function

    Public UseTaxYearEnd As Integer = 0
    ''' <summary>
    ''' EYU picks a template by tax year end, and any value not from 2013 to 2019, including the
    ''' default 0, falls back to the 2019-20 template; for example UseTaxYearEnd 2016 gives
    ''' "EYU-template 2015-16.xls". PAY gets the payment template, and every other Typ the employee
    ''' template.
    ''' </summary>
    Private Function GetTName(ByVal Typ As String) As String
        If Typ = "EYU" Then
            Select Case UseTaxYearEnd
                Case 2013
                    GetTName = "EYU-template 2012-13.xls"
                Case 2014
                    GetTName = "EYU-template 2013-14.xls"
                Case 2015
                    GetTName = "EYU-template 2014-15.xls"
                Case 2016
                    GetTName = "EYU-template 2015-16.xls"
                Case 2017
                    GetTName = "EYU-template 2016-17.xls"
                Case 2018
                    GetTName = "EYU-template 2017-18.xls"
                Case 2019
                    GetTName = "EYU-template 2018-19.xls"
                Case Else
                    GetTName = "EYU-template 2019-20.xls"

            End Select

        Else
            If Typ = "PAY" Then
                GetTName = "StdPayment Import 20180406.xls"
            Else
                GetTName = "Employee Import 20170406.xls"
            End If
        End If
    End Function
    ''' <summary>
    ''' Opens F and saves it at once as DF, so the user edits the copy rather than the source; the
    ''' entry records the copy's full path. A failure at any step shows a message and adds no entry.
    ''' </summary>
    Public Sub OpenDoc(ByVal F As String, ByVal DF As String)
        Try
            GetExcelObj()
            ' BOOKMARK: Opening Document
            Dim K As String = GetNextKey()
            Dim R As New Ref(K, UseTaxYearEnd)
            ' Any Typ other than EYU or PAY is stored as PENDETS.
            If Typ = "EYU" Then
                R.Type = "EYU"
            ElseIf Typ = "PAY" Then
                R.Type = "PAY"
            Else
                R.Type = "PENDETS"
            End If
            R.WrkBook = EApp.Workbooks.Open(F)
            ' Events are off during SaveAs because the Ref's BeforeSave handler would otherwise
            ' cancel it and run its own save in its place.
            R.WrkBook.Application.EnableEvents = False
            R.WrkBook.SaveAs(DF)
            R.WrkBook.Application.EnableEvents = True
            Dim DN As String = R.WrkBook.FullName
            With R.WrkBook
                ' Starts the user on the first sheet at A2, the cell just below the top row.
                .Sheets(1).select
                .Sheets(1).Range("A2").select
            End With

            R.IsXML = False
            R.IsCSV = False
            R.File = DN
            AddRef(K, R)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Issue Opening Document")
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same steps as the two-argument OpenDoc: open the template F, save it as DF, and
    ''' register the copy.
    ''' </summary>
    Public Sub OpenDocDiffDest(ByVal F As String, ByVal DF As String)
        Try
            GetExcelObj()
            ' BOOKMARK: Opening Document
            Dim K As String = GetNextKey()
            Dim R As New Ref(K, UseTaxYearEnd)
            If Typ = "EYU" Then
                R.Type = "EYU"
            ElseIf Typ = "PAY" Then
                R.Type = "PAY"
            Else
                R.Type = "PENDETS"
            End If
            R.WrkBook = EApp.Workbooks.Open(F)
            R.WrkBook.Application.EnableEvents = False
            R.WrkBook.SaveAs(DF)
            R.WrkBook.Application.EnableEvents = True
            Dim DN As String = R.WrkBook.FullName
            With R.WrkBook
                .Sheets(1).select
                .Sheets(1).Range("A2").select
            End With

            R.IsXML = False
            R.IsCSV = False
            R.File = DN
            AddRef(K, R)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Issue Opening Document")
        End Try
    End Sub
    ''' <summary>
    ''' Registers a CSV file without opening Excel, after the user confirms delimiter and header
    ''' options in a dialog; a cancelled dialog adds nothing. The date format comes from the
    ''' advanced settings, and Type keeps Typ unchanged.
    ''' </summary>
    Public Sub OpenCSVDoc(ByVal F As String)
        Dim CSVP As New CSVProps
        CSVP.USF = UserSettingsFile
        CSVP.ShowDialog()
        If CSVP.IsOK Then
            Dim K As String = GetNextKey()
            Dim R As New Ref(K, UseTaxYearEnd)
            R.IsCSV = True
            R.CSV_Delimeter = CSVP.Delimeter
            R.CSV_IncHdrs = CSVP.IncHdrs
            R.CSV_DateForm = My.Application.AdvSetting.DateFormat
            R.Type = Typ
            R.File = F
            Refs.Add(K, R)
        End If
    End Sub
    ''' <summary>
    ''' Registers an XML file by path only; no dialog or Excel instance is involved.
    ''' </summary>
    Public Sub OpenXMLDoc(ByVal F As String)

        Dim K As String = GetNextKey()
        Dim R As New Ref(K, UseTaxYearEnd)
        R.IsXML = True
        R.IsCSV = False
        R.Type = Typ
        R.File = F
        Refs.Add(K, R)
    End Sub
    ''' <summary>
    ''' Opens an existing workbook in place, with no copy; a file that is locked for writing is
    ''' refused with a message, which prevents opening a workbook that another program already
    ''' holds.
    ''' </summary>
    Public Sub OpenDoc(ByVal F As String)
        Try
            If IsFileOpen(F) Then
                MsgBox("The spreadsheet is already open", MsgBoxStyle.Exclamation, "   Issue Opening Document")
            Else
                GetExcelObj()
                ' BOOKMARK: Opening Document
                Dim K As String = GetNextKey()
                Dim R As New Ref(K, UseTaxYearEnd)
                If Typ = "EYU" Then
                    R.Type = "EYU"
                ElseIf Typ = "PAY" Then
                    R.Type = "PAY"
                Else
                    R.Type = "PENDETS"
                End If
                R.WrkBook = EApp.Workbooks.Open(F)
                Dim DN As String = R.WrkBook.FullName
                With R.WrkBook
                    .Sheets(1).select
                    .Sheets(1).Range("A2").select
                End With
                R.File = DN

                R.IsCSV = False
                R.IsXML = False
                AddRef(K, R)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Issue Opening Document")
        End Try
    End Sub
    ''' <summary>
    ''' Validates one chosen document with the importer for Typ, reporting progress through PB and
    ''' Lbl. Success sets Validated and closes its workbook; failure sets Errored. A Typ outside
    ''' EMP, PEN, PAY and EYU only sets the label.
    ''' </summary>
    Public Sub Validate(ByVal PB As ProgressBar, ByVal Lbl As Label)
        ' Only the EYU kind hides already submitted documents from the choice; other kinds list
        ' them and then get the "already imported" message.
        Dim R As Ref = SelectFile(Typ <> "EYU")
        If Not R Is Nothing Then
            If R.Status = Ref.DocStatus.Submitted Then
                MsgBox("The selected document has already been imported", MsgBoxStyle.Information, "Validate Data")
            Else
                Try
                    Lbl.Text = ""
                    Lbl.Refresh()
                    ' Saves the open workbook first because the importers read the file from disk
                    ' by R.File, not from Excel, so unsaved edits would otherwise be missed.
                    If Not R.WrkBook Is Nothing Then
                        ' BOOKMARK: Save Document 
                        R.WrkBook.Application.EnableEvents = False
                        ' Workbooks in the older Excel 97/95 format are saved again in the normal
                        ' workbook format, with alerts turned off so Excel does not prompt about
                        ' the format change.
                        If R.WrkBook.FileFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel9795 Then
                            R.WrkBook.Application.DisplayAlerts = False
                            R.WrkBook.SaveAs(FileName:=R.WrkBook.FullName, FileFormat:=Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal, ConflictResolution:=Microsoft.Office.Interop.Excel.XlSaveConflictResolution.xlLocalSessionChanges)
                            R.WrkBook.Application.DisplayAlerts = True
                        Else
                            R.WrkBook.Save()
                        End If
                        R.WrkBook.Application.EnableEvents = True
                    End If
                    ' A cancelled or failed sheet choice skips validation and leaves the status
                    ' unchanged.
                    If R.SelectWorkSheet Then
                        If Typ = "EYU" Then
                            Lbl.Text = "Validation: Earlier Year Update"
                            Lbl.Refresh()

                        Else
                            If Typ = "PAY" Then
                                Lbl.Text = "Validation: Payment  Details"
                                Lbl.Refresh()

                            Else
                                Lbl.Text = "Validation: Employee Details"
                                Lbl.Refresh()
                            End If
                        End If

                        Select Case Typ
                            Case "EMP", "PEN"
                                R.EmpImporter = New cEmpImport

                                R.EmpImporter.Sheet = R.SelectedWorkSheet
                                R.EmpImporter.PB = PB
                                R.EmpImporter.Lbl = Lbl
                                ' The payroll ID lookup is filled from the database only when
                                ' UsePAYERefFromSS is set; otherwise the importer gets an empty
                                ' dictionary.
                                If UsePAYERefFromSS Then
                                    R.EmpImporter.PayrollIDLookup = My.Application.DataCon.PopulatePRList(Nothing)
                                Else
                                    R.EmpImporter.PayrollIDLookup = New Dictionary(Of String, String)
                                End If
                                If R.IsCSV Then
                                    R.EmpImporter.CSV_Delimeter = R.CSV_Delimeter
                                    R.EmpImporter.CSV_IncHdrs = R.CSV_IncHdrs
                                    R.EmpImporter.CSV_DateForm = My.Application.AdvSetting.DateFormat

                                End If
                                ' ProcessSheet is given the worksheet through Sheet and the CSV
                                ' flag, so one importer handles both workbooks and delimited
                                ' files.
                                If R.EmpImporter.ProcessSheet(R.File, R.IsCSV) Then
                                    R.Status = Ref.DocStatus.Validated
                                    R.KillWorkBook()
                                    MsgBox("The selected document has been validated successfully", MsgBoxStyle.Information, "Validate Data")
                                Else
                                    R.Status = Ref.DocStatus.Errored
                                End If
                            Case "PAY"
                                R.PayImporter = New cPayImport

                                R.PayImporter.Sheet = R.SelectedWorkSheet
                                R.PayImporter.PB = PB
                                R.PayImporter.Lbl = Lbl
                                If UsePAYERefFromSS Then
                                    R.PayImporter.PayrollIDLookup = My.Application.DataCon.PopulatePRList(Nothing)
                                Else
                                    R.PayImporter.PayrollIDLookup = New Dictionary(Of String, String)
                                End If
                                If R.IsCSV Then
                                    R.PayImporter.CSV_Delimeter = R.CSV_Delimeter
                                    R.PayImporter.CSV_IncHdrs = R.CSV_IncHdrs
                                    R.PayImporter.CSV_DateForm = My.Application.AdvSetting.DateFormat

                                End If
                                If R.PayImporter.ProcessSheet(R.File, R.IsCSV) Then
                                    R.Status = Ref.DocStatus.Validated
                                    R.KillWorkBook()
                                    MsgBox("The selected document has been validated successfully", MsgBoxStyle.Information, "Validate Data")
                                Else
                                    R.Status = Ref.DocStatus.Errored
                                End If
                            Case "EYU"
                                Lbl.Text = "Validation: Earlier Year Update"
                                Lbl.Refresh()
                                R.EYUImporter = New cEYUImport
                                ' SetImporter runs before the assignments below, so the Ref's own
                                ' UseTaxYearEnd overrides the collection value it sets.
                                SetImporter(R.EYUImporter)
                                R.EYUImporter.Sheet = R.SelectedWorkSheet
                                R.EYUImporter.PB = PB
                                R.EYUImporter.Lbl = Lbl
                                R.EYUImporter.UseTaxYearEnd = R.UseTaxYearEnd
                                ' For EYU the XML flag is passed instead of the CSV flag.
                                If R.EYUImporter.ProcessSheet2013(R.File, R.IsXML, False) Then
                                    R.Status = Ref.DocStatus.Validated
                                    R.KillWorkBook()
                                    MsgBox("The selected document has been validated successfully", MsgBoxStyle.Information, "Validate Data")
                                Else
                                    R.Status = Ref.DocStatus.Errored
                                End If
                        End Select
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Validate Data")
                End Try
            End If
        End If
    End Sub
    Private Function GetRef() As Ref
        GetRef = Nothing
        For Each GetRef In Refs.Values
            Exit For
        Next
    End Function
    ''' <summary>
    ''' With a data-entry receipt path, returns a new Ref that is not stored in the collection;
    ''' otherwise returns the first stored document, or Nothing when the collection is empty.
    ''' </summary>
    Private Function GetRefRF(ByVal DEFR As String) As Ref
        If Not DEFR = "" Then
            GetRefRF = NewRef(DEFR)
        Else
            GetRefRF = Nothing
            For Each GetRefRF In Refs.Values
                Exit For
            Next
        End If
    End Function
    ''' <summary>
    ''' Builds a Ref already marked Submitted, whose only receipt is DEFR, so ViewRec can show a
    ''' data-entry receipt through the same path as stored documents.
    ''' </summary>
    Private Function NewRef(ByVal DEFR As String) As Ref
        Dim DEFRa(0) As String
        DEFRa(0) = DEFR
        Dim NewR As New Ref("DEFR", UseTaxYearEnd) With {.Status = Ref.DocStatus.Submitted, .RecFile = DEFRa}
        Return NewR
    End Function
    Public ReadOnly Property Count As Long
        Get
            Count = Refs.Count
        End Get
    End Property
    ''' <summary>
    ''' Hands a validated EMP, PEN or PAY document to its import dialog along with the importer
    ''' built by Validate. Returns True when the dialog asks for the screen to close; EYU does
    ''' nothing here because it is sent through SubmitData.
    ''' </summary>
    Public Function ImportData(ByVal ASP As Long) As Boolean
        Dim CloseScreen As Boolean = False
        If My.Application.AdvSetting.AllowSubmissionWithOutSenderDetails() Then
            Dim R As Ref = SelectFile(True)
            If Not R Is Nothing Then
                If R.Status = Ref.DocStatus.Submitted Then
                    MsgBox("The selected document has already been submitted", MsgBoxStyle.Information, "Submit Data")
                Else
                    If Not R.Status = Ref.DocStatus.Validated Then
                        MsgBox("The selected document has not yet been validated", MsgBoxStyle.Information, "Submit Data")
                    Else
                        Select Case Typ
                            Case "EMP", "PEN"
                                Dim iem As New ImportEmpData
                                iem.LoadData(ASP, R.EmpImporter)
                                iem.ShowDialog()
                                CloseScreen = iem.CloseScreen
                                ' ResetStatus sends the document back to the unvalidated state, so
                                ' it must be validated again; otherwise a closing screen removes
                                ' the imported document from the collection.
                                If iem.ResetStatus Then
                                    Refs(R.Key).Status = Ref.DocStatus.Ref
                                ElseIf CloseScreen Then
                                    Refs.Remove(R.Key)
                                End If
                            Case "PAY"
                                Dim iem As New ImportPayData
                                iem.LoadData(ASP, R.PayImporter)
                                iem.ShowDialog()
                                CloseScreen = iem.IsOK
                                If CloseScreen Then
                                    Refs.Remove(R.Key)
                                End If

                            Case "EYU"
                        End Select
                    End If
                End If
            End If
        End If
        Return CloseScreen
    End Function
    ''' <summary>
    ''' Configures the EYU submission form with the importer from validation, the sender settings
    ''' and callbacks into the application, then shows it. Only a confirmed submission marks the
    ''' document Submitted and stores the receipt files the form returns.
    ''' </summary>
    Private Sub SubEYU(ByVal R As Ref)
        Dim EYU As New EYU
        EYU.ReqPwd = My.Application.AdvSetting.ReqSenderPassword
        EYU.ReqSndrID = My.Application.AdvSetting.ReqSenderID
        EYU.ExtImporter = R.EYUImporter
        EYU.UseTaxYearEnd = R.EYUImporter.UseTaxYearEnd
        EYU.ValidateFolder = AddressOf ValidateFolder

        EYU.DataCon = My.Application.DataCon
        EYU.ValidSenderDetails = AddressOf ValidSenderDetails
        EYU.MoveEYU = AddressOf MoveEYU
        EYU.SubmitStatistics = AddressOf SubmitStatistics
        EYU.MoveReceipt = AddressOf MoveReceipt
        EYU.NextFileName = AddressOf NextFileName
        EYU.LoadPRData = AddressOf LoadPRData
        EYU.AppDataPath = AppDataPath
        EYU.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        EYU.IsVista = IsVista
        EYU.SubTyp = SubTyp

        EYU.EYUFolder = EYUFolder
        EYU.PRODNM = PRODNM
        EYU.PRODVER = PRODVER
        EYU.AutoSelPR = AutoSelPR
        EYU.SetYearFlag = False
        EYU.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        EYU.ShowDialog()
        If EYU.Submitted Then
            R.Status = Ref.DocStatus.Submitted
            R.RecFile = EYU.RecFile
        End If
    End Sub
    ''' <summary>
    ''' Submits a validated document; only the EYU kind is submitted here, and other kinds go
    ''' through ImportData.
    ''' </summary>
    Public Sub SubmitData(ByVal PB As ProgressBar)

        If My.Application.AdvSetting.AllowSubmissionWithOutSenderDetails() Then
            Dim R As Ref = SelectFile(False)
            If Not R Is Nothing Then
                If R.Status = Ref.DocStatus.Submitted Then
                    MsgBox("The selected document has already been submitted", MsgBoxStyle.Information, "Submit Data")
                Else
                    If Not R.Status = Ref.DocStatus.Validated Then
                        MsgBox("The selected document has not yet been validated", MsgBoxStyle.Information, "Submit Data")
                    Else
                        Select Case Typ
                            Case "EYU"
                                SubEYU(R)
                        End Select
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows receipts for a submitted document. A non-empty DERecFile adds a data-entry receipt to
    ''' the choice, and only receipt paths that are non-empty and exist on disk are passed to the
    ''' viewer; when none remain, nothing is shown.
    ''' </summary>
    Public Sub ViewRec(ByVal DERecFile As String)
        Dim R As Ref = VRSelectFile(DERecFile)
        If Not R Is Nothing Then
            If Not R.Status = Ref.DocStatus.Submitted Then
                MsgBox("The selected document has not been submitted", MsgBoxStyle.Information, "View Receipt")
            Else
                Dim RecFiles() As String = Nothing
                Dim NRFs As Integer = 0
                If Not R.RecFile Is Nothing Then
                    For RF As Integer = 0 To UBound(R.RecFile)
                        If Not R.RecFile(RF) = "" AndAlso My.Computer.FileSystem.FileExists(R.RecFile(RF)) Then
                            ' The array grows one slot per kept path; for example, receipts
                            ' {"a.xml", "", "b.xml"} where only a.xml exists give RecFiles =
                            ' {"a.xml"} and NRFs 1.
                            ReDim Preserve RecFiles(NRFs)
                            RecFiles(NRFs) = R.RecFile(RF)
                            NRFs += 1
                        End If
                    Next
                End If
                If NRFs > 0 Then
                    VELROLIXXmlViewer.HSDXMLViewer.ShowXML(RecFiles, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same receipt display as the overload above, but chosen only from stored documents, submitted
    ''' ones included.
    ''' </summary>
    Public Sub ViewRec()
        Dim R As Ref = SelectFile(True)
        If Not R Is Nothing Then
            If Not R.Status = Ref.DocStatus.Submitted Then
                MsgBox("The selected document has not been submitted", MsgBoxStyle.Information, "View Receipt")
            Else
                Dim RecFiles() As String = Nothing
                Dim NRFs As Integer = 0
                If Not R.RecFile Is Nothing Then
                    For RF As Integer = 0 To UBound(R.RecFile)
                        If Not R.RecFile(RF) = "" AndAlso My.Computer.FileSystem.FileExists(R.RecFile(RF)) Then
                            ReDim Preserve RecFiles(NRFs)
                            RecFiles(NRFs) = R.RecFile(RF)
                            NRFs += 1
                        End If
                    Next
                End If
                If NRFs > 0 Then
                    VELROLIXXmlViewer.HSDXMLViewer.ShowXML(RecFiles, False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts the data-entry receipt as one more choice. With exactly one choice it is returned
    ''' without a dialog, which is the synthetic receipt Ref when DEFR is given, since Refs must
    ''' then be empty. With more, the dialog lists the receipt first under "DEFR".
    ''' </summary>
    Private Function VRSelectFile(ByVal DEFR As String) As Ref
        Dim R As Ref = Nothing
        Dim DEFRinCol As Integer = Refs.Count

        If Not DEFR = "" Then
            DEFRinCol += 1
        End If
        Select Case DEFRinCol
            Case 0
                MsgBox("No files have been selected", MsgBoxStyle.Information, "Select File")
            Case 1
                R = GetRefRF(DEFR)
            Case Is > 1
                Dim SF As New SelectFile
                If Not DEFR = "" Then
                    SF.Add("DEFR", "Data Entry Submission", Ref.DocStatus.Submitted)
                End If
                For Each I As Ref In Refs.Values
                    SF.Add(I.Key, I.File, I.Status)
                Next
                R = Nothing
                If SF.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not SF.Key = "" Then
                    If SF.Key = "DEFR" Then
                        R = NewRef(DEFR)
                    Else
                        R = Refs(SF.Key)
                    End If
                End If
        End Select
        Return R
    End Function
    ''' <summary>
    ''' With ShowSubmitted False, submitted documents are neither counted nor listed. Example: three
    ''' documents, two submitted, give NoInCol 1, so the remaining one is returned without a dialog;
    ''' with none left, a message is shown and Nothing is returned.
    ''' </summary>
    Private Function SelectFile(ByVal ShowSubmitted As Boolean) As Ref
        Dim R As Ref = Nothing
        Dim NoInCol As Integer = Refs.Count
        If Not ShowSubmitted Then
            NoInCol = 0
            For Each I As Ref In Refs.Values
                If Not I.Status = Ref.DocStatus.Submitted Then
                    NoInCol += 1
                End If
            Next
        End If

        Select Case NoInCol
            Case 0
                MsgBox("No files have been selected", MsgBoxStyle.Information, "Select File")
            Case 1
                R = GetRef(ShowSubmitted)
            Case Is > 1
                Dim SF As New SelectFile
                For Each I As Ref In Refs.Values
                    If ShowSubmitted OrElse Not I.Status = Ref.DocStatus.Submitted Then
                        SF.Add(I.Key, I.File, I.Status)
                    End If
                Next
                R = Nothing
                If SF.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not SF.Key = "" Then
                    R = Refs(SF.Key)
                End If
        End Select
        Return R
    End Function
    ''' <summary>
    ''' Returns the first document in dictionary order that passes the same submitted filter as
    ''' SelectFile, or Nothing when none does.
    ''' </summary>
    Private Function GetRef(ByVal IncSub As Boolean) As Ref
        GetRef = Nothing
        Dim R As Ref = Nothing
        For Each R In Refs.Values
            If IncSub OrElse Not R.Status = Ref.DocStatus.Submitted Then
                GetRef = R
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Wires the EYU importer to the application's callbacks and settings, using the collection's
    ''' UseTaxYearEnd; Validate then sets the tax year from the Ref.
    ''' </summary>
    Private Sub SetImporter(ByVal obj As cEYUImport)
        obj.CDGOpen = PRMenu.CDGOpen
        obj.MoveEYU = AddressOf MoveEYU
        obj.SubmitStatistics = AddressOf SubmitStatistics
        obj.MoveReceipt = AddressOf MoveReceipt
        obj.NextFileName = AddressOf NextFileName
        obj.LoadPRData = AddressOf LoadPRData

        obj.AppDataPath = AppDataPath

        obj.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        obj.IsVista = IsVista
        obj.SubTyp = SubTyp
        obj.EYUFolder = EYUFolder
        obj.PRODNM = PRODNM
        obj.PRODVER = PRODVER
        obj.SetYearFlag = False
        obj.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        obj.UseTaxYearEnd = UseTaxYearEnd

    End Sub

End Class
