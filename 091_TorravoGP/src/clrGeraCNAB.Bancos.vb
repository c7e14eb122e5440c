Imports SULibrary

Partial Public Class clrGeraCNAB

    ''' <summary>
    ''' The bank chosen on the screen (locBanco): the index of its BACEN code in loccdBACEN
    ''' (001, 029, 048, 027, 341, 151, 353, 424, 399, 008, 291, 356, 041, 409, 033, 104, 347, 389,
    ''' 003, 748) and of its row in InstalacaoCreditoBancario (NmBanco).
    ''' </summary>
    Private Enum eBanco As Short
        BBRASIL = 0
        BANERJ = 1
        BEMGE = 2
        BESC = 3
        ITAU = 4
        NOSSA_CAIXA = 5
        SANTANDER_353 = 6
        SANTANDER_424 = 7
        HSBC = 8
        SANTANDER_008 = 9
        BCN = 10
        REAL = 11
        BANRISUL = 12
        UNIBANCO = 13
        SANTANDER_UNIBANCO = 14
        CEF = 15
        SUDAMERIS = 16
        MERCANTIL_BRASIL = 17
        BANCO_DA_AMAZONIA = 18
        BANCO_SICREDI = 19
    End Enum

    ''' <summary>
    ''' The same index (locBanco) under the names the CNAB 240 records use; the bank each one
    ''' stands for is the name GeraHeaderArquivo writes for it.
    ''' </summary>
    Private Enum eCNABBanco As Short
        Banco_DO_Brasil = 0
        Banco_BEP = 1
        Banco_BEMGE = 2
        Banco_Do_Estado_De_Santa_Catarina = 3
        Banco_Santander_Maided = 4
        Banco_NOSSA_CAIXA = 5
        Banco_Bank_Boston = 6
        Banco_Rural = 7
        HSBC_Bamerindus = 8
        Santander_Meridional_S_A = 9
        Banco_Geral_Do_Nordeste_BGN = 10
        Banco_ABN_Amro_Real = 11
        Banco_Do_Estado_Do_Rio_Grande_Do_Sul = 12
        Unibanco = 13
        Banco_Santander = 14
        Banco_Caixa = 15
        Banco_Noroeste = 16
        Banco_Mercantil_BMC = 17
        Banco_da_Amazonia = 18
        Banco_Sicredi = 19
    End Enum

    ' The banks GeraDetalheSegmentoB writes its own way. Those among the screen's banks carry
    ' their index in loccdBACEN (HSBC/Bamerindus 399, ABN Amro Real 356, Santander 033, Caixa
    ' 104); the others (Citibank, Aymoré, Pan, Bradesco, Creditoral, the plain Febraban layout)
    ' are not in the screen's list, so they stand past its end and no choice reaches them.
    Private Const bcEfe_BancoHSBC As Short = eBanco.HSBC
    Private Const bcEfe_Bamerindus As Short = eBanco.HSBC
    Private Const bcEfe_ABN As Short = eBanco.REAL
    Private Const bcEfe_Santander As Short = eBanco.SANTANDER_UNIBANCO
    Private Const bcEfe_Caixa As Short = eBanco.CEF
    Private Const bcEfe_Citibank As Short = 20
    Private Const bcEfe_Aymore As Short = 21
    Private Const bcEfe_BancoPan As Short = 22
    Private Const bcEfe_Bradesco As Short = 23
    Private Const bcEfe_Creditoral As Short = 24
    Private Const bcEfe_Febraban As Short = 25

    ''' <summary>How clrGeraCNAB's own look-ups open their rows: read once, forwards.</summary>
    Private Enum eCreate
        ctForwardonly = TipoRecordset.ForwardOnly
    End Enum

End Class
