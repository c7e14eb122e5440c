Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Fatos contábeis (eventos da engrenagem) das transcrições do PPA: anulação externa e
''' transposição, e os seus estornos.
''' </summary>
Public Enum ENUM_TIPO_TRANSACAO
    TranscricaoPPAAnulacao = enumEngrenagem.enuAnulacaoExterna
    TranscricaoPPAAnulacaoEstorno = enumEngrenagem.enuEstornoAnulacaoExterna
    TranscricaoPPATransposicao = enumEngrenagem.enuTransposicao
    TranscricaoPPATransposicaoEstorno = enumEngrenagem.enuEstornoTransposicao
End Enum
