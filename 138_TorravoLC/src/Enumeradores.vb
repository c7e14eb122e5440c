Namespace Enumeradores

    ''' <summary>
    ''' The operation of a contract amendment (TIPOOPERACAOADITIVOCONTRATO.idTipoOperacaoAditivoContrato,
    ''' TCE-PR): the bilateral one, agreed by both parties, that PR's extension date reads.
    ''' </summary>
    Public Enum TipoOperacaoAditivoContrato
        Bilateral_Consensual_Acordo_Concordancia_ambas_as_partes = 2
    End Enum

End Namespace
