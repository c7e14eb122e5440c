''' <summary>
''' Holds shared constants. The FUNCIONALIDADE_ strings are menu paths with single quotes embedded
''' in the text itself. The ERRO_TCE_ values are numeric codes named after TCE error situations. The
''' controller passes FUNCIONALIDADE_PUBLICACAO_EDITAL, FUNCIONALIDADE_PUBLICACAO_HOMOLOGACAO and
''' FUNCIONALIDADE_PUBLICIDADE_IC as NomeFuncionalidadePublicacao, and the last one serves both
''' contract and term aditivo publications. Because these are Const, their values are compiled into
''' every assembly that references them, so changing one needs those assemblies rebuilt too.
''' </summary>
Public Class clsFENRETEC_Constantes

    Public Const FUNCIONALIDADE_MANUT_DADOS_ESFINGE = "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"

    Public Const ERRO_TCE_PROCESSO_EXISTENTE = 2302
    Public Const ERRO_TCE_PUBLICIDADE_EXISTENTE = 4305
    Public Const ERRO_TCE_HOMOLOGACAO_EXISTENTE = 1539
    Public Const ERRO_TCE_CONTRATO_EXISTENTE = 1559
    Public Const ERRO_TCE_SITUACAO_EXISTENTE = 2012393
    Public Const ERRO_TCE_OCORRENCIA_EXISTENTE = 2021083
    Public Const ERRO_TCE_REMESSA_INEXISTENTE = 2021004 '#4663_Erro-na-integracao-de-Contratos-do-TCE-SC
    Public Const FUNCIONALIDADE_CADASTRO_REG_CONTRATACAO = "'GARMETIX LC - Principal > Cadastros > Processo > Regime de Contratação'"
    Public Const FUNCIONALIDADE_CADASTRO_FINALIDADE = "'GARMETIX LC - Principal > Cadastros > Processo > Finalidade do Processo'"
    Public Const FUNCIONALIDADE_CADASTRO_TITULAR_UG = "'GARMETIX LC - Informações > Relatórios > Prestações de Contas > Titular da Unidade Gestora'"
    Public Const FUNCIONALIDADE_RECIBO_ENTREGA = "'GARMETIX LC - Processos > Fases Do Processo > Fase Interna > Recibo de Entrega'"
    Public Const FUNCIONALIDADE_FASE_ANEXOS = "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"
    Public Const FUNCIONALIDADE_CADASTRO_TIPO_ANEXO = "'GARMETIX LC - Principal > Cadastros > Processo > Tipo de Anexo'"
    Public Const FUNCIONALIDADE_REVOGACAO = "'GARMETIX LC - Processos > Fases do Processo > Fase Externa > Revogação de Processo'"
    Public Const FUNCIONALIDADE_DESERTA = "'GARMETIX LC - Processos > Fases do Processo > Fase Externa > Licitação Deserta'"
    Public Const FUNCIONALIDADE_ANULADA = "'GARMETIX LC - Processos > Fases do Processo > Fase Externa > Anulação de Processo'"
    Public Const FUNCIONALIDADE_FRUSTRADA = "'GARMETIX LC - Processos > Fases do Processo > Fase Externa > Licitação Frustrada'"
    Public Const FUNCIONALIDADE_SUSPENSAO = "'GARMETIX LC - Processos > Fases do Processo > Fase Externa > Suspensão de Processo'"
    Public Const FUNCIONALIDADE_PUBLICACAO_EDITAL = "'GARMETIX LC - Processos > Fases do Processo > Fase Interna > Publicação'"
    Public Const FUNCIONALIDADE_PUBLICACAO_HOMOLOGACAO = "'GARMETIX LC - Processos > Fases do Processo > Fase Externa > Publicação da Homologação'"
    Public Const FUNCIONALIDADE_PUBLICIDADE_IC As String = "'GARMETIX LC - Processos > Instrumento Contratual > Contrato > Publicação'"
    Public Const FUNCIONALIDADE_MANUT_CONTRATO As String = "'GARMETIX LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'"
    Public Const FUNCIONALIDADE_MANUT_TERMO_ADITIVO As String = "'GARMETIX LC - Processos > Instrumento Contratual > Contrato > Termo Aditivo'"
    Public Const FUNCIONALIDADE_PRESTACAO_CONTAS As String = "'GARMETIX LC - Informações > Relatórios > Prestações de Contas > Painel de Prestação de Contas TCE/SC - e-Sfinge'"
End Class
