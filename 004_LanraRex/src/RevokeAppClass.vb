''' <summary>
''' Runs the revoke routine, then returns the Revoked flag it left.
''' </summary>
Public Class RevokeAppClass

   Public Function RevokeLicense() As Boolean
      Revoke_Main.Main()
      RevokeLicense = Revoked
   End Function

End Class
