Partial Class frmPridemexGera
    Inherits Torravo.GP.frmBase

End Class
