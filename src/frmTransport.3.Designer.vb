Partial Class frmTransport
    Inherits System.Windows.Forms.Form

End Class
