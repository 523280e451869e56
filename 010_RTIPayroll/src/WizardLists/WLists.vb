' Stores entries that pair a display text with a reference string. A BindingList of them can be
' bound to list controls. ToString returns the text, so a bound control shows it. AddPayPeriod
' builds an entry and appends it in one call.
Namespace WizardLists

    Public Class PayPeriod

        Private m_Txt As String
        Private m_Ref As String

        Public Property Text() As String
            Get
                Return m_Txt
            End Get
            Set(ByVal Value As String)
                m_Txt = Value
            End Set
        End Property

        Public Property Ref() As String
            Get
                Return m_Ref
            End Get
            Set(ByVal Value As String)
                m_Ref = Value
            End Set
        End Property

        ''' <summary>
        ''' Both fields start as empty strings rather than Nothing unless a setter later assigns
        ''' Nothing.
        ''' </summary>
        Public Sub New()

            m_Txt = ""
            m_Ref = ""

        End Sub

        Public Sub New(ByVal fTxt As String)

            m_Txt = fTxt
            m_Ref = ""

        End Sub

        Public Sub New(ByVal fTxt As String, ByVal fRef As String)

            m_Txt = fTxt
            m_Ref = fRef

        End Sub

        ''' <summary>
        ''' List controls without a DisplayMember show ToString, so only the text appears and Ref
        ''' stays hidden.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String

            Return m_Txt

        End Function


    End Class

    Public Class PayPeriodList
        Inherits System.ComponentModel.BindingList(Of PayPeriod)


        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Add raises the BindingList change notification, so bound controls refresh without
        ''' further calls.
        ''' </summary>
        Public Sub AddPayPeriod(ByVal Txt As String, ByVal Ref As String)

            Dim tmp As New PayPeriod(Txt, Ref)
            Add(tmp)

        End Sub

    End Class

End Namespace
