''' <summary>
''' Module codes grouped by the name prefixes CP_, IA_, PL_, RF_ and ST_, where each underscore part
''' nests under the shorter name. The numbers carry no nesting and don't follow declaration order:
''' PL_Modulos_PLLOA_Tabelas_Orcamento is 53, under 52, then 38, then 37. Codes 60 and 61 each name
''' two members, CP_Integracoes_Parametros with CP_Cadastros_Credor_Logradouro and
''' ST_Cadastros_Credor_Logradouro with ST_Consultas_Despesa, so a stored 60 or 61 cannot tell the
''' two apart.
''' </summary>
Public Enum enuModulo
    CP_Cadastros = 1
    CP_Movimentacoes = 2
    CP_Consultas = 3
    CP_Relatorios = 4
    CP_Integracoes = 5
    CP_Integracoes_Parametros = 60
    CP_Utilitarios = 6
    CP_Suporte = 7
    CP_Ajuda = 8
    CP_Cadastros_Configuracoes = 9
    CP_Cadastros_Credor = 10
    CP_Cadastros_Credor_Logradouro = 60
    CP_Movimentacoes_Empenhos = 11
    CP_Movimentacoes_Empenhos_PainelEmpenhos = 12
    CP_Movimentacoes_Receita = 13
    CP_Movimentacoes_Pagamentos = 14
    CP_Movimentacoes_LancamentosContabeis = 15
    CP_Consultas_Despesa = 16
    CP_Consultas_Receita = 17
    CP_Consultas_Credor = 18
    CP_Consultas_Credor_OCP = 19
    CP_Consultas_Contabilidade = 20
    CP_Consultas_Empenhos = 21
    IA_Suporte = 42
    PL_Ajuda = 23
    PL_Modulos = 37
    PL_Modulos_PLLOA = 38
    PL_Modulos_PLLOA_Tabelas = 52
    PL_Modulos_PLLOA_Tabelas_Orcamento = 53
    PL_Modulos_PLLOA_Contas = 50
    PL_Modulos_PLLOA_Movimentacao = 51
    PL_Modulos_PLLOA_Movimentacao_Alteracoes = 54
    PL_Modulos_PLLOA_Consultas = 39
    PL_Modulos_PLLOA_Consultas_Despesa = 40
    PL_Modulos_PLLOA_Consultas_Receita = 41
    PL_Modulos_PLLDO = 43
    PL_Modulos_PLLDO_Tabelas = 44
    PL_Modulos_PLLDO_Movimentacao = 45
    PL_Modulos_PLPPA = 47
    PL_Modulos_PLPPA_Tabelas = 48
    PL_Modulos_PLPPA_Movimentacao = 49
    PL_Suporte = 22
    PL_Tabelas = 36
    PL_Tabelas_Naturezas = 46
    RF_Suporte = 24
    RF_Ajuda = 25
    RF_Relatorio = 62
    ST_Suporte = 26
    ST_Ajuda = 27
    ST_Cadastros = 28
    ST_Cadastros_Credor = 29
    ST_Cadastros_Credor_Logradouro = 61
    ST_Consultas = 30
    ST_Consultas_Credor = 57
    ST_Consultas_Empenhos = 31
    ST_Consultas_Despesa = 61
    ST_Consultas_Receita = 32
    ST_Consultas_Contabilidade = 33
    ST_Movimentacoes = 34
    ST_Movimentacoes_Cheque = 55
    ST_Movimentacoes_OB = 56
    ST_Movimentacoes_Pagamentos = 59
    ST_Movimentacoes_Receita = 35
    ST_Movimentacoes_LancamentosContabeis = 58
End Enum


''' <summary>
''' enuModulo_ExtratoBancario has the same value, 1, as enuModulo_IntegracaoAR.
''' </summary>
Public Enum enuModulosCP
    enuModulo_IntegracaoAR = 1
    enuModulo_IntegracaoAD = 2
    enuModulo_ExtratoBancario = 1
End Enum
