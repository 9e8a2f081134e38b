Namespace FreePhotomasterPro.NET
Partial Class ImageView
    Inherits System.Windows.Forms.Form

End Class
End Namespace
