Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

End Class
