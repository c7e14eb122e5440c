Partial Public Class clrFuncionarioLinha
    Inherits SULibrary.SUControlador


End Class
