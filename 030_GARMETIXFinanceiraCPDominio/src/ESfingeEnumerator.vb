Public Module ESfingeEnumerator

#Region "ENUMERADORES"

    ''' <summary>
    ''' Integer-backed. NENHUMA is 5, after the real operations, and CANCELARALTERACAO (4) is kept
    ''' apart from a plain CANCELAR (2).
    ''' </summary>
    Public Enum enuTipoOperacao
        <ComponentModel.Description("Todos")>
        TODOS = 0
        <ComponentModel.Description("Enviar")>
        ENVIAR = 1
        <ComponentModel.Description("Cancelar")>
        CANCELAR = 2
        <ComponentModel.Description("Alterar")>
        ALTERAR = 3
        <ComponentModel.Description("Cancelar (Alteração)")>
        CANCELARALTERACAO = 4
        <ComponentModel.Description("Nenhuma")>
        NENHUMA = 5
    End Enum

    ''' <summary>
    ''' Short-backed. The states are 1 Pendente, 2 Processando, 3 Sucesso and 4 Erro.
    ''' </summary>
    Public Enum enuSituacaoTransmissao As Short
        <ComponentModel.Description("Todos")>
        TODOS = 0
        <ComponentModel.Description("Pendente")>
        PENDENTE = 1
        <ComponentModel.Description("Processando")>
        PROCESSANDO = 2
        <ComponentModel.Description("Sucesso")>
        SUCESSO = 3
        <ComponentModel.Description("Erro")>
        ERRO = 4
    End Enum

    ''' <summary>
    ''' Byte-backed, so every value must stay within 0 to 255; the subjects use 1 to 16.
    ''' </summary>
    Public Enum enuAssuntoTCE As Byte
        <ComponentModel.Description("Todos")>
        TODOS = 0
        <ComponentModel.Description("Alteração Orçamentária")>
        ALTERACAO_ORCAMENTARIA = 1
        <ComponentModel.Description("Empenho")>
        EMPENHO = 2
        <ComponentModel.Description("Estorno do Empenho")>
        ESTORNO_EMPENHO = 3
        <ComponentModel.Description("Liquidação")>
        LIQUIDACAO = 4
        <ComponentModel.Description("Estorno da Liquidação")>
        ESTORNO_LIQUIDACAO = 5
        <ComponentModel.Description("Subempenho")>
        SUBEMPENHO = 6
        <ComponentModel.Description("Estorno do Subempenho")>
        ESTORNO_SUBEMPENHO = 7
        ''' <summary>
        ''' Payment and its reversal, 8 and 9, follow the commitment, liquidation and subcommitment
        ''' pairs 2 to 7.
        ''' </summary>
        <ComponentModel.Description("Pagamento do Empenho")>
        PAGAMENTO_EMPENHO = 8
        <ComponentModel.Description("Estorno do Pagamento")>
        ESTORNO_PAGAMENTO_EMPENHO = 9
        <ComponentModel.Description("PPA – Plano Plurianual")>
        PPA_PLANO_PLURIANUAL = 10
        <ComponentModel.Description("LDO – Lei de Diretrizes Orçamentárias")>
        LDO = 11
        <ComponentModel.Description("LOA – Lei Orçamentária Anual")>
        LOA = 12
        <ComponentModel.Description("Alteração PPA – Plano Plurianual")>
        ALTERACAO_PPA = 13
        <ComponentModel.Description("Meta Física Realizada")>
        META_FISICA_REALIZADA = 14
        <ComponentModel.Description("Gestão Fiscal")>
        GESTAO_FISCAL = 15
        <ComponentModel.Description("Registros Contábeis Municipais exceto Empresas e Associações")>
        REGISTROS_CONTABEIS_MUNICIPAIS_EXCETO_EMPRESAS_ASSOCIACOES = 16
    End Enum

#End Region

End Module
