' Supplies the fixed rows of TIPO_DOCUMENTO_ANEXO_TCE to the clsTabelaFixa base, one row for each
' attachment nature listed from enuTab59NaturezaArquivoTexto. The base takes the table name from
' Tabela and the identifying columns from CamposKey. GetDados builds each row through Item, which
' fills the country from the current prefeitura and looks up the UF code. Item takes the row's
' code and description from the enum member. Because the key combines country, UF and code, the
' rows are scoped to the prefeitura's country and the looked-up UF.
Imports [AS].Comum

Public Class clsTabelaFixa_FENRETEC_DOCUMENTO_ANEXO
    Inherits clsTabelaFixa(Of clsTabelaFixa_FENRETEC_DOCUMENTO_ANEXO.clsItem)

    Private _Tabela As String = "TIPO_DOCUMENTO_ANEXO_TCE"
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Rows are identified by country, UF and code together. Two entries in GetDados built from the
    ''' same enum member would share a key.
    ''' </summary>
    Private _CamposKey As String() = New String() {"CD_PAIS", "CD_UF", "CD_TIPO_DOCUMENTO_ANEXO_TCE"}
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Builds one row. tipoDocumentoContrato and inativo are Short, so the Boolean arguments from
    ''' GetDados convert under Visual Basic rules: False becomes 0 and True becomes -1. inativo is
    ''' written to IN_ATIVO exactly as given.
    ''' </summary>
    Private Function Item(ByVal codigoTipoDocumentoAnexoTce As String, ByVal descricaoTipoDocumentoAnexoTce As String, ByVal tipoDocumentoContrato As Short,
                          ByVal inativo As Short) As clsItem
        ' CD_UF runs its own query on every call, so the 21 rows of GetDados issue 21 lookups of
        ' the UF whose sgUF is 'SC' in the prefeitura's country. The interpolated literal already
        ' carries its quotes.
        Return New clsItem With {
            .CD_PAIS = modXLIB.glbPrefeitura.cdPais,
            .CD_UF = clsSQL.LerValorAsShort($"SELECT cdUf FROM UnidadeFederacao WHERE cdPais = {modXLIB.glbPrefeitura.cdPais} AND sgUF = {"'SC'"} "),
            .CD_TIPO_DOCUMENTO_ANEXO_TCE = codigoTipoDocumentoAnexoTce,
            .DS_TIPO_DOCUMENTO_ANEXO_TCE = descricaoTipoDocumentoAnexoTce,
            .FL_TIPO_DOCUMENTO_CONTRATO = tipoDocumentoContrato,
            .IN_ATIVO = inativo
        }
    End Function

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' Each code is the enum member's underlying number as text; for example, a member with
        ' value 5 yields "5". The description comes from BuscaDescricao on the same member. Only
        ' TEXTO_CONTRATO_OU_ADITIVO_CONTRATO passes True for the contract document flag, and all
        ' 21 entries pass True as the last argument. A new array is built on each call.
        Return {Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ATA_REGISTRO_PRECO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ATA_REGISTRO_PRECO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_EDITAL_CONVITE_DISPENSA_OU_INEXIGIBILIDADE_LICITACAO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_EDITAL_CONVITE_DISPENSA_OU_INEXIGIBILIDADE_LICITACAO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_CONTRATO_OU_ADITIVO_CONTRATO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_CONTRATO_OU_ADITIVO_CONTRATO), True, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_CONVENIO_OU_ADITIVO_CONVENIO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_CONVENIO_OU_ADITIVO_CONVENIO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ATA_JULGAMENTO_PROPOSTA_TECNICA).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ATA_JULGAMENTO_PROPOSTA_TECNICA), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ATA_JULGAMENTO_HABILITACAO_PROPOSTA_PRECO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ATA_JULGAMENTO_HABILITACAO_PROPOSTA_PRECO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PLANO_TRABALHO_CONVENIO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PLANO_TRABALHO_CONVENIO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ART).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ART), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.AVALIACAO_PREVIA).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.AVALIACAO_PREVIA), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.DOCUMENTO_E_PLANILHA_DESENVOLVIDO_AVALIACAO_ECONOMICO_FINANCEIRA).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.DOCUMENTO_E_PLANILHA_DESENVOLVIDO_AVALIACAO_ECONOMICO_FINANCEIRA), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ELEMENTOS_PROJETO_BASICO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ELEMENTOS_PROJETO_BASICO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESPECIFICACAO_NORMAS_E_CRITERIO_MEDICAO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESPECIFICACAO_NORMAS_E_CRITERIO_MEDICAO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESPECIFICACOES_COMPLEMENTARES_E_NORMAS).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESPECIFICACOES_COMPLEMENTARES_E_NORMAS), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESTUDOS_E_LICENCAS_AMBIENTAIS).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESTUDOS_E_LICENCAS_AMBIENTAIS), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.LEI_AUTORIZATIVA).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.LEI_AUTORIZATIVA), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ORCAMENTO_ESTIMADO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ORCAMENTO_ESTIMADO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PARAMETRO_OU_INDICADOR_AFERICAO_EQUILIBRIO_ECONOMICO_FINANCEIRO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PARAMETRO_OU_INDICADOR_AFERICAO_EQUILIBRIO_ECONOMICO_FINANCEIRO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PROJETO_BASICO_OU_EXECUTIVO).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PROJETO_BASICO_OU_EXECUTIVO), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TRATAMENTO_RISCOS).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TRATAMENTO_RISCOS), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.LICENCA_AMBIENTAL_PREVIA_OU_DIRETRIZ_LICENCIAMENTO_AMBIENTAL).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.LICENCA_AMBIENTAL_PREVIA_OU_DIRETRIZ_LICENCIAMENTO_AMBIENTAL), False, True),
                Item(CInt(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.OUTROS).ToString(), clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.OUTROS), False, True)
            }
    End Function

    ''' <summary>
    ''' Holds the columns of one TIPO_DOCUMENTO_ANEXO_TCE row. Its property names match the names
    ''' used in CamposKey.
    ''' </summary>
    Public Class clsItem
        Public Property CD_PAIS As Short
        Public Property CD_UF As Short
        ''' <summary>
        ''' Kept as text, so the numeric enum code is stored in its string form.
        ''' </summary>
        Public Property CD_TIPO_DOCUMENTO_ANEXO_TCE As String
        Public Property DS_TIPO_DOCUMENTO_ANEXO_TCE As String
        ''' <summary>
        ''' Receives 0 or -1, converted from the Boolean arguments in GetDados.
        ''' </summary>
        Public Property FL_TIPO_DOCUMENTO_CONTRATO As Short
        ''' <summary>
        ''' Receives -1 for every row, because each GetDados entry passes True here.
        ''' </summary>
        Public Property IN_ATIVO As Short

    End Class

End Class
