Partial Public Class frmZipPassword
    Inherits System.Windows.Forms.Form

End Class
