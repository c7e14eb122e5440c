''' <summary>
''' Explicit modality codes that are not consecutive. No member uses 2, 8, 9 or 12, so each value
''' must stay as written.
''' </summary>
Public Enum TipoModalidadeTCE_SP
    CONCORRENCIA = 1
    TomadaPrecos = 3
    CONVITE = 4
    PregaoEletronico = 5
    PregaoPresencial = 6
    RegimeDiferenciadoContrratacaoRDC = 7
    Outra = 13
    ContDiretaDispensalicitacao = 10
    ContDiretaInexigibilidadeLicitacao = 11
End Enum
