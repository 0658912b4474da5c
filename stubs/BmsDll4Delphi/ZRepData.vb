' Stand-in for the Tremol.FP fiscal device driver library. NOT the real driver:
' only the ZRepData type that FormTray declares, so the program compiles.
Namespace Tremol.FP
    Public Class ZRepData
    End Class
End Namespace
