Partial Class frmExportaImporta
    Inherits Torravo.GP.frmBase

End Class
