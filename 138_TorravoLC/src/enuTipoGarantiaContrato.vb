''' <summary>
''' Guarantee kinds run from 1 to 5, with OutrasGarantias at 99, so 6 to 98 and zero name nothing.
''' </summary>
Public Enum enuTipoGarantiaContrato
    CaucaoDinheiro = 1
    TituloDividaPublica = 2
    SeguroGarantia = 3
    FiancaBancaria = 4
    SemGarantia = 5
    OutrasGarantias = 99
End Enum
