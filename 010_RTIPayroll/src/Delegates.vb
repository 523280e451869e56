''' <summary>
''' Centralises Delegate Handlers / Functions used throughout the System.
''' </summary>
''' <remarks></remarks>
Public Module Delegates

    ''' <summary>
    ''' Clear SSP Details in a form.  Declared In E5Module.vb
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub ClearSSP()
    ''' <summary>
    ''' Takes no arguments, so the bound method must already know which employee it answers for, and
    ''' it answers from that state at the moment of the call. If several methods are combined into
    ''' one instance, Invoke returns only the last one's result.
    ''' </summary>
    Public Delegate Function IsMale() As Boolean
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadAutoEnroleDetails(ByVal frm As AutoEnrole)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadBACSCR(ByVal frm As BACSCR)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadGPCalc(ByVal frm As RegAmount)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadPStarterDetails(ByVal frm As PStarter)

    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadPartnerDetails(ByVal frm As PartnerDets)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadPayCalc(ByVal frm As PayRegAmount)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>    
    Public Delegate Sub LoadRunPayroll1(ByVal frm As TalviVio.RunPayroll1)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadStarterDetails(ByVal frm As Starter)

    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizAddPay1(ByVal frm As WizPayDets1)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizAddPay2(ByVal frm As WizPayDets2)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp1Data(ByVal frm As WizEmp1)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp2Data(ByVal frm As WizEmp2)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp3aData(ByVal frm As WizEmp3a)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp3bData(ByVal frm As WizEmp3b)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp4Data(ByVal frm As WizEmp4)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp4bData(ByVal frm As WizEmp4b)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub LoadWizEmp5Data(ByVal frm As WizEmp5)

    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveAutoEnroleDetails(ByVal frm As AutoEnrole)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveBACSCR(ByVal frm As BACSCR)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function SaveGPCalc(ByVal frm As RegAmount) As Boolean
    ''' <summary>
    ''' Saves PStarter Details. To Be Called only from the Payroll Manager Class
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SavePStarterDetails(ByVal frm As PStarter)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SavePartnerDetails(ByVal frm As PartnerDets)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function SavePayCalc(ByVal frm As PayRegAmount) As Boolean
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>    
    Public Delegate Function SaveRunPayroll1(ByVal frm As TalviVio.RunPayroll1) As Boolean
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveStarterDetails(ByVal frm As Starter)

    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizAddPay1(ByVal frm As WizPayDets1)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizAddPay2(ByVal frm As WizPayDets2)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp1Data(ByVal frm As WizEmp1)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp2Data(ByVal frm As WizEmp2)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp3aData(ByVal frm As WizEmp3a)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp3bData(ByVal frm As WizEmp3b)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp4Data(ByVal frm As WizEmp4)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp4bData(ByVal frm As WizEmp4b)
    ''' <summary>
    ''' Used to Populate a form with it's details. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SaveWizEmp5Data(ByVal frm As WizEmp5)

    ''' <summary>
    ''' Added to this data type, the original value stored inside it, and date check has been added
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub SetSSP(ByVal Amt As String, ByVal ID As String)

    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateAutoEnrole(ByVal frm As AutoEnrole) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateBACSCR(ByVal frm As BACSCR) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateGPCalc(ByVal frm As RegAmount) As Boolean
    ''' <summary>
    ''' Used to Validate the PStarter details collected, to be called only from the Payroll Manager Class
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidatePStarter(ByVal frm As PStarter) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidatePartnerDetails(ByVal frm As PartnerDets) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidatePayCalc(ByVal frm As PayRegAmount) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateRunPayroll1(ByVal frm As TalviVio.RunPayroll1) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateStarter(ByVal frm As Starter) As Boolean

    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizAddPay1(ByVal frm As WizPayDets1) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizAddPay2(ByVal frm As WizPayDets2) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp1Data(ByVal frm As WizEmp1) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp2Data(ByVal frm As WizEmp2) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp3aData(ByVal frm As WizEmp3a) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp3bData(ByVal frm As WizEmp3b) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp4Data(ByVal frm As WizEmp4) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp4bData(ByVal frm As WizEmp4b) As Boolean
    ''' <summary>
    ''' Used to Validate the supplied data within a proper form. To be called only from the Payroll Manger Class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Function ValidateWizEmp5Data(ByVal frm As WizEmp5) As Boolean

    ''' <summary>
    ''' The result comes back as text rather than a number. A caller doing arithmetic must parse it
    ''' and decide what to do when the text is empty or does not parse. Like every delegate in this
    ''' module, it is declared in a Public Module, so it can be used by its bare name wherever the
    ''' RTIPayroll namespace is in scope.
    ''' </summary>
    Public Delegate Function dlgCalcGrossFromNet() As String
End Module
