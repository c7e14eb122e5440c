Public Enum TipoConvenioEnumerador
    ''' <summary>
    ''' Concessao and Recebido pairs differ by 3 for 1 to 6, but only by 1 for 10/11 and 15/16.
    ''' </summary>
    AuxilioConcessao = 1
    SubvencaoConcessao = 2
    ContribuicaoConcessao = 3
    AuxilioRecebido = 4
    SubvencaoRecebido = 5
    ContribuicaoRecebido = 6
    TermoColaboracao = 7
    TermoFomento = 8
    Outros = 9
    OutrosConcessao = 10
    OutrosRecebido = 11
    AcordoCooperacao = 12
    ContratoGestao = 13
    TermoParceria = 14

    ConvenioConcessao = 15
    ConvenioRecebido = 16

    ' The type not chosen yet: the default of an unfilled field.
    Selecione = 0
End Enum
