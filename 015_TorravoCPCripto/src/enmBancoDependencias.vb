Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Bases de dados das tabelas com integridade (BancoTabelaOriginalEnum), nos valores de
''' enuBancoFinanceira, para o qual o CP converte esse código ao abrir a base da tabela.
''' </summary>
Public Enum enmBancoDependencias
    ''' <summary>
    ''' A base transacional do CP (CPC)
    ''' </summary>
    OLTP = enuBancoFinanceira.Banco_CP
    ''' <summary>
    ''' A base do movimento (CPE)
    ''' </summary>
    SIAFEMIN = enuBancoFinanceira.Banco_Mvto
End Enum
