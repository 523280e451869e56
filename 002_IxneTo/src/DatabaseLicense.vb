' Keeps license and date records for an application in a Jet database and mirrors the current
' license into a local XML file. OpenCon opens the shared connection Con from the path in
' FilePath, and every query helper runs on Con, so OpenCon must succeed before anything else.
' GetLicense, GetLicense(SerNo) and GetLicenseOnID set EntityID, LicenseID and DateID. The License
' and Setting properties and the Write methods use those IDs to choose between updating the
' current row and inserting a new one. DownloadLicFile copies the current License row into the XML
' file, ReadLicenseFile reads it back into ByRef outputs, and all SQL is built as Jet PARAMETERS
' statements with values bound in order.
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Data.OleDb
Partial Public Class DatabaseLicense
    Inherits LicenseObject

    Public Sub New()
        ' A new instance has no open connection; OpenCon must be called before any query helper,
        ' property or Write method touches Con.
        Con = Nothing
    End Sub

    Public Overrides Sub OpenCon()
        Dim strCon As String
        ' Any earlier connection is closed and dropped first, so calling OpenCon twice leaves
        ' exactly one open connection.
        CloseCon()

        ' FilePath returns an empty string on any failure to read the settings, which lands in the
        ' "not set" error below rather than a file-not-found error.
        strCon = FilePath
        If strCon = "" Then
            Throw New Exception("License file was not set.")
        End If
        If Not My.Computer.FileSystem.FileExists(strCon) Then
            Throw New Exception("License file cannot be found.")
        End If
        ' The builder quotes the data source path, so paths with spaces or semicolons still give a
        ' valid Jet 4.0 connection string.
        Dim cdsB As New OleDbConnectionStringBuilder
        cdsB.Provider = "Microsoft.Jet.Oledb.4.0"
        cdsB.DataSource = strCon
        cdsB("Jet OLEDB:Database Password") = "<DATABASE_PASSWORD>"

        Try
            Con = New OleDbConnection(cdsB.ConnectionString)
            Con.Open()
        Catch ex As Exception
            ' The underlying provider message is shown only in this box; callers receive the
            ' generic exception below without it.
            MsgBox(ex.Message)
            Throw New Exception("License file could not be opened.")
        End Try
    End Sub

    ''' <summary>
    ''' Rechecks every non-deleted License row that belongs to an entity, skipping the current
    ''' license and licenses whose extracted date is near. For each row it decides whether to run
    ''' LicTest on the stored keys, and when that returns True it writes the pin, full key, user
    ''' number and expiry back to the same row through WriteLicenseDetailsOnID.
    ''' </summary>
    Public Overrides Sub PerformCheckTestForAll()
        Dim dr As OleDbDataReader = Nothing
        Try
            ' EntityID >0 limits the pass to licenses already allocated to a user; unallocated
            ' ones are left for GetLicense to claim.
            dr = GetDataReader("SELECT * FROM License WHERE EntityID >0 AND (Deleted=False OR Deleted IS NULL)")
            While dr.Read
                Dim doCheck As Boolean = False
                ' Prefixing with "" turns DBNull columns into empty strings instead of throwing on
                ' the conversion.
                Dim tLID As Long = clngS("" & dr("LicenseID"))
                Dim tPin As String = "" & dr("Pin")
                Dim tFKey As String = "" & dr("FullLicenseNo")
                Dim tSerNo As String = "" & dr("SerialNo")
                Dim tLKey As String = "" & dr("LicenseNo")
                Dim tuNo As String = "" & dr("UserNo")

                ' GetDate returns "" when ExpiryDate is NULL, which keeps the Date.TryParse test
                ' below false for licenses without a date.
                Dim tExpDt As String = GetDate(dr, "ExpiryDate", "yyyy-MM-dd")
                Dim tHasEDt As String = "" & dr("HasExpiryDate")


                Dim NtdDt As Date = Extract.ExtractNTD(tLKey, tFKey, tSerNo)

                ' Only rows other than the license this instance currently holds are rechecked
                ' here. The expiry test wins: a flagged expiry date earlier than today always
                ' forces a check. Otherwise a check is skipped only when NtdDt lies after today
                ' and no more than two months ahead. For example, NtdDt 30 days ahead skips the
                ' check, while NtdDt of today, in the past, or three months ahead forces one.
                If LicenseID <> tLID Then 'switch to this database license
                    Dim testDt As Date
                    If StoB(tHasEDt) AndAlso Date.TryParse(tExpDt, testDt) AndAlso testDt < Now.Date Then
                        doCheck = True
                    ElseIf NtdDt > Now.Date AndAlso NtdDt <= Now.Date.AddMonths(2) Then
                        'no check
                    Else
                        doCheck = True
                    End If
                End If

                If doCheck Then
                    If LicTest(tPin, tSerNo, tLKey, tFKey, tExpDt) Then 'If the licence was valid then write all this data to the database
                        ' Assigning 1 to the string stores "1", which StoB later reads as True, so
                        ' a license that came back with an expiry date is marked as having one.
                        If tExpDt <> "" Then tHasEDt = 1
                        ' LKey, SKey, HasCopied and the fourth text argument are passed empty, and
                        ' WriteLicenseDetailsOnID leaves columns for empty arguments untouched, so
                        ' the stored license and serial numbers are not overwritten.
                        WriteLicenseDetailsOnID(tFKey, "", "", tuNo, tExpDt, tHasEDt, "", tPin, tLID)
                    End If
                End If
            End While
            dr.Close()
        Catch ex As Exception
            ' The reader is closed before rethrowing so the connection is not left with an open
            ' reader.
            If dr IsNot Nothing Then dr.Close()
            MsgBox(ex.ToString)
            Throw ex
        End Try

    End Sub

    Public Overrides Sub CloseCon()
        ' Safe to call when no connection was ever opened; Con is reset to Nothing either way so
        ' OpenCon starts fresh.
        If con IsNot Nothing Then con.Close()
        con = Nothing
    End Sub

    ''' <summary>
    ''' Fills all seven ByRef outputs from the XML file for this AppRef, using the same element
    ''' names that DownloadLicFile writes. Missing elements come back as whatever GetVal returns for
    ''' them.
    ''' </summary>
    Protected Sub ReadLicenseFile(ByRef LicNo As String, ByRef SerNo As String, ByRef FullLicNo As String, ByRef PinNo As String, ByRef usrNo As String, ByRef expDate As String, ByRef HasExpDate As String)
        Dim ThisXML As XmlDocument = GetXMLObj(DBLicFile(AppRef))
        LicNo = GetVal(ThisXML, "LicenseKey",, IsAddIn)
        SerNo = GetVal(ThisXML, "SerialNo",, IsAddIn)
        FullLicNo = GetVal(ThisXML, "FullLicenseKey",, IsAddIn)
        PinNo = GetVal(ThisXML, "PinNo",, IsAddIn)
        usrNo = GetVal(ThisXML, "usrNo",, IsAddIn)
        expDate = GetVal(ThisXML, "CurrExpDate",, IsAddIn)
        HasExpDate = GetVal(ThisXML, "HasGotExpDate",, IsAddIn)
    End Sub
    Protected Sub ClearLicenseFile()
        Dim P As String = DBLicFile(AppRef)
        ' Deleting only when the file exists lets this be called repeatedly, as ReadLocalLicense
        ' does on both failure paths.
        If My.Computer.FileSystem.FileExists(P) Then My.Computer.FileSystem.DeleteFile(DBLicFile(AppRef))
    End Sub

    ''' <summary>
    ''' Reloads DateID and EntityID for the current LicenseID, rewrites the local XML from the
    ''' database row, then reads that file into the outputs. The outputs therefore show the database
    ''' copy, not any earlier local edits.
    ''' </summary>
    Public Overrides Sub DownLoadLastLicense(ByRef LicNo As String, ByRef SerNo As String, ByRef FullLicNo As String, ByRef PinNo As String, ByRef usrNo As String, ByRef expDate As String, ByRef HasExpDate As String)
        GetLicenseOnID(LicenseID)
        DownloadLicFile()
        ReadLicenseFile(LicNo, SerNo, FullLicNo, PinNo, usrNo, expDate, HasExpDate)
    End Sub

    ''' <summary>
    ''' Outputs are blanked first so a caller never sees values left over from its own variables.
    ''' </summary>
    Public Overrides Sub ReadLocalLicense(ByRef LicNo As String, ByRef SerNo As String, ByRef FullLicNo As String, ByRef PinNo As String, ByRef usrNo As String, ByRef expDate As String, ByRef HasExpDate As String)
        LicNo = ""
        SerNo = ""
        FullLicNo = ""
        PinNo = ""
        usrNo = ""
        expDate = ""
        HasExpDate = ""

        ' The first read only serves to learn the serial number stored locally; the outputs are
        ' filled again at the end.
        ReadLicenseFile(LicNo, SerNo, FullLicNo, PinNo, usrNo, expDate, HasExpDate)
        ' With no local serial, the instance tries to claim an unallocated license for this
        ' AppRef. With one, it looks the license up by serial number and takes it over if it has
        ' no owner yet.
        If SerNo = "" Then
            GetLicense()
        Else
            GetLicense(SerNo)
        End If
        ' A found license refreshes the local file. If none was found, the stale file is removed
        ' and an unallocated license is tried as a fallback. The file is deleted again if that
        ' also fails, so the final read cannot return a license the database does not hold.
        If LicenseID > 0 Then
            DownloadLicFile()
        Else
            ClearLicenseFile()
            GetLicense()
            If LicenseID > 0 Then 'got a remote license
                DownloadLicFile()
            Else
                ClearLicenseFile()
            End If
        End If
        ' The second read returns the values DownloadLicFile just wrote, or the contents of a
        ' cleared file.
        ReadLicenseFile(LicNo, SerNo, FullLicNo, PinNo, usrNo, expDate, HasExpDate)
    End Sub

    ''' <summary>
    ''' Copies the License row for LicenseID into the local XML file and marks it with HasCopied =
    ''' 1. If the row is missing, the seven values are written as empty strings. Nothing is written
    ''' when LicenseID is 0 or less.
    ''' </summary>
    Protected Sub DownloadLicFile()
        Dim tLKey As String = ""
        Dim tSKey As String = ""
        Dim tFKey As String = ""
        Dim tPNo As String = ""
        Dim tUNo As String = ""
        Dim tED As String = ""
        Dim tHasE As String = ""
        If LicenseID > 0 Then
            ' The reader is closed before the file is written, so the connection is free for later
            ' commands.
            Dim dr As OleDbDataReader = GetDataReader("PARAMETERS lID LONG; SELECT * FROM License WHERE LicenseID=lID;", New QryParams("lID", LicenseID))
            If dr.Read Then
                tPNo = "" & dr("Pin")
                tFKey = "" & dr("FullLicenseNo")
                tSKey = "" & dr("SerialNo")
                tLKey = "" & dr("LicenseNo")
                tUNo = "" & dr("UserNo")
                ' Expiry dates are stored in the file as yyyy-MM-dd text, the same format
                ' PerformCheckTestForAll and the License getter use.
                tED = GetDate(dr, "ExpiryDate", "yyyy-MM-dd")
                tHasE = "" & dr("HasExpiryDate")
            End If
            dr.Close()

            Dim ThisXML As XmlDocument = GetXMLObj(DBLicFile(AppRef))
            SetVal(ThisXML, "FullLicenseKey", tFKey, IsAddIn)
            SetVal(ThisXML, "LicenseKey", tLKey, IsAddIn)
            SetVal(ThisXML, "SerialNo", tSKey, IsAddIn)
            SetVal(ThisXML, "usrNo", tUNo, IsAddIn)
            SetVal(ThisXML, "PinNo", tPNo, IsAddIn)
            SetVal(ThisXML, "CurrExpDate", tED, IsAddIn)
            SetVal(ThisXML, "HasGotExpDate", tHasE, IsAddIn)
            SetVal(ThisXML, "HasCopied", 1, IsAddIn)
            ' The XML is held in memory until this save; a failure before it leaves the existing
            ' file unchanged.
            PutXMLObj(DBLicFile(AppRef), ThisXML)
            ThisXML = Nothing
        End If
    End Sub

    Protected Overrides Function DoesLocalLicExist(Pth As String, IsAddIn As Boolean) As Boolean
        Return True 'Always a license
    End Function
    ''' <summary>
    ''' Reads or writes one column of the Dates row for DateID, chosen by Nm regardless of case. An
    ''' empty Nm means FirstRunDate, "ID" InstallDate, and "LD" SerialDate. The getter formats the
    ''' dates as yyyyMMdd, yyyyMMdd and ddyyMM respectively and returns "" for a NULL column, a
    ''' missing row or any other name.
    ''' </summary>
    Default Public Overrides Property Setting(Nm As String, IsAddIn As Boolean, Optional Def As String = "") As String
        Get
            Dim retV As String = ""
            Dim dr As OleDbDataReader = GetDataReader("PARAMETERS dtID LONG; SELECT * FROM Dates WHERE dateID=dtID;", New QryParams("dtID", DateID))
            If dr.Read Then
                Select Case UCase(Nm)
                    Case ""
                        retV = GetDate(dr, "FirstRunDate", "yyyyMMdd")
                    Case "ID"
                        retV = GetDate(dr, "InstallDate", "yyyyMMdd")
                    Case "LD"
                        retV = GetDate(dr, "SerialDate", "ddyyMM")
                End Select
            End If
            dr.Close()
            Return retV
        End Get
        Set(value As String)
            ' An existing DateID means the row is updated in place; otherwise a new row is
            ' inserted and its ID kept for the next call.
            If DateID > 0 Then 'update
                Dim P As String = "dtID LONG"
                Dim S As String = ""
                Dim F As String = ""
                Select Case UCase(Nm)
                    Case ""
                        F = "rDt"
                        AddToUpdateQry(P, S, F, "FirstRunDate", "DATETIME")
                    Case "ID"
                        F = "iDt"
                        AddToUpdateQry(P, S, F, "InstallDate", "DATETIME")
                    Case "LD"
                        F = "sDt"
                        AddToUpdateQry(P, S, F, "SerialDate", "DATETIME")
                End Select
                ' S stays empty for names outside the three cases, so no UPDATE is sent for them.
                If S <> "" Then
                    Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";UPDATE Dates SET " & S & " WHERE dateID=dtID", Con)
                    ' OleDb binds parameters by position, not by name, so dtID is added first to
                    ' match its place at the head of P, and the value parameter follows.
                    cmd.Parameters.AddWithValue("dtID", DateID)
                    ' An empty value stores NULL. Anything else goes through ProcessDt, which
                    ' accepts the same yyyyMMdd and ddyyMM shapes the getter produces.
                    If value = "" Then
                        cmd.Parameters.AddWithValue(F, DBNull.Value)
                    Else
                        cmd.Parameters.AddWithValue(F, ProcessDt(value))
                    End If
                    cmd.ExecuteReader()
                End If
            Else 'add 
                Dim P As String = ""
                Dim V As String = ""
                Dim F As String = ""
                Dim S As String = ""
                ' Owner and AppRef are always part of the insert, so the new Dates row is tied to
                ' the current entity and application.
                AddToInsertQry(P, F, V, "entID", "entityID", "Long")
                AddToInsertQry(P, F, V, "aRef", "AppRef", "TEXT(20)")
                Select Case UCase(Nm)
                    Case ""
                        S = "rDt"
                        AddToInsertQry(P, F, V, S, "FirstRunDate", "DATETIME")
                    Case "ID"
                        S = "iDt"
                        AddToInsertQry(P, F, V, S, "InstallDate", "DATETIME")
                    Case "LD"
                        S = "sDt"
                        AddToInsertQry(P, F, V, S, "SerialDate", "DATETIME")
                End Select

                If V <> "" Then
                    Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";INSERT INTO Dates(" & F & ") SELECT " & V, Con)
                    cmd.Parameters.AddWithValue("entID", EntityID)
                    cmd.Parameters.AddWithValue("aRef", AppRef)
                    If value = "" Then
                        cmd.Parameters.AddWithValue(S, DBNull.Value)
                    Else
                        cmd.Parameters.AddWithValue(S, ProcessDt(value))
                    End If
                    cmd.ExecuteReader()
                    ' @@IDENTITY must be read right after the insert on the same connection,
                    ' before any other insert changes it, so that later sets update this row.
                    DateID = GetID()
                End If
            End If
        End Set

    End Property

    ''' <summary>
    ''' Reads or writes one column of the License row for LicenseID. Nm is matched without regard to
    ''' case against the same element names used in the local XML file. The getter returns "" for
    ''' NULL columns, a missing row or an unknown name.
    ''' </summary>
    Public Overrides Property License(Nm As String, Optional Def As String = "") As String
        Get
            Dim retV As String = ""
            Dim dr As OleDb.OleDbDataReader = GetDataReader("PARAMETERS lID LONG; SELECT * FROM License WHERE LicenseID=lID;", New QryParams("lID", LicenseID))
            If dr.Read Then
                Select Case UCase(Nm)
                    Case "PINNO"
                        retV = "" & dr("Pin")
                    Case "FULLLICENSEKEY"
                        retV = "" & dr("FullLicenseNo")
                    Case "SERIALNO"
                        retV = "" & dr("SerialNo")
                    Case "LICENSEKEY"
                        retV = "" & dr("LicenseNo")
                    Case "USRNO"
                        retV = "" & dr("UserNo")
                    Case "CURREXPDATE"
                        retV = GetDate(dr, "ExpiryDate", "yyyy-MM-dd")
                    Case "HASGOTEXPDATE"
                        retV = "" & dr("HasExpiryDate")
                End Select
            End If
            dr.Close()
            Return retV
        End Get


        Set(value As String)
            ' An existing LicenseID means the row is updated in place; otherwise a new row is
            ' inserted.
            If LicenseID > 0 Then 'update
                Dim P As String = "lID LONG"
                Dim S As String = ""
                Dim F As String = ""
                ' hasSN and hasEXP pick the conversion applied to value below: serial numbers are
                ' regrouped by PrepSerNo, and expiry dates are parsed by ProcessDt.
                Dim hasSN As Boolean = False
                Dim hasEXP As Boolean = False
                Select Case UCase(Nm)
                    Case "PINNO"
                        F = "PinNo"
                        AddToUpdateQry(P, S, F, "Pin", "TEXT(10)")
                    Case "FULLLICENSEKEY"
                        F = "FulLicNo"
                        AddToUpdateQry(P, S, F, "FullLicenseNo", "TEXT(255)")
                    Case "SERIALNO"
                        F = "SerNo"
                        AddToUpdateQry(P, S, F, "SerialNo", "TEXT(255)")
                        hasSN = True
                    Case "LICENSEKEY"
                        F = "LicNo"
                        AddToUpdateQry(P, S, F, "LicenseNo", "TEXT(255)")
                    Case "USRNO"
                        F = "uNo"
                        AddToUpdateQry(P, S, F, "UserNo", "TEXT(10)")
                    Case "CURREXPDATE"
                        F = "eDt"
                        AddToUpdateQry(P, S, F, "ExpiryDate", "DATETIME")
                        hasEXP = True
                    Case "HASGOTEXPDATE"
                        F = "HasEDt"
                        AddToUpdateQry(P, S, F, "HasExpiryDate", "BIT")
                End Select

                If S <> "" Then
                    Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";UPDATE License SET " & S & " WHERE LicenseID=lID", Con)
                    cmd.Parameters.AddWithValue("lID", LicenseID)
                    ' An empty value stores NULL for any column. This differs from
                    ' WriteLicenseDetails, which leaves columns with empty arguments unchanged.
                    If value = "" Then
                        cmd.Parameters.AddWithValue(F, DBNull.Value)
                    ElseIf hasSN Then
                        cmd.Parameters.AddWithValue(F, PrepSerNo(value))
                    ElseIf hasEXP Then
                        cmd.Parameters.AddWithValue(F, ProcessDt(value))
                    Else
                        cmd.Parameters.AddWithValue(F, value)
                    End If
                    cmd.ExecuteReader()
                End If

            Else 'add
                Dim P As String = ""
                Dim V As String = ""
                Dim F As String = ""
                Dim S As String = ""
                ' The insert always carries the entity, dates row and AppRef, so a new license is
                ' linked to the current user and date record.
                AddToInsertQry(P, F, V, "entID", "entityID", "Long")
                AddToInsertQry(P, F, V, "dtID", "datesID", "Long")
                AddToInsertQry(P, F, V, "aRef", "AppRef", "TEXT(20)")
                Dim hasEXP As Boolean = False
                Dim hasSN As Boolean = False
                Select Case UCase(Nm)
                    Case "PINNO"
                        S = "PinNo"
                        AddToInsertQry(P, F, V, S, "Pin", "TEXT(10)")
                    Case "FULLLICENSEKEY"
                        S = "FulLicNo"
                        AddToInsertQry(P, F, V, S, "FullLicenseNo", "TEXT(255)")
                    Case "SERIALNO"
                        S = "SerNo"
                        AddToInsertQry(P, F, V, S, "SerialNo", "TEXT(255)")
                        hasSN = True
                    Case "LICENSEKEY"
                        S = "LicNo"
                        AddToInsertQry(P, F, V, S, "LicenseNo", "TEXT(255)")
                    Case "USRNO"
                        S = "uNo"
                        AddToInsertQry(P, F, V, S, "UserNo", "TEXT(10)")
                    Case "CURREXPDATE"
                        S = "eDt"
                        AddToInsertQry(P, F, V, S, "ExpiryDate", "DATETIME")
                        hasEXP = True
                    Case "HASGOTEXPDATE"
                        S = "HasEDt"
                        AddToInsertQry(P, F, V, S, "HasExpiryDate", "BIT")
                End Select


                If V <> "" Then
                    Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";INSERT INTO License(" & F & ") SELECT " & V, Con)
                    ' Parameters are added in the order they were declared in P (entID, dtID,
                    ' aRef, then the value), because OleDb binds them by position.
                    cmd.Parameters.AddWithValue("entID", EntityID)
                    cmd.Parameters.AddWithValue("dtID", DateID)
                    cmd.Parameters.AddWithValue("aRef", AppRef)

                    If value = "" Then
                        cmd.Parameters.AddWithValue(S, DBNull.Value)
                    ElseIf hasSN Then 'serialNO
                        cmd.Parameters.AddWithValue(S, PrepSerNo(value))
                    ElseIf hasEXP Then 'date
                        cmd.Parameters.AddWithValue(S, ProcessDt(value))
                    Else
                        cmd.Parameters.AddWithValue(S, value)
                    End If

                    cmd.ExecuteReader()
                    ' Keeping the new ID makes later calls to this setter update the row just
                    ' created instead of inserting another one.
                    LicenseID = GetID()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes the install, serial and first-run dates for the current DateID, skipping any argument
    ''' that is empty so existing values survive. Without a DateID, a new Dates row is inserted and
    ''' its ID kept. A log entry is added whenever something was written.
    ''' </summary>
    Public Overrides Sub WriteLicenseDate(AppRef As String, ID As String, LD As String, FRD As String, IsAddIn As Boolean)
        If DateID > 0 Then 'Update
            Dim P As String = "DtID LONG"
            Dim S As String = ""
            ' Each non-empty date adds one parameter and one SET item. For example, ID and FRD set
            ' and LD empty give P = "DtID LONG, iDt DATETIME, rDt DATETIME" and S = "InstallDate =
            ' iDt, FirstRunDate = rDt".
            If ID <> "" Then AddToUpdateQry(P, S, "iDt", "InstallDate", "DATETIME")
            If LD <> "" Then AddToUpdateQry(P, S, "sDt", "SerialDate", "DATETIME")
            If FRD <> "" Then AddToUpdateQry(P, S, "rDt", "FirstRunDate", "DATETIME")
            If S <> "" Then
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";UPDATE Dates SET " & S & " WHERE dateID=dtID", Con)
                cmd.Parameters.AddWithValue("dtID", DateID)
                If ID <> "" Then cmd.Parameters.AddWithValue("iDt", ProcessDt(ID))
                If LD <> "" Then cmd.Parameters.AddWithValue("sDt", ProcessDt(LD))
                If FRD <> "" Then cmd.Parameters.AddWithValue("rDt", ProcessDt(FRD))
                cmd.ExecuteReader()
                AddLog(EntityID, LicenseID, DateID, "Dates Updated")
            End If

        Else 'add
            Dim P As String = ""
            Dim V As String = ""
            Dim F As String = ""
            AddToInsertQry(P, F, V, "entID", "entityID", "Long")
            AddToInsertQry(P, F, V, "aRef", "AppRef", "TEXT(20)")
            If ID <> "" Then AddToInsertQry(P, F, V, "iDt", "InstallDate", "DATETIME")
            If LD <> "" Then AddToInsertQry(P, F, V, "sDt", "SerialDate", "DATETIME")
            If FRD <> "" Then AddToInsertQry(P, F, V, "rDt", "FirstRunDate", "DATETIME")
            If V <> "" Then
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";INSERT INTO Dates(" & F & ") SELECT " & V, Con)
                cmd.Parameters.AddWithValue("aRef", AppRef)
                cmd.Parameters.AddWithValue("entID", EntityID)
                If ID <> "" Then cmd.Parameters.AddWithValue("iDt", ProcessDt(ID))
                If LD <> "" Then cmd.Parameters.AddWithValue("sDt", ProcessDt(LD))
                If FRD <> "" Then cmd.Parameters.AddWithValue("rDt", ProcessDt(FRD))
                cmd.ExecuteReader()
                ' GetID runs before AddLog because the log insert would change @@IDENTITY on this
                ' connection.
                DateID = GetID()
                AddLog(EntityID, LicenseID, DateID, "Dates Updated")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates the License row with the given ID rather than the instance's current LicenseID, so a
    ''' batch pass can write to rows it does not hold. Arguments that are empty are left out of the
    ''' statement, so their columns keep their stored values. An ID of 0 or less inserts a new row
    ''' owned by the current entity instead.
    ''' </summary>
    Protected Sub WriteLicenseDetailsOnID(FLKey As String, LKey As String, SKey As String, UNo As String, CurrExpDate As String, HasGotExpDate As String, HasCopied As String, PinNo As String, lID As Long)
        If lID > 0 Then 'update
            Dim Detls As New System.Text.StringBuilder
            Detls.AppendFormat("lID: {1}{0}SerNo: {2}{0}, LKey: {3}{0} FLKey: {4}", vbNewLine, lID, SKey, LKey, FLKey)

            Dim P As String = "lID LONG"
            Dim S As String = ""

            ' The same conditions decide both which parameters are declared here and which values
            ' are added below, keeping the two lists in the same order for positional binding.
            If PinNo <> "" Then AddToUpdateQry(P, S, "PinNo", "Pin", "TEXT(10)")
            If FLKey <> "" Then AddToUpdateQry(P, S, "FulLicNo", "FullLicenseNo", "TEXT(255)")
            If SKey <> "" Then AddToUpdateQry(P, S, "SerNo", "SerialNo", "TEXT(255)")
            If LKey <> "" Then AddToUpdateQry(P, S, "LicNo", "LicenseNo", "TEXT(255)")
            If UNo <> "" Then AddToUpdateQry(P, S, "uNo", "UserNo", "TEXT(10)")
            If CurrExpDate <> "" Then AddToUpdateQry(P, S, "eDt", "ExpiryDate", "DATETIME")
            If HasGotExpDate <> "" Then AddToUpdateQry(P, S, "HasEDt", "HasExpiryDate", "BIT")

            If S <> "" Then
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";UPDATE License SET " & S & " WHERE LicenseID=lID", Con)
                cmd.Parameters.AddWithValue("lID", lID)
                If PinNo <> "" Then cmd.Parameters.AddWithValue("PinNo", PinNo)
                If FLKey <> "" Then cmd.Parameters.AddWithValue("FulLicNo", FLKey)
                If SKey <> "" Then cmd.Parameters.AddWithValue("SerNo", PrepSerNo(SKey))
                If LKey <> "" Then cmd.Parameters.AddWithValue("LicNo", LKey)
                If UNo <> "" Then cmd.Parameters.AddWithValue("uNo", UNo)
                ' The expiry date is parsed with ProcessDate, which uses general Date.TryParse
                ' only, unlike the License setter's ProcessDt.
                If CurrExpDate <> "" Then cmd.Parameters.AddWithValue("eDt", ProcessDate(CurrExpDate))
                ' StoB turns the flag text into a Boolean for the BIT column, so "1", "Y", "TRUE"
                ' and similar all store True.
                If HasGotExpDate <> "" Then cmd.Parameters.AddWithValue("HasEDt", StoB(HasGotExpDate))
                cmd.ExecuteReader()

                ' The log records the instance's current IDs, not lID.
                AddLog(EntityID, LicenseID, DateID, "License Updated")
            End If
        Else 'add 
            Dim P As String = ""
            Dim V As String = ""
            Dim F As String = ""
            AddToInsertQry(P, F, V, "entID", "entityID", "Long")
            AddToInsertQry(P, F, V, "dtID", "datesID", "Long")
            AddToInsertQry(P, F, V, "aRef", "AppRef", "TEXT(20)")

            If PinNo <> "" Then AddToInsertQry(P, F, V, "PinNo", "Pin", "TEXT(10)")
            If FLKey <> "" Then AddToInsertQry(P, F, V, "FulLicNo", "FullLicenseNo", "TEXT(255)")
            If SKey <> "" Then AddToInsertQry(P, F, V, "SerNo", "SerialNo", "TEXT(255)")
            If LKey <> "" Then AddToInsertQry(P, F, V, "LicNo", "LicenseNo", "TEXT(255)")
            If UNo <> "" Then AddToInsertQry(P, F, V, "uNo", "UserNo", "TEXT(10)")
            If CurrExpDate <> "" Then AddToInsertQry(P, F, V, "eDt", "ExpiryDate", "DATETIME")
            If HasGotExpDate <> "" Then AddToInsertQry(P, F, V, "HasEDt", "HasExpiryDate", "BIT")

            If V <> "" Then
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";INSERT INTO License(" & F & ") SELECT " & V, Con)
                cmd.Parameters.AddWithValue("entID", EntityID)
                cmd.Parameters.AddWithValue("dtID", DateID)
                cmd.Parameters.AddWithValue("aRef", AppRef)
                If PinNo <> "" Then cmd.Parameters.AddWithValue("PinNo", PinNo)
                If FLKey <> "" Then cmd.Parameters.AddWithValue("FulLicNo", FLKey)
                If SKey <> "" Then cmd.Parameters.AddWithValue("SerNo", PrepSerNo(SKey))
                If LKey <> "" Then cmd.Parameters.AddWithValue("LicNo", LKey)
                If UNo <> "" Then cmd.Parameters.AddWithValue("uNo", UNo)
                If CurrExpDate <> "" Then cmd.Parameters.AddWithValue("eDt", ProcessDate(CurrExpDate))
                If HasGotExpDate <> "" Then cmd.Parameters.AddWithValue("HasEDt", StoB(HasGotExpDate))
                cmd.ExecuteReader()
                AddLog(EntityID, LicenseID, DateID, "License Updated")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes every non-empty argument to the current license row, or inserts a new row owned by
    ''' the current entity and dates row when LicenseID is 0 or less. Empty arguments leave their
    ''' columns unchanged on update and NULL on insert.
    ''' </summary>
    Public Overrides Sub WriteLicenseDetails(FLKey As String, LKey As String, SKey As String, UNo As String, CurrExpDate As String, HasGotExpDate As String, HasCopied As String, PinNo As String)
        If LicenseID > 0 Then 'update
            Dim Detls As New System.Text.StringBuilder
            Detls.AppendFormat("lID: {1}{0}SerNo: {2}{0}, LKey: {3}{0} FLKey: {4}", vbNewLine, LicenseID, SKey, LKey, FLKey)

            Dim P As String = "lID LONG"
            Dim S As String = ""

            ' Example: only PinNo and SKey set give P = "lID LONG, PinNo TEXT(10), SerNo
            ' TEXT(255)" and S = "Pin = PinNo, SerialNo = SerNo", and the values are then added as
            ' lID, PinNo, SerNo in that order.
            If PinNo <> "" Then AddToUpdateQry(P, S, "PinNo", "Pin", "TEXT(10)")
            If FLKey <> "" Then AddToUpdateQry(P, S, "FulLicNo", "FullLicenseNo", "TEXT(255)")
            If SKey <> "" Then AddToUpdateQry(P, S, "SerNo", "SerialNo", "TEXT(255)")
            If LKey <> "" Then AddToUpdateQry(P, S, "LicNo", "LicenseNo", "TEXT(255)")
            If UNo <> "" Then AddToUpdateQry(P, S, "uNo", "UserNo", "TEXT(10)")
            If CurrExpDate <> "" Then AddToUpdateQry(P, S, "eDt", "ExpiryDate", "DATETIME")
            If HasGotExpDate <> "" Then AddToUpdateQry(P, S, "HasEDt", "HasExpiryDate", "BIT")

            If S <> "" Then
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";UPDATE License SET " & S & " WHERE LicenseID=lID", Con)
                cmd.Parameters.AddWithValue("lID", LicenseID)
                If PinNo <> "" Then cmd.Parameters.AddWithValue("PinNo", PinNo)
                If FLKey <> "" Then cmd.Parameters.AddWithValue("FulLicNo", FLKey)
                ' Serial numbers are stored in PrepSerNo's dashed form, the same form
                ' GetLicense(SerNo) searches for.
                If SKey <> "" Then cmd.Parameters.AddWithValue("SerNo", PrepSerNo(SKey))
                If LKey <> "" Then cmd.Parameters.AddWithValue("LicNo", LKey)
                If UNo <> "" Then cmd.Parameters.AddWithValue("uNo", UNo)
                If CurrExpDate <> "" Then cmd.Parameters.AddWithValue("eDt", ProcessDate(CurrExpDate))
                If HasGotExpDate <> "" Then cmd.Parameters.AddWithValue("HasEDt", StoB(HasGotExpDate))
                cmd.ExecuteReader()

                AddLog(EntityID, LicenseID, DateID, "License Updated")
            End If
        Else 'add 
            Dim P As String = ""
            Dim V As String = ""
            Dim F As String = ""
            AddToInsertQry(P, F, V, "entID", "entityID", "Long")
            AddToInsertQry(P, F, V, "dtID", "datesID", "Long")
            AddToInsertQry(P, F, V, "aRef", "AppRef", "TEXT(20)")

            If PinNo <> "" Then AddToInsertQry(P, F, V, "PinNo", "Pin", "TEXT(10)")
            If FLKey <> "" Then AddToInsertQry(P, F, V, "FulLicNo", "FullLicenseNo", "TEXT(255)")
            If SKey <> "" Then AddToInsertQry(P, F, V, "SerNo", "SerialNo", "TEXT(255)")
            If LKey <> "" Then AddToInsertQry(P, F, V, "LicNo", "LicenseNo", "TEXT(255)")
            If UNo <> "" Then AddToInsertQry(P, F, V, "uNo", "UserNo", "TEXT(10)")
            If CurrExpDate <> "" Then AddToInsertQry(P, F, V, "eDt", "ExpiryDate", "DATETIME")
            If HasGotExpDate <> "" Then AddToInsertQry(P, F, V, "HasEDt", "HasExpiryDate", "BIT")

            If V <> "" Then
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("PARAMETERS " & P & ";INSERT INTO License(" & F & ") SELECT " & V, Con)
                cmd.Parameters.AddWithValue("entID", EntityID)
                cmd.Parameters.AddWithValue("dtID", DateID)
                cmd.Parameters.AddWithValue("aRef", AppRef)
                If PinNo <> "" Then cmd.Parameters.AddWithValue("PinNo", PinNo)
                If FLKey <> "" Then cmd.Parameters.AddWithValue("FulLicNo", FLKey)
                If SKey <> "" Then cmd.Parameters.AddWithValue("SerNo", PrepSerNo(SKey))
                If LKey <> "" Then cmd.Parameters.AddWithValue("LicNo", LKey)
                If UNo <> "" Then cmd.Parameters.AddWithValue("uNo", UNo)
                If CurrExpDate <> "" Then cmd.Parameters.AddWithValue("eDt", ProcessDate(CurrExpDate))
                If HasGotExpDate <> "" Then cmd.Parameters.AddWithValue("HasEDt", StoB(HasGotExpDate))
                cmd.ExecuteReader()
                ' Keeps the new ID so the next call updates this row; it is read before AddLog,
                ' whose insert would change @@IDENTITY.
                LicenseID = GetID()
                AddLog(EntityID, LicenseID, DateID, "License Updated")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the current license as deleted rather than removing it, logs that, and deletes the
    ''' local file. Queries that filter on Deleted then no longer return this row.
    ''' </summary>
    Public Overrides Sub ClearLicenseDetails()
        ExecuteCmd("PARAMETERS lID LONG; UPDATE License SET DELETED =True WHERE LicenseID=lID", New QryParams("lID", LicenseID))
        AddLog(EntityID, LicenseID, DateID, "License Cleared")
        ClearLicenseFile()
    End Sub

    Protected Overrides Sub CreateSettingFile(RegPth As String, AppRef As String)

    End Sub

    ''' <summary>
    ''' Finds or creates the Entity row for the Windows logon, then claims a license for this AppRef
    ''' that no entity owns and that is not deleted. Any such row found is assigned, along with its
    ''' Dates row, to the entity. The three IDs are reset first, so a failed lookup leaves them at 0
    ''' rather than at a previous license. The result is True on any path that does not throw.
    ''' </summary>
    Protected Function GetLicense() As Boolean
        Dim res As Boolean = False
        EntityID = 0
        LicenseID = 0
        DateID = 0

        Try
            Dim WL As String = WebLice.WindowsLogon
            EntityID = clngS(GetValue("PARAMETERS [Name] TEXT(255); SELECT entityID FROM Entity WHERE entityName=[Name];", "entityID", New QryParams("Name", WL)))
            ' A logon with no Entity row gets one inserted, and its new ID is read straight away
            ' through @@IDENTITY.
            If EntityID <= 0 Then
                ExecuteCmd("PARAMETERS Name Text(255); INSERT INTO Entity (entityName) SELECT Name;", New QryParams("Name", WL))
                EntityID = GetID()
                AddLog(EntityID, 0, DateID, "Created Entity")
            End If

            ' Only the first matching row is used when several unallocated licenses exist for the
            ' AppRef.
            Dim Vals() As String = GetValues("PARAMETERS aRef TEXT(20); SELECT LicenseID, datesID FROM License WHERE (entityID IS NULL OR entityID=0) AND (Deleted IS NULL OR  Deleted=False) AND AppRef=aRef;", New String() {"LicenseID", "datesID"}, New QryParams("aRef", AppRef))
            LicenseID = clngS(Vals(0))
            DateID = clngS(Vals(1))
            If LicenseID > 0 Then 'update it
                ' Both the License and Dates rows are given the owner so later lookups by entity
                ' find them together.
                ExecuteCmd("PARAMETERS entID LONG, lID LONG; UPDATE License SET entityID=entID WHERE LicenseID=lID", New QryParams("entID", EntityID), New QryParams("lID", LicenseID))
                ExecuteCmd("PARAMETERS entID LONG, dtID LONG; UPDATE Dates SET entityID=entID WHERE dateID=dtID", New QryParams("entID", EntityID), New QryParams("dtId", DateID))
                AddLog(EntityID, LicenseID, DateID, "Allocated License")
            End If
            res = True
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Loads the dates and entity IDs that belong to a known license ID, without touching
    ''' ownership.
    ''' </summary>
    Protected Function GetLicenseOnID(ByVal licID As Long) As Boolean
        Dim res As Boolean = False
        EntityID = 0
        LicenseID = licID
        DateID = 0

        Try
            Dim Vals() As String = GetValues("PARAMETERS licID LONG; SELECT LicenseID, datesID, entityID FROM License WHERE LicenseID=licID;", New String() {"LicenseID", "datesID", "entityID"}, New QryParams("licID", licID))
            LicenseID = clngS(Vals(0))
            DateID = clngS(Vals(1))
            EntityID = clngS(Vals(2))
            res = True
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Looks a license up by serial number for this AppRef, after making sure the logon has an
    ''' Entity row. The row's own entityID replaces EntityID, so a license already owned by another
    ''' entity keeps that owner. A license with no owner is assigned to the current entity.
    ''' </summary>
    Protected Function GetLicense(SerNo As String) As Boolean
        Dim res As Boolean = False
        EntityID = 0
        LicenseID = 0
        DateID = 0

        Try
            ' WebLice.WindowsLogon is the key for the Entity table; each distinct logon has its
            ' own entity row.
            Dim WL As String = WebLice.WindowsLogon
            EntityID = clngS(GetValue("PARAMETERS [Name] TEXT(255); SELECT entityID FROM Entity WHERE entityName=[Name];", "entityID", New QryParams("Name", WL)))
            If EntityID <= 0 Then
                ExecuteCmd("PARAMETERS Name Text(255); INSERT INTO Entity (entityName) SELECT Name;", New QryParams("Name", WL))
                EntityID = GetID()
                AddLog(EntityID, 0, DateID, "Created Entity")
            End If
            ' eID keeps the logon's entity, because EntityID is overwritten below with the owner
            ' read from the License row.
            Dim eID As Long = EntityID

            ' The serial is passed through PrepSerNo so that input with or without dashes matches
            ' the stored dashed form.
            Dim Vals() As String = GetValues("PARAMETERS aRef TEXT(20), SerNo TEXT(255); SELECT LicenseID, datesID, entityID FROM License WHERE SerialNo=SerNo AND (Deleted IS NULL OR  Deleted=False) AND AppRef=aRef;", New String() {"LicenseID", "datesID", "entityID"}, New QryParams("aRef", AppRef), New QryParams("SerNo", PrepSerNo(SerNo)))
            LicenseID = clngS(Vals(0))
            DateID = clngS(Vals(1))
            EntityID = clngS(Vals(2))
            If EntityID <= 0 And LicenseID > 0 Then 'update it with the current entity code
                EntityID = eID
                ExecuteCmd("PARAMETERS entID LONG, lID LONG; UPDATE License SET entityID=entID WHERE LicenseID=lID", New QryParams("entID", EntityID), New QryParams("lID", LicenseID))
                ExecuteCmd("PARAMETERS entID LONG, dtID LONG; UPDATE Dates SET entityID=entID WHERE dateID=dtID", New QryParams("entID", EntityID), New QryParams("dtId", DateID))
                AddLog(EntityID, LicenseID, DateID, "Allocated License")
            End If

            res = True
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns one string per requested column from the first row the query yields. An array of
    ''' empty strings comes back when no row matches or the query throws, since errors are swallowed
    ''' here. For example, two names give a two-element array.
    ''' </summary>
    Protected Function GetValuesA(Qry As String, Name() As String, Params() As QryParams) As String()
        Dim Vals(UBound(Name)) As String
        Dim dr As OleDbDataReader = Nothing

        Try
            dr = GetDataReaderA(Qry, Params)
            If dr.Read Then
                For i As Integer = 0 To UBound(Name)
                    Vals(i) = "" & dr(Name(i))
                Next
            End If
            dr.Close()
        Catch ex As Exception
            If dr IsNot Nothing Then dr.Close()
        End Try
        Return Vals
    End Function
    ''' <summary>
    ''' ParamArray form so callers can list QryParams inline; it just forwards to GetValuesA.
    ''' </summary>
    Protected Function GetValues(Qry As String, Name() As String, ParamArray Params() As QryParams) As String()
        GetValues = GetValuesA(Qry, Name, Params)
    End Function
    ''' <summary>
    ''' Returns one column of the first row as a string, or "" when no row matches, the column is
    ''' NULL or the query fails.
    ''' </summary>
    Protected Function GetValueA(Qry As String, Name As String, Params() As QryParams) As String
        Dim retV As String = ""
        Dim dr As OleDbDataReader = Nothing

        Try
            dr = GetDataReaderA(Qry, Params)
            If dr.Read Then retV = "" & dr(Name)
            dr.Close()
        Catch ex As Exception
            If dr IsNot Nothing Then dr.Close()
        End Try
        Return retV
    End Function
    Protected Function GetValue(Qry As String, Name As String, ParamArray Params() As QryParams) As String
        GetValue = GetValueA(Qry, Name, Params)
    End Function

    ''' <summary>
    ''' Binds each QryParams in array order and returns an open reader that the caller must Close.
    ''' Params may be Nothing for queries without parameters, as GetID uses.
    ''' </summary>
    Protected Function GetDataReaderA(Qry As String, Params() As QryParams) As OleDbDataReader
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(Qry, Con)

        If Params IsNot Nothing Then
            For Each p As QryParams In Params
                cmd.Parameters.AddWithValue(p.Name, p.Value)
            Next
        End If
        Return cmd.ExecuteReader
    End Function
    Protected Function GetDataReader(Qry As String, ParamArray Params() As QryParams) As OleDbDataReader
        Return GetDataReaderA(Qry, Params)
    End Function
    ''' <summary>
    ''' Runs a statement that returns no rows, binding parameters in the order given; errors
    ''' propagate to the caller.
    ''' </summary>
    Protected Sub ExecuteCmdA(Qry As String, Params() As QryParams)
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(Qry, Con)

        If Params IsNot Nothing Then
            For Each p As QryParams In Params
                cmd.Parameters.AddWithValue(p.Name, p.Value)
            Next
        End If
        cmd.ExecuteNonQuery()
    End Sub
    Protected Sub ExecuteCmd(Qry As String, ParamArray Params() As QryParams)
        ExecuteCmdA(Qry, Params)
    End Sub
    ''' <summary>
    ''' Holds one parameter name and value. OleDb binds by position, so the order of QryParams in a
    ''' call must follow the order of the PARAMETERS clause; the name only labels the parameter.
    ''' </summary>
    Protected Class QryParams
        Public Sub New()
        End Sub

        Public Sub New(fName As String, fValue As Object)
            Name = fName
            Value = fValue
        End Sub

        Public Name As String
        Public Value As Object

    End Class
    Protected Function GetID() As Long
        Return clngS(GetValueA("SELECT @@IDENTITY AS ID", "ID", Nothing))
    End Function

    Protected Sub AddLog(eID As Long, lID As Long, dtID As Long, logAct As String)
        ExecuteCmd("PARAMETERS eID Long, lID Long, dtID Long, lDt DateTime, lAct LongText; INSERT INTO Log ( EntityID, LicenseID, datesID, logDate, logAction ) SELECT eID, lID, dtID, lDt, lAct;", New QryParams("eID", eID), New QryParams("lID", lID), New QryParams("dtID", dtID), New QryParams("lDt", Now), New QryParams("lAct", logAct))
    End Sub

    ''' <summary>
    ''' Appends one parameter declaration to Prms and one "Field = Param" item to SetS, adding comma
    ''' separators only after the first item. Example: Prms "lID LONG" and an empty SetS with PN
    ''' "uNo", FN "UserNo", DT "TEXT(10)" become "lID LONG, uNo TEXT(10)" and "UserNo = uNo".
    ''' </summary>
    Protected Sub AddToUpdateQry(ByRef Prms As String, ByRef SetS As String, PN As String, FN As String, DT As String)
        If Prms <> "" Then Prms &= ", "
        If SetS <> "" Then SetS &= ", "
        Dim S As String = PN & " " & DT
        Prms &= S
        S = FN & " = " & PN
        SetS &= S
    End Sub

    ''' <summary>
    ''' Appends a parameter declaration, a column name and the matching value reference to three
    ''' parallel lists, so that "INSERT INTO T(Flds) SELECT Values" lines them up. Example: two
    ''' calls for entID/entityID and aRef/AppRef give Flds "entityID, AppRef" and Values "entID,
    ''' aRef".
    ''' </summary>
    Protected Sub AddToInsertQry(ByRef Prms As String, ByRef Flds As String, ByRef Values As String, PN As String, FN As String, DT As String)
        If Prms <> "" Then Prms &= ", "
        If Flds <> "" Then Flds &= ", "
        If Values <> "" Then Values &= ", "
        Dim S As String = PN & " " & DT
        Prms &= S
        Flds &= FN
        Values &= PN
    End Sub

    ''' <summary>
    ''' Eight digits are read as yyyyMMdd. Six digits are read as ddyyMM with the current century
    ''' added to the two-digit year: "152403" gives day 15, month 3, year 24 plus the century,
    ''' matching the "LD" format the Setting getter writes. Any other text goes to Date.TryParse,
    ''' and a failed parse returns the default Date value. A zero or out-of-range month or day makes
    ''' the Date constructor throw.
    ''' </summary>
    Protected Function ProcessDt(s As String) As Date
        Dim retV As Date
        If Regex.IsMatch(s, "^[0-9]{8}$") Then
            retV = New Date(SubToDate(s, 1, 4), SubToDate(s, 5, 2), SubToDate(s, 7, 2))
        ElseIf Regex.IsMatch(s, "^[0-9]{6}$") Then
            Dim Yr As Integer = Now.Year
            ' Removing Yr Mod 100 leaves only the century, for example 2000 for any year from 2000
            ' to 2099.
            Yr = Yr - Yr Mod 100
            Dim Y As Short = CShort(SubToDate(s, 3, 2) + Yr)
            retV = New Date(Y, SubToDate(s, 5, 2), SubToDate(s, 1, 2))
        Else
            Date.TryParse(s, retV)
        End If
        Return retV
    End Function

    ''' <summary>
    ''' Mid is one-based. Non-numeric text yields 0 because TryParse fails and retV keeps its
    ''' default.
    ''' </summary>
    Protected Function SubToDate(S As String, Start As Integer, length As Integer) As Integer
        Dim retV As Integer
        Integer.TryParse(Mid(S, Start, length), retV)
        Return retV
    End Function

    ''' <summary>
    ''' General parse only; unparseable text yields the default Date value rather than an error.
    ''' </summary>
    Protected Function ProcessDate(s As String) As Date
        Dim retV As Date
        Date.TryParse(s, retV)
        Return retV
    End Function

    ''' <summary>
    ''' Comparison ignores case, so "yes", "Y", "true" and "1" give True. Every other value gives
    ''' False, including "", "0" and "-1".
    ''' </summary>
    Protected Function StoB(s As String) As Boolean
        Dim retV As Boolean
        Select Case UCase(s)
            Case "TRUE", "T", "1", "YES", "Y"
                retV = True
            Case Else
                retV = False
        End Select
        Return retV
    End Function

    ''' <summary>
    ''' The column is looked up by name, and NULL gives "" instead of a formatted date, so callers
    ''' can test for an empty string.
    ''' </summary>
    Protected Function GetDate(DR As OleDbDataReader, Nm As String, Frmt As String) As String
        Dim retV As String = ""
        Dim ord As Integer = DR.GetOrdinal(Nm)
        If Not DR.IsDBNull(ord) Then retV = Format(DR.GetDateTime(ord), Frmt)
        Return retV
    End Function

    ''' <summary>
    ''' Reads the application name from AppName.txt beside the executable and then the
    ''' usersettings.xml file under that name in the common application data folder. It returns the
    ''' trimmed Licensing/FilePath value from that file. Any missing file, missing node or read
    ''' error yields "".
    ''' </summary>
    Protected ReadOnly Property FilePath As String
        Get
            Dim retV As String = ""
            Try
                Dim AppPth As String = My.Application.Info.DirectoryPath
                If Not AppPth.EndsWith("\") Then AppPth &= "\"
                AppPth &= "AppName.txt"
                Dim AppName As String = Trim(My.Computer.FileSystem.ReadAllText(AppPth))
                Dim DataPth As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                If Not DataPth.EndsWith("\") Then DataPth &= "\"
                DataPth &= "Example Vendor\"
                Dim SetPth As String = DataPth & AppName & "\settings\xml\usersettings.xml"
                If My.Computer.FileSystem.FileExists(SetPth) Then
                    Dim xDoc As New XmlDocument
                    xDoc.Load(SetPth)
                    Dim xNode As XmlNode = xDoc.DocumentElement
                    If xNode IsNot Nothing Then
                        retV = Trim(Misc.ReadNode(xNode, "Licensing/FilePath"))
                    End If
                End If
            Catch ex As Exception
            End Try
            Return retV
        End Get
    End Property

    ''' <summary>
    ''' Strips existing dashes and regroups the text as four five-character blocks followed by the
    ''' rest, so the same serial matches however it was typed. For example, "ABCDE12345FGHIJ67890K"
    ''' becomes "ABCDE-12345-FGHIJ-67890-K", and a short input such as "ABC" becomes "ABC----"
    ''' because Mid past the end returns "".
    ''' </summary>
    Protected Function PrepSerNo(s As String) As String
        Dim sn As String = Replace(s, "-", "")
        Return Mid(sn, 1, 5) & "-" & Mid(sn, 6, 5) & "-" & Mid(sn, 11, 5) & "-" & Mid(sn, 16, 5) & "-" & Mid(sn, 21)
    End Function
End Class
