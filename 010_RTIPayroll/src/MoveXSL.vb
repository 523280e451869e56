''' <summary>
''' Copies XSL stylesheets and their support files from the xsl subfolder of the application
''' settings path into the output folder used for each submission type. Every copy routine builds a
''' source path under Properties.AppSettingsPath and a matching destination path. It does nothing
''' when the source is missing, and otherwise replaces any existing destination. The per-type
''' routines such as MoveFPS, MoveEPS and MoveDPS only decide which names go to which folder.
''' MakeDir creates a type folder under the documents folder, records it in Properties.Folder, and
''' then fills it for FPS and EPS.
''' </summary>
Public Module MoveXSL
    ''' <summary>
    ''' Builds the type folder path, for example DOCSFolder "C:\Docs" and Typ "FPS" give
    ''' "C:\Docs\FPS". Properties.Folder(Typ) is set to that path even when the folder could not be
    ''' created.
    ''' </summary>
    Public Sub MakeDir(ByVal Typ As String)

        Dim dir As String = Properties.DOCSFolder

        If Not dir.EndsWith("\") Then
            dir &= "\"
        End If
        dir &= Typ

        ' The subfolder is created only when the documents root already exists, so a missing or
        ' unset root never gets created here.
        If My.Computer.FileSystem.DirectoryExists(Properties.DOCSFolder) Then
            If Not My.Computer.FileSystem.DirectoryExists(dir) Then
                My.Computer.FileSystem.CreateDirectory(dir)
            End If
        End If
        Properties.Folder(Typ) = dir
        Select Case Typ
            Case "FPS"
                MoveFPS()
            Case "EPS"
                MoveEPS()
        End Select
    End Sub

    ''' <summary>
    ''' Copies AppSettingsPath\xsl\Typ.xsl to DF\Typ.xsl. A trailing backslash is added to either
    ''' side only when absent.
    ''' </summary>
    Public Sub MoveFile(ByVal Typ As String, ByVal DF As String)

        Dim DIr As String = Properties.AppSettingsPath
        Dim SubDir As String = "xsl"

        Dim S As String = DIr & IIf(DIr.EndsWith("\"), "", "\") & SubDir & "\" & Typ & ".xsl"
        Dim D As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & Typ & ".xsl"

        With My.Computer.FileSystem
            If .FileExists(S) Then
                ' The existing copy is deleted first, and the copy then also overwrites, so the
                ' destination always ends up matching the shipped stylesheet.
                If .FileExists(D) Then .DeleteFile(D)
                .CopyFile(S, D, True)

            End If
        End With

    End Sub
    ''' <summary>
    ''' Dated variant: for "FPS" and 6 April 2013 the file name becomes "FPS 20130406.xsl" in both
    ''' folders.
    ''' </summary>
    Public Sub MoveFile(ByVal Typ As String, ByVal DF As String, ByVal DT As Date)

        Dim DIr As String = Properties.AppSettingsPath
        Dim SubDir As String = "xsl"

        Dim sTyp As String = Typ & " " & Format(DT, "yyyyMMdd")

        Dim S As String = DIr & IIf(DIr.EndsWith("\"), "", "\") & SubDir & "\" & sTyp & ".xsl"
        Dim D As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & sTyp & ".xsl"

        With My.Computer.FileSystem
            If .FileExists(S) Then
                If .FileExists(D) Then .DeleteFile(D)
                .CopyFile(S, D, True)
            End If
        End With

    End Sub
    Public Sub MoveFileDPS(ByVal Name As String, ByVal DF As String)

        Dim DIr As String = Properties.AppSettingsPath
        Dim SubDir As String = "xsl"

        Dim sTyp As String = Name

        Dim S As String = DIr & IIf(DIr.EndsWith("\"), "", "\") & SubDir & "\" & sTyp & ".xsl"
        Dim D As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & sTyp & ".xsl"

        With My.Computer.FileSystem
            If .FileExists(S) Then
                If .FileExists(D) Then .DeleteFile(D)
                .CopyFile(S, D, True)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Replaces the whole destination directory tree, so files added there by hand are lost on each
    ''' call.
    ''' </summary>
    Public Sub MoveDirDPS(ByVal Name As String, ByVal DF As String)

        Dim DIr As String = Properties.AppSettingsPath
        Dim SubDir As String = "xsl"

        Dim sTyp As String = Name

        Dim S As String = DIr & IIf(DIr.EndsWith("\"), "", "\") & SubDir & "\" & sTyp
        Dim D As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & sTyp

        With My.Computer.FileSystem
            If .DirectoryExists(S) Then
                If .DirectoryExists(D) Then
                    .DeleteDirectory(D, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
                .CopyDirectory(S, D, True)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Every DPS type gets the help and images folders and dps_variables.xsl. SL1, SL2, PGL1 and
    ''' PGL2 then get "&lt;type&gt;_dps.xsl", for example "sl1_dps.xsl". Any other type gets
    ''' "&lt;type&gt;_dps_2007.xsl".
    ''' </summary>
    Public Sub MoveDPSFiles(ByVal typ As String, ByVal Fldr As String)
        MoveDirDPS("help", Fldr)
        MoveDirDPS("images", Fldr)
        MoveFileDPS("dps_variables", Fldr)

        Select Case UCase(typ.Trim)
            Case "SL1", "SL2", "PGL1", "PGL2"
                MoveFileDPS(LCase(typ).Trim & "_dps", Fldr)
            Case Else
                MoveFileDPS(LCase(typ).Trim & "_dps_2007", Fldr)
        End Select

    End Sub
    ''' <summary>
    ''' Unlike MoveFile, the name is used as given, so it must carry its own extension, as with
    ''' "table.css".
    ''' </summary>
    Public Sub MoveFile2(ByVal DF As String, ByVal Name As String)

        Dim DIr As String = Properties.AppSettingsPath
        Dim SubDir As String = "xsl"
        Dim sTyp As String = Name
        Dim S As String = DIr & IIf(DIr.EndsWith("\"), "", "\") & SubDir & "\" & sTyp
        Dim D As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & sTyp

        With My.Computer.FileSystem
            If .FileExists(S) Then
                If .FileExists(D) Then .DeleteFile(D)
                .CopyFile(S, D, True)
            End If
        End With

    End Sub
    Public Sub MoveReceipt(ByVal Typ As String)
        Dim DF As String = Properties.Folder(Typ)
        MoveFile("HMRCReceipt", DF)
    End Sub
    ''' <summary>
    ''' Copies the undated FPS stylesheet, one dated stylesheet per tax-year start from 2013 to
    ''' 2025, the table styling and sorting scripts, and the receipt stylesheet.
    ''' </summary>
    Public Sub MoveFPS()
        Dim DF As String = Properties.FPSFolder
        MoveFile("FPS", DF)
        MoveFile("FPS", DF, New Date(2013, 4, 6))
        MoveFile("FPS", DF, New Date(2014, 4, 6))
        MoveFile("FPS", DF, New Date(2015, 4, 6))
        MoveFile("FPS", DF, New Date(2016, 4, 6))
        MoveFile("FPS", DF, New Date(2017, 4, 6))
        MoveFile("FPS", DF, New Date(2018, 4, 6))
        MoveFile("FPS", DF, New Date(2019, 4, 6))
        MoveFile("FPS", DF, New Date(2020, 4, 6))
        MoveFile("FPS", DF, New Date(2021, 4, 6))
        MoveFile("FPS", DF, New Date(2022, 4, 6))
        MoveFile("FPS", DF, New Date(2023, 4, 6))
        MoveFile("FPS", DF, New Date(2024, 4, 6))
        MoveFile("FPS", DF, New Date(2025, 4, 6))
        MoveFile2(DF, "table.css")
        MoveFile2(DF, "sorttable.js")
        MoveFile("HMRCReceipt", DF)
    End Sub
    ''' <summary>
    ''' EPS stylesheets are keyed by tax-year label, such as "EPS 13-14.xsl", rather than by date.
    ''' </summary>
    Public Sub MoveEPS()
        Dim DF As String = Properties.EPSFolder
        MoveFile("HMRCReceipt", DF)
        MoveFile("EPS 13-14", DF)
        MoveFile("EPS 14-15", DF)
        MoveFile("EPS 15-16", DF)
        MoveFile("EPS 16-17", DF)
        MoveFile("EPS 17-18", DF)
        MoveFile("EPS 18-19", DF)
        MoveFile("EPS 19-20", DF)
        MoveFile("EPS 20-21", DF)
        MoveFile("EPS 21-22", DF)
        MoveFile("EPS 22-23", DF)
        MoveFile("EPS 23-24", DF)
        MoveFile("EPS 24-25", DF)
        MoveFile("EPS 25-26", DF)
    End Sub
    ''' <summary>
    ''' Each year from 13-14 to 19-20 has both a Multi and a Single stylesheet.
    ''' </summary>
    Public Sub MoveEYU()
        Dim DF As String = Properties.EYUFolder
        MoveFile("HMRCReceipt", DF)
        MoveFile("EYU Multi 13-14", DF)
        MoveFile("EYU Single 13-14", DF)
        MoveFile("EYU Multi 14-15", DF)
        MoveFile("EYU Single 14-15", DF)
        MoveFile("EYU Multi 15-16", DF)
        MoveFile("EYU Single 15-16", DF)
        MoveFile("EYU Multi 16-17", DF)
        MoveFile("EYU Single 16-17", DF)
        MoveFile("EYU Multi 17-18", DF)
        MoveFile("EYU Single 17-18", DF)
        MoveFile("EYU Multi 18-19", DF)
        MoveFile("EYU Single 18-19", DF)
        MoveFile("EYU Multi 19-20", DF)
        MoveFile("EYU Single 19-20", DF)

    End Sub
    Public Sub MoveNVR()
        Dim DF As String = Properties.NVRFolder
        MoveFile("HMRCReceipt", DF)
        MoveFile("NVR", DF)

    End Sub
    ''' <summary>
    ''' The type is matched trimmed and case-insensitively, but the trimmed original text names the
    ''' file. For example, " rti " copies "rti.xsl".
    ''' </summary>
    Public Sub MoveDPS(ByVal Typ As String)
        Dim DF As String = Properties.NOTFolder(Typ)
        Select Case UCase(Typ.Trim())
            Case "RTI", "AR", "NOT"
                MoveFile(Typ.Trim(), DF)
            Case Else
                MoveDPSFiles(Typ, DF)
        End Select

    End Sub

    Public Sub MoveNESTAE()
        Dim DF As String = Properties.NESTAEFolder
        MoveFile("NEST UPDATECONT", DF)
    End Sub
    ''' <summary>
    ''' When the given file exists, the stylesheet goes beside it; otherwise it falls back to the
    ''' configured NEST folder.
    ''' </summary>
    Public Sub MoveNESTAE(ByVal File As String)
        If My.Computer.FileSystem.FileExists(File) Then
            Dim DF As String = My.Computer.FileSystem.GetFileInfo(File).Directory.FullName
            MoveFile("NEST UPDATECONT", DF)
        Else
            MoveNESTAE()
        End If

    End Sub

End Module
