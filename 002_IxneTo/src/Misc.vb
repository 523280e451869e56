Imports System.Xml
Public Module Misc
    ''' <summary>
    ''' Returns an empty string for a Nothing node or an unmatched path. A matched attribute gives
    ''' its Value, and any other node gives its InnerText.
    ''' </summary>
    Public Function ReadNode(ByVal Nd As XmlNode, ByVal Pth As String) As String
        Dim N As XmlNode
        If Nd Is Nothing Then Return ""
        N = Nd.SelectSingleNode(Pth)
        If Not N Is Nothing Then
            If N.NodeType = XmlNodeType.Attribute Then
                Return N.Value
            Else
                Return N.InnerText
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the element at XPath N, creating any missing elements along its "/"-separated
    ''' segments. The first segment must be the existing root or the document must be empty, because
    ''' a second root cannot be appended.
    ''' </summary>
    Public Function GetNode(ByRef Doc As XmlDocument, ByRef N As String) As XmlElement
        Dim T As XmlElement
        Dim Tp As XmlElement
        Dim arr() As String
        Dim i As Integer
        T = Nothing
        Tp = Nothing
        T = Doc.SelectSingleNode(N)
        If T Is Nothing Then
            arr = Split(N, "/")
            For i = 0 To UBound(arr)
                If Tp Is Nothing Then
                    T = Doc.SelectSingleNode(arr(i))
                    If T Is Nothing Then
                        T = Doc.CreateElement(arr(i))
                        Doc.AppendChild(T)
                    End If
                Else
                    ' Each later segment is searched only among the children of the previous
                    ' element, so created elements nest in path order.
                    T = Tp.SelectSingleNode(arr(i))
                    If T Is Nothing Then
                        T = Doc.CreateElement(arr(i))
                        Tp.AppendChild(T)
                    End If
                End If
                Tp = T
            Next
        End If
        Tp = Nothing
        GetNode = T
    End Function

    ''' <summary>
    ''' Same path walk as GetNode, then sets the text only if it differs by binary comparison. True
    ''' means the document changed, for example "Yes" replaced by "yes", so callers know a save is
    ''' needed.
    ''' </summary>
    Public Function UpdateNode(ByRef Doc As XmlDocument, ByRef N As String, ByVal V As String) As Boolean
        Dim T As XmlElement
        Dim Tp As XmlElement
        Dim arr() As String
        Dim i As Integer
        UpdateNode = False
        T = Nothing
        Tp = Nothing
        T = Doc.SelectSingleNode(N)
        If T Is Nothing Then
            arr = Split(N, "/")
            For i = 0 To UBound(arr)
                If Tp Is Nothing Then
                    T = Doc.SelectSingleNode(arr(i))
                    If T Is Nothing Then
                        T = Doc.CreateElement(arr(i))
                        Doc.AppendChild(T)
                    End If
                Else
                    T = Tp.SelectSingleNode(arr(i))
                    If T Is Nothing Then
                        T = Doc.CreateElement(arr(i))
                        Tp.AppendChild(T)
                    End If
                End If
                Tp = T
            Next
        End If
        Tp = Nothing
        If StrComp(T.InnerText, V, CompareMethod.Binary) <> 0 Then
            T.InnerText = V
            UpdateNode = True
        End If

    End Function
End Module
