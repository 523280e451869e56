Imports System.Data.OleDb
Partial Public Class DatabaseLicense
    ''' <summary>The open shared licence database, and the rows of it that this user holds.</summary>
    Protected Con As OleDbConnection
    Protected LicenseID As Long
    Protected EntityID As Long
    Protected DateID As Long
End Class
