''' <summary>
''' Supplies a fixed list of MODALIDADE rows, built in code, to the generic base class through the
''' GetDados, Tabela and CamposKey overrides. GetDados builds every row through Item. Item copies
''' the literal codes, flags and descriptions, then derives three ids: a TCE modality id from
''' RetornaIdModalidadeTce, a PNCP id read from the database by RetornaIdModalidadeCompraPNCP, and a
''' law id from clsLeiLicitacaoRepository. The TCE id depends on the shared global glbPrefeitura.UF.
''' Because of that, the same list yields different FK_MODALIDADE_TCE values depending on the state
''' configured when GetDados is called. Each call to GetDados rebuilds every row and repeats every
''' lookup.
''' </summary>
Public Class clsTabelaFixa_MODALIDADE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)

    ''' <summary>
    ''' Returned unchanged by Tabela, and nothing in this class reassigns it.
    ''' </summary>
    Private _Tabela As String = "MODALIDADE"
    ''' <summary>
    ''' Each of these eight names matches a clsItem property. The two descriptions,
    ''' FK_MODALIDADE_TCE and ID_PNCP_MODALIDADE_COMPRA are not listed, so only codes, flags and the
    ''' law id appear here.
    ''' </summary>
    Private _CamposKey() As String = {
                                "CD_TIPO_PROCESSO",
                                "CD_TIPO_MODALIDADE",
                                "FL_CREDENCIAMENTO",
                                "FL_REGISTRO_PRECO",
                                "FL_PREGAO_ELETRONICO",
                                "FL_CONCESSAO",
                                "FL_ELETRONICA",
                                "ID_LEI_LICITACAO"
                            }

    ''' <summary>
    ''' Has an empty body, so only the field initializers run. No row is built until GetDados is
    ''' called.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    Public Overrides ReadOnly Property CamposKey() As String()
        Get
            ' Returns the array instance itself rather than a copy, so a caller that writes into
            ' it changes the key list for this instance.
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Builds one row. Nothing passed for a Short parameter arrives as 0, and Nothing passed for an
    ''' enum parameter arrives as that enum's zero value, so every omitted flag is stored as 0.
    ''' FL_REGISTRO_PRECO, FL_CONCESSAO and the descriptions are not passed to
    ''' RetornaIdModalidadeTce. Two rows that differ only in those values therefore give the TCE
    ''' mapper identical inputs.
    ''' </summary>
    Private Function Item(CD_TIPO_PROCESSO As Short, CD_TIPO_MODALIDADE As Short, FL_CREDENCIAMENTO As Short,
                          FL_REGISTRO_PRECO As Short, FL_PREGAO_ELETRONICO As Short, FL_CONCESSAO As Short,
                          DS_MODALIDADE As String, DS_OBSERVACAO As String, FL_ELETRONICA As Short,
                          LeiLicitacao As Global.[AS].Comum.enuLeiLicitacao,
                          CODIGO_MODALIDADE_PNCP As Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra) As clsItem
        ' The derived ids are computed from the raw arguments while the initializer runs, not read
        ' back from the new object. The law is stored only as the id that RetornarId returns,
        ' never as the enum value.
        Return New clsItem() With {
            .CD_TIPO_PROCESSO = CD_TIPO_PROCESSO,
            .CD_TIPO_MODALIDADE = CD_TIPO_MODALIDADE,
            .FL_CREDENCIAMENTO = FL_CREDENCIAMENTO,
            .FL_REGISTRO_PRECO = FL_REGISTRO_PRECO,
            .FL_PREGAO_ELETRONICO = FL_PREGAO_ELETRONICO,
            .FL_CONCESSAO = FL_CONCESSAO,
            .DS_MODALIDADE = DS_MODALIDADE,
            .DS_OBSERVACAO = DS_OBSERVACAO,
            .FK_MODALIDADE_TCE = RetornaIdModalidadeTce(CD_TIPO_PROCESSO, CD_TIPO_MODALIDADE, FL_CREDENCIAMENTO, FL_PREGAO_ELETRONICO, FL_ELETRONICA, LeiLicitacao),
            .ID_PNCP_MODALIDADE_COMPRA = RetornaIdModalidadeCompraPNCP(CODIGO_MODALIDADE_PNCP),
            .FL_ELETRONICA = FL_ELETRONICA,
            .ID_LEI_LICITACAO = clsLeiLicitacaoRepository.RetornarId(LeiLicitacao)}
    End Function

    ''' <summary>
    ''' Returns a new array of new clsItem objects on every call. Each row runs the TCE mapping and
    ''' the law-id lookup, and each row whose PNCP code is not Nenhum runs one SQL query.
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' Arguments follow Item's order: process, modality, the credenciamento, registro de preço,
        ' pregão eletrônico and concessão flags, two descriptions, FL_ELETRONICA, law and PNCP
        ' code. Many modalities appear twice, once per law. Lei_8666 rows always pass Nothing for
        ' the PNCP code. Lei_14133 rows pass a code, except the two modality-5 Pregão rows.
        ' Example: Item(4, 1, Nothing, -1, ...) for Concorrência Presencial - Registro de Preço
        ' under Lei_14133 stores process 4, modality 1, FL_REGISTRO_PRECO -1 and 0 in the other
        ' flags, and looks up CONCORRENCIA_PRESENCIAL.
        Return {
            Item(1, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(1, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA), 'Lei 14133
            Item(2, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Convite), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Convite), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(2, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Convite), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Convite), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA), 'Lei 14133
            Item(3, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.Nenhum), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(3, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.Nenhum), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.INEXIGIBILIDADE), 'Lei 14133
            Item(3, Nothing, -1, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.Ambos_Obra_ServicosOuCompras), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(3, Nothing, 2, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.Eventual), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(3, Nothing, 1, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.Obra), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(3, Nothing, 3, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.ServicosOuCompras), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(3, Nothing, 4, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Credenciamento), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricaoDetalhada(Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.Produtor_Rural), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, Nothing, Nothing, Nothing, "Concorrência Presencial", "Concorrência Presencial", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, Nothing, Nothing, Nothing, "Concorrência Presencial", "Concorrência Presencial", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_PRESENCIAL), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, Nothing, "Concorrência Eletrônica", "Concorrência Eletrônica", -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_ELETRONICA), 'Lei 14133
            Item(4, 1, Nothing, -1, Nothing, Nothing, "Concorrência Presencial - Registro de Preço", "Concorrência Presencial - Registro de Preço", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, -1, Nothing, Nothing, "Concorrência Presencial - Registro de Preço", "Concorrência Presencial - Registro de Preço", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_PRESENCIAL), 'Lei 14133
            Item(4, 1, Nothing, -1, Nothing, Nothing, "Concorrência Eletrônica - Registro de Preço", "Concorrência Eletrônica - Registro de Preço", -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_ELETRONICA), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 1, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_SemDespesa_SemReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, Nothing, Nothing, 1, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_SemDespesa_SemReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_PRESENCIAL), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 2, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_SemDespesa_ComReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, Nothing, Nothing, 2, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_SemDespesa_ComReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_PRESENCIAL), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 3, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_ComDespesa_ComReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, Nothing, Nothing, 3, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_ComDespesa_ComReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_PRESENCIAL), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 4, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_ComDespesa_SemReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 1, Nothing, Nothing, Nothing, 4, "Concorrência Presencial - Concessao", "Concorrência Presencial - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_ComDespesa_SemReceita), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_PRESENCIAL), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 1, "Concorrência Eletrônica - Concessao", "Concorrência Eletrônica - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_SemDespesa_SemReceita), -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_ELETRONICA), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 2, "Concorrência Eletrônica - Concessao", "Concorrência Eletrônica - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_SemDespesa_ComReceita), -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_ELETRONICA), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 3, "Concorrência Eletrônica - Concessao", "Concorrência Eletrônica - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_ComDespesa_ComReceita), -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_ELETRONICA), 'Lei 14133
            Item(4, 1, Nothing, Nothing, Nothing, 4, "Concorrência Eletrônica - Concessao", "Concorrência Eletrônica - " & Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Enum_IdConcessao.Concessao_ComDespesa_SemReceita), -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA_ELETRONICA), 'Lei 14133
            Item(4, 2, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Tomada_de_Precos), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Tomada_de_Precos), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 3, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concurso), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concurso), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 4, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Leilao), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Leilao), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 4, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Leilao), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Leilao), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.LEILAO), 'Lei 14133
            Item(4, 5, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) & " Presencial", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) & " Presencial", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 5, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) & " Presencial", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) & " Presencial", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Nothing), 'Lei 14133
            Item(4, 5, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) & " Eletrônico", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) & " Eletrônico", -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Nothing), 'Lei 14133
            Item(4, 6, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.DispensaLicitacao), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.DispensaLicitacao), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 7, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Certame_de_Franquia), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Certame_de_Franquia), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 8, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 8, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.PREGAO_PRESENCIAL), 'Lei 14133
            Item(4, 8, Nothing, -1, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial - Registro de Preço", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial - Registro de Preço", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 8, Nothing, -1, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial - Registro de Preço", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Presencial - Registro de Preço", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.PREGAO_PRESENCIAL), 'Lei 14133
            Item(4, 8, Nothing, Nothing, -1, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 8, Nothing, Nothing, -1, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.PREGAO_ELETRONICO), 'Lei 14133
            Item(4, 8, Nothing, -1, -1, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico - Registro de Preço", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico - Registro de Preço", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(4, 8, Nothing, -1, -1, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico - Registro de Preço", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Concorrencia) & " Eletrônico - Registro de Preço", Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.PREGAO_ELETRONICO), 'Lei 14133 'qnd TIPO_PROCESSO for Licitação Eletrônica 
            Item(1, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao) & " Eletrônica", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao) & " Eletrônica", -1, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(1, Nothing, Nothing, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao) & " Eletrônica", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Licitacao) & " Eletrônica", -1, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CONCORRENCIA), 'Lei 14133
            Item(3, 1, 1, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Chamada_Publica), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Chamada_Publica), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_8666, Nothing), 'Lei 8666
            Item(3, 1, 1, Nothing, Nothing, Nothing, Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Chamada_Publica), Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Chamada_Publica), Nothing, Global.[AS].Comum.enuLeiLicitacao.Lei_14133, Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.CHAMADA_PUBLICA) 'Lei 14133
        }
    End Function

    ''' <summary>
    ''' Chooses a TCE mapper by the state held in the global glbPrefeitura.UF and forwards the six
    ''' inputs unchanged. Only RIO_GRANDE_SUL, MINAS_GERAIS and SANTA_CATARINA have a mapper here,
    ''' and what each mapper returns is decided outside this class.
    ''' </summary>
    Private Function RetornaIdModalidadeTce(CD_TIPO_PROCESSO As Short, CD_TIPO_MODALIDADE As Short,
                                            FL_CREDENCIAMENTO As Short, FL_PREGAO_ELETRONICO As Short,
                                            FL_ELETRONICA As Short, ByVal leiLicitacao As Global.[AS].Comum.enuLeiLicitacao) As Integer?

        ' The global is read anew for every row built. Example: with UF set to MINAS_GERAIS, this
        ' test fails, the next one matches, and clsTceMg decides the id.
        If Global.[AS].Comum.modXLIB.glbPrefeitura.UF = Global.[AS].Comum.enuUF.RIO_GRANDE_SUL Then
            Return Global.[AS].Comum.clsTceRS.RetornarIdModalidadeTce(CD_TIPO_PROCESSO, CD_TIPO_MODALIDADE, FL_CREDENCIAMENTO, FL_PREGAO_ELETRONICO, FL_ELETRONICA, leiLicitacao)
        ElseIf Global.[AS].Comum.modXLIB.glbPrefeitura.UF = Global.[AS].Comum.enuUF.MINAS_GERAIS Then
            Return clsTceMg.RetornarIdModalidadeTce(CD_TIPO_PROCESSO, CD_TIPO_MODALIDADE, FL_CREDENCIAMENTO, FL_PREGAO_ELETRONICO, FL_ELETRONICA, leiLicitacao)
        ElseIf Global.[AS].Comum.modXLIB.glbPrefeitura.UF = Global.[AS].Comum.enuUF.SANTA_CATARINA Then
            ' All three branches pass the same argument list, so adding a state means adding a
            ' branch with a mapper that takes this same signature.
            Return clsESfingeEnumerator.RetornarIdModalidadeTce(CD_TIPO_PROCESSO, CD_TIPO_MODALIDADE, FL_CREDENCIAMENTO, FL_PREGAO_ELETRONICO, FL_ELETRONICA, leiLicitacao)
        Else
            ' For any other state, FK_MODALIDADE_TCE is left null on every row.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Turns a PNCP enum value into the ID of the PNCP_MODALIDADE_COMPRA row whose CODIGO column
    ''' equals the enum's integer value.
    ''' </summary>
    Private Function RetornaIdModalidadeCompraPNCP(ByVal codigoModalidadePNCP As Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra) As Integer?
        ' Nenhum returns null without touching the database. A Nothing argument from GetDados
        ' arrives as the enum's zero value. It takes this branch only if Nenhum is that zero
        ' value; otherwise it is queried like any other code.
        If codigoModalidadePNCP = Global.[AS].Comum.modEnuProcessoLC.enuPncpModalidadeCompra.Nenhum Then
            Return Nothing
        Else
            ' CInt gives the enum's underlying number, and String.Format writes it into the SQL
            ' text. Example: a code whose integer value is 5 runs SELECT ID FROM
            ' PNCP_MODALIDADE_COMPRA WHERE CODIGO = 5. Which value comes back when no row matches
            ' depends on LerValorAsInteger.
            Return Global.[AS].Comum.clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM PNCP_MODALIDADE_COMPRA WHERE CODIGO = {0}", CInt(codigoModalidadePNCP)))
        End If

    End Function

    ''' <summary>
    ''' Holds the row shape produced by GetDados. Its property names match the names in _CamposKey,
    ''' plus the two descriptions and the TCE and PNCP ids.
    ''' </summary>
    Public Class clsItem

        ''' <summary>
        ''' GetDados uses only the values 1, 2, 3 and 4 here.
        ''' </summary>
        Public Property CD_TIPO_PROCESSO As Short
        ''' <summary>
        ''' Is 0 (from Nothing) in every row with process 1 or 2, is 0 or 1 with process 3, and runs
        ''' from 1 to 8 with process 4.
        ''' </summary>
        Public Property CD_TIPO_MODALIDADE As Short
        ''' <summary>
        ''' Takes -1, 0, 1, 2, 3 or 4 in GetDados, so it carries a subtype code rather than a yes/no
        ''' value. Only rows with process 3 set it to anything other than 0.
        ''' </summary>
        Public Property FL_CREDENCIAMENTO As Short
        ''' <summary>
        ''' Is -1 only on the rows described as Registro de Preço, and 0 elsewhere.
        ''' </summary>
        Public Property FL_REGISTRO_PRECO As Short
        ''' <summary>
        ''' Is -1 only on the modality-8 rows described as Eletrônico. Those rows leave
        ''' FL_ELETRONICA at 0, while the other electronic rows mark themselves through
        ''' FL_ELETRONICA instead.
        ''' </summary>
        Public Property FL_PREGAO_ELETRONICO As Short
        ''' <summary>
        ''' Is 1 to 4 on concession rows, each value paired with a different Enum_IdConcessao
        ''' description, and 0 on all other rows.
        ''' </summary>
        Public Property FL_CONCESSAO As Short
        Public Property DS_MODALIDADE As String
        ''' <summary>
        ''' Usually repeats DS_MODALIDADE. It differs on credenciamento rows, which carry the
        ''' detailed subtype text, and on concession rows, which append the concession description.
        ''' </summary>
        Public Property DS_OBSERVACAO As String
        ''' <summary>
        ''' Null when the configured UF matches none of the three mapped states.
        ''' </summary>
        Public Property FK_MODALIDADE_TCE As Integer?
        ''' <summary>
        ''' Is -1 on the rows GetDados marks as electronic and 0 elsewhere. It has no access
        ''' modifier, which for a property in a VB class means Public.
        ''' </summary>
        Property FL_ELETRONICA As Short
        ''' <summary>
        ''' Holds the id from clsLeiLicitacaoRepository.RetornarId for the row's law, not the enum's
        ''' own value.
        ''' </summary>
        Public Property ID_LEI_LICITACAO As Integer
        ''' <summary>
        ''' Null when the PNCP code was Nenhum. Nullable(Of Integer) is the same type as the
        ''' Integer? used by FK_MODALIDADE_TCE.
        ''' </summary>
        Public Property ID_PNCP_MODALIDADE_COMPRA As Nullable(Of Integer)

    End Class
End Class
