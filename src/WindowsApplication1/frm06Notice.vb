' The class body is empty and declares no members or behaviour here.
Option Strict On
Namespace WindowsApplication1
Public Class frm06Notice

End Class
End Namespace
