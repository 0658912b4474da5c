''' <summary>
''' Declares frmTest with no members or event handlers of its own.
''' </summary>
Public Class frmTest
End Class
