' Declares frm06Notice in NarTipsterGOLD; the class body shown is empty.
Namespace NarTipsterGOLD
Public Class frm06Notice

End Class
End Namespace
