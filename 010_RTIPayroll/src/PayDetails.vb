' Declares the controls and private state of a Windows Forms form class marked as designer
' generated, with no logic of its own here. Controls are Friend WithEvents fields, so event
' handlers can bind to them through Handles clauses and other code in the same assembly can reach
' them. The private fields hold per-instance state (integer ID arrays, Boolean flags, numeric,
' date and string values), each starting at its type's default until assigned.
Imports SolveTo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PayDetails
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves its Handles-bound
    ''' handlers to the new object, so replacing a control needs no manual rewiring.
    ''' </summary>
    Friend WithEvents CalcBnOPBtn As System.Windows.Forms.Button
    Friend WithEvents lblOOD As System.Windows.Forms.Label
    Friend WithEvents ESOptOutDate As System.Windows.Forms.TextBox
    Friend WithEvents gbTR As System.Windows.Forms.GroupBox
    Friend WithEvents optTR_RAS As System.Windows.Forms.RadioButton
    Friend WithEvents optTR_NPA As System.Windows.Forms.RadioButton
    Friend WithEvents optTR_NTR As System.Windows.Forms.RadioButton
    Friend WithEvents PCPensionable As System.Windows.Forms.TextBox
    Friend WithEvents cboNonPayt As System.Windows.Forms.ComboBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents AEFLPenEarnEmpeeConts As System.Windows.Forms.TextBox
    Friend WithEvents lblPEFEC As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents chkSmallEmpStatRecRate As System.Windows.Forms.CheckBox
    Friend WithEvents postGradLoan As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DRIncome As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TermPayt As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TermPaytNICS As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TotalSPBP As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents EnterShPPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterSAPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterOSPPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterSMPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterSSPBtn As System.Windows.Forms.Button
    Friend WithEvents TotalSNCP As System.Windows.Forms.TextBox
    Friend WithEvents lblSNCP As System.Windows.Forms.Label
    Friend WithEvents NetToGrossBtn As System.Windows.Forms.Button

    ''' <summary>
    ''' Dim at class level makes these fields Private to the form; String fields start as Nothing
    ''' until assigned.
    ''' </summary>
    Dim DirNic As String
    Dim m_Empt As Employment
    Dim CuurOPt As String
    ''' <summary>
    ''' These arrays stay Nothing until assigned, so reading Length or an element first throws
    ''' NullReferenceException; check for Nothing before use.
    ''' </summary>
    Dim _SMPID() As Integer
    Dim _OSPPID() As Integer
    Dim _ASPPID() As Integer
    Dim _SAPID() As Integer
    Dim _SSPID() As Integer
    Dim _ShPPID() As Integer
    ''' <summary>
    ''' Each new form instance starts with these flags False.
    ''' </summary>
    Dim Man_SSP As Boolean
    Dim Man_SMP As Boolean
    Dim Man_SAP As Boolean
    Dim Man_SPP As Boolean
    Dim Man_ShPP As Boolean
    Dim m_LeavingDate As Boolean
    Dim _LRList As Lists.LateReason
    Dim m_IsDirector As Boolean
    ''' <summary>
    ''' Integer and Long fields start at 0 and the Date at Date.MinValue, so an unset value looks
    ''' the same as a stored zero or minimum date.
    ''' </summary>
    Dim m_TaxWkOfAppt As Integer
    Dim m_DateOfAppt As Date
    Dim m_pr As Long
    Dim m_emp As Long
    Dim m_pay As Long
    Dim m_OldPaymentDate As String
    Dim _empNIL As String
    Dim Payments_slPlanType As String
    Dim _DEA As Boolean
    Dim _DEARate As String
    Dim _OpOutRef As String
    ''' <summary>
    ''' V, like the ID arrays, is Nothing until an array is assigned.
    ''' </summary>
    Dim V() As NILettersV
    Dim IsRHW As Boolean
    Dim IsRDW As Boolean
    ''' <summary>
    ''' Decimal holds values such as 0.1 exactly, without binary rounding; these start at 0.
    ''' </summary>
    Dim RHW As Decimal
    Dim GPH As Decimal
    Dim RDW As Decimal
    Dim GPD As Decimal
    Dim OHW As String
    Dim OHR As String
    Dim AOHW As String
    Dim AOHR As String

End Class
