' Sets up the PayDetails form: it declares the form's state and normalises control fonts once the
' designer has built the controls. The constructor runs InitializeComponent and then SetFont.
' SetFont walks the form's direct children and gives labels, check boxes, radio buttons, buttons,
' panels and group boxes an 8.25 point font. The overload taking a control repeats this for a
' container's children and calls itself for nested panels and group boxes. The result is that the
' whole container tree is covered.
Imports AlveNia
Imports VELROLIXAdvancedSettings
Imports IxvoBex
Imports VELROLIXBase
Imports TalviVio
Imports SolveTo
Imports VELROLIXGen

Partial Public Class PayDetails
    Inherits System.Windows.Forms.Form

    Private _PPID As Integer = -1
    Private Screenloading As Boolean = False
    Private _PPList As New Lists.PayPerList(False)
    Private _HWList As New Lists.HourWorkedList
    Private _HWList2014 As New Lists.HourWorkedList2014
    Private _DCMList As New Lists.NICalcMethod
    Private _NPRList As New Lists.AENonPaytReas
    ''' <summary>
    ''' The running totals are Decimal and start from D-suffixed zeros, so any sums on them stay in
    ''' exact decimal arithmetic rather than floating point.
    ''' </summary>
    Private m_GrossToDate As Decimal = 0D
    Private m_TaxToDate As Decimal = 0D
    Private m_SLToDate As Decimal = 0D
    Private m_PGLToDate As Decimal = 0D
    Private m_BTBPRToDate As Decimal = 0D
    Private m_EPCPToDate As Decimal = 0D
    Private m_EPCNPToDate As Decimal = 0D
    Private m_GrossPayTD As Decimal = 0D
    Private p_LEL As Decimal = 0D
    Private p_ST As Decimal = 0D
    Private p_PT As Decimal = 0D
    Private p_UAP As Decimal = 0D
    Private p_UEL As Decimal = 0D
    Private p_OverUEL As Decimal = 0D
    Private p_EmrConts As Decimal = 0D
    Private p_EmeConts As Decimal = 0D
    Private m_tST As Decimal = 0D
    Private m_oPT As Decimal = 0D
    Private m_tOverUEL As Decimal = 0D
    Private m_GrossEarningsForNICsYTD As Decimal = 0D
    Private FPSSubmitted As Boolean = False
    Private Deleted As Boolean = False
    Private IsStudentLoan As Boolean = False
    Private IsPGLoan As Boolean = False

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This must come after InitializeComponent, because before that the Controls collection is
        ' empty and nothing would be resized.
        SetFont()
    End Sub

    ''' <summary>
    ''' Only the six listed control types are changed, so text boxes, combo boxes and other controls
    ''' keep their designer fonts. For example, a label in 10 point bold Arial becomes 8.25 point
    ''' bold Arial.
    ''' </summary>
    Public Sub SetFont()
        For Each ctl As Control In Controls
            If TypeOf ctl Is Label Then
                Dim l As Label = DirectCast(ctl, Label)
                ' The new font keeps the old family name and style and replaces only the size.
                ' GraphicsUnit.Point makes the 8.25 a point size, not pixels.
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is CheckBox Then
                Dim l As CheckBox = DirectCast(ctl, CheckBox)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is RadioButton Then
                Dim l As RadioButton = DirectCast(ctl, RadioButton)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is Button Then
                Dim l As Button = DirectCast(ctl, Button)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is Panel Then
                Dim l As Panel = DirectCast(ctl, Panel)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
                ' The panel's own font is set before its children are visited, so the children are
                ' handled explicitly and not left to font inheritance.
                SetFont(l)
            ElseIf TypeOf ctl Is GroupBox Then
                Dim l As GroupBox = DirectCast(ctl, GroupBox)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
                SetFont(l)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursion depth equals how deeply panels and group boxes are nested. Children of any other
    ''' container, such as a TabControl's pages, are never visited.
    ''' </summary>
    Public Sub SetFont(ByVal GB As Control)
        For Each ctl As Control In GB.Controls
            If TypeOf ctl Is Label Then
                Dim l As Label = DirectCast(ctl, Label)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is CheckBox Then
                Dim l As CheckBox = DirectCast(ctl, CheckBox)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is RadioButton Then
                Dim l As RadioButton = DirectCast(ctl, RadioButton)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is Button Then
                Dim l As Button = DirectCast(ctl, Button)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
            ElseIf TypeOf ctl Is Panel Then
                Dim l As Panel = DirectCast(ctl, Panel)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
                ' This call resolves to this same overload, so nesting of any depth is reached.
                SetFont(l)
            ElseIf TypeOf ctl Is GroupBox Then
                Dim l As GroupBox = DirectCast(ctl, GroupBox)
                l.Font = New System.Drawing.Font(l.Font.Name, 8.25, l.Font.Style, System.Drawing.GraphicsUnit.Point)
                SetFont(l)
            End If
        Next
    End Sub

End Class
