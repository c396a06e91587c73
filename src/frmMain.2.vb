Partial Public Class frmMain
    Inherits Form

End Class
