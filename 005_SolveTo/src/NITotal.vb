' Holds the amounts recorded against one NI letter: gross pay for NI, the amounts named for bands
' such as LELtoPT, STtoPT and PTtoFUST, and employer and employee contributions. A caller fills an
' instance either field by field through the properties or in one call through a bulk setter. Two
' setters take band amounts directly and derive one band from the other two. Two others copy from
' an NITotal with the amounts sign-flipped. NITotal is a plain record of public fields that those
' two setters read, and ToString renders the fields one per line for debugging.
Imports System.Text


''Helper class to use with TP90 values to NI letters
Public Class NILettersV
    ''' <summary>
    ''' m_SCON has no initializer, so it is Nothing until a constructor or setter assigns it; both
    ''' constructors set it to "".
    ''' </summary>
    Private m_SCON As String
    Private m_Letter As String = ""
    Private m_GrossForNI As Decimal = 0
    Private m_GrossForNIYTD As Decimal = 0
    Private m_LEL As Decimal = 0
    Private m_LELtoST As Decimal = 0
    Private m_LELtoPT As Decimal = 0
    Private m_STtoPT As Decimal = 0
    Private m_UAP As Decimal = 0
    Private m_UEL As Decimal = 0
    Private m_OverUEL As Decimal = 0
    Private m_EmrConts As Decimal = 0
    Private m_EmrContsYTD As Decimal = 0
    Private m_EmeConts As Decimal = 0
    Private m_EmeContsYTD As Decimal = 0
    Private m_PTtoFUST As Decimal = 0
    Private m_FUSTtoUEL As Decimal = 0
    ''' <summary>
    ''' The flag stays False after construction. BulkSetNITot and BulkSet0 force it True, while the
    ''' other two setters copy the caller's value.
    ''' </summary>
    Private m_DefermentRefunds As Boolean = False
    Private m_ST As Decimal = 0
    Private m_STtoLEL As Decimal = 0

    Public Property SCON As String
        Get
            Return m_SCON
        End Get
        Set(ByVal value As String)
            m_SCON = value
        End Set
    End Property

    Public Property Letter As String
        Get
            Return m_Letter
        End Get
        Set(ByVal value As String)
            m_Letter = value
        End Set
    End Property

    Public Property GrossForNI As Decimal
        Get
            Return m_GrossForNI
        End Get
        Set(ByVal value As Decimal)
            m_GrossForNI = value
        End Set
    End Property

    Public Property GrossForNIYTD As Decimal
        Get
            Return m_GrossForNIYTD
        End Get
        Set(ByVal value As Decimal)
            m_GrossForNIYTD = value
        End Set
    End Property

    Public Property LEL As Decimal
        Get
            Return m_LEL
        End Get
        Set(value As Decimal)
            m_LEL = value
        End Set
    End Property

    Public Property ST As Decimal
        Get
            Return m_ST
        End Get
        Set(ByVal value As Decimal)
            m_ST = value
        End Set
    End Property

    Public Property STtoLEL As Decimal
        Get
            Return m_STtoLEL
        End Get
        Set(ByVal value As Decimal)
            m_STtoLEL = value
        End Set
    End Property

    Public Property LELtoST As Decimal
        Get
            Return m_LELtoST
        End Get
        Set(value As Decimal)
            m_LELtoST = value
        End Set
    End Property

    Public Property LELtoPT As Decimal
        Get
            Return m_LELtoPT
        End Get
        Set(value As Decimal)
            m_LELtoPT = value
        End Set
    End Property

    Public Property STtoPT As Decimal
        Get
            Return m_STtoPT
        End Get
        Set(value As Decimal)
            m_STtoPT = value
        End Set
    End Property

    Public Property UAP As Decimal
        Get
            Return m_UAP
        End Get
        Set(value As Decimal)
            m_UAP = value
        End Set
    End Property

    Public Property UEL As Decimal
        Get
            Return m_UEL
        End Get
        Set(value As Decimal)
            m_UEL = value
        End Set
    End Property

    Public Property OverUEL As Decimal
        Get
            Return m_OverUEL
        End Get
        Set(value As Decimal)
            m_OverUEL = value
        End Set
    End Property

    Public Property EmrConts As Decimal
        Get
            Return m_EmrConts
        End Get
        Set(value As Decimal)
            m_EmrConts = value
        End Set
    End Property

    Public Property EmrContsYTD As Decimal
        Get
            Return m_EmrContsYTD
        End Get
        Set(value As Decimal)
            m_EmrContsYTD = value
        End Set
    End Property

    Public Property EmeConts As Decimal
        Get
            Return m_EmeConts
        End Get
        Set(value As Decimal)
            m_EmeConts = value
        End Set
    End Property

    Public Property EmeContsYTD As Decimal
        Get
            Return m_EmeContsYTD
        End Get
        Set(value As Decimal)
            m_EmeContsYTD = value
        End Set
    End Property

    Public Property PTtoFUST As Decimal
        Get
            Return m_PTtoFUST
        End Get
        Set(value As Decimal)
            m_PTtoFUST = value
        End Set
    End Property

    Public Property FUSTtoUEL As Decimal
        Get
            Return m_FUSTtoUEL
        End Get
        Set(value As Decimal)
            m_FUSTtoUEL = value
        End Set
    End Property

    Public Property DefermentRefunds As Boolean
        Get
            Return m_DefermentRefunds
        End Get
        Set(value As Boolean)
            m_DefermentRefunds = value
        End Set
    End Property

    ''' <summary>
    ''' Re-assigns the same values the field initializers already give, leaving an empty letter and
    ''' every amount at zero.
    ''' </summary>
    Public Sub New()
        m_Letter = ""
        m_SCON = ""
        m_GrossForNI = 0
        m_GrossForNIYTD = 0
        m_LEL = 0
        m_LELtoST = 0
        m_LELtoPT = 0
        m_ST = 0
        m_STtoLEL = 0
        m_STtoPT = 0
        m_UAP = 0
        m_UEL = 0
        m_OverUEL = 0
        m_EmrConts = 0
        m_EmrContsYTD = 0
        m_EmeConts = 0
        m_EmeContsYTD = 0
        m_PTtoFUST = 0
        m_FUSTtoUEL = 0
        m_DefermentRefunds = False
    End Sub

    ''' <summary>
    ''' Same as the parameterless constructor except the letter, which is stored as given, including
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal Ltr As String)
        m_Letter = Ltr
        m_SCON = ""
        m_GrossForNI = 0
        m_GrossForNIYTD = 0
        m_LEL = 0
        m_LELtoST = 0
        m_LELtoPT = 0
        m_ST = 0
        m_STtoLEL = 0
        m_STtoPT = 0
        m_UAP = 0
        m_UEL = 0
        m_OverUEL = 0
        m_EmrConts = 0
        m_EmrContsYTD = 0
        m_EmeConts = 0
        m_EmeContsYTD = 0
        m_PTtoFUST = 0
        m_FUSTtoUEL = 0
        m_DefermentRefunds = False
    End Sub

    ''' <summary>
    ''' Copies the arguments straight into the fields except for two kinds: STtoPT is derived rather
    ''' than passed, and both contribution year-to-date fields are cleared even though GrossForNIYTD
    ''' is taken from its argument. f_ST and f_STtoLEL come last in the list, after the deferment
    ''' flag, so positional callers must keep that order.
    ''' </summary>
    Public Sub BulkSetWithLELtoST(ByVal f_Letter As String, ByVal f_SCON As String,
                                  ByVal f_GrossForNI As Decimal, ByVal f_GrossForNIYTD As Decimal,
                                  ByVal f_LEL As Decimal, ByVal f_LELtoST As Decimal,
                                  ByVal f_LELtoPT As Decimal,
                                  ByVal f_UAP As Decimal, ByVal f_UEL As Decimal, ByVal f_OverUEL As Decimal,
                                  ByVal f_EmrConts As Decimal, ByVal f_EmeConts As Decimal,
                                  ByVal f_DefermentRefunds As Boolean, ByVal f_curPTtoFUST As Decimal,
                                  ByVal f_curFUSTtoUEL As Decimal, ByVal f_ST As Decimal, ByVal f_STtoLEL As Decimal)

        m_Letter = f_Letter
        m_SCON = f_SCON
        m_GrossForNI = f_GrossForNI
        m_GrossForNIYTD = f_GrossForNIYTD
        m_LEL = f_LEL
        m_LELtoST = f_LELtoST
        m_LELtoPT = f_LELtoPT
        m_ST = f_ST
        m_STtoLEL = f_STtoLEL
        ' STtoPT is the remainder of LELtoPT after LELtoST; for example LELtoPT 120.00 and LELtoST
        ' 45.00 give 75.00. No check is made, so LELtoST above LELtoPT yields a negative amount.
        m_STtoPT = f_LELtoPT - f_LELtoST
        m_UAP = f_UAP
        m_UEL = f_UEL
        m_OverUEL = f_OverUEL
        m_EmrConts = f_EmrConts
        ' Nothing assigned to a Decimal is zero, so both YTD contribution fields end up 0.
        m_EmrContsYTD = Nothing
        m_EmeConts = f_EmeConts
        m_EmeContsYTD = Nothing
        m_PTtoFUST = f_curPTtoFUST
        m_FUSTtoUEL = f_curFUSTtoUEL
        m_DefermentRefunds = f_DefermentRefunds
    End Sub

    ''This version takes ST to PT rather than LEL to ST
    ''and works out LEL to ST from LEL to PT.
    Public Sub BulkSetWithSTtoPT(ByVal f_Letter As String, ByVal f_SCON As String,
                                  ByVal f_GrossForNI As Decimal, ByVal f_GrossForNIYTD As Decimal,
                                  ByVal f_LEL As Decimal, ByVal f_STtoPT As Decimal,
                                  ByVal f_LELtoPT As Decimal,
                                  ByVal f_UAP As Decimal, ByVal f_UEL As Decimal, ByVal f_OverUEL As Decimal,
                                  ByVal f_EmrConts As Decimal, ByVal f_EmeConts As Decimal,
                                  ByVal f_DefermentRefunds As Boolean, ByVal f_curPTtoFUST As Decimal,
                                  ByVal f_curFUSTtoUEL As Decimal, ByVal f_ST As Decimal, ByVal f_STtoLEL As Decimal)

        m_Letter = f_Letter
        m_SCON = f_SCON
        m_GrossForNI = f_GrossForNI
        m_GrossForNIYTD = f_GrossForNIYTD
        m_LEL = f_LEL
        ' Mirror of the other setter: LELtoST is derived as LELtoPT minus STtoPT, so LELtoPT
        ' 120.00 and STtoPT 75.00 give 45.00. For the same three amounts the two setters leave
        ' identical band values.
        m_LELtoST = f_LELtoPT - f_STtoPT
        m_LELtoPT = f_LELtoPT
        m_ST = f_ST
        m_STtoLEL = f_STtoLEL
        m_STtoPT = f_STtoPT
        m_UAP = f_UAP
        m_UEL = f_UEL
        m_OverUEL = f_OverUEL
        m_EmrConts = f_EmrConts
        m_EmrContsYTD = Nothing
        m_EmeConts = f_EmeConts
        m_EmeContsYTD = Nothing
        m_PTtoFUST = f_curPTtoFUST
        m_FUSTtoUEL = f_curFUSTtoUEL
        m_DefermentRefunds = f_DefermentRefunds
    End Sub
    ''' <summary>
    ''' Builds the reverse of an NITotal. Letter and SCON are copied, and every amount is multiplied
    ''' by -1, so adding this entry to one holding T's values nets each amount to zero. Both YTD
    ''' figures are set to zero rather than negated, and the deferment flag is set True. T must not
    ''' be Nothing, since its fields are read directly.
    ''' </summary>
    Public Sub BulkSetNITot(T As NITotal)
        m_Letter = T.NILetter
        m_SCON = T.SCON
        ' Sign flip: GrossPayForNI of 1,500.00 becomes -1,500.00, and a negative input turns
        ' positive.
        m_GrossForNI = T.GrossPayForNI * -1
        m_GrossForNIYTD = 0
        m_LEL = T.LEL * -1
        m_LELtoST = T.LELtoST * -1
        m_LELtoPT = T.LELtoPT * -1
        m_ST = T.ST * -1
        m_STtoLEL = T.STtoLEL * -1
        m_STtoPT = T.STtoPT * -1
        m_UAP = T.UAP * -1
        m_UEL = T.UEL * -1
        m_OverUEL = T.OverUEL * -1
        m_EmrConts = T.TotalEmpNICInPd * -1
        m_EmrContsYTD = 0
        m_EmeConts = T.EmpeeContribnsInPd * -1
        m_EmeContsYTD = 0
        m_PTtoFUST = T.PTtoFUST * -1
        m_FUSTtoUEL = T.FUSTtoUEL * -1
        m_DefermentRefunds = True
    End Sub
    ''' <summary>
    ''' Like BulkSetNITot, but only gross pay, OverUEL and the two contribution totals are negated
    ''' from T; every other band amount is zeroed instead of reversed.
    ''' </summary>
    Public Sub BulkSet0(T As NITotal)
        m_Letter = T.NILetter
        m_SCON = T.SCON
        m_GrossForNI = T.GrossPayForNI * -1
        m_GrossForNIYTD = 0
        m_LEL = 0
        m_LELtoST = 0
        m_LELtoPT = 0
        m_STtoPT = 0
        m_ST = 0
        m_STtoLEL = 0
        m_UAP = 0
        m_UEL = 0
        ' OverUEL is the only band amount carried over here, negated, while all the bands listed
        ' above it were set to zero.
        m_OverUEL = T.OverUEL * -1
        m_EmrConts = T.TotalEmpNICInPd * -1
        m_EmrContsYTD = 0
        m_EmeConts = T.EmpeeContribnsInPd * -1
        m_EmeContsYTD = 0
        m_PTtoFUST = 0
        m_FUSTtoUEL = 0
        m_DefermentRefunds = True
    End Sub


    ''Debug
    Public Overrides Function ToString() As String
        ' Writes each field as a "name: value" line, using the AddLine overload picked by the
        ' field's type. SCON is not among the lines written.
        Dim S As StringBuilder = New StringBuilder
        AddLine(S, "m_Letter", m_Letter)
        AddLine(S, "m_GrossForNI", m_GrossForNI)
        AddLine(S, "m_GrossForNIYTD", m_GrossForNIYTD)
        AddLine(S, "m_LEL", m_LEL)
        AddLine(S, "m_LELtoST", m_LELtoST)
        AddLine(S, "m_LELtoPT", m_LELtoPT)
        AddLine(S, "m_STtoPT", m_STtoPT)
        AddLine(S, "m_ST", m_ST)
        AddLine(S, "m_STtoLEL", m_STtoLEL)
        AddLine(S, "m_UAP", m_UAP)
        AddLine(S, "m_UEL", m_UEL)
        AddLine(S, "m_OverUEL", m_OverUEL)
        AddLine(S, "m_EmrConts", m_EmrConts)
        AddLine(S, "m_EmrContsYTD", m_EmrContsYTD)
        AddLine(S, "m_EmeConts", m_EmeConts)
        AddLine(S, "m_EmeContsYTD", m_EmeContsYTD)
        AddLine(S, "m_DefermentRefunds", m_DefermentRefunds)
        AddLine(S, "m_PTtoFUST", m_PTtoFUST)
        AddLine(S, "m_FUSTtoUEL", m_FUSTtoUEL)
        Return S.ToString
    End Function
    ''' <summary>
    ''' Base overload that the other two feed into: appends the name, a colon and a space, the text,
    ''' then a line break.
    ''' </summary>
    Private Sub AddLine(ByVal SB As System.Text.StringBuilder, ByVal N As String, ByVal V As String)
        SB.AppendFormat("{0}: {1}", N, V)
        SB.AppendLine()
    End Sub
    ''' <summary>
    ''' Formats with thousands separators and exactly two decimals, so 1234.5 becomes "1,234.50" and
    ''' 0 becomes "0.00". The separator symbols follow the current culture.
    ''' </summary>
    Private Sub AddLine(ByVal SB As System.Text.StringBuilder, ByVal N As String, ByVal V As Decimal)
        AddLine(SB, N, Format(V, "#,##0.00"))
    End Sub
    ''' <summary>
    ''' Picks the text "Yes" for True and "No" for False through GlobalProcs.IIf, then hands it to
    ''' the string overload.
    ''' </summary>
    Private Sub AddLine(ByVal SB As System.Text.StringBuilder, ByVal N As String, ByVal V As Boolean)
        AddLine(SB, N, GlobalProcs.IIf(V, "Yes", "No"))
    End Sub
End Class

''' <summary>
''' Public fields with no logic; in this code only the two NITotal-based setters of NILettersV read
''' them. NILetter, SCON and the first four amounts have no initializers, so the strings start as
''' Nothing and the decimals at zero.
''' </summary>
Public Class NITotal
    Public NILetter As String
    Public SCON As String
    Public GrossPayForNI As Decimal
    Public TotalEmpNICInPd As Decimal
    Public EmpeeContribnsInPd As Decimal
    Public GrossPayForNIExcDef As Decimal
    Public ST As Decimal = 0
    Public STtoLEL As Decimal = 0
    Public LEL As Decimal = 0
    Public LELtoST As Decimal = 0
    Public LELtoPT As Decimal = 0
    Public STtoPT As Decimal = 0
    Public UAP As Decimal = 0
    Public UEL As Decimal = 0
    Public OverUEL As Decimal = 0
    Public PTtoFUST As Decimal = 0
    Public FUSTtoUEL As Decimal = 0
End Class
