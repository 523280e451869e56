' Supplies the notice text for the four statutory payment types, looked up by type code. Each code
' is accepted either in its long form or as a short letter code, in any case. Standard returns the
' notice about completing the matching form. BeforeW26 adds the 26-week employment reason on a new
' line. An unknown code gives an empty string.
Option Strict On
Option Explicit On
Option Infer On

Public Module StatConsts
    Private Const SMPS1 As String = "Form SMP1 should be completed if the SMP entitlement conditions have not been" & vbCrLf & _
        "satisfied (unless this is because of a stillbirth)."
    Private Const OSPPS1 As String = "Form OSPP1 should be completed if the OSPP entitlement conditions have not been" & vbCrLf & _
        "satisfied (unless this is because of a stillbirth)."
    Private Const ASPPS1 As String = "Form ASPP1 should be completed if the ASPP entitlement conditions have not been" & vbCrLf & _
        "satisfied (unless this is because of a stillbirth)."
    Private Const SAPS1 As String = "Form SAP1 should be completed if the SAP entitlement conditions have not been" & vbCrLf & _
        "satisfied."

    ''' <summary>
    ''' The four reasons share the same wording but are kept per type.
    ''' </summary>
    Private Const SMPS2 As String = "Employee has not been employed for 26 weeks leading up to the qualifying week"
    Private Const OSPPS2 As String = "Employee has not been employed for 26 weeks leading up to the qualifying week"
    Private Const ASPPS2 As String = "Employee has not been employed for 26 weeks leading up to the qualifying week"
    Private Const SAPS2 As String = "Employee has not been employed for 26 weeks leading up to the qualifying week"

    Public ReadOnly Property Standard(ByVal Typ As String) As String
        Get
            ' UCase lets "smp" and "m" match alike; for example "op" returns the OSPP text.
            Select Case UCase(Typ)
                Case "SMP", "M" : Return SMPS1
                Case "OSPP", "OP" : Return OSPPS1
                Case "ASPP", "AP" : Return ASPPS1
                Case "SAP", "A" : Return SAPS1
                Case Else : Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property BeforeW26(ByVal Typ As String) As String
        Get
            Select Case UCase(Typ)
                ' For example, "M" gives the SMP1 notice, a line break, and then the 26-week
                ' reason.
                Case "SMP", "M" : Return SMPS1 & vbCrLf & SMPS2
                Case "OSPP", "OP" : Return OSPPS1 & vbCrLf & OSPPS2
                Case "ASPP", "AP" : Return ASPPS1 & vbCrLf & ASPPS2
                Case "SAP", "A" : Return SAPS1 & vbCrLf & SAPS2
                Case Else : Return ""
            End Select
        End Get
    End Property
End Module
