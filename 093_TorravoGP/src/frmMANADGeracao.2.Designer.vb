Partial Friend Class frmMANADGeracao
    Inherits frmBase
#Region "Código gerado pelo Windows Form Designer"
#End Region
End Class
