' Builds a licence object for one edition of the program, reads its licence file and, when one
' exists, stores the licence, serial and PIN numbers in module fields before showing frmUnLic. The
' edition comes from the first letter of a registry value under APP_REF, read through mReg.
' RevokeAppClass calls Main and then reads Revoked.
Imports LanraRex.mReg
Module Revoke_Main

   '*****************************************************************************************
   '
   'RTIPayroll RevokeCode
   '
   '*****************************************************************************************
   Public Const APP_REF As String = "SOFTWARE\Valvatec Software\RTIPayroll"
   ''' <summary>
   ''' Main does not assign this itself; RevokeLicense returns whatever it holds when Main finishes.
   ''' </summary>
   Public Revoked As Boolean = False
   Public LicNo As String
   Public SerNo As String
   Public PinNo As String
   Public CL As IxneTo.cLicence

   <STAThread()>
   Public Sub Main()
      ' Any error skips straight to releasing CL, with no message shown.
      On Error GoTo errHExit
      ' INSTANCIATE LICENCE CLASS
      ' PROVIDE INFO ABOUT APP
      CL = New IxneTo.cLicence
      CL.SerialRegPath = APP_REF
      CL.AppPath = My.Application.Info.DirectoryPath

      ' A letter other than L, S or P leaves PinName and AppRef unset.
      If IsLite Then
         CL.PinName = "RTI Payroll Lite"
         CL.AppRef = "PRBASIC1L"
      ElseIf IsStandard Then
         CL.PinName = "RTI Payroll Standard"
         CL.AppRef = "PRBASIC1"
      ElseIf IsPension Then
         CL.PinName = "RTI Payroll For Pensions"
         CL.AppRef = "PRBASIC1P"
      End If
      CL.Version = "1"
      CL.IsUserNoReq = False

      ' READ THE LICENCE FILE CREATE PASSWORD
      LicNo = CL.ReadLicenceFile()

      ' CHECK IF VALID
      If LicNo <> "" Then
         SerNo = CL.ReadSerialNo()
         ' Characters 13 to 17 of the licence number; Mid$ gives an empty string if the number is
         ' shorter than 13 characters.
         PinNo = Mid$(LicNo, 13, 5)
         frmUnLic.ShowDialog()
      Else
         MsgBox("No Licence File Installed")
      End If

      CL = Nothing         ' THROW AWAY THE LICENCE CLASS
      Exit Sub

errHExit:
      CL = Nothing         ' THROW AWAY THE LICENCE CLASS
      Exit Sub
   End Sub
   Private ReadOnly Property Version() As String
      Get
         Dim Ver As String
         Ver = Trim$(Left$(UCase$(RegReadDat(APP_REF, "Version")), 1))
         ' An empty value becomes "U", which matches none of the three editions; a missing key
         ' makes RegReadDat return "setRegEntries", which reads here as "S".
         If Ver = "" Then Ver = "U"
         Version = Ver
      End Get
   End Property
   Private ReadOnly Property IsLite() As Boolean
      Get
         IsLite = Version = "L"
      End Get
   End Property
   Private ReadOnly Property IsStandard() As Boolean
      Get
         IsStandard = Version = "S"
      End Get
   End Property
   Private ReadOnly Property IsPension() As Boolean
      Get
         IsPension = Version = "P"
      End Get
   End Property
End Module
