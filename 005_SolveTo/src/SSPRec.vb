''' <summary>
''' Holds the inputs and results of one SSP calculation entirely as strings, plus a Schedule array,
''' with an Old_ copy of each string. Only RecID and Old_RecID are set in the constructor, so every
''' other string starts as Nothing. SetOrigs copies all 26 strings, after which any field that
''' differs from its Old_ copy has changed. Schedule is outside that snapshot.
''' </summary>
Public Class SSPRec
    Public RecID As String
    Public PIWFrom As String
    Public PIWTo As String
    ''' <summary>
    ''' Seven day fields run from Sun through Sat, one per weekday. They are stored as strings, so
    ''' any caller treating them as flags must convert them.
    ''' </summary>
    Public QDSun As String
    Public QDMon As String
    Public QDTue As String
    Public QDWed As String
    Public QDThu As String
    Public QDFri As String
    Public QDSat As String
    ''' <summary>
    ''' The prev fields form their own group and are copied by SetOrigs like every other string.
    ''' </summary>
    Public linkToPrevPIW As String
    Public prevSSPCondMet As String
    Public prevPIWLastDay As String
    Public prevWaiting As String
    Public prevNoWeeks As String
    Public prevNoOddDays As String
    Public prevAWE As String
    Public AWE As String
    Public SSPEntCondMet As String
    Public NoQualDays As String
    Public NoWaitingDays As String
    Public NoWeeks As String
    Public NoOddDays As String
    Public TotalSSP As String
    Public SSPFrom As String
    Public SSPTo As String
    ''' <summary>
    ''' Never set in the constructor, so it stays Nothing until a caller allocates it.
    ''' </summary>
    Public Schedule() As SchedRec

    Public Old_RecID As String
    Public Old_PIWFrom As String
    Public Old_PIWTo As String
    Public Old_QDSun As String
    Public Old_QDMon As String
    Public Old_QDTue As String
    Public Old_QDWed As String
    Public Old_QDThu As String
    Public Old_QDFri As String
    Public Old_QDSat As String
    Public Old_linkToPrevPIW As String
    Public Old_prevSSPCondMet As String
    Public Old_prevPIWLastDay As String
    Public Old_prevWaiting As String
    Public Old_prevNoWeeks As String
    Public Old_prevNoOddDays As String
    Public Old_prevAWE As String
    Public Old_AWE As String
    Public Old_SSPEntCondMet As String
    Public Old_NoQualDays As String
    Public Old_NoWaitingDays As String
    Public Old_NoWeeks As String
    Public Old_NoOddDays As String
    Public Old_TotalSSP As String
    Public Old_SSPFrom As String
    Public Old_SSPTo As String

    ''' <summary>
    ''' Only RecID and its Old_ copy are made empty. The other string fields stay Nothing, and VB
    ''' comparison treats Nothing as equal to "".
    ''' </summary>
    Public Sub New()
        RecID = ""
        Old_RecID = ""
    End Sub

    ''' <summary>
    ''' Copies every string field to its Old_ twin in declaration order; Schedule is not copied.
    ''' </summary>
    Public Sub SetOrigs()
        Old_RecID = RecID
        Old_PIWFrom = PIWFrom
        Old_PIWTo = PIWTo
        Old_QDSun = QDSun
        Old_QDMon = QDMon
        Old_QDTue = QDTue
        Old_QDWed = QDWed
        Old_QDThu = QDThu
        Old_QDFri = QDFri
        Old_QDSat = QDSat
        Old_linkToPrevPIW = linkToPrevPIW
        Old_prevSSPCondMet = prevSSPCondMet
        Old_prevPIWLastDay = prevPIWLastDay
        Old_prevWaiting = prevWaiting
        Old_prevNoWeeks = prevNoWeeks
        Old_prevNoOddDays = prevNoOddDays
        Old_prevAWE = prevAWE
        Old_AWE = AWE
        Old_SSPEntCondMet = SSPEntCondMet
        Old_NoQualDays = NoQualDays
        Old_NoWaitingDays = NoWaitingDays
        Old_NoWeeks = NoWeeks
        Old_NoOddDays = NoOddDays
        Old_TotalSSP = TotalSSP
        Old_SSPFrom = SSPFrom
        Old_SSPTo = SSPTo
    End Sub

End Class
