''' <summary>
''' System codes are 1 to 6. An unset variable holds 0, which is no member.
''' </summary>
Public Enum enumSistema

    TORRAVO_CP = 1
    TORRAVO_PL = 2
    TORRAVO_ST = 3
    TORRAVO_RF = 4
    TORRAVO_IA = 5
    TORRAVO_AD = 6
    ' No system (0): what clsSICONFI_RREO_ANEXO14 and clsES_PCARelPre pass InitDatabaseGlobal
    Nenhum = 0
    esNenhum = Nenhum
    Indefinido = Nenhum
    ' The CP system, as the SICONFI annexes and clsMovimento name it
    CP = TORRAVO_CP

End Enum
