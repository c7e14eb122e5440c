Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Tipos de movimento (cdTipoMovimento) tratados pelo painel de disponibilidade financeira: as
''' ordens bancárias de transferência geradas automaticamente e o seu estorno.
''' </summary>
Public Enum TipoMovimento
    OB_AUTO_GERADA = enumHistoricoPadrao.enuHistoricoPadrao_OrdemBancariaTransferencia
    OB_AUTO_TARCISO_GERADA = enumHistoricoPadrao.enuHistoricoPadrao_EstornoOrdemBancariaTransferencia
End Enum
