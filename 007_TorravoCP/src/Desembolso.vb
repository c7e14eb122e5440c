''' <summary>
''' Numbers spending categories in one sequence. The 28 government functions take 1 to 28. The
''' disbursement group continues at 29 to 34, with external debt interest fixed at 37. Transfers run
''' 38 to 43, with the public-consortium transfer pinned at 46. The financial group then resumes at
''' 44 and 45. The explicit values keep every member distinct, and 35 and 36 go unassigned.
''' Inserting a member inside a group shifts the implicit values that follow it.
''' </summary>
Public Enum Desembolso
    'FUNCAO
    FUNCAO_Legislativa = 1
    FUNCAO_Judiciaria
    FUNCAO_Essencial_Justiça
    FUNCAO_Administracao
    FUNCAO_Defesa_Nacional
    FUNCAO_Segurança_Publica
    FUNCAO_Relacoes_Exteriores
    FUNCAO_Assistencia_Social
    FUNCAO_Previdencia_Social
    FUNCAO_Saude
    FUNCAO_Trabalho
    FUNCAO_Educacao
    FUNCAO_Cultura
    FUNCAO_Direitos_Cidadania
    FUNCAO_Urbanismo
    FUNCAO_Habitacao
    FUNCAO_Saneamento
    FUNCAO_Gestao_Ambiental
    FUNCAO_Ciencia_Tecnologia
    FUNCAO_Agricultura
    FUNCAO_Organizacao_Agraria
    FUNCAO_Industria
    FUNCAO_Comercio_Serviços
    FUNCAO_Comunicacoes
    FUNCAO_Energia
    FUNCAO_Transporte
    FUNCAO_Desporto_Lazer
    FUNCAO_Encargos_Especiais

    'DESEMBOLSO
    DESEMBOLSO_JUROS_DIVIDA_INTERNA
    DESEMBOLSO_OUTROS_ENCARGOS_DIVIDA
    DESEMBOLSO_AQUISICAO_ATIVO
    DESEMBOLSO_CONCESSAO_EMPRESTIMO
    DESEMBOLSO_OUTROS_DESEMBOLSOS_INVESTIMENTOS
    DESEMBOLSO_AMORTIZACAO
    DESEMBOLSO_JUROS_DIVIDA_EXTERNA = 37

    'TRANSFERENCIA
    TRANSF_Intergovernamentais_Uniao
    TRANSF_Intergovernamentais_Estados
    TRANSF_Intergovernamentais_Municipios
    TRANSF_Intragovernamentais
    TRANSF_OutrasTranferencias
    TRANSF_OutrosDesembolsosOperacionais
    TRANSF_Intergovernamentais_ConsorcioPublico = 46

    'FINANCEIRO
    FINAN_AmortizacaoRefinanciamento = 44
    FINAN_OutrosDesembolsos
End Enum
