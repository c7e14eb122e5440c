''' <summary>
''' Carries one empenho record as 29 public auto-properties: organ and unit codes, budget codes,
''' amount, dates, bidding, contract, agreement and supplier data. Values enter in one of two ways.
''' One is property by property after the empty constructor. The other is all at once through the
''' 29-argument constructor, which copies each argument into its property as given. Nothing here is
''' computed or validated, so any rule on the data belongs to whoever fills or reads the object.
''' </summary>
Public Class EmpenhoDTO
    Public Property CODIGO_ORGAO() As Int16
    Public Property CODIGO_UNIDADE() As Int16
    Public Property NUMERO_EMPENHO() As String
    Public Property CODIGO_NATUREZA_DESPESA() As String
    Public Property CODIGO_FONTE_RECURSO_TC() As Int16
    Public Property CODIGO_DESTINO() As Int16
    Public Property CODIGO_PROJETO_ATIVIDADE() As Int16
    ''' <summary>
    ''' The amount is a Double, so any rounding to cents is left to the code that fills or reads it.
    ''' </summary>
    Public Property VALOR_EMPENHADO() As Double
    Public Property CODIGO_TIPO_EMPENHO() As Int16
    Public Property DATA_EMISSAO_EMPENHO() As DateTime
    Public Property NUMERO_PROCESSO_COMPRA() As String
    Public Property CODIGO_TIPO_LICITACAO() As Int16
    ''' <summary>
    ''' Years are held in Int16, which covers values up to 32767.
    ''' </summary>
    Public Property DATA_ANO_LICITACAO() As Int16
    Public Property DATA_ANO_PROCESSO_COMPRA() As Int16
    Public Property NUMERO_LICITACAO() As String
    Public Property CODIGO_ORGAO_RESPONSAVEL() As Int16
    Public Property CODIGO_UNIDADE_RESPONSAVEL() As Int16
    ''' <summary>
    ''' The CNPJ is stored as a number, so only digits survive: an input written as 0123 reads back
    ''' as 123, with no leading zero or punctuation.
    ''' </summary>
    Public Property NUMERO_CNPJ_RESPONSAVEL() As Double
    Public Property LICITACAO_PROPRIA() As Boolean
    Public Property NUMERO_CONTRATO() As String
    Public Property DATA_ANO_CONTRATO() As Int16
    Public Property CODIGO_CONVENIO() As String
    Public Property ID_TIPO_FORNECEDOR() As Int16
    Public Property NUMERO_INSCRICAO_ESTADUAL() As String
    ''' <summary>
    ''' Stored as a Double like NUMERO_CNPJ_RESPONSAVEL, so leading zeros and formatting are not
    ''' kept here either.
    ''' </summary>
    Public Property NUMERO_CGC_CPF() As Double
    Public Property NOME_FONECEDOR() As String
    ''' <summary>
    ''' Int32 rather than the Int16 used by most codes, matching the same-named property in
    ''' PagamentoEmpenhoDTO.
    ''' </summary>
    Public Property CODIGO_CATEGORIA_EMPENHO() As Int32
    Public Property NUMERO_CONTRATO_SUPERIOR() As String
    Public Property NUMERO_CONVENIO_SUPERIOR() As String

    ''' <summary>
    ''' Leaves every property at its type default: numeric fields 0, strings Nothing,
    ''' LICITACAO_PROPRIA False and DATA_EMISSAO_EMPENHO DateTime.MinValue. An unset code therefore
    ''' reads as 0, not as missing.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The parameters do not follow the property order. nrLicitacao is the 11th argument and
    ''' nrProcessoCompra the 15th, while NUMERO_PROCESSO_COMPRA is declared before NUMERO_LICITACAO.
    ''' Both are String, so passing them in property order compiles and stores each number in the
    ''' other field.
    ''' </summary>
    Public Sub New(ByVal cdOrgao As Int16,
                   ByVal cdUnidade As Int16,
                   ByVal nrEmpenho As String,
                   ByVal cdNaturezaDespesa As String,
                   ByVal cdFonteRecursoTC As Int16,
                   ByVal cdDestino As Int16,
                   ByVal cdProjetoAtividade As Int16,
                   ByVal vlEmpenhado As Double,
                   ByVal cdTipoEmpenho As Int16,
                   ByVal dtEmissaoEmpenho As DateTime,
                   ByVal nrLicitacao As String,
                   ByVal cdTipoLicitacao As Int16,
                   ByVal dtAnoLicitacao As Int16,
                   ByVal dtAnoProcessoCompra As Int16,
                   ByVal nrProcessoCompra As String,
                   ByVal cdOrgaoResponsavel As Int16,
                   ByVal cdUnidadeResponsavel As Int16,
                   ByVal nrCnpjResponsavel As Double,
                   ByVal blLicitacaoPropria As Boolean,
                   ByVal nrContrato As String,
                   ByVal dtAnoContrato As Int16,
                   ByVal cdConvenio As String,
                   ByVal idTipoFornecedor As Int16,
                   ByVal nrInscricaoEstadual As String,
                   ByVal nrCGCCPF As Double,
                   ByVal nmFornecedor As String,
                   ByVal cdCatEmpenho As Int32,
                   ByVal nrContratoSuperior As String,
                   ByVal nrConvenioSuperior As String)

        CODIGO_ORGAO = cdOrgao
        CODIGO_UNIDADE = cdUnidade
        NUMERO_EMPENHO = nrEmpenho
        CODIGO_NATUREZA_DESPESA = cdNaturezaDespesa
        CODIGO_FONTE_RECURSO_TC = cdFonteRecursoTC
        CODIGO_DESTINO = cdDestino
        CODIGO_PROJETO_ATIVIDADE = cdProjetoAtividade
        VALOR_EMPENHADO = vlEmpenhado
        CODIGO_TIPO_EMPENHO = cdTipoEmpenho
        DATA_EMISSAO_EMPENHO = dtEmissaoEmpenho
        NUMERO_LICITACAO = nrLicitacao
        CODIGO_TIPO_LICITACAO = cdTipoLicitacao
        DATA_ANO_LICITACAO = dtAnoLicitacao
        DATA_ANO_PROCESSO_COMPRA = dtAnoProcessoCompra
        NUMERO_PROCESSO_COMPRA = nrProcessoCompra
        CODIGO_ORGAO_RESPONSAVEL = cdOrgaoResponsavel
        CODIGO_UNIDADE_RESPONSAVEL = cdUnidadeResponsavel
        NUMERO_CNPJ_RESPONSAVEL = nrCnpjResponsavel
        LICITACAO_PROPRIA = blLicitacaoPropria
        NUMERO_CONTRATO = nrContrato
        DATA_ANO_CONTRATO = dtAnoContrato
        CODIGO_CONVENIO = cdConvenio
        ID_TIPO_FORNECEDOR = idTipoFornecedor
        NUMERO_INSCRICAO_ESTADUAL = nrInscricaoEstadual
        NUMERO_CGC_CPF = nrCGCCPF
        NOME_FONECEDOR = nmFornecedor
        CODIGO_CATEGORIA_EMPENHO = cdCatEmpenho
        NUMERO_CONTRATO_SUPERIOR = nrContratoSuperior
        NUMERO_CONVENIO_SUPERIOR = nrConvenioSuperior
    End Sub
End Class
