''' <summary>
''' Bancoob and Sicoob share 756, so that value maps back to one name.
''' </summary>
Public Enum RelacaoBancos As Integer
    BancoBrasil = 1
    Caixa = 104
    Banrisul = 41
    Santander = 33
    Bradesco = 237
    Itau = 341
    Ailos = 85
    Bancoob = 756
    Sicoob = 756
    Sicredi = 748
    Votorantim = 655
End Enum
