Partial Public Class frmGeradorParametro

    ' The text tabs of picTabs by their order in the designer (Cabeçalho, Detalhe, Totalização),
    ' as MostraBarraDeCampos names them.
    Private Enum eTabTexto
        tabHeader = 0
        tabDetalhe = 1
        tabTrailer = 2
    End Enum

End Class
