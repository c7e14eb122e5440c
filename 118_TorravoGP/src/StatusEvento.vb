' Lists event statuses, each with an explicit integer so a member keeps its number whatever its
' position in the declaration. The values fall in separate ranges (0 to 6, 25, 201 to 204, 301 and
' 309, 401 to 402, and 999) instead of running consecutively.
Imports System.ComponentModel

Public Enum StatusEvento

    NaoEnviado = 0

    PendenteDeConsistenciaLocal = 1

    ErroConsistenciaLocal = 2

    PendenteDeEnvio = 3

    PendenteDeConsultaRetorno = 4

    PendenteDeReenvio = 5

    PendenteDeConsultaRetornoNomeada = 6

    Erro_ver_observacao = 25

    Aguardando_processamento = 201

    Lote_em_processamento = 202

    Lote_processado_com_sucesso = 203

    Lote_aguardando_retorno_de_verificação_da_assinatura = 204

    Descarte_do_evento = 301

    Descarte_do_evento_incluido_no_XML_por_erro_no_processamento = 309

    Lote_processado_com_falha_aguardando_novo_processamento = 401
    Descarte_do_evento_incluido_no_XML_por_erro_na_requisição_da_consulta = 402

    NaoSeAplica = 999

End Enum
