Namespace NarTipsterGOLD
Partial Class frm00Main
    Inherits System.Windows.Forms.Form

End Class
End Namespace
