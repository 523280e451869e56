' Reads and writes payroll records. The SavePRRec overloads copy TextBox and ComboBox values from
' a form or from one or two group boxes into one Payroll element of the XML file at
' Properties.PayrollsFile. The Load and Get routines read payroll and employee records through
' My.Application.DataCon and return values in ByRef parameters. Each save loads the whole file,
' finds or creates the record, writes the fields through SetNodeTest and SetNodeCB, then rewrites
' the whole file. Sender credentials come from the advanced settings first and fall back to the
' payroll record, and GetEmpDets passes an employee's gender and birth date to CalcDSP.
Imports System.Xml
Module PayrollsData
    ''' <summary>
    ''' The file is loaded only if it exists. The other overload with one container also checks
    ''' first.
    ''' </summary>
    Public Sub SavePRRec(ByRef frm As Form, ByRef i As Integer)
        ' A new document is built on every call, so nothing is cached between saves, and the file
        ' on disk is the only state the overloads share.
        Dim X As New XmlDocument
        ' Dir$ with FileAttribute.Hidden matches normal files as well as hidden ones, so a hidden
        ' payroll file is still found; an empty result means there is no file, and the document
        ' stays empty.
        If Dir$(Properties.PayrollsFile, FileAttribute.Hidden) <> "" Then X.Load(Properties.PayrollsFile)
        ' On the document node, this path matches only a root element named Payrolls.
        Dim PayrollsNode As XmlNode = X.SelectSingleNode("Payrolls")
        If PayrollsNode Is Nothing Then
            ' A root with any other name is removed along with everything under it, because a
            ' document may hold only one root element before the new Payrolls root is appended.
            If X.DocumentElement IsNot Nothing Then X.RemoveChild(X.DocumentElement)
            PayrollsNode = X.CreateElement("Payrolls") : X.AppendChild(PayrollsNode)
        End If
        Dim PayrollList As XmlNodeList = PayrollsNode.SelectNodes("Payroll")
        Dim PayrollNode As XmlNode
        ' i is a zero-based position among the Payroll children. When i is in range, that element
        ' is updated in place; any other value, such as -1 or a value equal to Count, appends a
        ' new record.
        If i >= 0 And i < PayrollList.Count Then
            PayrollNode = PayrollList.Item(i)
        Else
            ' Because i is ByRef, the caller learns the new record's position. With three records
            ' and i = -1, i becomes 3, and later saves with 3 update this same record.
            i = PayrollList.Count
            PayrollNode = X.CreateElement("Payroll") : PayrollsNode.AppendChild(PayrollNode)
        End If
        Dim FF As Control
        ' Only direct children of the container are visited, so a TextBox inside a nested panel is
        ' not saved, and controls of other types are skipped.
        For Each FF In frm.Controls
            If TypeOf (FF) Is TextBox Then
                Dim X1 As TextBox = DirectCast(FF, TextBox)
                SetNodeTest(X, PayrollNode, X1) : FF = X1
            ElseIf TypeOf (FF) Is ComboBox Then
                Dim X1 As ComboBox = DirectCast(FF, ComboBox)
                SetNodeCB(X, PayrollNode, X1) : FF = X1
            End If
        Next
        ' The file is written once, after all fields are set, so an exception in the loop leaves
        ' the file on disk unchanged.
        X.Save(Properties.PayrollsFile)
    End Sub
    ''' <summary>
    ''' Runs the same load, locate-or-append and save steps as the Form overload, applied to the
    ''' direct children of one GroupBox.
    ''' </summary>
    Public Sub SavePRRec(ByRef frm As GroupBox, ByRef i As Integer)
        Dim X As New XmlDocument
        If Dir$(Properties.PayrollsFile, FileAttribute.Hidden) <> "" Then X.Load(Properties.PayrollsFile)
        Dim PayrollsNode As XmlNode = X.SelectSingleNode("Payrolls")
        If PayrollsNode Is Nothing Then
            If X.DocumentElement IsNot Nothing Then X.RemoveChild(X.DocumentElement)
            PayrollsNode = X.CreateElement("Payrolls") : X.AppendChild(PayrollsNode)
        End If
        Dim PayrollList As XmlNodeList = PayrollsNode.SelectNodes("Payroll")
        Dim PayrollNode As XmlNode
        If i >= 0 And i < PayrollList.Count Then
            PayrollNode = PayrollList.Item(i)
        Else
            i = PayrollList.Count
            PayrollNode = X.CreateElement("Payroll") : PayrollsNode.AppendChild(PayrollNode)
        End If
        Dim FF As Control
        For Each FF In frm.Controls
            If TypeOf (FF) Is TextBox Then
                Dim X1 As TextBox = DirectCast(FF, TextBox)
                SetNodeTest(X, PayrollNode, X1) : FF = X1
            ElseIf TypeOf (FF) Is ComboBox Then
                Dim X1 As ComboBox = DirectCast(FF, ComboBox)
                SetNodeCB(X, PayrollNode, X1) : FF = X1
            End If
        Next
        X.Save(Properties.PayrollsFile)
    End Sub
    ''' <summary>
    ''' Writes the controls of both group boxes into the same Payroll element, G1 first and then G2,
    ''' with a single save at the end.
    ''' </summary>
    Public Sub SavePRRec(ByRef G1 As GroupBox, G2 As GroupBox, ByRef i As Integer)
        Dim X As New XmlDocument
        If Dir$(Properties.PayrollsFile, FileAttribute.Hidden) <> "" Then X.Load(Properties.PayrollsFile)
        Dim PayrollsNode As XmlNode = X.SelectSingleNode("Payrolls")
        If PayrollsNode Is Nothing Then
            If X.DocumentElement IsNot Nothing Then X.RemoveChild(X.DocumentElement)
            PayrollsNode = X.CreateElement("Payrolls") : X.AppendChild(PayrollsNode)
        End If
        Dim PayrollList As XmlNodeList = PayrollsNode.SelectNodes("Payroll")
        Dim PayrollNode As XmlNode
        If i >= 0 And i < PayrollList.Count Then
            PayrollNode = PayrollList.Item(i)
        Else
            i = PayrollList.Count
            PayrollNode = X.CreateElement("Payroll") : PayrollsNode.AppendChild(PayrollNode)
        End If
        Dim FF As Control
        For Each FF In G1.Controls
            If TypeOf (FF) Is TextBox Then
                Dim X1 As TextBox = DirectCast(FF, TextBox)
                SetNodeTest(X, PayrollNode, X1) : FF = X1
            ElseIf TypeOf (FF) Is ComboBox Then
                Dim X1 As ComboBox = DirectCast(FF, ComboBox)
                SetNodeCB(X, PayrollNode, X1) : FF = X1
            End If
        Next
        For Each FF In G2.Controls
            If TypeOf (FF) Is TextBox Then
                Dim X1 As TextBox = DirectCast(FF, TextBox)
                SetNodeTest(X, PayrollNode, X1) : FF = X1
            ElseIf TypeOf (FF) Is ComboBox Then
                Dim X1 As ComboBox = DirectCast(FF, ComboBox)
                SetNodeCB(X, PayrollNode, X1) : FF = X1
            End If
        Next
        X.Save(Properties.PayrollsFile)
    End Sub
    ''' <summary>
    ''' Runs the same steps as the two-GroupBox overload, then adds or removes a DoNotSubmit child
    ''' according to ValidFlag before saving.
    ''' </summary>
    Public Sub SavePRRec(ByRef G1 As GroupBox, G2 As GroupBox, ByRef i As Integer, ValidFlag As Boolean)
        Dim X As New XmlDocument
        If Dir$(Properties.PayrollsFile, FileAttribute.Hidden) <> "" Then X.Load(Properties.PayrollsFile)
        Dim PayrollsNode As XmlNode = X.SelectSingleNode("Payrolls")
        If PayrollsNode Is Nothing Then
            If X.DocumentElement IsNot Nothing Then X.RemoveChild(X.DocumentElement)
            PayrollsNode = X.CreateElement("Payrolls") : X.AppendChild(PayrollsNode)
        End If
        Dim PayrollList As XmlNodeList = PayrollsNode.SelectNodes("Payroll")
        Dim PayrollNode As XmlNode
        If i >= 0 And i < PayrollList.Count Then
            PayrollNode = PayrollList.Item(i)
        Else
            i = PayrollList.Count
            PayrollNode = X.CreateElement("Payroll") : PayrollsNode.AppendChild(PayrollNode)
        End If
        Dim FF As Control
        For Each FF In G1.Controls
            If TypeOf (FF) Is TextBox Then
                Dim X1 As TextBox = DirectCast(FF, TextBox)
                SetNodeTest(X, PayrollNode, X1) : FF = X1
            ElseIf TypeOf (FF) Is ComboBox Then
                Dim X1 As ComboBox = DirectCast(FF, ComboBox)
                SetNodeCB(X, PayrollNode, X1) : FF = X1
            End If
        Next
        For Each FF In G2.Controls
            If TypeOf (FF) Is TextBox Then
                Dim X1 As TextBox = DirectCast(FF, TextBox)
                SetNodeTest(X, PayrollNode, X1) : FF = X1
            ElseIf TypeOf (FF) Is ComboBox Then
                Dim X1 As ComboBox = DirectCast(FF, ComboBox)
                SetNodeCB(X, PayrollNode, X1) : FF = X1
            End If
        Next
        Dim DoNotSubNodeExists As XmlNode = PayrollNode.SelectSingleNode("DoNotSubmit")
        If ValidFlag = True Then
            ' With True, an existing marker is dropped, and a record without one is left
            ' unchanged.
            If DoNotSubNodeExists IsNot Nothing Then
                PayrollNode.RemoveChild(DoNotSubNodeExists)
            End If
        Else
            ' An existing marker is reused rather than a second one appended, so repeated False
            ' saves keep exactly one DoNotSubmit element.
            If DoNotSubNodeExists Is Nothing Then
                DoNotSubNodeExists = X.CreateElement("DoNotSubmit")
                PayrollNode.AppendChild(DoNotSubNodeExists)
            End If
            DoNotSubNodeExists.InnerText = "DoNotSubmit"
        End If
        X.Save(Properties.PayrollsFile)
    End Sub
    Public Sub LoadPRData(ByRef i As Integer, ByRef SN As String, ByRef SP As String, ByRef HOR As String, ByRef HON As String, ByRef PN As String, ByRef tr As String, ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String, ByRef PC As String, ByRef CT As String, ByRef CF1 As String, ByRef CF2 As String, ByRef CS As String, ByRef CTN As String, ByRef ST As String, Optional ByRef ECON As String = "", Optional ByRef SAUTR As String = "", Optional ByRef COTAXRef As String = "")
        ' Every output is cleared first, so when i is 0 or negative the caller gets empty strings
        ' and no lookup is made.
        SN = "" : SP = ""
        HOR = "" : HON = "" : PN = "" : tr = ""
        A1 = "" : A2 = "" : A3 = "" : A4 = "" : PC = ""
        CT = "" : CF1 = "" : CF2 = "" : CS = "" : CTN = "" : ST = ""
        SAUTR = "" : ECON = "" : COTAXRef = ""
        If i > 0 Then
            Dim X As SolveTo.Payroll = My.Application.DataCon.GetPayroll(i, Nothing)
            ST = X.senderType
            PN = X.payrollName
            ' The sender ID and password from the advanced settings take precedence; the payroll's
            ' own values are used only when a setting is empty.
            SN = My.Application.AdvSetting.SenderID
            SP = My.Application.AdvSetting.SenderPassword
            ' In test mode the stored values are used as they are; otherwise they pass through
            ' StringDec first.
            If TestMode = True Then
                If SN = "" Then SN = X.SenderID
                If SP = "" Then SP = X.SenderPassword
            Else
                If SN = "" Then SN = My.Application.AdvSetting.StringDec(X.SenderID)
                If SP = "" Then SP = My.Application.AdvSetting.StringDec(X.SenderPassword)
            End If
            HOR = X.HMRCOfficeRef : HON = X.HMRCOfficeNo : tr = X.TaxRef
            A1 = X.empAddress1 : A2 = X.empAddress2 : A3 = X.empAddress3 : A4 = X.empAddress4 : PC = X.empPostcode
            CT = X.ContactTtl : CF1 = X.ContactFore1 : CF2 = X.ContactFore2 : CS = X.ContactSur : CTN = X.contactTelNo
            ' ECON is returned empty even when a payroll is found.
            SAUTR = X.SelfAssUnTaxRef : ECON = "" : COTAXRef = X.CorpTaxRef
        End If
    End Sub
    Public Function LoadALData(ByVal i As Long) As String
        Dim X As SolveTo.Payroll = My.Application.DataCon.GetPayroll(i, Nothing)
        ' Returns the payroll's ALConCompLevyAll text as stored, with no conversion.
        Return X.ALConCompLevyAll
    End Function
    Public Function IsALNotReq(ByVal i As Long) As Boolean
        Dim X As SolveTo.Payroll = My.Application.DataCon.GetPayroll(i, Nothing)
        Dim Y As String = X.ALNotReq
        ' SToB turns the stored ALNotReq text into the Boolean that is returned.
        Dim bValid As Boolean = SToB(Y)
        X.ALNotReq = Y
        Return bValid
    End Function
    Public Function GetEcon(ByVal i As Long) As String
        Dim E1 As String = ""
        Return E1
    End Function
    Public Sub LoadPRDataForDPS(ByRef i As Integer, ByRef SN As String, ByRef SP As String, ByRef tr As String, ByRef HWM As Integer, ByRef Typ As String)
        ' Outputs are reset first; Typ is only read and is never assigned.
        SN = "" : SP = "" : tr = "" : HWM = 0
        If i > 0 Then
            Dim X As SolveTo.Payroll = My.Application.DataCon.GetPayroll(i, Nothing)
            SN = My.Application.AdvSetting.SenderID
            SP = My.Application.AdvSetting.SenderPassword
            ' Uses the same credential precedence and test-mode handling as LoadPRData.
            If TestMode = True Then
                If SN = "" Then SN = X.SenderID
                If SP = "" Then SP = X.SenderPassword
            Else
                If SN = "" Then SN = My.Application.AdvSetting.StringDec(X.SenderID)
                If SP = "" Then SP = My.Application.AdvSetting.StringDec(X.SenderPassword)
            End If
            ' Test mode sends a fixed reference. Otherwise the office number and office reference
            ' are joined with a slash, so "475" and "XY789" give "475/XY789".
            If TestMode = True Then
                tr = "123/A6"
            Else
                tr = X.HMRCOfficeNo & "/" & X.HMRCOfficeRef
            End If
            ' HighWaterMark is called with Typ and the payroll id, and its result is passed back
            ' through HWM.
            HWM = My.Application.DataCon.HighWaterMark(Typ, i)
        End If
    End Sub
    Public Function CalcDSP(ByVal Gndr As String, ByVal BD As String) As String
        ' The result stays empty when Gndr starts with neither M nor F, ignoring case, and that
        ' includes an empty Gndr, in which case BD is never parsed.
        Dim Extn As String = ""
        ' Only the first character counts, so "m" and "Male" both take this branch. CDate parses
        ' BD with the current culture. AddYears keeps month and day, except that a 29 February
        ' birth date comes out as 28 February, because a leap year plus 65 is odd and so never a
        ' leap year.
        If UCase(Left(Gndr, 1)) = "M" Then
            Extn = Format(CDate(BD).AddYears(65), "yyyy-MM-dd")
        ElseIf UCase(Left(Gndr, 1)) = "F" Then
            ' Cases are tried in order against the date part of BD. The bands run from the 6th of
            ' one month to the 5th of the next with no gaps, so each date matches exactly one
            ' case. For example, 1952-03-20 lies in the 1952-03-06 to 1952-04-05 band and returns
            ' "2014-03-06".
            Select Case CDate(BD).Date
                Case Is <= DateSerial(1952, 1, 5) : Extn = "2013-09-06"
                Case DateSerial(1952, 1, 6) To DateSerial(1952, 2, 5) : Extn = "2013-11-06"
                Case DateSerial(1952, 2, 6) To DateSerial(1952, 3, 5) : Extn = "2014-01-06"
                Case DateSerial(1952, 3, 6) To DateSerial(1952, 4, 5) : Extn = "2014-03-06"
                Case DateSerial(1952, 4, 6) To DateSerial(1952, 5, 5) : Extn = "2014-05-06"
                Case DateSerial(1952, 5, 6) To DateSerial(1952, 6, 5) : Extn = "2014-07-06"
                Case DateSerial(1952, 6, 6) To DateSerial(1952, 7, 5) : Extn = "2014-09-06"
                Case DateSerial(1952, 7, 6) To DateSerial(1952, 8, 5) : Extn = "2014-11-06"
                Case DateSerial(1952, 8, 6) To DateSerial(1952, 9, 5) : Extn = "2015-01-06"
                Case DateSerial(1952, 9, 6) To DateSerial(1952, 10, 5) : Extn = "2015-03-06"
                Case DateSerial(1952, 10, 6) To DateSerial(1952, 11, 5) : Extn = "2015-05-06"
                Case DateSerial(1952, 11, 6) To DateSerial(1952, 12, 5) : Extn = "2015-07-06"
                Case DateSerial(1952, 12, 6) To DateSerial(1953, 1, 5) : Extn = "2015-09-06"
                Case DateSerial(1953, 1, 6) To DateSerial(1953, 2, 5) : Extn = "2015-11-06"
                Case DateSerial(1953, 2, 6) To DateSerial(1953, 3, 5) : Extn = "2016-01-06"
                Case DateSerial(1953, 3, 6) To DateSerial(1953, 4, 5) : Extn = "2016-03-06"
                ' Later birth dates use the same 65-year rule as the M branch.
                Case Is > DateSerial(1953, 4, 5)
                    Extn = Format(CDate(BD).AddYears(65), "yyyy-MM-dd")
            End Select
        End If
        Return Extn
    End Function
    Public Sub GetEmpDets(ByVal prID As Long, ByVal empID As Long, ByRef BD As String, ByRef Gndr As String, ByRef NIL As String, ByRef DSP As String)
        ' Outputs are cleared first, and both IDs must be positive before the employee is read.
        BD = "" : Gndr = "" : NIL = "" : DSP = ""
        If prID > 0 And empID > 0 Then
            Dim X As SolveTo.Employee = My.Application.DataCon.GetEmployee(prID, empID)
            BD = X.BirthDate : Gndr = X.Gender : NIL = X.NILetter
            ' DSP is not read from the record but derived each time from the employee's stored
            ' gender and birth date.
            DSP = CalcDSP(Gndr, BD)
        End If
    End Sub
End Module
