Partial Public Class clrCertidao
    Inherits SULibrary.SUControlador

End Class
