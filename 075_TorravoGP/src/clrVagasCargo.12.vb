Partial Public Class clrVagasCargo
    Inherits SULibrary.SUControlador

End Class
