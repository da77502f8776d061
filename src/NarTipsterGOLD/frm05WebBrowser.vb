' Declares frm05WebBrowser in NarTipsterGOLD; the class body shown is empty.
Namespace NarTipsterGOLD
Public Class frm05WebBrowser

End Class
End Namespace
