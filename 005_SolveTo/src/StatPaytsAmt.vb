''' <summary>
''' Defines information used to represented an employee's
''' statutory payments.
''' </summary>
''' <remarks></remarks>
Public Class StatPaytsAmt
    '' these propertys hold the actual amounts 
    Protected m_SSP As Decimal = 0 '' statutory sick pay
    ''' <summary>
    ''' Every amount starts at zero, so a payment type the caller never sets adds nothing to a
    ''' sum of these values. The fields are Protected, so a derived class can write them
    ''' directly and skip the properties below.
    ''' </summary>
    Protected m_SMP As Decimal = 0 '' statutory maternity pay
    Protected m_OSPP As Decimal = 0 '' ordinary statutory paternity pay
    Protected m_ASPP As Decimal = 0 '' additional statutory paternity pay
    Protected m_SAP As Decimal = 0 '' shared adoption pay
    Protected m_ShPP As Decimal = 0 '' shared parental pay
    Protected m_SPBP As Decimal = 0 '' statutory parental bereavement pay
    Protected m_SNCP As Decimal = 0 '' statutory neonatal care pay

    '' these are needed to know when to put in insurable weeks
    Protected m_IsUnderSER_SMP As Boolean = False
    ''' <summary>
    ''' Each pair of under and over flags is two separate fields. Setting one never changes the
    ''' other, so both can be True or both False at once, and a caller must set and read the
    ''' pair together.
    ''' </summary>
    Protected m_IsOverSER_SMP As Boolean = False
    Protected m_IsUnderSER_OSPP As Boolean = False
    Protected m_IsOverSER_OSPP As Boolean = False
    Protected m_IsUnderSER_ASPP As Boolean = False
    Protected m_IsOverSER_ASPP As Boolean = False
    Protected m_IsUnderSER_SAP As Boolean = False
    Protected m_IsOverSER_SAP As Boolean = False
    Protected m_IsUnderSER_ShPP As Boolean = False
    Protected m_IsOverSER_ShPP As Boolean = False
    Protected m_IsUnderSER_SPBP As Boolean = False
    Protected m_IsOverSER_SPBP As Boolean = False
    Protected m_IsUnderSER_SNCP As Boolean = False
    Protected m_IsOverSER_SNCP As Boolean = False

    ''' <summary>
    ''' The setters store the value exactly as given. They do no rounding and no sign or range
    ''' check, so a negative amount is kept as it is.
    ''' </summary>
    Public Property SSP As Decimal
        Get
            ' Assigning to the property name sets the return value in VB. It has the same
            ' effect as the Return used by the flag properties further down.
            SSP = m_SSP
        End Get
        Set(value As Decimal)
            m_SSP = value
        End Set
    End Property

    ''' <summary>
    ''' SMP, OSPP, ASPP, SAP, ShPP, SPBP and SNCP each match an IsUnderSER_ and an IsOverSER_
    ''' flag with the same suffix. SSP is the only amount with no flag pair.
    ''' </summary>
    Public Property SMP As Decimal
        Get
            SMP = m_SMP
        End Get
        Set(value As Decimal)
            m_SMP = value
        End Set
    End Property

    Public Property OSPP As Decimal
        Get
            OSPP = m_OSPP
        End Get
        Set(value As Decimal)
            m_OSPP = value
        End Set
    End Property

    Public Property ASPP As Decimal
        Get
            ASPP = m_ASPP
        End Get
        Set(value As Decimal)
            m_ASPP = value
        End Set
    End Property

    Public Property SAP As Decimal
        Get
            SAP = m_SAP
        End Get
        Set(value As Decimal)
            m_SAP = value
        End Set
    End Property

    Public Property ShPP As Decimal
        Get
            ShPP = m_ShPP
        End Get
        Set(value As Decimal)
            m_ShPP = value
        End Set
    End Property

    Public Property SPBP As Decimal
        Get
            SPBP = m_SPBP
        End Get
        Set(value As Decimal)
            m_SPBP = value
        End Set
    End Property

    ''' <summary>
    ''' A new payment type added here needs all of these to stay in step with the others: an
    ''' amount field, its property, and an under/over flag pair.
    ''' </summary>
    Public Property SNCP As Decimal
        Get
            SNCP = m_SNCP
        End Get
        Set(value As Decimal)
            m_SNCP = value
        End Set
    End Property

    '' these flags needed to know when to reset the 'under SER'
    ''' <summary>Indicates whether the employer makes less than the correct statory
    ''' maternity payments for the month.</summary>
    Public Property IsUnderSER_SMP() As Boolean
        Get
            Return m_IsUnderSER_SMP
        End Get
        Set(ByVal value As Boolean)
            ' Setting the under flag leaves IsOverSER_SMP unchanged. To move from one state to
            ' the other, both flags must be written.
            m_IsUnderSER_SMP = value
        End Set
    End Property
    ''' <summary>Indicates whethe the employer pays the correct statory maternity 
    ''' payments for the month.</summary>
    Public Property IsOverSER_SMP() As Boolean
        Get
            Return m_IsOverSER_SMP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_SMP = value
        End Set
    End Property

    ''' <summary>Indicates whether the employer makes less than the correct statory
    ''' paternity payments for the month.</summary>
    Public Property IsUnderSER_OSPP() As Boolean
        Get
            Return m_IsUnderSER_OSPP
        End Get
        Set(ByVal value As Boolean)
            m_IsUnderSER_OSPP = value
        End Set
    End Property
    ''' <summary>Indicates whethe the employer pays the correct statory paternity 
    ''' payments for the month.</summary>
    Public Property IsOverSER_OSPP() As Boolean
        Get
            Return m_IsOverSER_OSPP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_OSPP = value
        End Set
    End Property
    ''' <summary>
    ''' Indicates whether the employer makes less than the correct statory
    ''' additional paternity payments for the month.</summary>
    Public Property IsUnderSER_ASPP() As Boolean
        Get
            Return m_IsUnderSER_ASPP
        End Get
        Set(ByVal value As Boolean)
            m_IsUnderSER_ASPP = value
        End Set
    End Property
    ''' <summary>Indicates whethe the employer pays the correct statory additional
    ''' paternity payments for the month.</summary>
    Public Property IsOverSER_ASPP() As Boolean
        Get
            Return m_IsOverSER_ASPP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_ASPP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer makes less than the correct statory
    ''' adoption payments for the month.</summary>
    Public Property IsUnderSER_SAP() As Boolean
        Get
            Return m_IsUnderSER_SAP
        End Get
        Set(ByVal value As Boolean)
            m_IsUnderSER_SAP = value
        End Set
    End Property
    ''' <summary>Indicates whethe the employer pays the correct statory adoption 
    ''' payments for the month.</summary>
    Public Property IsOverSER_SAP() As Boolean
        Get
            Return m_IsOverSER_SAP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_SAP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer makes less than the correct statory
    ''' shared parental payments for the month.</summary>
    Public Property IsUnderSER_ShPP() As Boolean
        Get
            Return m_IsUnderSER_ShPP
        End Get
        Set(ByVal value As Boolean)
            m_IsUnderSER_ShPP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer pays the correct statory shared
    ''' parental pay for the month.</summary>
    Public Property IsOverSER_ShPP() As Boolean
        Get
            Return m_IsOverSER_ShPP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_ShPP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer makes less than the correct statory
    ''' parental bereavement payments for the month.</summary>
    Public Property IsUnderSER_SPBP() As Boolean
        Get
            Return m_IsUnderSER_SPBP
        End Get
        Set(ByVal value As Boolean)
            m_IsUnderSER_SPBP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer pays the correct statory parental
    ''' bereavement for the month.</summary>
    Public Property IsOverSER_SPBP() As Boolean
        Get
            Return m_IsOverSER_SPBP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_SPBP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer makes less than the correct statory
    ''' statutory neonatal care payments for the month.</summary>
    Public Property IsUnderSER_SNCP() As Boolean
        Get
            Return m_IsUnderSER_SNCP
        End Get
        Set(ByVal value As Boolean)
            m_IsUnderSER_SNCP = value
        End Set
    End Property
    ''' <summary>Indicates whether the employer pays the correct statory
    ''' statutory neonatal care payments for the month.</summary>
    Public Property IsOverSER_SNCP() As Boolean
        Get
            Return m_IsOverSER_SNCP
        End Get
        Set(ByVal value As Boolean)
            m_IsOverSER_SNCP = value
        End Set
    End Property

End Class
