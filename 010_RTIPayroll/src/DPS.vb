' Combines successive DPS retrieve responses into one XML document, reads the paging fields from a
' single response, and saves and opens the combined result. AppendToXMLObj keeps the combined
' document in the caller's ByRef variable. The first call loads it, and each later call builds a
' namespace manager for both sides and runs MergeHeaders, then MergeData. ProcessDPS parses a
' namespace-stripped copy only to hand MoreData and the high water mark back. SaveXMLFile adds a
' stylesheet instruction, writes the file and opens it through the shell unless the type is P6 or
' P9.
Imports System.Xml
Imports System.Text.RegularExpressions
Imports SolveTo
Imports TalviVio
Imports VELROLIXGen
Imports AllaTix
Imports VELROLIXSubStats
Imports Ionic.Zip

Module DPS
    Private Declare Function ShellExecute _
    Lib "shell32.dll" Alias "ShellExecuteA" _
   (ByVal hwnd As Integer, _
    ByVal lpOperation As String, _
    ByVal lpFile As String, _
    ByVal lpParameters As String, _
    ByVal lpDirectory As String, _
    ByVal nShowCmd As Integer) _
    As Integer
    ''' <summary>
    ''' The four nested replacements run innermost first: prefixed xmlns declarations, default xmlns
    ''' declarations, prefixes on opening tags, then prefixes on closing tags. For example,
    ''' &lt;ns1:DPSdata xmlns:ns1="u"&gt; loses its declaration and then its prefix, giving
    ''' &lt;DPSdata&gt;. Only prefixes right after &lt; or &lt;/ are removed, so prefixed attributes
    ''' keep theirs.
    ''' </summary>
    Private Function stripDocumentNamespace(ByVal xml As String) As String
        Return Regex.Replace(Regex.Replace(Regex.Replace(Regex.Replace(xml, " xmlns:[^=]*=""" & "[^""" & "]*" & """", ""), " xmlns=""" & "[^""" & "=]*" & """", ""), "<[^/ =""" & ">]*:", "<"), "</[^/ =""" & ">]*:", "</")
    End Function
    ''' <summary>
    ''' Callers must pass the same variable on every call and start it at Nothing, because each call
    ''' after the first folds the new response into what DObj already holds.
    ''' </summary>
    Public Sub AppendToXMLObj(ByRef DObj As XmlDocument, ByVal xml As String)
        If DObj Is Nothing Then
            'First time for this call create a new object
            DObj = New XmlDocument
            'load it with the initial data
            DObj.LoadXml(xml)
        Else
            Dim d As New XmlDocument
            d.LoadXml(xml)

            'Need to build the namespace managers for each of the files
            Dim NSM_D As XmlNamespaceManager = BuildNSM(d)
            ' Prefixes are numbered per document in order of first appearance. The ns0 and ns1
            ' paths used by the merge therefore rely on the response namespace being declared
            ' before the data namespace in both documents.
            Dim NSM_S As XmlNamespaceManager = BuildNSM(DObj)

            'Now we bring the 2 XML files together
            'First the header details; HWP, Items returned and total count

            MergeHeaders(DObj, NSM_S, d, NSM_D)
            'Then the datasets item by item
            MergeData(DObj, NSM_S, d, NSM_D)
        End If
    End Sub
    ''' <summary>
    ''' Got keeps the lower value, HighWaterMark the higher, and NItems and NItemsReturned are
    ''' summed. With destination Got 51, HWM 100, NItemsReturned 50 and source Got 1, HWM 50,
    ''' NItemsReturned 50, the result is Got 1, HWM 100, NItemsReturned 100. A missing element
    ''' raises an exception, which shows a message and skips the fields after it.
    ''' </summary>
    Private Sub MergeHeaders(ByRef DObj As XmlDocument, ByVal DM As Xml.XmlNamespaceManager, ByVal SObj As Xml.XmlDocument, ByVal SM As Xml.XmlNamespaceManager)
        Try
            Const HeaderpathXML = "ns0:DPSretrieveResponse/ns1:DPSdata/ns1:DPSheader"
            Dim sNode As XmlNode = GetNode(SObj, HeaderpathXML, SM)
            Dim DNode As XmlNode = GetNode(DObj, HeaderpathXML, DM)

            'Item Start Counter; Incrementing
            Dim S_sc As Long = Val(sNode.SelectSingleNode("ns1:Got", SM).InnerText)
            Dim D_sc As Long = Val(DNode.SelectSingleNode("ns1:Got", DM).InnerText)
            If S_sc < D_sc Then DNode.SelectSingleNode("ns1:Got", DM).InnerText = S_sc

            'Total returned
            Dim S_tr As Long = Val(sNode.SelectSingleNode("ns1:NItems", SM).InnerText)
            Dim D_tr As Long = Val(DNode.SelectSingleNode("ns1:NItems", DM).InnerText)
            DNode.SelectSingleNode("ns1:NItems", DM).InnerText = S_tr + D_tr

            'High water Mark; Incrementing
            Dim S_HWM As Long = Val(sNode.SelectSingleNode("ns1:HighWaterMark", SM).InnerText)
            Dim D_HWM As Long = Val(DNode.SelectSingleNode("ns1:HighWaterMark", DM).InnerText)
            If S_HWM > D_HWM Then DNode.SelectSingleNode("ns1:HighWaterMark", DM).InnerText = S_HWM

            'No of Items Returned
            Dim S_NIR As Long = Val(sNode.SelectSingleNode("ns1:NItemsReturned", SM).InnerText)
            Dim D_NIR As Long = Val(DNode.SelectSingleNode("ns1:NItemsReturned", DM).InnerText)
            DNode.SelectSingleNode("ns1:NItemsReturned", DM).InnerText = S_NIR + D_NIR
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every child of the source DPSdata except its header is deep-imported and appended after the
    ''' destination's children, so records stay in the order the responses arrived. ImportNode is
    ''' required because a node cannot be appended to a different XmlDocument.
    ''' </summary>
    Private Sub MergeData(ByRef DObj As XmlDocument, ByVal DM As Xml.XmlNamespaceManager, ByVal SObj As Xml.XmlDocument, ByVal SM As Xml.XmlNamespaceManager)
        Try
            Const PathXML = "ns0:DPSretrieveResponse/ns1:DPSdata"
            Dim sNode As XmlNode = GetNode(SObj, PathXML, SM)
            Dim DNode As XmlNode = GetNode(DObj, PathXML, DM)
            For i As Long = 0 To sNode.ChildNodes.Count - 1
                If sNode.ChildNodes(i).LocalName <> "DPSheader" Then
                    Dim newNode As XmlNode = DObj.ImportNode(sNode.ChildNodes(i), True)
                    DNode.AppendChild(newNode)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Function GetNode(ByVal xObj As XmlDocument, ByVal xPath As String, ByVal XNSM As XmlNamespaceManager) As XmlNode
        GetNode = xObj.SelectSingleNode(xPath, XNSM)
    End Function
    Private Function GetNodes(ByVal xObj As XmlDocument, ByVal xPath As String, ByVal XNSM As XmlNamespaceManager) As XmlNodeList
        GetNodes = xObj.SelectNodes(xPath, XNSM)
    End Function

    ''' <summary>
    ''' Finds namespace URIs by scanning the document text for xmlns declarations and maps each new
    ''' one to ns0, ns1 and so on. LookupPrefix gives Nothing for an unknown URI, which VB compares
    ''' equal to an empty string, so a URI declared on several elements keeps its first prefix.
    ''' </summary>
    Private Function BuildNSM(ByVal xObj As XmlDocument) As XmlNamespaceManager
        BuildNSM = New XmlNamespaceManager(xObj.NameTable)

        Dim i As Long = 0
        Dim s As String
        Dim ms As MatchCollection = Regex.Matches(xObj.OuterXml, "(xmlns:?[^=]*=[""][^""]*[""])|(xmlns)")
        For j As Long = 0 To ms.Count - 1
            s = Regex.Replace(ms(j).Value, "(xmlns:?[^=]*=[""])|(xmlns=[""])|([""])", "")
            If BuildNSM.LookupPrefix(s) = "" Then
                BuildNSM.AddNamespace("ns" & i, s)
                i += 1
                BuildNSM.PushScope()
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the saved path, or an empty string when there is no document. The instruction goes
    ''' after an XML declaration when there is one, because the declaration must stay first.
    ''' </summary>
    Public Function SaveXMLFile(ByVal xObj As XmlDocument, Typ As String, PN As String) As String
        Dim FNAm As String = ""
        If Not (xObj Is Nothing) Then
            Dim x1 As XmlProcessingInstruction = xObj.CreateProcessingInstruction("xml-stylesheet", "type=""text/xsl"" href=""" & Typ & ".xsl""")
            If xObj.ChildNodes(0).NodeType = XmlNodeType.XmlDeclaration Then
                xObj.InsertAfter(x1, xObj.ChildNodes(0))
            Else
                xObj.InsertBefore(x1, xObj.ChildNodes(0))
            End If
            MoveXSL.MoveDPS(Typ)
            FNAm = Properties.DPSNextFileName(Typ & "NOT", PN, "")
            xObj.Save(FNAm)
            If (Typ <> "P6" And Typ <> "P9") Then OpenFile(FNAm)
        End If
        Return FNAm
    End Function
    ''' <summary>
    ''' Only the header is read, and the document is then discarded. The caller receives the values
    ''' through the ByRef parameters.
    ''' </summary>
    Public Sub ProcessDPS(ByRef xml As String, ByRef MoreData As Boolean, ByRef HWM As Integer, ByRef PN As String, ByRef Typ As String)
        'create the needed objects
        Dim objXmlDoc As XmlDocument
        objXmlDoc = New XmlDocument
        Dim s As String
        s = stripDocumentNamespace(xml)
        ' Without an XML declaration the match is empty with length 0, so the stylesheet
        ' instruction lands at the very start of the text.
        Dim decl As Match = Regex.Match(s, "^<\?xml\s[^?]*\?>")
        s = s.Insert(decl.Length, XSL(Typ))
        objXmlDoc.LoadXml(s)

        Dim nr As XmlElement = Nothing
        Dim nm As New XmlNamespaceManager(objXmlDoc.NameTable)

        Dim MD As String = "ns0:MoreData"
        Dim HW As String = "ns0:HighWaterMark"


        ' Unprefixed paths work because the element prefixes and namespaces were stripped; the ns0
        ' names assigned above are replaced before use.
        nr = objXmlDoc.SelectSingleNode("DPSretrieveResponse/DPSdata/DPSheader")
        MD = "MoreData"
        HW = "HighWaterMark"

        MoreData = SToB(nr.SelectSingleNode(MD).InnerText)
        HWM = Val(nr.SelectSingleNode(HW).InnerText)

        nr = Nothing
        objXmlDoc = Nothing

    End Sub
    Private ReadOnly Property XSL(Typ As String) As String
        Get
            Dim XSLF As String = Typ + ".xsl"
            XSL = "<?xml-stylesheet type=""text/xsl"" href=""" & XSLF & """?>"
        End Get
    End Property
    ''' <summary>
    ''' ShellExecute returns a value above 32 on success. Only the listed error codes produce a
    ''' message, and any other return value passes silently.
    ''' </summary>
    Public Sub OpenFile(ByRef FN As String)
        Const SW_SHOWNORMAL = 1
        Const SW_SHOWMAXIMIZED = 3
        Const SE_ERR_FNF = 2                                  '//  file not found 
        Const SE_ERR_PNF = 3                                  '//  path not found 
        Const SE_ERR_ACCESSDENIED = 5                         '//  access denied 
        Const SE_ERR_OOM = 8                                  '//  out of memory 
        Const SE_ERR_DLLNOTFOUND = 32                         '//  dynamic-link library not found 
        Const SE_ERR_SHARE = 26                               '//  cannot share an open file 
        Const SE_ERR_ASSOCINCOMPLETE = 27                     '//  file association information not complete 
        Const SE_ERR_DDETIMEOUT = 28                          '//  DDE operation timed out 
        Const SE_ERR_DDEFAIL = 29                             '//  DDE operation failed 
        Const SE_ERR_DDEBUSY = 30                             '//  DDE operation is busy 
        Const SE_ERR_NOASSOC = 31                             '//  file association not available ok. 

        Dim rc As Short
        Dim lParent As Integer

        lParent = PRMenu.Handle.ToInt32
        rc = ShellExecute(lParent, "open", FN, "", "", SW_SHOWMAXIMIZED)

        Select Case rc
            Case SE_ERR_FNF
                MsgBox("The specified file was not found.")
            Case SE_ERR_PNF
                MsgBox("The specified path was not found.")
            Case SE_ERR_ACCESSDENIED
                MsgBox("The operating system denied access to the specified file. ")
            Case SE_ERR_OOM
                MsgBox("There was not enough memory to complete the operation.")
            Case SE_ERR_SHARE
                MsgBox("A sharing violation occurred.")
            Case SE_ERR_ASSOCINCOMPLETE
                MsgBox("The file name association is incomplete or invalid.")
            Case SE_ERR_DDETIMEOUT
                MsgBox("The DDE transaction could not be completed because the request timed out.")
            Case SE_ERR_DDEFAIL
                MsgBox("The DDE transaction failed.")
            Case SE_ERR_DDEBUSY
                MsgBox("The DDE transaction could not be completed because other DDE transactions were being processed.")
            Case SE_ERR_NOASSOC
                MsgBox("There is no application associated with the given file name extension.")
        End Select

    End Sub

End Module
