''' <summary>
''' Form class with no members or handlers of its own.
''' </summary>
Public Class frmProgress

End Class
