' Period numbers of the RGF annex 2 (debt) columns: the Valores() index (1 to 3, the periods)
' and funRetornaValor's mesInicial (1 previous balance, 2 to 4 the periods).
Partial Public Class clsSICONFI_RGF_ANEXO02

    Private Const PrimeiroQuadrimestre As Short = 1
    Private Const SegundoQuadrimestre As Short = 2
    Private Const TerceiroQuadrimestre As Short = 3

    Private Enum enuQuadrimestre As Short
        Primeiro = 1
        Segundo = 2
        Terceiro = 3
        Quarto = 4
    End Enum

End Class
