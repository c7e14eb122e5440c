Partial Class frmRegistroEmpregado
    Inherits Torravo.GP.frmBase

End Class
