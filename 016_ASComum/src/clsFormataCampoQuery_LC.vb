''' <summary>
''' Builds the column lists for a set of numbered queries. Every CarregaCamposQuery method feeds the
''' inherited Insere one entry per column, and each entry is an ordinal, a column name, a Portuguese
''' caption and a type tag from the base class's enuTipoCampoFormatador. The class declares no
''' fields, so any storage Insere uses belongs to the base class, and all the loaders share it.
''' Ordinals restart at 1 in every loader and usually climb by one, though a few lists skip a
''' number. Several loaders repeat another loader's list entry for entry, so an edit to one leaves
''' its twin as it was.
''' </summary>
Public Class clsFormataCampoQuery_LC
    Inherits clsFormataCampoQuery_AS

    ''' <summary>
    ''' The body is empty, so building the object adds no entries. Visual Basic still runs the base
    ''' class's parameterless constructor first, and the column list only fills when one of the
    ''' loaders below is called. None of the loaders clears earlier entries before adding its own,
    ''' so any reset between two loads is left to the base class or the caller.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads a two-entry list: the expense-nature code as tpLong at ordinal 1 and its description
    ''' as tpText at ordinal 2. The same two column names reappear in Query9 and Query148 at
    ''' ordinals 10 and 17 and in Query88 at 21 and 22, where the code's caption gains "da".
    ''' </summary>
    Public Sub CarregaCamposQuery5()
        ' Every call in this class passes its arguments in this order: ordinal, column name,
        ' caption, type tag. The ordinals are written by hand rather than counted, so putting a
        ' new line in the middle of a list means renumbering the lines after it to keep the
        ' sequence rising.
        Insere(1, "cdCategoriaEconomica", "Código Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "dsCategoriaEconomica", "Descrição da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads the budget-line columns in this order: year, expense code, the organisational and
    ''' programmatic classification codes, their names, and then the unit, department, application
    ''' and managing-unit columns. It passes 29 entries numbered 1 to 20 and 22 to 30, so no entry
    ''' carries 21. Query148 passes exactly the same names, captions, types and ordinals, so the two
    ''' lists stay alike only if both are edited together.
    ''' </summary>
    Public Sub CarregaCamposQuery9()
        ' dtAno is a year and goes in as tpInteger. The classification codes from cdFuncao to
        ' cdSubProjetoSubAtividade are also tpInteger, while cdDespesa and cdOrgaoReduzido use
        ' tpLong.
        Insere(1, "dtAno", "Ano da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "cdOrgaoReduzido", "Código do Orgão Reduzido", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "cdFuncao", "Código da Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' Captions do not follow the column names. cdPrograma is captioned as the sub-function and
        ' cdSubPrograma on the next line as the program, and dsPrograma and dsSubPrograma at 15
        ' and 16 keep the same pairing. Query88 and Query148 give these four columns identical
        ' captions.
        Insere(5, "cdPrograma", "Código da Sub-Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(6, "cdSubPrograma", "Código do Programa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(7, "cdDestino", "Código do Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(8, "cdProjetoAtividade", "Código do Projeto Atividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(9, "cdSubProjetoSubAtividade", "Código do SubProjeto SubAtividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' cdCategoriaEconomica is the same column name as Query5's ordinal 1, but here it sits at
        ' ordinal 10. An ordinal only has meaning inside the loader that assigns it.
        Insere(10, "cdCategoriaEconomica", "Código da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(11, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(12, "inIncorporacaoPatrimonial", "Indicador de Incorporação Patrimonial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "nmOrgao", "Nome do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "dsFuncao", "Nome da Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "dsPrograma", "Nome da Sub-Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(16, "dsSubPrograma", "Nome do Programa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "dsCategoriaEconomica", "Nome da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(18, "dsFonteRecurso", "Nome da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "dsProjetoAtividade", "Nome do Projeto/Atividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' cdOrgao is passed as tpText even though cdOrgaoReduzido at 3 is tpLong, so the type tag
        ' is chosen column by column and not by the "cd" prefix. The code columns from here to
        ' ordinal 29 (cdUnidade, cdDepartamento, cdAplicacao, cdUnidadeGestora) likewise go in as
        ' text.
        Insere(20, "cdOrgao", "Código do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The call is written in lower case, but Visual Basic identifiers are case-insensitive, so
        ' it reaches the same inherited Insere as the lines above. The ordinal jumps from 20 to 22
        ' here.
        insere(22, "cdUnidade", "Código da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(23, "nmUnidade", "Nome da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(24, "cdDepartamento", "Código do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(25, "nmDepartamento", "Nome do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(26, "cdAplicacao", "Código da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(27, "nmAplicacao", "Nome da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(28, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(29, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' cdDespesaPrincipal closes the list at ordinal 30 as tpLong. The same column name and
        ' caption appear at ordinal 27 in Query88 and at ordinal 5 in Query90.
        insere(30, "cdDespesaPrincipal", "Código da Despesa Principal (Execução Atualização)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
    End Sub

    ''' <summary>
    ''' Loads 15 supplier columns numbered 1 to 15 with no gaps: identity, person type, document and
    ''' registration numbers, category, street code and segment, then contact details. Query63
    ''' covers a similar supplier record, but it names the person-type column tpPessoa rather than
    ''' inPessoaFisicaJuridica and adds separate commercial and correspondence blocks.
    ''' </summary>
    Public Sub CarregaCamposQuery17()
        Insere(1, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "nmFornecedor", "Nome do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "nmFantasia", "Nome Fantasia", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "inPessoaFisicaJuridica", "Indicador de Pessoa Física/Jurídica", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The document number goes in as tpText under the name numCGCCPF, as in Query63 and
        ' Query71. Query116, 119, 139 and 140 pair the same caption with nrCGCCPF, so in these
        ' lists the two spellings are separate column names.
        Insere(5, "numCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "nrInscricaoEstadual", "Número de Inscrição Estadual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(7, "cdCategoria", "Código da Categoria", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' cdLogradouro is tpLong and nrSegmento is tpInteger. The house number nrImovel at 10 is
        ' text, and so are the phone and fax numbers at 12 and 13.
        Insere(8, "cdLogradouro", "Código do Logradouro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(9, "nrSegmento", "Número do Segmento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(10, "nrImovel", "Número do Imóvel", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "dsComplementoLogradouro", "Descrição do Complemento do Logradouro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(12, "nrTelefone", "Número do Telefone", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "nrFaxTelex", "Número do Fax/Telex", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "dsEnderecoInternet", "Descrição do Endereço na Internet", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "nmContato", "Nome do Contato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads 11 supplier-qualification columns: certificate type, qualification codes, supplier
    ''' code, validity and issue dates as tpDate, certificate number and descriptions, and two
    ''' indicator values.
    ''' </summary>
    Public Sub CarregaCamposQuery18()
        ' TipoHabilitacao is the only name in this list without a lower-case type prefix. It goes
        ' in as text.
        Insere(1, "TipoHabilitacao", "Tipo de Habilitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(2, "cdHabilitacao", "Código de Habilitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(3, "cdQualificacao", "Código de Qualificação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(4, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(5, "dtValidade", "Data da Validade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(6, "dtEmissao", "Data de Emissão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(7, "nrCertidao", "Número da Certidão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "dsHabilitacao", "Descrição da Habilitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "dsQualificacao", "Descrição da Qualificação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The last two entries switch to upper-case underscore names, and both the index and its
        ' value use tpCurrency.
        Insere(10, "VL_INDICE_ECONOMICO", "Indicador - Índice", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(11, "VL_VALOR_INDICE", "Indicador - Valor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads the item columns of a purchase process as 37 entries numbered 1 to 37 with no gaps.
    ''' Ordinals 1 to 22 use camel-case names. From 23 on, the names are upper case with underscores
    ''' and cover a price table, quantity bounds, reference data, percentages and reference sources.
    ''' Most amounts and quantities pass tpCurrency; the exception is qtMinima at 18, which is
    ''' tpInteger.
    ''' </summary>
    Public Sub CarregaCamposQuery26()
        Insere(1, "dtAnoProcesso", "Ano do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "cdTipoProcesso", "Código de Tipo de Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(3, "nrProcesso", "Número do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "nrItem", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' dsItemObjeto is tpMemo in this list and in Query73 but tpText in Query44, so a column
        ' name does not carry one fixed type across loaders.
        Insere(5, "dsItemObjeto", "Complemento do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(6, "daMaterial", "Descrição Abreviada do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "qtItemObjeto", "Quantidade do Item do Objeto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(8, "sgUnidadeMedida", "Unidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "vlCotacaoItem", "Valor de Cotação do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(10, "dsPrazoExecucaoItem", "Descrição do Prazo de Execução do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "vlCotacaoTotalItem", "Valor de Cotação Total do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(12, "dsMaterial", "Descrição do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' Lote has no prefix and goes in as tpLong, and nmLote at 14 holds the lot's name.
        ' Query66, 125 and 145 pass Lote as tpInteger instead.
        Insere(13, "Lote", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(14, "nmLote", "Nome do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "cdMaterial", "Código do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' Both Extenso entries use tpCurrency, the same tag as their numeric counterparts at 9 and
        ' 11.
        Insere(16, "vlCotacaoItemExtenso", "Valor de Cotação do Item Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(17, "vlCotacaoTotalItemExtenso", "Valor de Cotação Total do Item Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(18, "qtMinima", "Quantidade Mínima para Cotação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(19, "vlLimiteLances", "Valor Limite entre Lances", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(20, "dsCaracteristica", "Característica do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' cdUnidadeGestora and dsUnidadeGestora are both tpMemo here, as in Query40, 65 and 149.
        ' Query9 passes both as tpText, and Query88 passes the code as tpLong.
        Insere(21, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(22, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        ' The price-table block from CD_TABELA to QT_MAXIMAITEM (ordinals 23 to 31) reappears in
        ' Query44 at ordinals 22 to 30, with identical names, captions and types.
        Insere(23, "CD_TABELA", "Código da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(24, "DS_TABELA", "Descrição da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(25, "DS_ORGAO", "Órgão Regulamentador da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(26, "VL_ESTIMADO", "Valor Estimado da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(27, "DT_INICIO_VIGENCIA", "Início da Vigência da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(28, "DT_FINAL_VIGENCIA", "Fim da Vigência da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(29, "TP_QUANTIDADE", "Tipo da Quantidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(30, "QT_MINIMAITEM", "Quantidade Mínima", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(31, "QT_MAXIMAITEM", "Quantidade Máxima", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(32, "DT_REFERENCIA_VALOR_ESTIMADO", "Data de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        ' PC_BDI_ESTIMADO and PC_ENCARGO_SOCIAL_ESTIMADO are passed as tpCurrency here, while
        ' Query66 and Query145 pass the same two names as tpText.
        Insere(33, "PC_BDI_ESTIMADO", "% de BDI Estimado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(34, "PC_ENCARGO_SOCIAL_ESTIMADO", "% de Encargos Sociais Estimado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(35, "CD_FONTE_REFERENCIA", "Código da Fonte de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(36, "DS_FONTE_REFERENCIA", "Descrição da Fonte de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' Entry 37 stands apart after a blank line. Its name INLC123_06 differs from the
        ' inLC123_06 that Query40 passes at ordinal 106 only in the case of its first two letters,
        ' and the two captions carry different UF notes.
        Insere(37, "INLC123_06", "LC 123/06 - Item Exclusivo ME/EPP (UF=SC)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads the header columns of a purchase process: process keys, modality and bidding type,
    ''' values, reception dates and hours, judgement, guarantee, publication, payment, bid stage,
    ''' managing unit, validity, legal basis, adhesion data, origin process and contract, and
    ''' entries whose captions carry UF notes. It passes 110 entries numbered 1 to 18, 20 to 52, 54
    ''' to 110, and 112 to 113, so 19, 53 and 111 never occur. Later additions sit in groups
    ''' separated by blank lines, and their ordinals continue the sequence.
    ''' </summary>
    Public Sub CarregaCamposQuery40()
        Insere(1, "dtAnoProcesso", "Ano do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "cdTipoProcesso", "Código de Tipo de Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(3, "nrProcesso", "Número do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "cdTipoModalidade", "Código de Tipo de Modalidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(5, "nrModalidade", "Número da Modalidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "cdTipoLicitacao", "Código de Tipo de Licitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(7, "cdRegimeContratacao", "Código de Regime de Contratação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(8, "vlCotacao", "Valor da Cotação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(9, "vlCompraEdital", "Valor da Compra do Edital", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(10, "dsPrazoExecucao", "Descrição do Prazo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "dsValidadeProposta", "Descrição da Validade da Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(12, "dtInicioRecebimento", "Data de Início de Recebimento das Propostas", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        ' Dates are tpDate, but each reception, judgement and bid-stage hour (ordinals 13, 14, 16,
        ' 18, 37, 38 and 62) is its own tpText column. A date and its time therefore travel as two
        ' separate entries.
        Insere(13, "hrInicioRecManha", "Hora de Início de Recebimento pela Manhã", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "hrInicioRecTarde", "Hora de Início de Recebimento pela Tarde", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "dtTerminoRecebimento", "Data de Término de Recebimento das Propostas", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(16, "hrTerminoRec", "Hora de Término de Recebimento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "dtJulgamentoProposta", "Data de Julgamento das Propostas", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(18, "hrJulgamento", "Hora de Julgamento das Propostas", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The ordinal steps from 18 to 20; no entry in this list uses 19.
        Insere(20, "dsGarantia", "Descrição da Garantia", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(21, "dsCriterio", "Descrição do Critério", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(22, "cdIndiceReajuste", "Código do Índice de Reajuste", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(23, "cdIndiceAtualizacao", "Código do Índice de Atualização", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(24, "nmOrgao", "Nome do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The object description and its abbreviated form both go in as tpMemo, like dsCriterio at
        ' 21, while most other descriptions in this list are tpText.
        Insere(25, "dsObjeto", "Descrição do Objeto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(26, "daObjeto", "Descrição Abreviada do Objeto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(27, "dtAnoProtocolo", "Ano do Protocolo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' nrProtocolo is text while its year dtAnoProtocolo is tpInteger. Query68 and Query150
        ' also pass nrProtocolo as text.
        Insere(28, "nrProtocolo", "Número do Protocolo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(29, "dsDecretoLeilaoAlienacao", "Descrição Decreto de Leilão Alienação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(30, "dsDecretoHomologacao", "Descrição Decreto Homologação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(31, "nrPortariaComissao", "Número de Portaria da Comissão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(32, "tpCompra", "Tipo de Compra", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(33, "cdCondicaoPagamento", "Código de Condição de Pagamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(34, "dtExpedicao", "Data de Expedição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(35, "dtHomologacao", "Data de Homologação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        ' stProcesso, the process situation, goes in as tpInteger, not as a text code.
        Insere(36, "stProcesso", "Situação do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(37, "hrTermRecManha", "Hora de Término do Recebimento da Manhã", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(38, "hrTermRecTarde", "Hora de Término de Recebimento da Tarde", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(39, "nmContatoRecebimento", "Pessoa de Contato para Recebimento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(40, "dsCapitalMinimo", "Capital Mínimo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(41, "nmOrdenadorDespesa", "Ordenador de Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(42, "dsFuncaoOrdenador", "Função do Ordenador de Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(43, "vlRecolhimentoPrevio", "Valor do Recolhimento Prévio", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(44, "dtRespostaSolicitacao", "Data Resposta Solicitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(45, "dtSolicitacaoFim", "Data Final para Solicitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(46, "dtSolicitacaoInicio", "Data Inicial para Solicitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(47, "dsFinalidade", "Descrição da Finalidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' dsTipoLicitacao is passed here with the caption "Tipo Pesquisa" and again at ordinal 58
        ' with "Descrição do Tipo de Licitação". The same column name is therefore inserted under
        ' two ordinals in this one list.
        Insere(48, "dsTipoLicitacao", "Tipo Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(49, "dsRegime", "Regime Contratação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(50, "dsModalidade", "Descrição da Modalidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(51, "nrRequisicao", "Número da Requisição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(52, "dtPagamento", "Data de Pagamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        ' The ordinal steps from 52 to 54, so 53 is not used. The three Extenso values starting
        ' here use tpCurrency, like their numeric sources at 8, 9 and 43.
        Insere(54, "vlCotacaoExtenso", "Valor da Cotação Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(55, "vlCompraEditalExtenso", "Valor da Compra do Edital Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(56, "vlRecolhimentoPrevioExtenso", "Valor do Recolhimento Prévio Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(57, "dsCondicaoPagamento", "Descrição da Condição de Pagamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(58, "dsTipoLicitacao", "Descrição do Tipo de Licitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The adjudication total and its Extenso form follow the same pattern, with both entries
        ' tagged tpCurrency.
        Insere(59, "vlAdjudicacaoTotal", "Valor Total da Adjudicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(60, "vlAdjudicacaoTotalExtenso", "Valor Total da Adjudicação por Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' The bid-stage date and hour are captioned as applying only to one modality, but this
        ' loader adds them unconditionally on every call.
        Insere(61, "dtEtapaLances", "Data de Etapa de Lances (Somente Pregão)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(62, "hrEtapaLances", "Hora da Etapa de Lances (Somente Pregão)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(63, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(64, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        ' nrProcAdm and anProcAdm have the same names and types as ordinals 14 and 16 of Query68
        ' and Query150. Here they are captioned as the principal administrative process.
        Insere(65, "nrProcAdm", "Processo Administrativo Principal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(66, "anProcAdm", "Ano do Processo Administrativo Principal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' Upper-case underscore names start here and run to the end of the list. The exceptions
        ' are inLC123_06, dsCategoria and the two clause columns, at ordinals 106 to 109.
        Insere(67, "DT_INICIOVIGENCIA_CREDENCIAMENTO", "Data de Início da Vigência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(68, "DT_FINALVIGENCIA_CREDENCIAMENTO", "Data Final da Vigência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(69, "DS_FORMA_EXECUCAO_PREGAO", "Descrição da Forma de Execução da Modalidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The IN_ and FL_ flag columns in this list (70, 73, 79, 90, 91) are all passed as tpText.
        Insere(70, "IN_LICITACAO_CONSORCIO_PUBLICO", "Licitação realizada por Consórcio Público", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(71, "FK_CARACTERISTICA_OBJETO", "Código da Caraterística do Objeto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(72, "NM_CARACTERISTICA", "Descrição da Caraterística do Objeto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(73, "FL_PERMITE_SUBCONTRATACAO", "Permite Subcontratação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The legal-basis group runs from 74 to 78: code, description, article number as
        ' tpInteger, then clause and law as text.
        Insere(74, "CD_FUNDAMENTACAO", "Código do Fundamento Legal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(75, "DS_FUNDAMENTACAO", "Fundamento Legal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(76, "NR_ARTIGO", "Número do Artigo da Fundamentação Legal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(77, "DS_INCISO", "Descrição do Inciso da Fundamentação Legal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(78, "DS_LEI", "Descrição da Lei da Fundamentação Legal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(79, "FL_PERMITE_CONSORCIO", "Permite Consórcio", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' TP_FORNECIMENTO is tpInteger, while TP_ATUACAO at 87 and TP_PRIORIDADE at 104 go in as
        ' text.
        Insere(80, "TP_FORNECIMENTO", "Tipo de Fornecimento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)

        ' Ordinals 81 to 89 describe an adhesion to another body's process: the adhesion number
        ' and date, the original bidding number and year, the original price-registration minute
        ' number and date, the acting type, and the managing body's document and name.
        Insere(81, "NR_ADESAO", "Número de Adesão do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(82, "DT_ADESAO", "Data da Autorização da Adesão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(83, "NR_LICITACAO_ORIGINAL", "Número da Licitação original do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(84, "DT_ANO_LICITACAO_ORIGINAL", "Ano da Licitação original do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(85, "NR_ATA_RP_ORIGINAL", "Núm. Ata Registro de Preços do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(86, "DT_ATA_RP_ORIGINAL", "Data Ata Registro de Preços do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(87, "TP_ATUACAO", "Tipo de Atuação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(88, "CNPJ_ORGAO_GERENCIADOR", "Documento Órgão Gerenciador do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(89, "NM_ORGAO", "Órgão Gerenciador do Processo de Carona", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' FL_ORCAMENTO_SIGILOSO sits alone in its group at ordinal 90 and, like the other flags,
        ' is text.
        Insere(90, "FL_ORCAMENTO_SIGILOSO", "Orçamento Sigiloso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' Ordinals 91 to 93 add an enrolment flag and its start and end dates. These are separate
        ' from the validity dates already added at 67 and 68.
        Insere(91, "FL_RECEBE_INSCRICAO_CREDENCIAMENTO", "Recebe Inscrição Credenciamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(92, "DT_INICIOINSCRICAO_CREDENCIAMENTO", "Data Inicio Inscrição Credenciamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(93, "DT_FINALINSCRICAO_CREDENCIAMENTO", "Data Final Inscrição Credenciamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)

        ' The justification uses tpMemo and carries a UF note in its caption.
        ' JUSTIFICATIVA_CONTRATACAO at ordinal 16 of Query65 has the same caption under a name
        ' without the DS_ prefix.
        Insere(94, "DS_JUSTIFICATIVA_CONTRATACAO", "Descrição da Justificativa de Contratação (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)

        ' The origin group describes a process at 95 to 97 and a contract at 98 to 100, in the
        ' same order for both: year as tpInteger, managing unit as tpMemo, number as tpLong.
        Insere(95, "ANO_PROCESSO_ORIGEM", "Ano Processo Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(96, "UG_PROCESSO_ORIGEM", "Unidade Gestora Processo Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(97, "NUMERO_PROCESSO_ORIGEM", "Número Processo Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(98, "ANO_CONTRATO_ORIGEM", "Ano Contrato Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(99, "UG_CONTRATO_ORIGEM", "Unidade Gestora Contrato Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(100, "NUMERO_CONTRATO_ORIGEM", "Número Contrato Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)

        ' Code and description of a works specification, both as text and both carrying a UF note.
        Insere(101, "CD_RAMO_TCE", "Código da Especificação da Obra (UF=SC)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(102, "DS_RAMO_TCE", "Descrição da Especificação da Obra (UF=SC)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(103, "TP_OBRA_EXIG_SUB_CON", "Exigência de subcont. de empresas ME/EPP (UF=PR)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' TP_PRIORIDADE is text and VALOR_PERC_COTA, a percentage, is tpCurrency, which is how
        ' most percentages in this class are tagged.
        Insere(104, "TP_PRIORIDADE", "Prioridade de contrat. para fornec. ME/EPP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(105, "VALOR_PERC_COTA", "Percentual de Cota (UF=PR)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)

        Insere(106, "inLC123_06", "LC 123/06 (Exceto SC)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' dsCategoria is captioned simply "Categoria" and is text; Query63 passes a related
        ' nmCategoria at ordinal 8.
        Insere(107, "dsCategoria", "Categoria", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' Lower-case insere again calls the same inherited method. The clause code is tpLong and
        ' its description text.
        insere(108, "cdClausulaProrrogacao", "Código da Cláusula de Prorrogação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        insere(109, "dsClausulaProrrogacao", "Descrição da Cláusula de Prorrogação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' The registration code is text. It is followed by a jump in numbering, since the next
        ' ordinal used is 112.
        insere(110, "CODIGO_REGISTRO_INFO", "Código de Registro da Informação - TCE (UF=SC)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' Ordinal 111 is skipped. The last two entries give the bidding law's description and
        ' abbreviation, both as text.
        Insere(112, "DESCRICAO_LEI_LICITACAO", "Descrição da Lei de Licitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(113, "ABREVIATURA_LEI_LICITACAO", "Abreviatura da Lei de Licitação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads proposal-item columns per supplier as 35 entries numbered 1 to 18 and 20 to 36,
    ''' leaving 19 unused. The list covers the item, quantity, unit value, term, classification,
    ''' product descriptions, lot, brand, supplier name, Extenso values, adjudicated quantity, a
    ''' price-table block, and budget percentages.
    ''' </summary>
    Public Sub CarregaCamposQuery44()
        Insere(1, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "nrItemProposta", "Número do Item da Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' qtItemProposta here and qtItemAdjudicado at 20 are quantities, yet both pass tpCurrency.
        Insere(3, "qtItemProposta", "Quantidade do Item da Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' vlCotacaoProposta is captioned as the unit value and vlCotacaoTotalItem at 9 as the
        ' total per item. Query73 gives vlCotacaoProposta the same caption.
        Insere(4, "vlCotacaoProposta", "Valor Unitário do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(5, "dsPrazoExecucaoProposta", "Descrição de Prazo de Execução da Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "nrClassificacao", "Número de Classificação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(7, "dsItemObjeto", "Complemento do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "daMaterial", "Descrição Abreviada do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "vlCotacaoTotalItem", "Valor Total por Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(10, "sgUnidadeMedida", "Unidade do Item Proposto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "Lote", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(12, "nmLote", "Nome do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "MarcaItemProposta", "Marca do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "dsMaterial", "Descrição do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "cdMaterial", "Código do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(16, "nmFornecedor", "Nome do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "vlCotacaoPropostaExtenso", "Valor Extenso do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(18, "vlCotacaoTotalItemExtenso", "Valor Cotação Total do Item Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' The ordinal steps from 18 to 20.
        Insere(20, "qtItemAdjudicado", "Quantidade do Item Adjudicado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(21, "dsCaracteristica", "Característica do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(22, "CD_TABELA", "Código da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(23, "DS_TABELA", "Descrição da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(24, "DS_ORGAO", "Órgão Regulamentador da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(25, "VL_ESTIMADO", "Valor Estimado da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(26, "DT_INICIO_VIGENCIA", "Início da Vigência da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(27, "DT_FINAL_VIGENCIA", "Fim da Vigência da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(28, "TP_QUANTIDADE", "Tipo da Quantidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(29, "QT_MINIMAITEM", "Quantidade Mínima", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(30, "QT_MAXIMAITEM", "Quantidade Máxima", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' PC_BDI and PC_ENCARGO_SOCIAL drop the _ESTIMADO suffix used in Query26, 66 and 145, so
        ' they are different column names from those.
        Insere(31, "PC_BDI", "% de BDI", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(32, "PC_ENCARGO_SOCIAL", "% de Encargos Sociais", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(33, "DS_TIPO_ORCAMENTO", "Tipo de Orçamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' VL_NOTA_TECNICA, the technical score, goes in as tpCurrency.
        Insere(34, "VL_NOTA_TECNICA", "Nota Técnica", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' The two XMarca columns pair a product description with the brand, as their captions say.
        ' The abbreviated and full forms correspond to daMaterial at 8 and dsMaterial at 14.
        Insere(35, "daMaterialXMarca", "Descrição Abreviada do Produto + Marca", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(36, "dsMaterialXMarca", "Descrição do Produto + Marca", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads 10 amendment columns for a contractual instrument: year, instrument and amendment
    ''' numbers, amendment date, description as tpMemo, value and its Extenso form as tpCurrency,
    ''' expiry date, and two text columns.
    ''' </summary>
    Public Sub CarregaCamposQuery51()
        Insere(1, "dtAnoInstrumentoContratual", "Ano do Instrumento Contratual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrInstrumentoContratual", "Número de Instrumento Contratual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "nrTermoAditivo", "Número de Termo Aditivo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "dtTermoAditivo", "Data de Termo Aditivo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(5, "dsTermoAditivo", "Descrição de Termo Aditivo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(6, "vlTermo", "Valor do Termo Aditivo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(7, "vlTermoExtenso", "Valor do Termo Aditivo Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(8, "dtExpiracao", "Data Expiração do Termo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)

        'coluna alterada para aditivo do torravo
        Insere(9, "DS_COMPLEMENTAR", "Descrição Complementar (RS,SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The last entry is a second amendment number kept as text, separate from the tpLong
        ' nrTermoAditivo at ordinal 3.
        Insere(10, "TERMO_ADITIVO_FENRETEC", "Número Termo Aditivo TCE/SC", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

    End Sub

    ''' <summary>
    ''' Loads a full supplier register as 37 entries numbered 1 to 37 with no gaps: identity and
    ''' documents, category, a commercial address and contact block, bank account, company size and
    ''' PIS/PASEP number, and a matching correspondence block. Apart from cdFornecedor and the two
    ''' CEP columns, every entry is tpText.
    ''' </summary>
    Public Sub CarregaCamposQuery63()
        Insere(1, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "nmFornecedor", "Nome do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "nmFantasia", "Nome Fantasia", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "tpPessoa", "Tipo Pessoa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "numCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "nrInscricaoEstadual", "Número Inscrição Estadual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "nrInscricaoMunicipal", "Número Inscrição Municipal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "nmCategoria", "Nome da Categoria", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "nmLogradouro", "Nome do Logradouro Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "nrImovel", "Número do Imóvel Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "dsComplementoLogradouro", "Complemento Logradouro Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(12, "nmCidade", "Nome da Cidade Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "sgUF", "Sigla do UF Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' cdCEP is tpLong, and cdCEPCorrespondencia at 31 follows the same rule.
        Insere(14, "cdCEP", "CEP Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(15, "nrTelefone", "Número do Telefone Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(16, "nrFaxTelex", "Número Fax/Telex Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "dsEnderecoInternet", "Endereco Internet Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(18, "nmContato", "Nome de Contato Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' NmBairro starts with a capital N, as does NmBairroCorrespondencia at 36.
        Insere(19, "NmBairro", "Nome do Bairro Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(20, "nmPais", "Nome do País Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(21, "ContaCorrente", "Conta Corrente", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(22, "PorteEmpresa", "Porte da Empresa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(23, "nrPISPASEP", "Número do PIS/PASEP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The correspondence block from 24 to 37 repeats the commercial columns with a
        ' Correspondencia suffix. nmTipoLogradouroComercial at 25 is the commercial street type,
        ' but it sits among the correspondence entries rather than in the commercial block.
        Insere(24, "nmTipoLogradouroCorrespondencia", "Tipo de Logradouro Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(25, "nmTipoLogradouroComercial", "Tipo de Logradouro Comercial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(26, "nmLogradouroCorrespondencia", "Nome do Logradouro de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(27, "nrImovelCorrespondencia", "Número do Imóvel de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(28, "dsComplementoLogradouroCorrespondencia", "Complemento Logradouro de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(29, "nmCidadeCorrespondencia", "Nome da Cidade de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(30, "sgUFCorrespondencia", "Sigla do UF de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(31, "cdCEPCorrespondencia", "CEP de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(32, "nrTelefoneCorrespondencia", "Número do Telefone de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(33, "nrFaxTelexCorrespondencia", "Número Fax/Telex de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(34, "dsEnderecoInternetCorrespondencia", "Endereco Internet de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(35, "nmContatoCorrespondencia", "Nome de Contato de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(36, "NmBairroCorrespondencia", "Nome do Bairro de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(37, "nmPaisCorrespondencia", "Nome do País de Correspondência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads price-research header columns as 19 entries numbered 1 to 19. The two descriptions,
    ''' the purpose text, the managing-unit pair, the observation and the justification are all
    ''' tpMemo. The quotation value and its Extenso form are tpCurrency, and the last three entries
    ''' identify an originating requisition.
    ''' </summary>
    Public Sub CarregaCamposQuery65()
        Insere(1, "dtAnoPesquisa", "Ano da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrPesquisa", "Número da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "tpPesquisa", "Tipo da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "dsPesquisa", "Descrição da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(5, "daPesquisa", "Descrição Sucinta da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(6, "vlCotacao", "Valor da Cotação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(7, "dsValidadeProposta", "Validade da Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "dsPrazoExecucao", "Prazo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' dtExpedicao is captioned here as the research date, while Query40 gives the same name
        ' the caption "Data de Expedição".
        Insere(9, "dtExpedicao", "Data da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(10, "vlCotacaoExtenso", "Valor da Cotação Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(11, "cdFinalidade", "Código da Finalidade (Objeto Padrão)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(12, "dsFinalidade", "Descrição da Finalidade (Objeto Padrão)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(13, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(14, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(15, "DS_OBSERVACAO", "Observação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(16, "JUSTIFICATIVA_CONTRATACAO", "Descrição da Justificativa de Contratação (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(17, "ANO_REQUISICAO_ORIGEM", "Ano da Requisição de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(18, "NUMERO_REQUISICAO_ORIGEM", "Número da Requisição de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' UNIDADE_GESTORA_ORIGEM is tpLong, unlike the tpMemo managing-unit code at 13 of this
        ' list and UG_PROCESSO_ORIGEM in Query40.
        Insere(19, "UNIDADE_GESTORA_ORIGEM", "Código da Unidade Gestora de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
    End Sub

    ''' <summary>
    ''' Loads price-research item columns as 26 entries numbered 1 to 26. Ordinals 1 to 19 follow
    ''' Query145's layout with some differences: qtItemPesquisa is tpDouble here and tpCurrency
    ''' there, VlCotacaoItemExtenso is tpDouble here and tpText there, and the term column is spelt
    ''' with a cedilla here. From 20 on, this list adds reference-source and works-location columns,
    ''' while Query145 adds expense and execution type.
    ''' </summary>
    Public Sub CarregaCamposQuery66()
        Insere(1, "dtAnoPesquisa", "Ano da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrPesquisa", "Número da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "nrItem", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "daMaterial", "Descrição Abreviada do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "dsItemPesquisa", "Complemento do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The quantity is tpDouble here, while most other quantities in this class are tpCurrency.
        Insere(6, "qtItemPesquisa", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(7, "sgUnidadeMedida", "Descrição da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' VlCotacaoItem starts with a capital V; Query145's ordinal 8 passes vlCotacaoItem.
        Insere(8, "VlCotacaoItem", "Valor de Cotação do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' The name contains "ç", so dsPrazoExecução is a different string from the dsPrazoExecucao
        ' passed by Query145 and Query40.
        Insere(9, "dsPrazoExecução", "Prazo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "dsMaterial", "Descrição do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "Lote", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(12, "nmLote", "Nome do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "cdMaterial", "Código do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(14, "VlCotacaoItemExtenso", "Valor de Cotação do Item Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(15, "vlCotacaoTotalItem", "Valor Total da Cotação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(16, "dsCaracteristica", "Característica do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "DT_REFERENCIA_VALOR_ESTIMADO", "Data de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(18, "PC_BDI_ESTIMADO", "% BDI", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "PC_ENCARGO_SOCIAL_ESTIMADO", "% Encargos Sociais", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(20, "CD_FONTE_REFERENCIA", "Código da Fonte de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(21, "DS_FONTE_REFERENCIA", "Descrição da Fonte de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' Ordinals 22 to 26 carry UF notes in their captions. Location, longitude, latitude and
        ' works type are text, and only the contracting regime code is tpLong.
        Insere(22, "DS_LOCAL_OBRA_SERVICO", "Localização Obra\Prestação de Serviço (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(23, "DS_LONGITUDE", "Longitude (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(24, "DS_LATITUDE", "Latitude (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(25, "CD_REGIME_CONTRATACAO", "Regime de Contratação (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(26, "TIPO_OBRA", "Tipo de Obra (UF=SP)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads requesting-body and administrative-process columns as 19 entries numbered 1 to 19.
    ''' Query150 passes the same names, captions, types and ordinals, except the name at 17, which
    ''' is InProcAdmPrincipal here and inProcAdmPrincipal there. The body, unit and department codes
    ''' are text; only the process number, month and year are numeric.
    ''' </summary>
    Public Sub CarregaCamposQuery68()
        Insere(1, "nmOrgao", "Nome do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(2, "naOrgao", "Nome Abreviado do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "sgOrgao", "Sigla do Órgao", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "nrRequisicao", "Número da Requisição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "nrProtocolo", "Número do Protocolo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "nmUnidade", "Nome da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "naUnidade", "Nome Abreviado da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "sgUnidade", "Sigla da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "cdUnidade", "Código da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "cdOrgao", "Código do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "cdDepartamento", "Código do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(12, "nmDepartamento", "Nome do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "sgDepartamento", "Sigla do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "nrProcAdm", "Processo Administrativo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(15, "msProcAdm", "Mês do Processo Administrativo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(16, "anProcAdm", "Ano do Processo Administrativo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' InProcAdmPrincipal starts with a capital I; Query150's ordinal 17 uses a lower-case i.
        Insere(17, "InProcAdmPrincipal", "Processo Administrativo Principal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The last two entries hold a module description and a key, both as text.
        Insere(18, "DESCRICAO_MODULO_1DOC", "Módulo 1Doc", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "CHAVE_1DOC", "Chave 1Doc", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads item expense-allocation columns as 7 entries numbered 1 to 7, and Query146 repeats
    ''' this list exactly. Query90 has the same columns plus cdDespesaPrincipal at ordinal 5, which
    ''' moves Lote, TP_EXECUCAO and vlEstimado up by one.
    ''' </summary>
    Public Sub CarregaCamposQuery69()
        Insere(1, "nrItem", "Numero do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' qtdeItem is a quantity passed as tpCurrency, the same tag vlEstimado uses at 7.
        Insere(3, "qtdeItem", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(4, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' Lote is captioned as the lot's code here. TP_EXECUCAO on the next line is tpLong,
        ' whereas Query145 passes it as tpText.
        Insere(5, "Lote", "Código do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "TP_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(7, "vlEstimado", "Valor Estimado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads per-supplier totals as 6 entries: name, the total to two decimal places, its Extenso
    ''' form, the total to four decimal places, the document number and the supplier code.
    ''' </summary>
    Public Sub CarregaCamposQuery71()
        Insere(1, "nmFornecedor", "Nome do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(2, "ValoresTotaisFornecedor", "Valor total por fornecedor (2 casas decimais)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(3, "ValoresTotaisFornecedorExtenso", "Valores Totais Fornecedor Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' Both totals use tpCurrency. Only the "4" suffix on the name and the caption set this
        ' four-decimal total apart from the two-decimal one at ordinal 2.
        Insere(4, "ValoresTotaisFornecedor4", "Valor total por fornecedor (4 casas decimais)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(5, "numCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' CDFORNECEDOR is written in upper case and comes last here, while other loaders put
        ' cdFornecedor first.
        Insere(6, "CDFORNECEDOR", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
    End Sub

    ''' <summary>
    ''' Loads classified proposal items per supplier as 22 entries: supplier, lot, item and product,
    ''' classification date and order, unit value and its Extenso form, quantity, price-table code
    ''' and description, percentage, then brand and unit of measure under upper-case names.
    ''' </summary>
    Public Sub CarregaCamposQuery73()
        Insere(1, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "nmFornecedor", "Nome do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "nmFantasia", "Nome Fantasia", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "Lote", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(5, "nmLote", "Nome do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "nrItem", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(7, "cdMaterial", "Código do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(8, "daMaterial", "Descrição Abreviada do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "dsMaterial", "Descrição do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "dsItemObjeto", "Complemento do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(11, "dtClassificacao", "Data da Classificacao", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(12, "vlCotacaoProposta", "Valor Unitário do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' nrClassificacao is captioned here as the classification order, while Query44's ordinal 6
        ' uses the same name with a shorter caption.
        Insere(13, "nrClassificacao", "Número da Ordem de Classificação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(14, "vlCotacaoPropostaExtenso", "Valor Unitário do Item Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(15, "dsCaracteristica", "Característica do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(16, "qtItemProposta", "Quantidade do Item na Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(17, "CD_TABELA", "Código da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(18, "DS_TABELA", "Descrição da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "VL_PERCENTUAL_PROPOSTA", "Valor Percentual da Tabela", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(20, "DS_MARCA", "Marca", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' SG_UNIDADE_MEDIDA and DS_UNIDADE_MEDIDA are upper-case names and are distinct from the
        ' sgUnidadeMedida and dsUnidadeMedida passed by other loaders.
        Insere(21, "SG_UNIDADE_MEDIDA", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(22, "DS_UNIDADE_MEDIDA", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads commitment columns as 7 entries: number as tpLong, year, date, observation, modality
    ''' execution form, and two further commitment numbers kept as text.
    ''' </summary>
    Public Sub CarregaCamposQuery77()
        Insere(1, "nrEmpenho", "Número do Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "dtAnoEmpenho", "Ano do Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(3, "dtEmpenho", "Data do Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(4, "dsObservacao", "Observação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' DS_FORMA_EXECUCAO_PREGAO has the same name and caption as ordinal 69 of Query40.
        Insere(5, "DS_FORMA_EXECUCAO_PREGAO", "Descrição da Forma de Execução da Modalidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        'N_PedidoEmpenho_Empenho.txt
        Insere(6, "NREMPENHOCP", "Número do Empenho Complementar no CP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "NREMPENHOPAICP", "Número do Empenho Orçamentário (Pai) no CP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

    End Sub

    ''' <summary>
    ''' Loads minute columns as 5 entries: number as tpLong, the minute date and the validity start
    ''' and end as tpDate, and the year as tpInteger at the last ordinal.
    ''' </summary>
    Public Sub CarregaCamposQuery78()
        Insere(1, "nrAta", "Número da Ata", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "dtAta", "Data da Ata", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(3, "DATA_INICIO_VIGENCIA", "Data de Início da Vigência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(4, "DATA_FINAL_VIGENCIA", "Data Final da Vigência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(5, "dtAnoAta", "Ano da Ata", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
    End Sub

    ''' <summary>
    ''' Loads research expense-allocation columns as 27 entries numbered 1 to 27. The budget columns
    ''' overlap Query9's but in another order and with some other types: cdFonteRecurso,
    ''' cdUnidadeGestora and cdAplicacao are tpLong here, while Query9 passes tpInteger, tpText and
    ''' tpText. This list also adds dsDespesa, vlDespesa and vlDespesaExtenso, with the two money
    ''' columns tagged tpCurrency.
    ''' </summary>
    Public Sub CarregaCamposQuery88()
        Insere(1, "dtAnoPesquisa", "Ano da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrPesquisa", "Número da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "dsDespesa", "Descrição da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "vlDespesa", "Valor da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(6, "vlDespesaExtenso", "Valor da Despesa Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(7, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' cdOrgaoReduzido is captioned "Código do Órgão" here, while Query9 and Query148 caption
        ' it as the reduced body code.
        Insere(8, "cdOrgaoReduzido", "Código do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(9, "nmOrgao", "Nome do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(11, "dsUnidadeGestora", "Nome da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(12, "cdFuncao", "Código da Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(13, "dsFuncao", "Nome da Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "cdPrograma", "Código da Sub-Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(15, "dsPrograma", "Nome da Sub-Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(16, "cdSubPrograma", "Código do Programa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(17, "dsSubPrograma", "Nome do Programa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(18, "cdDestino", "Código do Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(19, "cdProjetoAtividade", "Código do Projeto Atividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(20, "dsProjetoAtividade", "Nome do Projeto/Atividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(21, "cdCategoriaEconomica", "Código da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(22, "dsCategoriaEconomica", "Nome da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(23, "dsFonteRecurso", "Nome da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(24, "cdAplicacao", "Código da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(25, "nmAplicacao", "Nome da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' cdOrgao is captioned as the unit code here, while Query9 and Query68 caption it as the
        ' body code. It remains tpText.
        Insere(26, "cdOrgao", "Código da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(27, "cdDespesaPrincipal", "Código da Despesa Principal (Execução Atualização)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
    End Sub

    ''' <summary>
    ''' Loads 8 item-allocation columns: item, expense, quantity, resource source, principal
    ''' expense, lot, execution type and estimated value. The codes are tpLong, and the quantity and
    ''' value are tpCurrency.
    ''' </summary>
    Public Sub CarregaCamposQuery90()
        Insere(1, "nrItem", "Numero do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "qtdeItem", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(4, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' The caption matches the cdDespesaPrincipal entries in Query9 and Query88.
        Insere(5, "cdDespesaPrincipal", "Código da Despesa Principal (Execução Atualização)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "Lote", "Código do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(7, "TP_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(8, "vlEstimado", "Valor Estimado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads negotiation columns per supplier and item as 23 entries: supplier code, trade and
    ''' legal names, document, lot, item, product, quantity, negotiation type, new bid value and
    ''' date, observation, characteristic, price table, percentage, estimated value, unit, and three
    ''' reference figures.
    ''' </summary>
    Public Sub CarregaCamposQuery116()
        Insere(1, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "nmFantasia", "Nome Fantasia", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' nmFornecedor is captioned as the legal name here and in Query139, while other loaders
        ' caption it as the supplier name.
        Insere(3, "nmFornecedor", "Razão Social", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "nrCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "Lote", "Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "nmLote", "Descrição do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "nrItem", "Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(8, "cdMaterial", "Código do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(9, "dsMaterial", "Descrição do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "qtItemObjeto", "Quantidade do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' cdTipoNegociacao is tpText despite its "cd" prefix.
        Insere(11, "cdTipoNegociacao", "Tipo da Negociação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' vlNovoLance is tpCurrency. VL_PERCENTUAL at 18 is also tpCurrency, whereas Query141
        ' passes its VL_PERCENTUAL as tpDouble.
        Insere(12, "vlNovoLance", "Valor do Novo Lance", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(13, "dtNegociacao", "Data da Negociação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(14, "dsNegociacao", "Observação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "dsCaracteristica", "Característica do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' CD_TABELA is tpLong here and in Query153 and 156, but tpInteger in Query26, 44, 73 and
        ' 141.
        Insere(16, "CD_TABELA", "Código da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(17, "DS_TABELA", "Descrição da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(18, "VL_PERCENTUAL", "Valor Percentual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(19, "VL_ESTIMADO", "Valor Estimado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(20, "sgUnidadeMedida", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The three reference figures, percentages included, all go in as tpCurrency.
        Insere(21, "Valor_Referencia", "Valor Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(22, "Percentual_Referencia", "Percentual Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(23, "Percentual_Relacao", "Percentual Relação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads contract columns as 11 entries: year, number, contract, signature, start and expiry
    ''' dates, the supplier's legal and trade names, document, company size and observation.
    ''' Query140 passes an identical list.
    ''' </summary>
    Public Sub CarregaCamposQuery119()
        Insere(1, "dtAnoContrato", "Ano do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrContrato", "Número do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "dtContrato", "Data do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(4, "dtAssinatura", "Data de Assinatura", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(5, "dtInicioContrato", "Data de Início do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(6, "dtExpiracao", "Data de Expiração", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(7, "nmFornecedor", "Razão Social do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "nmFantasia", "Nome Fantasia do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "nrCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "nmPorteEmpresa", "Porte da Empresa do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "DS_OBSERVACAO", "Observação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads lot totals as 5 entries. vlTotalLote is tpDouble and its Extenso form is tpText,
    ''' whereas most Extenso columns in this class use tpCurrency. Lote is tpInteger here.
    ''' </summary>
    Public Sub CarregaCamposQuery125()
        Insere(1, "Lote", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nmLote", "Nome do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "vlTotalLote", "Valor Total do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(4, "vlTotalLoteExtenso", "Valor Total do Lote por Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The exclusive-lot indicator goes in as text.
        Insere(5, "LOTE_EXCLUSIVO_ME_EPP", "Lote Exclusivo ME/EPP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads supplier legal-representative columns as 11 entries: supplier code, trade and legal
    ''' names, document, company size code, representative code, name and document, start,
    ''' credential indicator and end.
    ''' </summary>
    Public Sub CarregaCamposQuery139()
        Insere(1, "cdFornecedor", "Código do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "nmFantasia", "Nome Fantasia", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "nmFornecedor", "Razão Social", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The supplier's document is nrCGCCPF, while the representative's at 8 is nrCNPJCPF; the
        ' two are separate names.
        Insere(4, "nrCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' cdPorteEmpresa is a tpLong code, while Query119 and Query140 pass the company size as
        ' the text column nmPorteEmpresa.
        Insere(5, "cdPorteEmpresa", "Porte da Empresa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' cdreplegal keeps lower case after its prefix, unlike most camel-case names in this
        ' class.
        Insere(6, "cdreplegal", "Código do Representante Legal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(7, "nmRepresentante", "Nome do Representante", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "nrCNPJCPF", "Número CNPJ/CPF", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "dtInicio", "Data Início", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "inCredenciado", "Credenciado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "dtTermino", "Data Término", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' This list matches Query119 entry for entry, so the two stay alike only if both are edited
    ''' together.
    ''' </summary>
    Public Sub CarregaCamposQuery140()
        Insere(1, "dtAnoContrato", "Ano do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrContrato", "Número do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "dtContrato", "Data do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(4, "dtAssinatura", "Data de Assinatura", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(5, "dtInicioContrato", "Data de Início do Contrato", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(6, "dtExpiracao", "Data de Expiração", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(7, "nmFornecedor", "Razão Social do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "nmFantasia", "Nome Fantasia do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "nrCGCCPF", "Número do CNPJ/CPF/Doc. Estrangeiro", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "nmPorteEmpresa", "Porte da Empresa do Fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "DS_OBSERVACAO", "Observação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads tie-resolution columns as 28 entries. First come the classification type and
    ''' description, lot, item, material, table, tender value and percentage, and unit and quantity.
    ''' Then come a winner block (11 to 16) and a tied-supplier block (17 to 22). Last are the
    ''' decline indicator, tie date, observation, and the new proposal's percentage, value and value
    ''' percentage. Percentages here use tpDouble.
    ''' </summary>
    Public Sub CarregaCamposQuery141()
        Insere(1, "TP_CLASSIFICACAO", "Tipo de Classificação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(2, "DESCRICAO", "Descrição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "NR_LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(4, "NR_ITEM", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(5, "CD_MATERIAL", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "CD_TABELA", "Tabela de Preço", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(7, "VL_COTACAO_EDITAL", "Valor Cotação do Edital", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' PERCENTUAL_EDITAL is tpDouble, and QUANTIDADE at 10 is also tpDouble, whereas Query143
        ' passes QUANTIDADE as tpCurrency.
        Insere(8, "PERCENTUAL_EDITAL", "Percentual Edital", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(9, "UNIDADE", "Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "QUANTIDADE", "Quantidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        ' The winner block here and the tied block from 17 follow the same pattern: code,
        ' document, name, company size, proposal value and percentage, with the same type at each
        ' matching position.
        Insere(11, "CD_VENCEDOR", "Código do Fornecedor Vencedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(12, "NR_DOCUMENTO_VENCEDOR", "Número do Documento do Fornecedor Vencedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(13, "NM_VENCEDOR", "Nome do Fornecedor Vencedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "PORTE_EMPRESA_VENCEDOR", "Porte Empresa do Fornecedor Vencedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "VL_PROPOSTA_VENCEDOR", "Valor da Proposta do Vencedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(16, "VL_PERCENTUAL_PROPOSTA_VENCEDOR", "Valor Percentual da Proposta do Vencedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(17, "CD_FORNECEDOR_EMPATADO", "Código do Fornecedor Empatado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(18, "NR_DOCUMENTO_EMPATADO", "Número do Documento do Fornecedor Empatado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(19, "NM_EMPATADO", "Nome do Fornecedor Empatado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(20, "PORTE_EMPRESA_EMPATADO", "Porte Empresa do Fornecedor Empatado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(21, "VL_PROPOSTA_ORIGINAL", "Valor da Proposta Original", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(22, "VL_PERCENTUAL_PROPOSTA_ORIGINAL", "Valor do Percentual da Proposta Original", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(23, "DECLINOU", "Declinou", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(24, "DT_EMPATE", "Data do Empate", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(25, "OBSERVACAO", "Observação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The last three entries describe the new proposal: a percentage over it, its value as
        ' tpCurrency, and its value percentage as tpDouble.
        Insere(26, "VL_PERCENTUAL", "Valor Percentual sobre a Nova Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
        Insere(27, "VL_NOVA_PROPOSTA", "Valor da Nova Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(28, "VL_PERCENTUAL_NOVA_PROPOSTA", "Valor Percental da Nova Proposta", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDouble)
    End Sub

    ''' <summary>
    ''' Loads transfer columns as 15 entries: year, number, transfer and requisition dates, a
    ''' destination block at 5 to 9, the authorisation date, and an origin block at 11 to 15. Each
    ''' block holds a reduced code as tpLong, then code, name and short name as text, then a
    ''' person's name.
    ''' </summary>
    Public Sub CarregaCamposQuery142()
        Insere(1, "ANO_TRANSFERENCIA", "Ano da Transferência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "NUMERO_TRANSFERENCIA", "Número da Transferência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "DATA_TRANSFERENCIA", "Data da Transferência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(4, "DATA_REQUISICAO", "Data da Requisição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(5, "CODIGO_RED_ORGAO_DESTINO", "Código Reduzido do Órgao de Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "cdOrgaoDestino", "Código do Órgão de Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "nmOrgaoDestino", "Nome do Órgão de Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "naOrgaoDestino", "Nome Reduzido do Órgão de Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "NOME_REQUISITANTE", "Nome do Requisitante", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "DATA_AUTORIZACAO", "Data da Autorização", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(11, "CODIGO_RED_ORGAO_ORIGEM", "Código Reduzido do Órgão de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(12, "cdOrgaoOrigem", "Código do Órgão de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "nmOrgaoOrigem", "Nome do Órgão de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "naOrgaoOrigem", "Nome Reduzido do Órgão de Origem", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "NOME_AUTORIZADOR", "Nome do Autorizador", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads lot-item balance columns as 9 entries: lot and item numbers as tpLong under upper-case
    ''' LOTE and ITEM, material code, description as tpMemo, short description, unit of measure
    ''' description and abbreviation, and quantity and balance, both tpCurrency.
    ''' </summary>
    Public Sub CarregaCamposQuery143()
        Insere(1, "LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "ITEM", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "cdMaterial", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "dsMaterial", "Descrição do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(5, "daMaterial", "Descrição Reduzida do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "dsUnidadeMedida", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "sgUnidadeMedida", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "QUANTIDADE", "Quantidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(9, "SALDO", "Saldo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads publication columns as 4 entries: publication and dispatch dates as tpDate, then the
    ''' official body's type and name as text.
    ''' </summary>
    Public Sub CarregaCamposQuery144()
        Insere(1, "DATA_PUBLICACAO", "Data de Publicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(2, "DATA_REMESSA", "Data da Remessa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(3, "dsIdentificador", "Tipo de Órgão Oficial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "nmOrgaoOficial", "Nome do Órgão Oficial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads price-research item columns with expense data as 21 entries. After the layout it
    ''' shares with Query66, ordinals 20 and 21 add the expense code and the execution type.
    ''' </summary>
    Public Sub CarregaCamposQuery145()
        Insere(1, "dtAnoPesquisa", "Ano da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "nrPesquisa", "Número da Pesquisa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "nrItem", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "daMaterial", "Descrição Abreviada do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "dsItemPesquisa", "Complemento do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "qtItemPesquisa", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(7, "sgUnidadeMedida", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "vlCotacaoItem", "Valor de Cotação do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(9, "dsPrazoExecucao", "Prazo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "dsMaterial", "Descrição do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "Lote", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(12, "nmLote", "Nome do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "cdMaterial", "Código do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' VlCotacaoItemExtenso is tpText here.
        Insere(14, "VlCotacaoItemExtenso", "Valor de Cotação do Item Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(15, "VlCotacaoTotalItem", "Valor Total da Cotação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(16, "dsCaracteristica", "Característica do Produto", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "DT_REFERENCIA_VALOR_ESTIMADO", "Data de Referência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(18, "PC_BDI_ESTIMADO", "% BDI", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "PC_ENCARGO_SOCIAL_ESTIMADO", "% Encargos Sociais", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' CdDespesa starts with a capital C, unlike the cdDespesa used by other loaders.
        Insere(20, "CdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' TP_EXECUCAO is text here, while Query69, 90 and 146 pass the same name as tpLong.
        Insere(21, "TP_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' This list matches Query69 entry for entry, so the two stay alike only if both are edited
    ''' together.
    ''' </summary>
    Public Sub CarregaCamposQuery146()
        Insere(1, "nrItem", "Numero do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "qtdeItem", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(4, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(5, "Lote", "Código do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "TP_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(7, "vlEstimado", "Valor Estimado", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads the resource-source pair: code as tpLong and description as tpText. Query9 and
    ''' Query148 pass cdFonteRecurso as tpInteger and caption the description as a name.
    ''' </summary>
    Public Sub CarregaCamposQuery147()
        Insere(1, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "dsFonteRecurso", "Descrição da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' This list matches Query9 entry for entry, including the gap at ordinal 21.
    ''' </summary>
    Public Sub CarregaCamposQuery148()
        Insere(1, "dtAno", "Ano da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "cdOrgaoReduzido", "Código do Orgão Reduzido", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "cdFuncao", "Código da Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(5, "cdPrograma", "Código da Sub-Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(6, "cdSubPrograma", "Código do Programa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(7, "cdDestino", "Código do Destino", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(8, "cdProjetoAtividade", "Código do Projeto Atividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(9, "cdSubProjetoSubAtividade", "Código do SubProjeto SubAtividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(10, "cdCategoriaEconomica", "Código da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(11, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(12, "inIncorporacaoPatrimonial", "Indicador de Incorporação Patrimonial", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "nmOrgao", "Nome do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' Lower-case insere reaches the same inherited method as Insere.
        insere(14, "dsFuncao", "Nome da Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(15, "dsPrograma", "Nome da Sub-Função", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(16, "dsSubPrograma", "Nome do Programa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(17, "dsCategoriaEconomica", "Nome da Natureza da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(18, "dsFonteRecurso", "Nome da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "dsProjetoAtividade", "Nome do Projeto/Atividade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(20, "cdOrgao", "Código do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' The ordinal jumps from 20 to 22, as it does in Query9.
        insere(22, "cdUnidade", "Código da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(23, "nmUnidade", "Nome da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(24, "cdDepartamento", "Código do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(25, "nmDepartamento", "Nome do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(26, "cdAplicacao", "Código da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(27, "nmAplicacao", "Nome da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(28, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(29, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        insere(30, "cdDespesaPrincipal", "Código da Despesa Principal (Execução Atualização)", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
    End Sub

    ''' <summary>
    ''' Loads process expense-allocation columns as 11 entries: process year, type and number,
    ''' expense code and description, value, resource source, the value's Extenso form at 8 (placed
    ''' after the source rather than beside the value), application code as tpLong, and the
    ''' managing-unit pair as tpMemo.
    ''' </summary>
    Public Sub CarregaCamposQuery149()
        Insere(1, "dtAnoProcesso", "Ano do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "cdTipoProcesso", "Código de Tipo de Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(3, "nrProcesso", "Número do Processo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "cdDespesa", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(5, "dsDespesa", "Descrição da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "vlDespesa", "Valor da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(7, "cdFonteRecurso", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(8, "vlDespesaExtenso", "Valor da Despesa Extenso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(9, "cdAplicacao", "Código da Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(10, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        Insere(11, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
    End Sub
    ''' <summary>
    ''' This list matches Query68 except for the casing of the name at ordinal 17.
    ''' </summary>
    Public Sub CarregaCamposQuery150()
        Insere(1, "nmOrgao", "Nome do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(2, "naOrgao", "Nome Abreviado do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(3, "sgOrgao", "Sigla do Órgao", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "nrRequisicao", "Número da Requisição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(5, "nrProtocolo", "Número do Protocolo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(6, "nmUnidade", "Nome da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "naUnidade", "Nome Abreviado da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "sgUnidade", "Sigla da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "cdUnidade", "Código da Unidade", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(10, "cdOrgao", "Código do Órgão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "cdDepartamento", "Código do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(12, "nmDepartamento", "Nome do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(13, "sgDepartamento", "Sigla do Departamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(14, "nrProcAdm", "Processo Administrativo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(15, "msProcAdm", "Mês do Processo Administrativo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(16, "anProcAdm", "Ano do Processo Administrativo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        ' inProcAdmPrincipal starts with a lower-case i here.
        Insere(17, "inProcAdmPrincipal", "Processo Administrativo Principal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(18, "DESCRICAO_MODULO_1DOC", "Módulo 1Doc", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(19, "CHAVE_1DOC", "Chave 1Doc", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub


    ''' <summary>
    ''' Loads commitment-request item columns as 17 entries in blank-line groups: lot, item,
    ''' material with execution type and unit, then brand, quantity, unit and total values, then
    ''' annulled and reusable quantity and value. Ordinals 1 to 13 match Query152, and 1 to 9 also
    ''' match Query155.
    ''' </summary>
    Public Sub CarregaCamposQuery151()
        Insere(1, "NUMERO_LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "DESCRICAO_LOTE", "Descrição do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(3, "NUMERO_ITEM", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "DESCRICAO_ITEM", "Descrição do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(5, "CODIGO_MATERIAL", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "DESCRICAO_MATERIAL", "Descrição do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' TIPO_EXECUCAO is text and is a different name from the TP_EXECUCAO used in Query69, 90,
        ' 145 and 146.
        Insere(7, "TIPO_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "SIGLA_UNIDADE_MEDIDA", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "DESCRICAO_UNIDADE_MEDIDA", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(10, "MARCA_ITEM", "Marca do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' Every quantity and value from here to ordinal 17 uses tpCurrency.
        Insere(11, "QUANTIDADE_ITEM", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(12, "VALOR_UNITARIO_ITEM", "Valor Unitário do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(13, "VALOR_TOTAL_ITEM", "Valor Total do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)

        ' Ordinals 14 and 15 hold the annulled quantity and value, and 16 and 17 the quantity and
        ' value to reuse, in the same quantity-then-value order.
        Insere(14, "QUANTIDADE_ANULADA_ITEM", "Quantidade Anulada do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(15, "VALOR_ANULADO_ITEM", "Valor Anulado do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(16, "QUANTIDADE_REUTILIZAR_ITEM", "Quantidade a Reutilizar do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(17, "VALOR_REUTILIZAR_ITEM", "Valor a Reutilizar do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads commitment-request items with their expense allocation as 19 entries. After the first
    ''' 13, which match Query151, come the expense code, expense composition as text, resource
    ''' source, application code, and the commitment-request year and number.
    ''' </summary>
    Public Sub CarregaCamposQuery152()
        Insere(1, "NUMERO_LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "DESCRICAO_LOTE", "Descrição do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(3, "NUMERO_ITEM", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "DESCRICAO_ITEM", "Descrição do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(5, "CODIGO_MATERIAL", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "DESCRICAO_MATERIAL", "Descrição do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "TIPO_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "SIGLA_UNIDADE_MEDIDA", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "DESCRICAO_UNIDADE_MEDIDA", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(10, "MARCA_ITEM", "Marca do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(11, "QUANTIDADE_ITEM", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(12, "VALOR_UNITARIO_ITEM", "Valor Unitário do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(13, "VALOR_TOTAL_ITEM", "Valor Total do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)

        Insere(14, "CODIGO_DESPESA", "Código da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(15, "COMPOSICAO_DESPESA", "Composição da Despesa", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(16, "CODIGO_FONTE_RECURSO", "Código da Fonte de Recurso", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)

        Insere(17, "CODIGO_APLICACAO", "Código de Aplicação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        ' ANO_PEDIDO_EMPENHO is tpLong here, but Query154 passes the same name as tpInteger.
        Insere(18, "ANO_PEDIDO_EMPENHO", "Ano do Pedido de Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(19, "NUMERO_PEDIDO_EMPENHO", "Número do Pedido de Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
    End Sub

    ''' <summary>
    ''' Loads price-table commitment-request items as 13 entries: lot, the price table in place of
    ''' an item, material and unit, quantity, unit and total values, and the annulled quantity and
    ''' value. Query156 uses the same first 8 entries.
    ''' </summary>
    Public Sub CarregaCamposQuery153()
        Insere(1, "LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "NM_LOTE", "Descrição do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(3, "CD_TABELA", "Código da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "DS_TABELA", "Descrição da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(5, "CODIGO_MATERIAL", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "DESCRICAO_MATERIAL", "Descrição do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "SIGLA_UNIDADE_MEDIDA", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "DESCRICAO_UNIDADE_MEDIDA", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(9, "QUANTIDADE", "Quantidade do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(10, "VALOR_UNITARIO", "Valor Unitário do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(11, "VALOR_TOTAL", "Valor Total do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(12, "QUANTIDADE_ANULADA_ITEM", "Quantidade Anulada do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(13, "VALOR_ANULADO_ITEM", "Valor Anulado do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads annulments of a commitment request as 10 entries: request year and number, commitment
    ''' number and managing unit as text, then the annulment's year, number, date, reason and value,
    ''' and a reuse indicator.
    ''' </summary>
    Public Sub CarregaCamposQuery154()
        Insere(1, "ANO_PEDIDO_EMPENHO", "Ano do Pedido de Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(2, "NUMERO_PEDIDO_EMPENHO", "Número do Pedido de Empenho", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(3, "NUMERO_EMPENHO_CP", "Número do Empenho - CP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(4, "UG_EMPENHO_CP", "Unidade Gestora Empenho - CP", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        ' These entries use generic names (ANO, NUMERO, DATA, MOTIVO, VALOR). VALOR also appears
        ' in Query155 and Query156, where it is captioned as an annulled unit value.
        Insere(5, "ANO", "Ano da Anulação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        Insere(6, "NUMERO", "Número da Anulação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(7, "DATA", "Data da Anulação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        Insere(8, "MOTIVO", "Motivo da Anulação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "VALOR", "Valor da Anulação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        ' The reuse indicator goes in as text.
        Insere(10, "FL_RETORNA_VALOR_PEDIDO_EMP", "Reutilizar o Valor/Quantidade Anulada", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Loads annulled item columns as 12 entries: the first 9 match Query151, then come the
    ''' annulled quantity, unit value and total.
    ''' </summary>
    Public Sub CarregaCamposQuery155()
        Insere(1, "NUMERO_LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "DESCRICAO_LOTE", "Descrição do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(3, "NUMERO_ITEM", "Número do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "DESCRICAO_ITEM", "Descrição do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(5, "CODIGO_MATERIAL", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "DESCRICAO_MATERIAL", "Descrição do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "TIPO_EXECUCAO", "Tipo de Execução", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "SIGLA_UNIDADE_MEDIDA", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(9, "DESCRICAO_UNIDADE_MEDIDA", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' QUANTIDADE, VALOR and VALOR_TOTAL appear here with the same captions as ordinals 9 to 11
        ' of Query156, all as tpCurrency.
        Insere(10, "QUANTIDADE", "Quantidade Anulada do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(11, "VALOR", "Valor Unitário Anulado do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(12, "VALOR_TOTAL", "Valor Total Anulado do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub

    ''' <summary>
    ''' Loads annulled price-table items as 11 entries: the first 8 match Query153, then come the
    ''' annulled quantity, unit value and total.
    ''' </summary>
    Public Sub CarregaCamposQuery156()
        Insere(1, "LOTE", "Número do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(2, "NM_LOTE", "Descrição do Lote", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(3, "CD_TABELA", "Código da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(4, "DS_TABELA", "Descrição da Tabela de Preços", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        Insere(5, "CODIGO_MATERIAL", "Código do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        Insere(6, "DESCRICAO_MATERIAL", "Descrição do Material", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(7, "SIGLA_UNIDADE_MEDIDA", "Sigla da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        Insere(8, "DESCRICAO_UNIDADE_MEDIDA", "Descrição da Unidade de Medida", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)

        ' The captions for QUANTIDADE and VALOR_TOTAL here describe annulled amounts, while
        ' Query153 captions the same names as the item's quantity and total.
        Insere(9, "QUANTIDADE", "Quantidade Anulada do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(10, "VALOR", "Valor Unitário Anulado do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        Insere(11, "VALOR_TOTAL", "Valor Total Anulado do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
    End Sub


End Class
