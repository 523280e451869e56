' Declares the controls and private state of a Windows Forms window for editing employee details,
' such as pension, hours worked, student loan, email and pay fields. The constructor builds the
' controls with InitializeComponent, and Dispose releases the component container before handing
' off to the base form. The remaining fields hold dropdown list sources, flags, decimals and many
' string-typed values that are declared here but not read anywhere in this part of the class.
Option Explicit On
Option Strict On

Imports SolveTo
Imports RTIPayroll.Lists

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class employeeDetails
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets methods of this class bind to their events through
    ''' Handles clauses; reassigning one of these fields moves those bindings to the new control.
    ''' </summary>
    Friend WithEvents chkIsOcc As System.Windows.Forms.CheckBox
    Friend WithEvents OccAnnPenAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Notes As System.Windows.Forms.TextBox
    Friend WithEvents cboHoursWorked As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents regPayAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GPCBtn As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cboPlanTyp As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDEARate As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboDEA As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cbBensTaxedVPR As System.Windows.Forms.ComboBox
    Friend WithEvents CarDetsBtn As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboPGLD As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboOffPRWrkr As System.Windows.Forms.ComboBox
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkEmail As System.Windows.Forms.CheckBox
    Friend WithEvents EmailPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents WorkPlacePC As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As Label

    Dim m_Emp As Employee
    Dim _prID As Long
    'for dropdown lists
    Dim _YNList1, _YNList2, _YNList3, _YNList4, _YNList5, _YNList6, _YNList7 As New YesNoList
    Dim _NICList As New NICList
    Dim _NICalcList As New NICalcMethod
    Dim _PPList As New PayPerList(False)
    Dim _HWList As New HourWorkedList
    Dim _HWList2014 As New HourWorkedList2014
    Dim _SLPTList As New SLPlanTypeList
    Dim _DEARateList As New DEARateList
    ''' <summary>
    ''' In a multi-name Dim, a name without its own As takes the type of the next As clause, so _EEA
    ''' is a Boolean like _EPM6.
    ''' </summary>
    Dim _StartDec As String, _IsSeconded As Boolean, _SecState As String, _EEA, _EPM6 As Boolean

    Dim _BlankLeavingDate As Boolean
    Dim _P45LeavingDate As Date
    ''' <summary>
    ''' All four names take the single trailing As String, so each starts as Nothing until it is
    ''' assigned.
    ''' </summary>
    Dim _TaxCodeAtLeaving, _W1M1AtLeaving, _TotalPayToDate, _TotalTaxToDate As String
    Dim _StartingForm As String
    Dim _NoStarter As Boolean
    Dim _LeaverSubmitted As Boolean
    Dim m_StrSL As String, m_StrPGL As String
    Dim oldIsDirSI As Integer
    Dim oldNIC As String

    Dim _Deleted As Boolean = False

    ''' <summary>
    ''' IsRHW and IsRDW are Booleans, and RHW, GPH, RDW and GPD on the next line are Decimals that
    ''' start at zero.
    ''' </summary>
    Dim IsRHW, IsRDW As Boolean
    Dim RHW, GPH, RDW, GPD As Decimal

    Dim _IncBacs As Boolean
    Dim _OSortCode, _RSortCode As String

    ''' <summary>
    ''' These Protected strings start as empty strings rather than Nothing, so a subclass can read
    ''' or concatenate them before any assignment without a null check.
    ''' </summary>
    Protected _PDTtl As String = ""
    Protected _PDFore1 As String = ""
    Protected _PDFore2 As String = ""
    Protected _PDInit As String = ""
    Protected _PDSur As String = ""
    Protected _PDDOB As String = ""
    Protected _PDNINO As String = ""
    Protected _AECat As String = ""
    Protected _AEStat As String = ""
    Protected _AEEnroleDate As String = ""
    Protected _AEOptOutDate As String = ""
    Protected _AEOptOutFormSub As String = ""
    Protected _AEOptOutRef As String = ""
    Protected _AECalcBasis As String = ""
    Protected _AEEmployeeCont As String = ""
    Protected _AEEmployeeContAmt As String = ""
    Protected _AETaxRelief As String = ""
    Protected _AECalcBasisEmp As String = ""
    Protected _AEEmployerCont As String = ""
    Protected _AEEmployerContAmt As String = ""
    ''' <summary>
    ''' Unlike the fields above them, _DefECB and _DefTR have no initializer and stay Nothing until
    ''' something sets them.
    ''' </summary>
    Protected _DefECB As String
    Protected _DefTR As String
    ''' <summary>
    ''' None of these fields has an initializer, so the strings start as Nothing, the Booleans as
    ''' False and the Decimals as zero.
    ''' </summary>
    Dim _OldTaxCode As String
    Dim _OldW1M1 As Boolean
    Dim _OldP45Date As String
    Dim _OldP45TaxCode As String
    Dim _OldP45W1M1 As Boolean
    Dim _OldP45TPTD As Decimal
    Dim _OldP45TTTD As Decimal

    Protected _PFTDTaxYearEndDate As String = ""
    Protected _PFTDGross As String = ""
    Protected _PFTDTax As String = ""
    Protected _PFTDNILetter As String = ""
    Protected _PFTDGrossForNI As String = ""
    Protected _PFTDLEL As String = ""
    Protected _PFTDLELToPT As String = ""
    Protected _PFTDPTToUEL As String = ""
    Protected _PFTDEmployerNI As String = ""
    Protected _PFTDEmployeeNI As String = ""
    Protected _PFTDSMP As String = ""
    Protected _PFTDSPP As String = ""
    Protected _PFTDSAP As String = ""
    Protected _PFTDShPP As String = ""
    Protected _PFTDSL As String = ""
    Protected _PFTDBenTaxedViaPR As String = ""
    Protected _PFTDEmpeePenContsUPNA As String = ""
    Protected _PFTDEmpeePenContsNUPNA As String = ""
    Protected _PFTDPGLoan As String = ""
    Protected _PFTDDRIncome As String = ""
    Protected _PFTDSPBP As String = ""
    Protected _PNonNICTermPayt As String = ""
    ''' <summary>
    ''' This is the only field in this block without an initializer, so it starts as Nothing while
    ''' its neighbours start as empty strings.
    ''' </summary>
    Protected _PFTDSNCP As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so Dispose is never called on a components field that is still
        ' Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs whether disposing is True or False, so the form's own handle
        ' cleanup always happens.
        MyBase.Dispose(disposing)
    End Sub

End Class
