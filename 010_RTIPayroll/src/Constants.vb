''' <summary>
''' Holds the fixed error messages shown when payroll employee fields fail validation, each naming
''' its field in square brackets. The module is Friend, so its Public constants can only be reached
''' inside this assembly. Because it is a module, other code uses the names without qualifying them.
''' Being Const, each text is compiled into the code that uses it. Several messages state limits
''' such as 130 years, 30 days and 6 tax years, so any check that raises them must keep those
''' numbers in step with the text.
''' </summary>
Friend Module Constants
    ''' <summary>
    ''' A missing PAYE reference and one that matches none of the stored references get separate
    ''' messages, so a blank value can be told apart from one that fails the lookup.
    ''' </summary>
    Public Const MISSING_PAYEREF As String = "Missing [PAYE Ref] field."
    Public Const NONMATCH_PAYEREF As String = "The supplied [PAYE Ref] field does not match with any of the stored PAYE refs."
    Public Const INVALID_NI As String = "Invalid [NI Number] field."
    Public Const INVALID_TITLE As String = "Invalid [Title] field."
    Public Const INVALID_FORE1 As String = "Invalid [Forename 1] field."
    Public Const INVALID_FORE2 As String = "Invalid [Forename 2] field."
    Public Const INVALID_INITIALS As String = "Invalid [Initials] field."
    Public Const INVALID_SURNAME As String = "Invalid [Surname] field."
    ''' <summary>
    ''' REQ_ messages describe a rule across several fields rather than one bad value, here that a
    ''' name needs a forename or initials; the partner details repeat this pattern further down.
    ''' </summary>
    Public Const REQ_FORE_OR_INITAILS As String = "Either employee [Forename] or [Initials] are required."
    Public Const INVALID_ADD1 As String = "Invalid [Address 1] field."
    Public Const INVALID_ADD2 As String = "Invalid [Address 2] field."
    Public Const INVALID_ADD3 As String = "Invalid [Address 3] field."
    Public Const INVALID_ADD4 As String = "Invalid [Address 4] field."
    Public Const INVALID_PC As String = "Invalid [Postcode] field."
    Public Const INVALID_COUNTRY As String = "Invalid [Country] field."
    ''' <summary>
    ''' The wording treats postcode and country as alternatives: a postcode for UK addresses, a
    ''' country for foreign ones.
    ''' </summary>
    Public Const NOTREQ_PC_AND_COUNTRY As String = "The [Country] field should only be entered if it is a foreign country and the [Postcode] field should only be entered if it is a UK postcode."
    ''' <summary>
    ''' These three messages share one requirement, at least two address lines, under three
    ''' different conditions: a country is present, no NI number is given, or a start date is
    ''' present.
    ''' </summary>
    Public Const REQ_COUNTRY_AND_ADD As String = "At least 2 address lines are required if [Country] is supplied."
    Public Const REQ_NI_OR_ADD As String = "At least 2 address lines are required if [NI Number] is not supplied."
    Public Const REQ_STARTDATE_AND_ADD As String = "At least 2 address lines are required if [Start Date] is supplied."
    ''' <summary>
    ''' The _FORMAT messages are for dates that cannot be read at all; value messages such as
    ''' INVALID_BIRTHDATE are for readable dates outside the allowed range.
    ''' </summary>
    Public Const INVALID_BIRTHDATE_FORMAT As String = "[Birth Date] is not in correct date format"
    Public Const INVALID_STARTDATE_FORMAT As String = "[Start Date] is not in correct date format"
    Public Const INVALID_LEAVINGDATE_FORMAT As String = "[Leaving Date] is not in correct date format"
    Public Const INVALID_DATEOFAPPT_FORMAT As String = "[Director Appointment Date] is not in correct date format"
    ''' <summary>
    ''' The 130-year bound is written into the text, so a birth date 131 years back is the case this
    ''' describes, and changing the limit means editing this string as well.
    ''' </summary>
    Public Const INVALID_BIRTHDATE As String = "Invalid [Birth Date] value. The birth date must be within the last 130 years."
    Public Const INVALID_GENDER As String = "Invalid [Gender] value."
    Public Const INVALID_PASSPORT As String = "Invalid [Passport Number] field."
    Public Const INVALID_PARTNER_NI_NUMBER As String = "Invalid [Partner NI Number] field."
    Public Const INVALID_PARTNER_FORE1 As String = "Invalid [Partner Forename 1] field."
    Public Const INVALID_PARTNER_FORE2 As String = "Invalid [Partner Forename 2] field."
    Public Const INVALID_PARTNER_INITIALS As String = "Invalid [Partner Initials] field."
    Public Const INVALID_PARTNER_SURNAME As String = "Invalid [Partner Surname] field."
    Public Const REQ_PARTNER_FORE_OR_INITAILS As String = "Either the [Partner Forename] or [Partner Initials] are required."
    Public Const REQ_PARTNER_SUR As String = "The [Partner Surname] is required."
    Public Const INVALID_STARTDATE As String = "Invaild [Start Date] field."
    ''' <summary>
    ''' With a 30-day window, a start date 31 days after today falls outside it; the leaving-date
    ''' message below uses the same 30-day figure.
    ''' </summary>
    Public Const INVALID_STARTDATE_FUTURE As String = "The value of the [Start Date] field cannot be more than 30 days in the future."
    Public Const INVALID_STARTDEC As String = "Invalid [Start Dec] field.  The starting declaration must be A, B, C, or blank."
    Public Const REQ_STARTDATE_AND_DEC_OR_SEC_OR_PEN As String = "If the [Start Date] field is present, either the starting declaration, one of the seconded fields, or both the [Occ Pen Indicator] and [Occ Pen Amount] fields must be entered."
    ''' <summary>
    ''' The yes, no or blank messages all share one sentence shape and differ only in the bracketed
    ''' field name.
    ''' </summary>
    Public Const INVALID_HASSTUDENT_LOAN As String = "The [Has Student Loan] field must be yes, no, or blank."
    Public Const INVALID_STUDENT_LOAN As String = "The [Student Loan] field must be yes, no, or blank."
    Public Const INVALID_SECONDED_OVER183DAYS As String = "The [Seconded (183 days or more)] field must be yes, no, or blank."
    Public Const INVALID_SECONDED_LESSTHAN183DAYS As String = "The [Seconded (less than 183 days)] field must be yes, no, or blank."
    Public Const INVALID_SECONDED_INOUT As String = "The [Seconded (In Out)] field must be yes, no, or blank."
    Public Const INVALID_EEA_CITIZEN As String = "The [EEA Citizen] field must be yes, no, or blank."
    Public Const INVALID_EPM6 As String = "Invalid [EPM6] field."
    ''' <summary>
    ''' The seconded rules form a group: the options must form a valid combination, and EEA Citizen,
    ''' EPM6 and Start Dec each depend on whether any seconded field is filled in.
    ''' </summary>
    Public Const INVALID_SECONDED_OPTIONS As String = "An invalid combination of seconded options has been selected."
    Public Const REQ_EEA_AND_SECONDED As String = "The [EEA Citizen] field can only be set if one of the seconded fields has been entered."
    Public Const REQ_EMP6_AND_SECONDED As String = "The [EPM6] field can only be set if one of the seconded fields has been entered."
    Public Const REQ_STARTDEC_OR_SECONDED As String = "The [Start Dec] field must be blank if one of the seconded fields has been entered."
    Public Const NO_STARTDEC_IF_OCCPEN_OR_OPAA As String = "The [Start Dec] field must be blank if the [Occ Pen Amount] field is present."
    Public Const INVALID_OCCPEN_BER As String = "The [Occ Pen Bereaved] field must be yes, no, or blank."
    Public Const INVALID_OCCPEN_AMT As String = "Invalid [Occ Pen Amount] value."
    Public Const REQ_OCCPEN_BER_AND_AMT As String = "An [Occ Pen Amount] value is required if the [Occ Pen Bereaved] field is present."
    Public Const INVALID_PAYID As String = "Invalid [Pay ID] field."
    Public Const INVALID_PAYID_OLD As String = "Invalid [Old Pay ID] field."
    Public Const INVALID_PAYID_CHANGED As String = "The [Pay ID Changed] field must be yes, no, or blank."
    ''' <summary>
    ''' Pay ID Changed needs both the new and the old Pay ID, so each has its own required-field
    ''' message.
    ''' </summary>
    Public Const REQ_PAYID As String = "The [Pay ID] field is required if the [Pay ID Changed] field is present."
    Public Const REQ_PAYID_OLD As String = "The [Old Pay ID] field is required if the [Pay ID Changed] field is present."
    Public Const INVALID_IRR_EMP As String = "The [Irregular Employment] field must be yes, no, or blank."
    Public Const INVALID_PAY_FREQ As String = "Invalid [Payment Frequency] value."
    Public Const INVALID_HOURS As String = "Invalid [Hours Worked] value."
    Public Const INVALID_LEAVE_DATE As String = "Invalid [Leaving Date] value."
    ''' <summary>
    ''' The earliest allowed leaving date is counted in tax years, six of them, while the latest, on
    ''' the next line, is counted in days.
    ''' </summary>
    Public Const INVALID_LEAVE_DATE_TOO_EARLY As String = "The [Leaving Date] field must be within the previous 6 tax years."
    Public Const INVALID_LEAVE_DATE_FUTURE As String = "The [Leaving Date] field cannot be more than 30 days in the future."
    Public Const INVALID_TAXCODE As String = "Invalid [Tax Code] field."
    Public Const INVALID_W1M1 As String = "The [Week1/Month1] field must be yes, no, or blank."
    Public Const INVALID_DIRECTORS_NIC As String = "The [Director's NIC] field must be 'AN', 'AL', or blank."
    Public Const INVALID_DIRECTORS_TAX_WEEK As String = "Invalid [Tax Week of Appt of Director] value."
    Public Const INVALID_TAX_REGIME As String = "Invalid [Tax Regime] value."
    Public Const REQ_DIR_NIC_AND_TAX_WEEK_OF_APT As String = "The [Director’s NIC] field is required if the [Tax Week Of Appt Of Director] field is present."
    Public Const INVALID_NI_LTR As String = "Invalid [NI letter] field."
    Public Const INVALID_NI_LTR_MALE As String = "The [NI letter] field cannot be B, E, O or T if the employee is male."
    Public Const INVALID_BACS_STRING As String = "Invalid or missing [BACS Random String] field."
    Public Const INVALID_BACS_ORIG_SORT As String = "Invalid or missing [Originator's Sort Code] field."
    Public Const INVALID_BACS_REC_SORT As String = "Invalid or missing [Recipient's Sort Code] field."
    Public Const INVALID_SL_PLANTYP As String = "Invalid [Student Loan Plan Type] field."
    ''' <summary>
    ''' Pairs with INVALID_SL_PLANTYP: that one is for a plan type that is not recognised, this one
    ''' for a plan type left out when Student Loan is yes.
    ''' </summary>
    Public Const REQUIRED_SL_PLANTYP As String = "[Student Loan Plan Type] is required if [Student Loan] is yes."
End Module
