''' <summary>
''' Pairs a display name with either a numeric ID, which is also copied into Ref as text, or a text
''' reference with ID 0; ToString returns the name.
''' </summary>
Public Class LstItem
    Protected m_Name As String
    Protected m_ID As Long
    Protected m_Ref As String
    Public ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property
    Public ReadOnly Property ID() As Long
        Get
            Return m_ID
        End Get
    End Property
    Public ReadOnly Property Ref() As String
        Get
            Return m_Ref
        End Get
    End Property

    Public Sub New(N As String, I As Long)
        m_Name = N
        m_ID = I
        m_Ref = I
    End Sub
    Public Sub New(N As String, R As String)
        m_Name = N
        m_Ref = R
        m_ID = 0
    End Sub

    Public Overrides Function ToString() As String
        Return m_Name
    End Function
End Class
