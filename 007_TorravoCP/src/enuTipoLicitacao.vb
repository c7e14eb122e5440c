''' <summary>
''' Codes the kind of public procurement or contracting procedure behind an expense. The kinds
''' include waivers, unenforceability, the bidding modalities, price registrations, auctions, calls
''' and partnership terms with civil organizations. The values run from 1 upward to 31 with no gaps,
''' and 1 marks that no procedure applies. The last five values, 27 to 31, hold the in-person and
''' electronic competition and trading session under Law 14.133, then the competitive dialogue.
''' </summary>
Public Enum enuTipoLicitacao


    enuTipoLicitacao_Nao_se_aplica = 1

    enuTipoLicitacao_Dispensa_por_limite = 2

    enuTipoLicitacao_Dispensa_por_justificativa = 3

    enuTipoLicitacao_Inexigibilidade = 4

    enuTipoLicitacao_Concorrencia = 5

    enuTipoLicitacao_Tomada_de_precos = 6

    enuTipoLicitacao_Convite = 7

    enuTipoLicitacao_Concurso = 8

    enuTipoLicitacao_PregaoPresencial = 9

    enuTipoLicitacao_Registro_de_preco_Concorrencia = 10

    enuTipoLicitacao_Registro_de_preco_Pregao_Presencial = 11

    enuTipoLicitacao_Leilao = 12

    enuTipoLicitacao_RDC = 13

    enuTipoLicitacao_Credenciamento_Chamada_publica = 14

    enuTipoLicitacao_Carona = 15

    enuTipoLicitacao_Pregao_eletronico = 16

    enuTipoLicitacao_Registro_de_preco_Pregao_eletronico = 17

    enuTipoLicitacao_Licitacao_Consorcio_Publico = 18

    enuTipoLicitacao_Tempo_parceria_OSCIP = 18

    enuTipoLicitacao_Contrato_Gestao_OS = 19

    enuTipoLicitacao_Termo_Colaboracao_OSC = 20

    enuTipoLicitacao_Termo_Fomento_OSC = 21

    enuTipoLicitacao_Chamamento_publico_credenciado = 22

    enuTipoLicitacao_Chamada_publica_PNAE = 23

    enuTipoLicitacao_RDC_Eletronico = 24

    enuTipoLicitacao_Regras_Internacionais = 25

    enuTipoLicitacao_Processo_de_Dispensa_Eletronica = 26

    enuTipoLicitacao_Concorrencia_Lei_14133_Presencial = 27
    enuTipoLicitacao_Concorrencia_Lei_14133_Eletronica = 28
    enuTipoLicitacao_Pregao_Lei_14133_Presencial = 29
    enuTipoLicitacao_Pregao_Lei_14133_Eletronica = 30
    enuTipoLicitacao_Dialogo_Competitivo = 31

End Enum
