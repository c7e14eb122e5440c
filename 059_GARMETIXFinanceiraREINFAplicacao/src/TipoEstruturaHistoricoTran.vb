Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Estruturas do EFD-Reinf cujo histórico de transmissão se consulta, pelo evento que as transmite.
''' </summary>
Public Enum TipoEstruturaHistoricoTran As Integer
    EFDReinf_Processo = EventoReinf.TabelaProcessos
End Enum
