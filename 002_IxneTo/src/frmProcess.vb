' Modal form that runs one licence operation and returns its outcome: CheckTest or GetExpDate
' stores the operation name and licence object and calls ShowDialog, and the Activated/Shown
' handler runs the matching routine once. Each routine sets Res, may show follow-up dialogs, and
' closes the form, which ends ShowDialog so the caller gets Res. The check also reports through
' ResetLic, and the expiry lookup through ExpDate.
Option Strict Off
Option Explicit On
Imports VELROLIXProxySet
Imports VELROLIXProxySet.clsProxySet
Public Class frmProcess
    Inherits System.Windows.Forms.Form
	Dim m_cL As cLicence
	Private Res As Boolean
    Private opt As String
    Public ExpDate As String
	Private fgActivated As Boolean
	Private OldVersConst As String = "License Test Failed - Old version of application"
    ''' <summary>
    ''' Raised only when DeleteLicFile is on and no licence was found; cleared at the start of every
    ''' check.
    ''' </summary>
    Public ResetLic As Boolean = False
    Public DeleteLicFile As Boolean = False

    Public Function CheckTest(ByRef cL As IxneTo.cLicence) As Boolean
        opt = "CHECKTEST"
        m_cL = cL
        ' opt and m_cL must be set before this call because the Activated handler reads them.
        ShowDialog()

        Return Res
    End Function
	
    Public Function GetExpDate(ByRef cL As IxneTo.cLicence) As Boolean
        opt = "EXPDATE"
        m_cL = cL
        ShowDialog()
        Return Res
    End Function

    ''' <summary>
    ''' Activated fires again whenever the window regains focus, including after a child dialog
    ''' closes, so the flag makes the operation run only once per instance. Shown starts it where
    ''' no window manager activates the window (Mono under Xvfb).
    ''' </summary>
    Private Sub frmProcess_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        If fgActivated = False Then
            fgActivated = True
            Select Case opt
                Case "CHECKTEST"
                    Int_CheckTest()
                Case "EXPDATE"
                    Int_GetExpDateTest()
            End Select

        End If
    End Sub

    Private Sub Int_CheckTest()

        Dim uscounts As Long
        ResetLic = False
        Res = False
        Dim newKey As String = ""
        Dim origPin As String = ""
        Dim origSno As String = ""
        Dim uRelDate As String = ""
        Dim rReDate As String = ""
        Dim errMsg As String = ""

        If m_cL Is Nothing = False Then
            Res = m_cL.InternalCheckTest(Me, origPin, origSno, newKey, uRelDate, errMsg, uscounts, rReDate)

            If Res = False Then
                ' Only when the caller asked for it and the error text equals "No License Found"
                ' ignoring case: Res stays False, ResetLic is raised and no dialog is shown.
                If (DeleteLicFile = True) And (StrComp(errMsg, "No License Found", CompareMethod.Text) = 0) Then
                    ResetLic = True
                    GoTo Epx
                End If

                ' -3 counts as a pass; -2, -1, 1 and 2 lead to a dialog; any other count leaves
                ' Res False.
                Select Case uscounts
                    Case -3
                        Res = True
                    Case -2, -1, 1, 2
                        ' A case-sensitive match of the message prefix against OldVersConst picks
                        ' the old-version notice instead of the code prompt.
                        If StrComp(Mid(errMsg, 1, Len(OldVersConst)), OldVersConst, CompareMethod.Binary) = 0 Then
                            Dim frmO As New frmOVMsg
                            frmO.SetMessage(m_cL.FullVersion)
                            frmO.ShowDialog()
                            m_cL.ShowAbout = False
                        Else
                            Dim frmM As New frmMsg
                            frmM.pinNo.Text = origPin
                            frmM.serNo.Text = origSno
                            frmM.LicNo.Text = m_cL.FullLicenseNumber
                            frmM.SetMessage(errMsg, m_cL.TestWebAdd)
                            frmM.ShowDialog()
                            ' ValCode is non-empty only when the entered code was accepted; its
                            ' packed TestDate then goes to SetupLic with the key and date returned
                            ' by InternalCheckTest.
                            If frmM.ValCode <> "" Then
                                m_cL.SetupLic(newKey, frmM.TestDate, rReDate)
                                Res = True
                            End If
                        End If
                End Select
            End If
        End If
' Every path ends here, closing the form so ShowDialog in CheckTest returns.
Epx:
        Me.Close()

    End Sub
 
    Private Sub Int_GetExpDateTest()
        Res = False
        Dim KeyStr As String = ""
        Dim TestString As String = ""
        Dim TestCounter As Integer = 0

        If m_cL Is Nothing = False Then
            Res = m_cL.GetExpDate(Me, TestString, TestCounter, KeyStr)
            ' ExpDate is written only on success; otherwise it keeps any earlier value.
            If Res Then
                ExpDate = KeyStr
            End If
        End If

        Me.Close()
    End Sub

    Private Sub Form_Initialize_Renamed()
        fgActivated = False
    End Sub

    Private Sub frmProcess_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.LostFocus

    End Sub

    Private Sub Label12_Change()
        Application.DoEvents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Form_Initialize_Renamed()
    End Sub
End Class
