Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador


End Class
