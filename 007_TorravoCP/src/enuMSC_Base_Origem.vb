''' <summary>
''' Chooses the origin database (1) or the production one (2) for MSC work.
''' </summary>
Public Enum enuMSC_Base_Origem
    Base_Origem = 1
    Base_Producao = 2
End Enum
