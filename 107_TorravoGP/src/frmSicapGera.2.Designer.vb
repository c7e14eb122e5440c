Partial Class frmSicapGera
    Inherits Global.Torravo.GP.frmBase

End Class
