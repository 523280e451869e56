''' <summary>
''' Settings window where the user picks the folders for documents, backups, templates and the
''' payroll database, and views or renews the license expiry date. Assigning AppRef sets the edition
''' flags, and those flags decide the registry subkey (AppKey), which controls and buttons are
''' visible, and the form height. AppRef must be set before the form loads, because Load fills only
''' the folder controls of enabled editions; each folder handler then writes its path back to
''' Properties and calls a MoveXSL routine. Changing the main documents folder re-points the edition
''' subfolders and copies the existing files across. License renewal reads the stored license
''' details, posts them as XML to the server in Properties.LicTestServer, and stores the returned
''' expiry date. RefreshExpDate is invoked by SetExpires, so it must be assigned before AppRef when
''' AppKey will be non-empty; otherwise the Catch there reports no expiry.
''' </summary>
Public Class frmSetup
    ''' <summary>
    ''' Edition flags, all False until the AppRef setter runs; every folder and license path is
    ''' gated on them.
    ''' </summary>
    Private Pro, Lite, Payroll, prForP, Prt, EYU As Boolean
    Public AdvSetting As VELROLIXAdvancedSettings.AdvSettings
    ''' <summary>
    ''' Callback that lets the caller refresh the stored expiry before the registry is read again.
    ''' </summary>
    Public Delegate Sub RefreshExpiryDate()
    ''' <summary>
    ''' Registry subkey for license data; stays empty for "P45PRT" and unrecognised refs, and then
    ''' SetExpires, GetCTServer, GetLicDets and SetExpireDate all do nothing.
    ''' </summary>
    Private AppKey As String = ""
    ''' <summary>
    ''' Expiry date plus one year as dd/MM/yyyy, written by GetExpDatFromRegistry and shown in the
    ''' request button and its confirmation.
    ''' </summary>
    Private NextTaxYear As String
    Public RefreshExpDate As RefreshExpiryDate
    ''' <summary>
    ''' Handed to the e-mail settings dialog as its connection test.
    ''' </summary>
    Public TestCon As EmailSetup.dlgTestCon

    Public Property AppDataPath() As String
        Get
            Return Properties.AppDataPath
        End Get
        Set(ByVal value As String)
            Properties.AppDataPath = value
        End Set
    End Property

    Public Property AppRef() As String
        Get
            Return Properties.AppRef
        End Get
        Set(ByVal value As String)
            Properties.AppRef = value

            ' Comparisons go through ToUpper, so case is ignored; "prbasic1p" sets both Payroll
            ' (prefix match) and prForP (exact match).
            Pro = (value.ToUpper = "RTIPRO1")
            Lite = (value.ToUpper = "RTILITE1")
            Payroll = value.ToUpper.StartsWith("PRBASIC1")
            prForP = (value.ToUpper = "PRBASIC1P")
            Prt = (value.ToUpper = "P45PRT")
            EYU = (value.ToUpper = "RTIEYU1")

            ' Edition flags are exclusive except for Payroll and prForP, which map to the same
            ' key, so at most one key is chosen; "RTIPRO1" gives "RTISub".
            If Pro = True Or Lite = True Then AppKey = "RTISub"
            If Payroll = True Or prForP = True Then AppKey = "RTIPayroll"
            If EYU = True Then AppKey = "RTIEYU"

            PrtOptsBtn.Visible = (Pro = True Or Payroll = True Or Prt = True)
            gbPR.Visible = (Pro = True Or Payroll = True Or Lite = True Or Prt = True Or EYU = True)
            ' The tax-year group only shows for Pro and Lite, or for a ref that sets no flag.
            gbTY.Visible = (Payroll = False And Prt = False And EYU = False)
            gbBF.Visible = (Prt = False)
            AdvanceSettingBtn.Visible = (Prt = False)
            IEFOBtn.Visible = (Pro = True)
            ' SetExpires also sets the visibility of the expiry group, and the groups are stacked
            ' with 6-pixel gaps. With gbBF at Top 200 and Height 100, gbCTL lands at 306; the
            ' expiry group is placed below it only when an expiry date was found.
            If SetExpires() Then
                If Prt = True Then
                    ' In the print edition gbBF is hidden, so gbCTL stacks under gbDSF instead.
                    gbCTL.Top = gbDSF.Top + gbDSF.Height + 6
                Else
                    gbCTL.Top = gbBF.Top + gbBF.Height + 6
                End If
                gbExp.Top = gbCTL.Top + gbCTL.Height + 6
                ' The form is sized to leave 84 pixels below the last visible group.
                Me.Height = gbExp.Top + gbExp.Height + 84
            Else
                If Prt = True Then
                    gbCTL.Top = gbDSF.Top + gbDSF.Height + 6
                Else
                    gbCTL.Top = gbBF.Top + gbBF.Height + 6
                End If
                Me.Height = gbCTL.Top + gbCTL.Height + 84
            End If
        End Set
    End Property

    ''' <summary>
    ''' "Alt" when the alternative payroll radio is checked, otherwise "Std"; this is the type
    ''' passed to SetAltPayRollLoc.
    ''' </summary>
    Private ReadOnly Property Type() As String
        Get
            Type = "Std"
            If prAlt.Checked = True Then Type = "Alt"
        End Get
    End Property

    Private Sub CloseBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every old subfolder path is captured before any SetFolder call so that, once the Properties
    ''' paths point at the new location, CopyFolder can still copy from the old one. Conditions such
    ''' as "Pro Or Lite Or Payroll = True" parse as Pro Or Lite Or (Payroll = True) because = binds
    ''' tighter than Or; for Booleans that is the same as Pro Or Lite Or Payroll.
    ''' </summary>
    Private Sub UcFolder1_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles UcFolder1.FolderChanged
        Dim CurrSubFolder As String
        Dim NewSubFolder As String
        Dim OldDocsFldr As String
        Dim OldEAS As String
        Dim OldFPS As String
        Dim OldEPS As String
        Dim OldNVR As String
        Dim OldEYU As String
        Dim OldRTINOT As String
        Dim OldP9NOT As String
        Dim OldP6NOT As String
        Dim OldSL1NOT As String
        Dim OldSL2NOT As String
        Dim OldP45 As String
        Dim OldP60 As String
        Dim OldPay As String
        Dim OldNESTAE As String
        Dim NewDocsFldr As String

        CurrSubFolder = Properties.DOCSFolder
        If CurrSubFolder.EndsWith("\") = False Then
            CurrSubFolder &= "\"
        End If
        CurrSubFolder &= "Submission History"

        OldDocsFldr = Properties.DOCSFolder
        OldEAS = Properties.EASFolder
        OldFPS = Properties.FPSFolder
        OldEPS = Properties.EPSFolder
        OldNVR = Properties.NVRFolder
        OldEYU = Properties.EYUFolder
        OldRTINOT = Properties.RTINOTFolder
        OldP9NOT = Properties.P9NOTFolder
        OldP6NOT = Properties.P6NOTFolder
        OldSL1NOT = Properties.SL1NOTFolder
        OldSL2NOT = Properties.SL2NOTFolder
        OldP45 = Properties.P45Folder
        OldP60 = Properties.P60Folder
        OldPay = Properties.PAYROLLFolder
        OldNESTAE = Properties.NESTAEFolder

        NewDocsFldr = UcFolder1.Folder
        Properties.DOCSFolder = NewDocsFldr
        If Pro = True Then fldrEAS.SetFolder(NewDocsFldr, "EAS")
        If Pro Or Lite Or Payroll = True Then fldrFPS.SetFolder(NewDocsFldr, "FPS")
        If Pro Or Lite Or Payroll = True Then fldrEPS.SetFolder(NewDocsFldr, "EPS")
        If Pro Or Payroll = True Then fldrNVR.SetFolder(NewDocsFldr, "NVR")
        If Pro Or EYU = True Then fldrEYU.SetFolder(NewDocsFldr, "EYU")
        If Pro = True Then fldrRTINOT.SetFolder(NewDocsFldr, "RTINOT")
        If Pro = True Then fldrP9NOT.SetFolder(NewDocsFldr, "P9NOT")
        If Pro = True Then fldrP6NOT.SetFolder(NewDocsFldr, "P6NOT")
        If Pro = True Then fldrSL1NOT.SetFolder(NewDocsFldr, "SL1NOT")
        If Pro = True Then fldrSL2NOT.SetFolder(NewDocsFldr, "SL2NOT")
        If Pro Or Prt = True Then
            ' A backslash is inserted only when missing: "D:\Docs" gives "D:\Docs\P45" and "D:\"
            ' gives "D:\P45". P45 and P60 folders are created at once, while the Payroll and
            ' NESTAE paths are only assigned.
            Properties.P45Folder = NewDocsFldr & IIf(NewDocsFldr.EndsWith("\") = True, "", "\") & "P45"
            CreateFolder(Properties.P45Folder)
        End If
        If Pro Or Prt = True Then
            Properties.P60Folder = NewDocsFldr & IIf(NewDocsFldr.EndsWith("\") = True, "", "\") & "P60"
            CreateFolder(Properties.P60Folder)
        End If
        If Pro Or Lite = True Then
            Properties.PAYROLLFolder = NewDocsFldr & IIf(NewDocsFldr.EndsWith("\") = True, "", "\") & "Payroll"
        End If
        If Pro Or Lite Or Payroll = True Then
            Properties.NESTAEFolder = NewDocsFldr & IIf(NewDocsFldr.EndsWith("\") = True, "", "\") & "NESTAE"
        End If
        ' The payroll edition also calls the two extra Move routines after the FPS and EPS folders
        ' are re-pointed.
        If Payroll = True Then
            MoveXSL.MoveDFPS()
            MoveXSL.MoveDEPS()
        End If

        NewSubFolder = Properties.DOCSFolder
        If NewSubFolder.EndsWith("\") = False Then
            NewSubFolder &= "\"
        End If
        NewSubFolder &= "Submission History"
        ' Copies run only after every new path is assigned. A missing old folder copies nothing,
        ' and files already at the destination are kept rather than overwritten.
        If Pro = True Then CopyFolder(OldEAS, Properties.EASFolder)
        If Pro Or Lite Or Payroll = True Then CopyFolder(OldFPS, Properties.FPSFolder)
        If Pro Or Lite Or Payroll = True Then CopyFolder(OldEPS, Properties.EPSFolder)
        If Pro Or Payroll = True Then CopyFolder(OldNVR, Properties.NVRFolder)
        If Pro Or EYU = True Then CopyFolder(OldEYU, Properties.EYUFolder)
        If Pro = True Then CopyFolder(OldRTINOT, Properties.RTINOTFolder)
        If Pro = True Then CopyFolder(OldP9NOT, Properties.P9NOTFolder)
        If Pro = True Then CopyFolder(OldP6NOT, Properties.P6NOTFolder)
        If Pro = True Then CopyFolder(OldSL1NOT, Properties.SL1NOTFolder)
        If Pro = True Then CopyFolder(OldSL2NOT, Properties.SL2NOTFolder)
        If Pro Or Prt = True Then CopyFolder(OldP45, Properties.P45Folder)
        If Pro Or Prt = True Then CopyFolder(OldP60, Properties.P60Folder)
        If Pro Or Lite = True Then CopyFolder(OldPay, Properties.PAYROLLFolder)
        If Pro Or Lite Or Payroll = True Then CopyFolder(OldNESTAE, Properties.NESTAEFolder)

    End Sub

    ''' <summary>
    ''' Copies, and does not move, the whole tree; the old folder is left in place. Directories are
    ''' made first so every copied file has its parent folder.
    ''' </summary>
    Private Sub CopyFolder(ByVal OldLoc As String, ByVal NewLoc As String)
        Dim Fldrs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim Files As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        If My.Computer.FileSystem.DirectoryExists(OldLoc) = True Then
            ' Both lists include every nested level, with full paths that begin with OldLoc.
            Fldrs = My.Computer.FileSystem.GetDirectories(OldLoc, FileIO.SearchOption.SearchAllSubDirectories, New String() {"*"})
            Files = My.Computer.FileSystem.GetFiles(OldLoc, FileIO.SearchOption.SearchAllSubDirectories, New String() {"*"})

            CreateFolderStruture(Fldrs, OldLoc, NewLoc)
            CopyFiles(Files, OldLoc, NewLoc)
        End If
    End Sub

    Protected Sub CreateFolderStruture(ByVal Fldrs As System.Collections.ObjectModel.ReadOnlyCollection(Of String), ByVal UD As String, ByVal BLoc As String)
        Dim TheNewF As String
        Dim UDT As String
        Dim BLocT As String

        ' One trailing backslash is stripped from each root so the relative part keeps its leading
        ' "\". With UD "C:\Old\" and BLoc "D:\New", the folder "C:\Old\EAS\2020" gives UDT
        ' "C:\Old" (6 chars), Mid from 7 gives "\EAS\2020", and the target is "D:\New\EAS\2020".
        UDT = Mid(UD, 1, Len(UD) - IIf(Microsoft.VisualBasic.Right(UD, 1) = "\", 1, 0))
        BLocT = Mid(BLoc, 1, Len(BLoc) - IIf(Microsoft.VisualBasic.Right(BLoc, 1) = "\", 1, 0))

        For Each FV As String In Fldrs
            TheNewF = BLocT & Mid(FV, Len(UDT) + 1)
            If My.Computer.FileSystem.DirectoryExists(TheNewF) = False Then
                My.Computer.FileSystem.CreateDirectory(TheNewF)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same root trimming as CreateFolderStruture, so each file is mapped to the same
    ''' relative place under BLoc.
    ''' </summary>
    Protected Sub CopyFiles(ByVal Files As System.Collections.ObjectModel.ReadOnlyCollection(Of String), ByVal UD As String, ByVal BLoc As String)
        Dim TheNewF As String
        Dim UDT As String
        Dim BLocT As String

        UDT = Mid(UD, 1, Len(UD) - IIf(Microsoft.VisualBasic.Right(UD, 1) = "\", 1, 0))
        BLocT = Mid(BLoc, 1, Len(BLoc) - IIf(Microsoft.VisualBasic.Right(BLoc, 1) = "\", 1, 0))

        For Each FV As String In Files
            My.Computer.FileSystem.GetFileInfo(FV)
            TheNewF = BLocT & Mid(FV, Len(UDT) + 1)
            ' Existing destination files are skipped, so running the copy again never replaces
            ' newer files.
            If My.Computer.FileSystem.FileExists(TheNewF) = False Then
                My.Computer.FileSystem.CopyFile(FV, TheNewF, True)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Returns the next free numbered name "Name N.ext" in Path. Any extension on Name is dropped
    ''' at its last dot, and Ext gets a leading dot if it lacks one. With Path "C:\Out", Name
    ''' "Report.xml" and Ext "pdf", the pattern is "C:\Out\Report *.pdf"; if "Report 3.pdf" is the
    ''' highest match, the result is "C:\Out\Report 4.pdf", and with no match it is "Report 1.pdf".
    ''' </summary>
    Protected Function GetNewFileName(ByVal Path As String, ByVal Name As String, ByVal Ext As String) As String

        Dim FN, FP, FE As String
        Dim Pos As Integer
        Dim Start, Lngth, ELngth As Integer

        FN = Name : FP = Path : FE = Ext
        If FE <> "" Then
            If FE.StartsWith(".") = False Then FE = "." & FE
        End If
        If FP <> "" Then
            If FP.EndsWith("\") = False Then FP = FP & "\"
        End If
        Pos = InStrRev(FN, ".")
        If Pos > 0 Then
            FN = Mid(FN, 1, Pos - 1)
        End If

        Dim F As String : Dim AFN As Long

        F = Dir(FP & FN & " *" & FE)
        Start = Len(FN) + 1
        ELngth = Len(FE)
        Lngth = Len(FN) + ELngth - 1
        AFN = 0
        Dim AVal As Long
        Do Until F = ""
            Dim Arr() As String
            Dim Fil As String
            Dim FLngth As Integer

            Arr = Split(F, "\")
            Fil = Arr(UBound(Arr))
            FLngth = Len(Fil)
            ' Takes the text between the name and the extension. For "Report 3.pdf" (length 12),
            ' Start is 7 and ELngth is 4, so Mid(Fil, 7, 2) is " 3", which gives 3. A non-numeric
            ' suffix gives Val 0 and so never raises the maximum.
            AVal = Val(Trim(Mid(Fil, Start, FLngth - Start - ELngth + 1)))
            If AVal > AFN Then AFN = AVal

            ' Dir with no arguments continues the enumeration started by the patterned Dir call
            ' and returns "" when done.
            F = Dir$()

        Loop
        AFN = AFN + 1
        Return (FP & FN & " " & AFN & FE)
    End Function

    Public Sub CreateFolder(ByVal P As String)
        If My.Computer.FileSystem.DirectoryExists(P) = False Then
            My.Computer.FileSystem.CreateDirectory(P)
        End If
    End Sub

    ''' <summary>
    ''' Each folder handler re-checks the same edition flags used in Load, so a control for a
    ''' disabled edition never writes Properties. The new path is stored before the Move routine
    ''' runs, in case that routine reads it.
    ''' </summary>
    Private Sub fldrEYU_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrEYU.FolderChanged
        If Pro Or EYU = True Then
            Properties.EYUFolder = fldrEYU.Folder
            MoveXSL.MoveEYU()
        End If
    End Sub

    ''' <summary>
    ''' Pro only; stores the EAS path and then calls the matching Move routine.
    ''' </summary>
    Private Sub fldrEAS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrEAS.FolderChanged
        If Pro = True Then
            Properties.EASFolder = fldrEAS.Folder
            MoveXSL.MoveEAS()
        End If
    End Sub

    Private Sub fldrFPS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrFPS.FolderChanged
        If Pro Or Lite Or Payroll = True Then
            Properties.FPSFolder = fldrFPS.Folder
            MoveXSL.MoveFPS()
        End If
    End Sub

    Private Sub fldrEPS_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrEPS.FolderChanged
        If Pro Or Lite Or Payroll = True Then
            Properties.EPSFolder = fldrEPS.Folder
            MoveXSL.MoveEPS()
        End If
    End Sub

    Private Sub fldrNVR_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrNVR.FolderChanged
        If Pro Or Payroll = True Then
            Properties.NVRFolder = fldrNVR.Folder
            MoveXSL.MoveNVR()
        End If
    End Sub

    ''' <summary>
    ''' The RTI notice folder pairs with MoveRTI; the P9, P6, SL1 and SL2 handlers below follow the
    ''' same pattern.
    ''' </summary>
    Private Sub fldrRTINOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrRTINOT.FolderChanged
        If Pro = True Then
            Properties.RTINOTFolder = fldrRTINOT.Folder
            MoveXSL.MoveRTI()
        End If
    End Sub

    Private Sub fldrP9NOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrP9NOT.FolderChanged
        If Pro = True Then
            Properties.P9NOTFolder = fldrP9NOT.Folder
            MoveXSL.MoveP9()
        End If
    End Sub

    Private Sub fldrP6NOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrP6NOT.FolderChanged
        If Pro = True Then
            Properties.P6NOTFolder = fldrP6NOT.Folder
            MoveXSL.MoveP6()
        End If
    End Sub

    Private Sub fldrSL1NOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrSL1NOT.FolderChanged
        If Pro = True Then
            Properties.SL1NOTFolder = fldrSL1NOT.Folder
            MoveXSL.MoveSL1()
        End If
    End Sub

    Private Sub fldrSL2NOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrSL2NOT.FolderChanged
        If Pro = True Then
            Properties.SL2NOTFolder = fldrSL2NOT.Folder
            MoveXSL.MoveSL2()
        End If
    End Sub

    Private Sub fldrNOTNOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrNOTNOT.FolderChanged
        If Pro Then
        End If
    End Sub

    Private Sub fldrARNOT_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles fldrARNOT.FolderChanged
        If Pro Then
        End If
    End Sub

    ''' <summary>
    ''' Backup and template folders are stored exactly as the control reports them, with no
    ''' existence check.
    ''' </summary>
    Private Sub UcBackupSettings1_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles ucBackupSettings1.FolderChanged
        Properties.BackUpFolder = ucBackupSettings1.Folder
    End Sub

    Private Sub ucCrtLoc_FolderChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles ucCrtLoc.FolderChanged
        Properties.TemplateFldr = ucCrtLoc.Folder
    End Sub

    Private Sub frmSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Fills only the folder controls of enabled editions, so AppRef must already be set. The
    ''' documents folder uses SetFlder, which blanks a missing folder; backup and template use
    ''' SetNEFlder, which keeps the path even if it does not exist.
    ''' </summary>
    Private Sub frmSetup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim F, AF1, AF2 As String

        If Pro = True Then
            F = Properties.EASFolder
            SetFlder(fldrEAS, F)
        End If
        If Pro Or Lite Or Payroll = True Then
            F = Properties.FPSFolder
            SetFlder(fldrFPS, F)
        End If
        If Pro Or Lite Or Payroll = True Then
            F = Properties.EPSFolder
            SetFlder(fldrEPS, F)
        End If
        If Pro Or Payroll = True Then
            F = Properties.NVRFolder
            SetFlder(fldrNVR, F)
        End If
        If Pro Or EYU = True Then
            F = Properties.EYUFolder
            SetFlder(fldrEYU, F)
        End If
        If Pro = True Then
            F = Properties.RTINOTFolder
            SetFlder(fldrRTINOT, F)
        End If
        If Pro = True Then
            F = Properties.P9NOTFolder
            SetFlder(fldrP9NOT, F)
        End If
        If Pro = True Then
            F = Properties.P6NOTFolder
            SetFlder(fldrP6NOT, F)
        End If
        If Pro = True Then
            F = Properties.ARNOTFolder
            SetFlder(fldrARNOT, F)
        End If
        If Pro = True Then
            F = Properties.NOTNOTFolder
            SetFlder(fldrNOTNOT, F)
        End If
        If Pro = True Then
            F = Properties.SL2NOTFolder
            SetFlder(fldrSL2NOT, F)
        End If
        If Pro = True Then
            F = Properties.SL1NOTFolder
            SetFlder(fldrSL1NOT, F)
        End If
        F = Properties.DOCSFolder
        SetFlder(UcFolder1, F)
        F = Properties.BackUpFolder
        SetNEFlder(ucBackupSettings1, F)
        StdFlr.Text = Properties.StdPayrollsFile
        AF1 = "" : AF2 = ""
        ' AF1 and AF2 are filled by reference with the stored type ("Alt" or otherwise) and the
        ' alternative file path.
        Properties.GetAltPayRollLoc(AF1, AF2)
        ' The text box is filled before a radio is checked, because checking fires CheckedChanged,
        ' which saves the type together with this text.
        txtAltLoc.Text = AF2
        If AF1 = "Alt" Then
            prAlt.Checked = True
        Else
            prStd.Checked = True
        End If
        If Pro Then
        End If
        F = Properties.TemplateFldr
        SetNEFlder(ucCrtLoc, F)

        ' Called directly because checking an already-checked radio raises no CheckedChanged.
        ShowHideOPF()

    End Sub

    ''' <summary>
    ''' Normalises the path before checking that it exists. A drive root such as "C:\" keeps its
    ''' backslash; otherwise one trailing backslash is removed ("D:\Docs\" gives "D:\Docs"). If Dir
    ''' finds no such directory, the control is cleared.
    ''' </summary>
    Private Sub SetFlder(ByRef F As VELROLIXControls.ucFolder, ByVal p As String)
        Dim F1 As String = ""

        If Len(p) = 3 And Mid(p, 2, 2) = ":\" Then
            F1 = p
        Else
            If Microsoft.VisualBasic.Right(p, 1) = "\" Then
                F1 = Microsoft.VisualBasic.Left(p, Len(p) - 1)
            Else
                F1 = p
            End If
        End If

        If Dir(F1, Microsoft.VisualBasic.FileAttribute.Directory) = "" Then
            F1 = ""
        End If
        F.Folder = F1

    End Sub

    ''' <summary>
    ''' Same normalisation as SetFlder, but with no existence check, so a folder that does not exist
    ''' yet still shows.
    ''' </summary>
    Private Sub SetNEFlder(ByRef F As VELROLIXControls.ucFolder, ByVal p As String)
        Dim F1 As String

        F1 = ""

        If Len(p) = 3 And Mid(p, 2, 2) = ":\" Then
            F1 = p
        Else
            If Microsoft.VisualBasic.Right(p, 1) = "\" Then
                F1 = Microsoft.VisualBasic.Left(p, Len(p) - 1)
            Else
                F1 = p
            End If
        End If

        F.Folder = F1

    End Sub

    ''' <summary>
    ''' Only the open button for the selected payroll location is shown.
    ''' </summary>
    Private Sub ShowHideOPF()
        openDLocBtn.Visible = prStd.Checked
        OpenALocBtn.Visible = prAlt.Checked
    End Sub

    ''' <summary>
    ''' Wired to both radios, so one switch can raise it more than once; each call saves the current
    ''' Type and text, so the final state is what gets stored.
    ''' </summary>
    Private Sub prStdOrAlt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles prAlt.CheckedChanged, prStd.CheckedChanged
        SavePRL()
        ShowHideOPF()
    End Sub

    Private Sub SavePRL()
        With txtAltLoc
            Properties.SetAltPayRollLoc(Type, .Text)
        End With
    End Sub

    ''' <summary>
    ''' Proposes "Payrolls.mdb" when no alternative file is set. If the chosen file does not exist
    ''' but the standard payroll file does, the standard file is copied there as the starting
    ''' database. Any failure is shown in a message box.
    ''' </summary>
    Private Sub SelectFileBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFileBtn.Click
        Try
            Dim ThePayFile As String = ""
            Dim PayFileV As Boolean = False

            If txtAltLoc.Text = "" Then
                SelectFile.FileName = "Payrolls.mdb"
            Else
                SelectFile.FileName = txtAltLoc.Text
            End If
            If SelectFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ThePayFile = SelectFile.FileName

                If My.Computer.FileSystem.FileExists(SelectFile.FileName) = False AndAlso My.Computer.FileSystem.FileExists(Properties.StdPayrollsFile) Then
                    My.Computer.FileSystem.CopyFile(Properties.StdPayrollsFile, ThePayFile)
                    PayFileV = True
                Else
                    PayFileV = IsValidPRFile(ThePayFile)
                End If
                If PayFileV Then
                    txtAltLoc.Text = ThePayFile
                    ' Checking the radio already triggers a save, and the explicit SavePRL also
                    ' covers the case where it was already checked and no event fires.
                    prAlt.Checked = True
                    SavePRL()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation + vbOKOnly, "Select File")
        End Try

    End Sub

    Private Function IsValidPRFile(ByVal P As String) As Boolean

        IsValidPRFile = True

    End Function

    Private Sub UcFolder1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcFolder1.Load

    End Sub

    Private Sub AdvanceSettingBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvanceSettingBtn.Click
        AdvSetting.DisplaySettingsScreen()
    End Sub

    Private Sub ucBackupSettings1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucBackupSettings1.Load

    End Sub

    Private Sub PrtOptsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrtOptsBtn.Click
        ' The payroll-specific section of the print setup dialog is shown only for the payroll
        ' edition.
        With New PrintingSetup
            .gbPSP.Visible = Payroll
            .ShowDialog(Me)
        End With
    End Sub

    Private Sub openDLocBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openDLocBtn.Click
        OpenFolder(StdFlr.Text)
    End Sub

    Private Sub OpenALocBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenALocBtn.Click
        OpenFolder(txtAltLoc.Text)
    End Sub

    ''' <summary>
    ''' Expects a file path and opens its containing folder: "D:\Data\Payrolls.mdb" opens "D:\Data".
    ''' An empty path or one with no backslash is ignored silently.
    ''' </summary>
    Private Sub OpenFolder(ByVal F As String)
        If F <> "" Then
            Dim loc As Integer
            loc = InStrRev(F, "\")
            If loc > 0 Then
                F = Mid(F, 1, loc - 1)
                If My.Computer.FileSystem.DirectoryExists(F) Then
                    OpenFile(Me, F)
                Else
                    MsgBox("The specified folder does not exist", vbInformation + vbOKOnly, "   Open Folder")
                End If
            End If
        End If
    End Sub

    Private Sub UcFolder1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles UcFolder1.Scroll

    End Sub

    Private Sub IEFOBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IEFOBtn.Click
        Dim IEF As New IEFileSet
        IEF.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Returns "" when AppKey is empty or Properties.LicTestServer throws; GetLic treats "" as "no
    ''' server" and sends nothing.
    ''' </summary>
    Public Function GetCTServer() As String
        Dim CTS As String = ""

        If AppKey <> "" Then
            Try
                CTS = Properties.LicTestServer
            Catch ex As Exception
            End Try
        End If

        Return CTS

    End Function

    ''' <summary>
    ''' Returns True when an expiry date is stored. If the date is between today and one month
    ''' ahead, inclusive, the caller is asked to refresh and the date is re-read. The request button
    ''' is hidden when the expiry is more than 100 days away, so an expiry 10 days off triggers a
    ''' refresh and an expiry 150 days off hides the button. With no AppKey the expiry group is
    ''' hidden and the button stays visible.
    ''' </summary>
    Public Function SetExpires()
        Dim NTD As Date
        Dim Dt As String = ""
        Dim DVdat As Date
        Dim Check As Boolean = False
        Dim IsVisable As Boolean = True
        NextTaxYear = ""

        If AppKey <> "" Then
            Try
                Check = GetExpDatFromRegistry(NTD, Dt)
                If Check = True Then
                    DVdat = Dt
                    If DVdat >= Now.Date And DVdat <= Now.Date.AddMonths(1) Then
                        Call RefreshExpDate()
                        Check = GetExpDatFromRegistry(NTD, Dt)
                    End If
                    ' If the re-read leaves Dt empty, CDate throws and the Catch reports that no
                    ' expiry was found.
                    If CDate(Dt) > Now.Date.AddDays(100) Then
                        IsVisable = False
                    End If
                    ReqLicBtn.Text = "Request license for year ending " & NextTaxYear
                Else
                    ' No stored date: refresh once through the callback, then try a second read.
                    Call RefreshExpDate()
                    Check = GetExpDatFromRegistry(NTD, Dt)
                    If CDate(Dt) > Now.Date.AddDays(100) Then
                        IsVisable = False
                    End If
                    If Check = True Then ReqLicBtn.Text = "Request license for year ending " & NextTaxYear
                End If
            Catch ex As Exception
                Check = False
            End Try
        End If
        ReqLicBtn.Visible = IsVisable
        gbExp.Visible = Check
        Return Check

    End Function

    ''' <summary>
    ''' The license store reads values under a fixed vendor registry path ending in AppKey, plus the
    ''' current AppRef, so it depends on AppRef having been set.
    ''' </summary>
    Private Function GetFileLic() As IxneTo.FileLicense
        Dim FL As New IxneTo.FileLicense
        FL.AppRef = AppRef
        FL.SerialRegPath = "SOFTWARE\Valvatec Software\" & AppKey
        Return FL
    End Function

    ''' <summary>
    ''' Succeeds only when the "HasGotExpDate" flag converts to True and "CurrExpDate" parses as a
    ''' date. On success, tbDiff shows the distance in days from today regardless of sign (an expiry
    ''' 30 days past shows 30), NTD becomes the expiry plus one year, and NextTaxYear is NTD as
    ''' dd/MM/yyyy.
    ''' </summary>
    Private Function GetExpDatFromRegistry(ByRef NTD As Date, ByRef TD As String) As Boolean
        Dim FL As IxneTo.FileLicense = GetFileLic()
        GetExpDatFromRegistry = False
        If SToB(FL.License("HasGotExpDate", "1")) Then
            TD = FL.License("CurrExpDate", "")
            If IsDate(TD) Then
                Dim X As Integer

                X = Math.Abs(DateDiff(DateInterval.Day, Now.Date, CDate(TD)))
                tbDiff.Text = X
                NTD = CDate(TD).AddYears(1)
                NextTaxYear = Format(NTD, "dd/MM/yyyy")
                GetExpDatFromRegistry = True
            Else
                TD = ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the serial number and both license keys with their dashes removed. The PIN falls back
    ''' to characters 11-15 of the dashless license key when none is stored. The values are then
    ''' re-grouped with dashes; an exception keeps whatever had been assigned up to that point.
    ''' </summary>
    Public Sub GetLicDets(ByRef Pin As String, ByRef LicenseKey As String, ByRef serialNo As String, ByRef FullLicenseKey As String)
        Pin = "" : LicenseKey = "" : serialNo = "" : FullLicenseKey = ""

        If AppKey <> "" Then
            Try
                Dim FL As IxneTo.FileLicense = GetFileLic()

                serialNo = Replace(FL.License("serialNo", ""), "-", "")
                LicenseKey = Replace(FL.License("LicenseKey", ""), "-", "")
                FullLicenseKey = Replace(FL.License("FullLicenseKey", ""), "-", "")
                Dim Size As Integer = Len(serialNo) - 20
                Dim Size1 As Short = Len(serialNo) - 25 - Size
                Pin = Trim(FL.License("PinNo", ""))
                If Pin = "" Then
                    Pin = Mid(LicenseKey, 11, 5)
                End If

                ' A 27-character serial becomes four 5-character groups followed by one
                ' 7-character group.
                serialNo = ResetDashes(serialNo, 20, 5, 7)
                LicenseKey = ResetDashes(LicenseKey, 5)
                FullLicenseKey = ResetDashes(FullLicenseKey, 25, 5, Size1, 7)

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores the flag that SetExpires and GetExpDatFromRegistry check, plus the date as
    ''' yyyy-MM-dd. A date that does not parse and any store error are ignored silently.
    ''' </summary>
    Public Sub SetExpireDate(ByVal Dt As String)
        Dim FL As IxneTo.FileLicense

        If AppKey <> "" Then
            If IsDate(Dt) Then
                Try
                    FL = GetFileLic()
                    FL.License("HasGotExpDate", "") = "1"
                    FL.License("CurrExpDate", "") = Format(CDate(Dt), "yyyy-MM-dd")
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Re-inserts a dash every C1 characters, so 15 characters with C1 = 5 give three groups. The
    ''' loop bound is the length of S, which equals the length of S1 for the dash-free strings
    ''' GetLicDets passes.
    ''' </summary>
    Private Function ResetDashes(ByVal S As String, ByVal C1 As Integer)
        Dim S1 As String
        S1 = S.Replace("-", "")
        Dim Rtn As String = ""

        For I As Integer = 1 To Len(S) Step C1
            If Rtn <> "" Then
                Rtn &= "-"
            End If
            Rtn &= Mid(S1, I, C1)
        Next
        Return Rtn
    End Function

    Private Function ResetDashes(ByVal S As String, ByVal L1 As Integer, ByVal C1 As Integer, ByVal C2 As Integer)
        Dim S1 As String
        S1 = S.Replace("-", "")
        Dim Rtn As String = ""

        For I As Integer = 1 To L1 Step C1
            If Rtn <> "" Then
                Rtn &= "-"
            End If
            Rtn &= Mid(S1, I, C1)
        Next
        For I As Integer = L1 + 1 To Len(S) Step C2
            If Rtn <> "" Then
                Rtn &= "-"
            End If
            Rtn &= Mid(S1, I, C2)
        Next
        Return Rtn
    End Function
    ''' <summary>
    ''' Three stages: the first L1 characters in groups of C1, then one group of C2, then the
    ''' remainder in groups of C3.
    ''' </summary>
    Private Function ResetDashes(ByVal S As String, ByVal L1 As Integer, ByVal C1 As Integer, ByVal C2 As Integer, ByVal C3 As Integer)
        Dim S1 As String
        S1 = S.Replace("-", "")
        Dim Rtn As String = ""

        For I As Integer = 1 To L1 Step C1
            If Rtn <> "" Then
                Rtn &= "-"
            End If
            Rtn &= Mid(S1, I, C1)
        Next
        If Rtn <> "" Then
            Rtn &= "-"
        End If
        Rtn &= Mid(S1, L1 + 1, C2)
        For I As Integer = L1 + 1 + C2 To Len(S) Step C3
            If Rtn <> "" Then
                Rtn &= "-"
            End If
            Rtn &= Mid(S1, I, C3)
        Next
        Return Rtn
    End Function


    ''' <summary>
    ''' Builds Root/App with version, PIN, ref, serial, both keys and Option "REQLIC", then posts it
    ''' to the license server. An Error element in the reply is shown and nothing changes. Otherwise
    ''' NewExpDate is stored and SetExpires re-runs to update the button text and the expiry group.
    ''' An empty reply, after subXML has already shown its message, does nothing.
    ''' </summary>
    Private Sub GetLic()
        Dim CTSs, Pin, LicenseKey, serialNo, FullLicenseKey, v As String
        Dim Doc As New Xml.XmlDocument
        Dim Root, App As Xml.XmlNode, xml, ResponseXML As String
        Dim NewExpDate, Err As String

        CTSs = GetCTServer()
        If CTSs <> "" Then
            Pin = "" : LicenseKey = "" : serialNo = "" : FullLicenseKey = ""
            v = My.Application.Info.Version.ToString
            GetLicDets(Pin, LicenseKey, serialNo, FullLicenseKey)
            Root = CreateNode(Doc, "Root")
            App = CreateNode(Root, "App")
            CreateNode(App, "Vers", v)
            CreateNode(App, "Pin", Pin)
            CreateNode(App, "Ref", AppRef)
            CreateNode(App, "Serial", serialNo)
            CreateNode(App, "Licence", LicenseKey)
            CreateNode(App, "FullLicence", FullLicenseKey)
            CreateNode(App, "Option", "REQLIC")
            xml = Doc.OuterXml
            ResponseXML = subXML(CTSs, xml)
            If ResponseXML <> "" Then
                Doc.LoadXml(ResponseXML)
                Err = GetNode(Doc, "Root/App/Error")
                If Err <> "" Then
                    MsgBox(Err, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error Occurred")
                    Exit Sub
                Else
                    NewExpDate = GetNode(Doc, "Root/App/NewExpDate")
                    Call SetExpireDate(NewExpDate)
                    Call SetExpires()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The path is evaluated from the document root; a missing node yields "", so Error and
    ''' NewExpDate read as blank rather than throwing.
    ''' </summary>
    Private Function GetNode(ByVal doc As Xml.XmlDocument, ByVal Nm As String) As String
        Dim nde As Xml.XmlNode
        nde = doc.SelectSingleNode(Nm)
        If nde IsNot Nothing Then
            Return nde.InnerText
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' This overload appends directly to the document and is used only for the single root element.
    ''' Empty values leave the element empty, as in the Node overload below.
    ''' </summary>
    Private Function CreateNode(ByVal doc As Xml.XmlDocument, ByVal Nm As String, Optional ByVal V As String = "") As Xml.XmlNode
        CreateNode = doc.CreateElement(Nm)
        If V <> "" Then CreateNode.InnerText = V
        doc.AppendChild(CreateNode)
    End Function
    Private Function CreateNode(ByVal Parent As Xml.XmlNode, ByVal Nm As String, Optional ByVal V As String = "") As Xml.XmlNode
        CreateNode = Parent.OwnerDocument.CreateElement(Nm)
        If V <> "" Then CreateNode.InnerText = V
        Parent.AppendChild(CreateNode)
    End Function

    ''' <summary>
    ''' The expiry is refreshed and checked first; the confirmation is asked only while renewal is
    ''' still allowed, and it defaults to No.
    ''' </summary>
    Private Sub ReqLicBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReqLicBtn.Click
        If RequestCurrentExpDate() Then
            If MsgBox("Are you sure that you wish to request a license for the year ending " & NextTaxYear, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Request License") <> vbYes Then Exit Sub
            GetLic()
        End If
    End Sub

    ''' <summary>
    ''' Any network or HTTP error is shown to the user, and "" is returned so GetLic stops.
    ''' </summary>
    Private Function subXML(ByVal Server As String, ByVal xml As String) As String
        Dim Rt As String = ""
        Dim resp As Net.HttpWebResponse

        Try
            resp = InitWebReq(Server, xml).GetResponse()
            Rt = GetResponseBody(resp)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error Occurred")
        End Try

        Return Rt
    End Function

    ''' <summary>
    ''' Expect100Continue is turned off for the whole process so the body goes out without waiting
    ''' for a 100-Continue reply. The proxy comes from the user settings file (none, manual or
    ''' automatic); any other option keeps the request's default proxy. The port is parsed with Val,
    ''' so non-numeric text gives port 0.
    ''' </summary>
    Protected Function InitWebReq(ByVal addr As String, ByVal Body As String) As Net.HttpWebRequest
        Dim rt As Net.HttpWebRequest
        Dim ProxyOption As VELROLIXProxySet.Settings.ProxyOptions
        Dim ProdServer = ""
        Dim ProdPort = ""
        Dim StreamW As IO.StreamWriter

        Net.ServicePointManager.Expect100Continue = False
        rt = Net.WebRequest.Create(addr)
        rt.Method = "POST"
        ProxyOption = VELROLIXProxySet.Settings.ProxyOption(Properties.UserSettingsFile)
        Select Case ProxyOption
            Case VELROLIXProxySet.Settings.ProxyOptions.NoProxy
                rt.Proxy = Nothing
            Case VELROLIXProxySet.Settings.ProxyOptions.Manual
                ProdServer = VELROLIXProxySet.Settings.ProxyServer(Properties.UserSettingsFile)
                ProdPort = VELROLIXProxySet.Settings.ProxyPort(Properties.UserSettingsFile)
                rt.Proxy = New Net.WebProxy(ProdServer, CInt(Val(ProdPort)))
            Case VELROLIXProxySet.Settings.ProxyOptions.Automatic
                ProdServer = VELROLIXProxySet.DefaultProxys.GetProxyServerName
                ProdPort = VELROLIXProxySet.DefaultProxys.GetProxyServerPort
                rt.Proxy = New Net.WebProxy(ProdServer, CInt(Val(ProdPort)))
        End Select

        ' The method and content type are set before the request stream is opened, because headers
        ' cannot change once the body starts.
        If Body <> "" Then
            rt.Method = "POST"
            rt.ContentType = "application/xml"
        Else
            rt.Method = "GET"
        End If
        If Body <> "" Then
            StreamW = New IO.StreamWriter(rt.GetRequestStream())
            StreamW.Write(Body)
            StreamW.Close()
        End If
        Return rt
    End Function
    ''' <summary>
    ''' Reads the whole response body as text and closes the reader.
    ''' </summary>
    Private Function GetResponseBody(ByVal Resp As Net.HttpWebResponse) As String
        Dim Rt As String = ""
        Dim StreamR As IO.StreamReader

        StreamR = New IO.StreamReader(Resp.GetResponseStream)
        Rt = StreamR.ReadToEnd()
        StreamR.Close()
        Return Rt

    End Function

    ''' <summary>
    ''' Always asks the caller to refresh and then re-reads the registry. It returns False, hiding
    ''' the request button, when no date is found or the expiry is more than 100 days away.
    ''' </summary>
    Private Function RequestCurrentExpDate() As Boolean
        Dim Dt As String = "" : Dim NTDt As Date
        Dim Check As Boolean = True

        Call RefreshExpDate()
        Check = GetExpDatFromRegistry(NTDt, Dt)

        If CDate(Dt) > Now.Date.AddDays(100) Then
            Check = False
        End If
        If Check Then
            ReqLicBtn.Text = "Request license for year ending " & NextTaxYear
        End If
        ReqLicBtn.Visible = Check
        Return Check

    End Function

    ''' <summary>
    ''' Edits the same user settings file that InitWebReq reads the proxy choice from.
    ''' </summary>
    Private Sub ProxyBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProxyBtn.Click
        VELROLIXProxySet.Settings.Showsettings(Properties.UserSettingsFile)
    End Sub

    Private Sub EmailSettingsBTn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailSettingsBTn.Click
        ' The Using block disposes the dialog once it closes; TestCon is handed on as its
        ' connection test.
        Using Em As New EmailSetup
            Em.Test = TestCon
            Em.ShowDialog()
        End Using
    End Sub
End Class
