' Hooks the Startup, Shutdown and UnhandledException events of the Visual Basic application model,
' and holds objects the rest of the program reaches through My.Application. Startup runs the
' licence check and then StartBehindLicence. StartBehindLicence upgrades the database, checks the
' currency separators, archives submissions, opens the database connection, builds the advanced
' settings, creates the document folders and positions the main menu. Any False along that path
' cancels the start. DataCon and AdvSetting are set only when that path reaches them, and Shutdown
' closes DataCon and then calls UnlockPRFile to pair with the LockPRFile call made during startup.
Imports Microsoft.VisualBasic.ApplicationServices
Imports VELROLIXXmlViewer

Namespace My
    ''' <summary>
    ''' The main class of the programmed
    ''' </summary>
    ''' <remarks></remarks>
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Connection to the payroll database, created in StartBehindLicence only after LockPRFile
        ''' succeeds; Shutdown calls Close on it.
        ''' </summary>
        Public DataCon As AlveNia.DataConnection
        ''' <summary>
        ''' Advanced settings built from AppRef, the user settings file and the payrolls file; the
        ''' result of its EncrpytPayrollsFile call decides whether startup continues.
        ''' </summary>
        Public AdvSetting As VELROLIXAdvancedSettings.AdvSettings
        ''' <summary>
        ''' Makes FilterText add an xml entry to the file dialog filters; it starts False and is not
        ''' changed in this file.
        ''' </summary>
        Public AllowXML As Boolean = False

        ''' <summary>
        ''' Returns False, after telling the user, when the culture's currency decimal separator is
        ''' not "." or its group separator is not ","; for example, a culture using "," for decimals
        ''' and "." for grouping fails, and StartBehindLicence then cancels startup.
        ''' </summary>
        Private Function ValidFormatting() As Boolean
            Dim OK As Boolean = True

            Dim DecSep As String = Application.Culture.NumberFormat.CurrencyDecimalSeparator
            Dim GrpSep As String = Application.Culture.NumberFormat.CurrencyGroupSeparator
            If DecSep <> "." Or GrpSep <> "," Then
                MsgBox("This application does not support the currency settings on your PC", MsgBoxStyle.Information, "Invalid Options")
                OK = False
            End If

            Return OK
        End Function

        Public ReadOnly Property DefExt As String
            Get
                If AllowXML Then Return ".xls"
                Return ".xls"
            End Get
        End Property

        'Returns the dialog filter to be used in file dialog
        ReadOnly Property FilterText(Optional IncCSV As Boolean = False) As String
            Get
                ' Builds a file dialog filter from "label|patterns" pairs; IncCSV adds a CSV pair
                ' after the spreadsheet pair and AllowXML appends an xml pair last, so with both
                ' True the dialog offers spreadsheet, CSV and xml in that order.
                If IncCSV Then
                    If AllowXML Then Return "Spreadsheet|*.xl*;*.xls;*.xla;*.xlt;*.xlm;*.xlc;*.xlw|CSV|*.csv|xml|*.xml"
                    Return "Spreadsheet|*.xl*;*.xls;*.xla;*.xlt;*.xlm;*.xlc;*.xlw|CSV|*.csv"
                Else
                    If AllowXML Then Return "Spreadsheet|*.xl*;*.xls;*.xla;*.xlt;*.xlm;*.xlc;*.xlw|xml|*.xml"
                    Return "Spreadsheet|*.xl*;*.xls;*.xla;*.xlt;*.xlm;*.xlc;*.xlw"
                End If
            End Get
        End Property

        'Close database
        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            ' The connection is closed before UnlockPRFile is called, which reverses the startup
            ' order where LockPRFile comes before the connection is opened.
            DataCon.Close()
            UnlockPRFile()
            ' Clears the AppVersion value under the product's LocalMachine key; any exception,
            ' such as lacking write rights, is swallowed so shutdown carries on.
            Try
                Dim Rkey As Microsoft.Win32.RegistryKey = Nothing
                Rkey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Example Vendor\RTIPayroll", True)
                If Not Rkey Is Nothing Then
                    Rkey.SetValue("AppVersion", "")
                End If
                Rkey.Close()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Process at start up by auto-updating data in Registry
        ''' the database and display form
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup

            ' A failed licence check cancels startup before any database or folder work; otherwise
            ' the return value of the remaining steps decides e.Cancel.
            If Not IsLicensed() Then
                e.Cancel = True
                Exit Sub
            End If

            e.Cancel = Not StartBehindLicence()
        End Sub

        ''' <summary>
        ''' The steps of the start that follow the licence check. False cancels the start.
        ''' </summary>
        Friend Function StartBehindLicence() As Boolean
            ' UpgradeDB(True) takes the full Converter.Begin path rather than the database-only
            ' one, and it runs before the connection is opened further down.
            If Not UpgradeDB(True) Then
                Return False
            End If

            If Not ValidFormatting() Then
                Return False
            End If

            'Archives AutoSubmissions txt file
            VELROLIXSubmissions.SubmissionRecs.ArchiveSubmissions("SOFTWARE\Example Vendor\RTIPayroll", Properties.AppDataPath)


            'Set the current tax year start date
            CurrentTaxYearStartDate = GetCurrentTaxYearStartDate()
            ' SERVSTAT is "1" in test mode and "0" otherwise.
            If TestMode Then
                SERVSTAT = "1"
            Else
                SERVSTAT = "0"
            End If

            'Open system database
            If LockPRFile() Then
                ' Only reached when LockPRFile returns True; if the lock fails the method returns
                ' False and DataCon stays unset. TestMode is set on the connection before Open is
                ' called.
                DataCon = New AlveNia.DataConnection(PayrollsFile, "PAYROLL_DB_PASSWORD")
                DataCon.TestMode = TestMode
                DataCon.Open()

                ' SetDefaults runs only after the connection has been opened.
                SetDefaults()


                AdvSetting = New VELROLIXAdvancedSettings.AdvSettings(AppRef(), UserSettingsFile, PayrollsFile, TestMode)

                'The Create or Upgrade of database has been done.
                If AdvSetting.EncrpytPayrollsFile() Then

                    Dim DOCS As String
                    ' When no document folder is stored yet, it defaults to a UserDocs folder
                    ' under the application data path and the five subfolders are placed beneath
                    ' it; for example, AppDataPath "C:\Data" gives "C:\Data\UserDocs\FPS".
                    If Properties.DOCSFolder = "" Then
                        Dim AppDataFldr As String = Properties.AppDataPath
                        If Not AppDataFldr.EndsWith("\") Then AppDataFldr += "\"
                        DOCS = AppDataFldr & "UserDocs"

                        Properties.DOCSFolder = DOCS
                        Properties.FPSFolder = DOCS & "\FPS"
                        Properties.EPSFolder = DOCS & "\EPS"
                        Properties.NVRFolder = DOCS & "\NVR"
                        Properties.EYUFolder = DOCS & "\EYU"
                        Properties.NESTAEFolder = DOCS & "\NESTAE"
                    End If

                    ' Any subfolder that is still empty, as when DOCSFolder was stored earlier but
                    ' that subfolder was not, is named under DOCSFolder with a trailing backslash
                    ' ensured; each folder is then created if absent.
                    DOCS = Properties.DOCSFolder
                    DOCS += IIf(DOCS.EndsWith("\"), "", "\")

                    If Properties.FPSFolder = "" Then Properties.FPSFolder = DOCS & "FPS"
                    CreateFolder(Properties.FPSFolder)
                    If Properties.EPSFolder = "" Then Properties.EPSFolder = DOCS & "EPS"
                    CreateFolder(Properties.EPSFolder)
                    If Properties.NVRFolder = "" Then Properties.NVRFolder = DOCS & "NVR"
                    CreateFolder(Properties.NVRFolder)
                    If Properties.EYUFolder = "" Then Properties.EYUFolder = DOCS & "EYU"
                    CreateFolder(Properties.EYUFolder)
                    If Properties.NESTAEFolder = "" Then Properties.NESTAEFolder = DOCS & "NESTAE"
                    CreateFolder(Properties.NESTAEFolder)

                    createPayrollsFolder()

                    'Init XMl Returns Dictionary
                    VELROLIXXmlViewer.HSDXMLViewer.InitViewer()

                    ' Sets the menu layout and text once the folders exist, before AppVersion is
                    ' cleared.
                    SetScreenLocation()

                    ' Same as in Shutdown: clears AppVersion and ignores any failure.
                    Try
                        Dim Rkey As Microsoft.Win32.RegistryKey = Nothing
                        Rkey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Example Vendor\RTIPayroll", True)
                        If Not Rkey Is Nothing Then
                            Rkey.SetValue("AppVersion", "")
                        End If
                        Rkey.Close()
                    Catch ex As Exception

                    End Try


                Else
                    'Some kind of error detected so exit
                    Return False
                End If
            Else
                Return False
            End If
            Return True
        End Function

        Sub createPayrollsFolder()
            CreateFolder(Properties.PAYROLLFolder)
        End Sub

        ''' <summary>
        ''' Creates P only when it does not already exist; errors from MkDir are not caught here.
        ''' </summary>
        Private Sub CreateFolder(P As String)
            With My.Computer.FileSystem
                If .DirectoryExists(P) = False Then MkDir(P)
            End With
        End Sub

        ''' <summary>
        ''' Writes the exception details to a new .err file in an ErrorsLogs folder beside the
        ''' executable, shows the file's path, and sets ExitApplication to False so the application
        ''' keeps running. If writing the log fails, only the message is shown and ExitApplication
        ''' is left unchanged.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Dim ErrorLogDir As String = My.Application.Info.DirectoryPath
            If Not ErrorLogDir.EndsWith("\") Then ErrorLogDir += "\"
            ErrorLogDir += "ErrorsLogs"
            ' The file name is the current time down to hundredths of a second; FileMode.CreateNew
            ' raises if that name already exists, and the Catch then falls back to the plain
            ' message box.
            Dim FileName As String = Format(Now, "yyyy-MM-dd HHmmssff") & ".err"
            Try
                If Not FileIO.FileSystem.DirectoryExists(ErrorLogDir) Then FileIO.FileSystem.CreateDirectory(ErrorLogDir)

                'Create the file
                Dim FS As New System.IO.FileStream(ErrorLogDir & "\" & FileName, IO.FileMode.CreateNew)
                Dim SR As New System.IO.StreamWriter(FS)


                'Write the error details
                SR.WriteLine("Date: {0}", Now)
                SR.WriteLine("Message: {0}", e.Exception.Message)

                SR.WriteLine("Source: {0}", e.Exception.Source)

                SR.WriteLine("Stack Trace: {0}", e.Exception.StackTrace)

                ' Writes each entry of the exception's Data dictionary as one key and value line.
                For Each i As String In e.Exception.Data.Keys
                    SR.WriteLine("Data {0}: {1}", i, e.Exception.Data(i))
                Next
                SR.Close()
                FS.Close()

                MsgBox("Error: " & e.Exception.Message & vbCrLf & "Further details about this error have been saved to [" & ErrorLogDir & "\" & FileName & "]", vbExclamation, "Unexpected Error Occurred")
                e.ExitApplication = False
            Catch ex As Exception
                MsgBox(e.Exception.Message)
            End Try
        End Sub

        Private Sub SetScreenLocation()

            SetEmpText()

            ' Centres PRMenu vertically, and horizontally as if ProcCheckList sat beside it; for
            ' example, a 1920-wide working area, an 800-wide menu and a 300-wide checklist give
            ' Left = (1920-800-300)/2 = 410.
            Dim Availh As Integer = My.Computer.Screen.WorkingArea.Width
            Dim Availv As Integer = My.Computer.Screen.WorkingArea.Height
            Dim Mainh As Integer = PRMenu.Height
            Dim Mainw As Integer = PRMenu.Width
            Dim ChkListW As Integer = ProcCheckList.Width

            PRMenu.Top = CInt((Availv - Mainh) / 2)

            With PRMenu
                .Left = CInt((Availh - Mainw - ChkListW) / 2)
                .NINumberVerificationRequestToolStripMenuItem.Visible = True
                .NotificationsToolStripMenuItem.Visible = True
                .Text = "   RTI Payroll Standard   by Example Vendor"
                .ImDataMnu.Visible = False
                .ImpDataEmpDetsMnu.Visible = True
                .DataExportToolStripMenuItem.Visible = False
            End With

        End Sub

        ''' <summary>
        ''' Returns the product code passed to AdvSettings; IsLite is checked before IsStandard and
        ''' IsPension, so the first True flag wins, and an empty string results when none is set.
        ''' </summary>
        Function AppRef() As String
            If IsLite Then Return "PRBASIC1L"
            If IsStandard Then Return "PRBASIC1"
            If IsPension Then Return "PRBASIC1P"
            Return ""
        End Function

        ''' <summary>
        ''' Builds a Converter on the application data path; FullDB True calls Begin and False calls
        ''' BeginDBOnly, and the result is True only when the chosen call returns True.
        ''' </summary>
        Function UpgradeDB(ByVal FullDB As Boolean) As Boolean

            Dim OK As Boolean = False
            Dim Conv As New IxvoBex.Converter(Properties.AppDataPath, TestMode, "PAYROLL_DB_PASSWORD")
            If Not FullDB Then
                'Create or Update Database
                If Conv.BeginDBOnly Then OK = True
            Else
                If Conv.Begin() Then OK = True
            End If

            Return OK

        End Function

        Private Sub SetDefaults()
            ' Properties.Defaults works as a level marker: once it reaches 4, FullP60Print is not
            ' set here again, so later changes to it are not overwritten on the next start.
            If Properties.Defaults >= 4 Then Exit Sub
            Properties.FullP60Print = True
            Properties.Defaults = 4
        End Sub

    End Class

End Namespace
