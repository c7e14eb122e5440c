Partial Class frmDemonstrativoFolhaAnual
    Inherits Torravo.GP.frmBase

End Class
