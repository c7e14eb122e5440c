' Adds a clustered primary key to each of a long list of tables, one ALTER TABLE statement per
' table, in SQL Server's dialect (square-bracket names, WITH NOCHECK, PRIMARY KEY CLUSTERED).
' CriaIndices writes each statement into the shared field glbSQL and then calls ExecutaSQL with no
' arguments. The statement text therefore travels through that field rather than through a
' parameter, and each assignment must be executed before the next one overwrites it. Each
' statement touches only its own table and names its constraint Idx_ followed by the table name.
' Running the whole sequence again on the same database meets constraints that already exist, and
' the outcome then depends on how ExecutaSQL handles the server's error.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports SULibrary.Constantes
Imports VBLibrary.String
Imports VBLibrary.Msgbox
Imports SULibrary.modSULIB
Imports SUControls.SUInputBox
Imports GP.Comum.Constantes
Imports SUControls

Partial Public Class clrFormPrincipal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' The statements are listed by table name, but SQL Server needs no particular order among
    ''' them, because a primary key refers only to its own table. A new statement can therefore go
    ''' anywhere in the list. Each statement assumes that its table and key columns already exist
    ''' and that every key column is declared NOT NULL, since SQL Server refuses a primary key on a
    ''' nullable column. It also assumes the table has no primary key and no clustered index yet,
    ''' because a table can hold only one of each.
    ''' </summary>
    Sub CriaIndices()

        ' WITH NOCHECK controls whether existing rows are validated for FOREIGN KEY and CHECK
        ' constraints. A PRIMARY KEY is still enforced on existing data, because SQL Server builds
        ' a unique clustered index for it. Rows keyed (1,10,0) and (1,10,1) on NrBanco, NrAgencia,
        ' DgAgencia can coexist, while two rows both keyed (1,10,0) make this statement fail.
        glbSQL = " ALTER TABLE Agencia WITH NOCHECK ADD CONSTRAINT [Idx_Agencia] PRIMARY KEY CLUSTERED (NrBanco,NrAgencia,DgAgencia)"
        ' ExecutaSQL takes no argument and runs whatever glbSQL holds when it is called, which is
        ' why every assignment is followed at once by a call. If one call were dropped, that
        ' table's key would be skipped without notice, because the next assignment replaces the
        ' text. No transaction is opened here, so keys added before a failed statement stay in
        ' place unless ExecutaSQL itself undoes them.
        ExecutaSQL()

        ' With a single-column key, each cdAgenteNocivo value may appear only once. A second row
        ' carrying a value already present, such as 7, is rejected once the key exists. Constraint
        ' names must be unique within the schema, and the Idx_ plus table-name pattern keeps them
        ' distinct as long as the table names differ.
        glbSQL = " ALTER TABLE AGENTENOCIVO WITH NOCHECK ADD CONSTRAINT [Idx_AGENTENOCIVO] PRIMARY KEY CLUSTERED (cdAgenteNocivo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ATOPESSOAL WITH NOCHECK ADD CONSTRAINT [Idx_ATOPESSOAL] PRIMARY KEY CLUSTERED (CdAtoPessoal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ATOTIPOMOVIMENTO WITH NOCHECK ADD CONSTRAINT [Idx_ATOTIPOMOVIMENTO] PRIMARY KEY CLUSTERED (CdTipoMovimentoAto)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE AUSENCIA WITH NOCHECK ADD CONSTRAINT [Idx_AUSENCIA] PRIMARY KEY CLUSTERED (cdAusencia)"
        ExecutaSQL()

        ' The clustered key orders rows physically by cdPais, then cdUF, then cdMunicipio, then
        ' cdBairro. A query filtering on a leading prefix, such as one cdPais and cdUF pair, reads
        ' a contiguous range, while a filter on cdBairro alone cannot seek on this index. The same
        ' cdBairro value may repeat under different cdMunicipio values; LOGRADOURO below follows
        ' the same four-level pattern with cdLogradouro.
        glbSQL = " ALTER TABLE BAIRRO WITH NOCHECK ADD CONSTRAINT [Idx_BAIRRO] PRIMARY KEY CLUSTERED (cdPais,cdUF,cdMunicipio,cdBairro)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE BANCO WITH NOCHECK ADD CONSTRAINT [Idx_BANCO] PRIMARY KEY CLUSTERED (NrBanco)"
        ExecutaSQL()

        ' Every nonclustered index on a table carries the clustered key as its row locator, so
        ' these eight columns are copied into each such index on BASEENCARGOS. Widening this key
        ' widens those indexes too. The combined byte width of the key columns must also stay
        ' within SQL Server's index key size limit, or the statement is rejected.
        glbSQL = " ALTER TABLE BASEENCARGOS WITH NOCHECK ADD CONSTRAINT [Idx_BASEENCARGOS] PRIMARY KEY CLUSTERED (cdPessoa,dtEncargo,tpCalculo,sqHabilitacao,CdMatricula,SqContrato,CdVerba,dtCompetencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE BASEFORMULA WITH NOCHECK ADD CONSTRAINT [Idx_BASEFORMULA] PRIMARY KEY CLUSTERED (CdFormula,CdEtapa,TpEtapa,SqBaseFormula)"
        ExecutaSQL()

        ' Uniqueness covers all four columns together. CdMatricula 5 with SqContrato 1 can hold
        ' CdBeneficiario 1 once under each distinct TpPensao value, but not twice under the same
        ' TpPensao.
        glbSQL = " ALTER TABLE BENEFICIARIO WITH NOCHECK ADD CONSTRAINT [Idx_BENEFICIARIO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,TpPensao,CdBeneficiario)"
        ExecutaSQL()

        ' CAGEDVERBAS, GPSVERBAS, GRFCVERBAS, IPERGSVERBAS and SEFIPVERBAS all use the same key
        ' (cdTipo, cdVerba). A given cdVerba may therefore appear once per cdTipo in each of them;
        ' GRPMVERBAS further down inserts CdFundo between the two columns.
        glbSQL = " ALTER TABLE CAGEDVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_CAGEDVERBAS] PRIMARY KEY CLUSTERED (cdTipo,cdVerba)"
        ExecutaSQL()

        ' This table and CAMPOBASEDADOSINTEGRACAO on the next statement are both keyed on cdCampo
        ' alone, so each allows one row per cdCampo value independently of the other.
        glbSQL = " ALTER TABLE CAMPOBASEDADOSDIRF WITH NOCHECK ADD CONSTRAINT [Idx_CAMPOBASEDADOSDIRF] PRIMARY KEY CLUSTERED (cdCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CAMPOBASEDADOSINTEGRACAO WITH NOCHECK ADD CONSTRAINT [Idx_CAMPOBASEDADOSINTEGRACAO] PRIMARY KEY CLUSTERED (cdCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CARGO WITH NOCHECK ADD CONSTRAINT [Idx_CARGO] PRIMARY KEY CLUSTERED (CdCargo)"
        ExecutaSQL()

        ' CARGOATRIBUICOES, CARGOEVENTO and CARGOFUNCAO all lead with cdCargo then cdFuncao, so
        ' each table stores the rows for one pair together. CARGOFUNCAO stops at that pair and
        ' holds one row per pair. The other two allow many rows per pair, told apart by their
        ' trailing columns.
        glbSQL = " ALTER TABLE CARGOATRIBUICOES WITH NOCHECK ADD CONSTRAINT [Idx_CARGOATRIBUICOES] PRIMARY KEY CLUSTERED (cdCargo,cdFuncao,sqAtribuicao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CARGOEVENTO WITH NOCHECK ADD CONSTRAINT [Idx_CARGOEVENTO] PRIMARY KEY CLUSTERED (cdCargo,cdFuncao,cdEvento,cdOcorrencia,cdNivel)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CARGOFUNCAO WITH NOCHECK ADD CONSTRAINT [Idx_CARGOFUNCAO] PRIMARY KEY CLUSTERED (cdCargo,cdFuncao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CARGOGRUPO WITH NOCHECK ADD CONSTRAINT [Idx_CARGOGRUPO] PRIMARY KEY CLUSTERED (cdCargoGrupo)"
        ExecutaSQL()

        ' The five key columns include nrNivelCargo after the salary-range columns. The same
        ' cdCargo and range position can therefore appear once per nrNivelCargo value, for example
        ' with levels 1 and 2, as two separate rows.
        glbSQL = " ALTER TABLE CARGOSALARIOFAIXA WITH NOCHECK ADD CONSTRAINT [Idx_CARGOSALARIOFAIXA] PRIMARY KEY CLUSTERED (cdCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial,nrSequenciaFaixa,nrNivelCargo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CATEGORIATRABALHADOR WITH NOCHECK ADD CONSTRAINT [Idx_CATEGORIATRABALHADOR] PRIMARY KEY CLUSTERED (CdCategoria)"
        ExecutaSQL()

        ' CHEQUE contains all four columns of the CHEQUEHEADER key, but it leads with cdMatricula
        ' and sqContrato. Its rows are therefore grouped per matricula rather than per emission. A
        ' query by dtCompetencia, tpCalculo, sqHabilitacao and sqEmissao alone cannot use a
        ' leading-prefix seek on CHEQUE, although it can on CHEQUEHEADER.
        glbSQL = " ALTER TABLE CHEQUE WITH NOCHECK ADD CONSTRAINT [Idx_CHEQUE] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,nrBanco,sqEmissao,nrCheque)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CHEQUEHEADER WITH NOCHECK ADD CONSTRAINT [Idx_CHEQUEHEADER] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,sqEmissao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CLASSECONTRIBUICAO WITH NOCHECK ADD CONSTRAINT [Idx_CLASSECONTRIBUICAO] PRIMARY KEY CLUSTERED (CdClasse)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CONSTANTECALCULO WITH NOCHECK ADD CONSTRAINT [Idx_CONSTANTECALCULO] PRIMARY KEY CLUSTERED (CdConstante)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CONTRATOANTERIOR WITH NOCHECK ADD CONSTRAINT [Idx_CONTRATOANTERIOR] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato)"
        ExecutaSQL()

        ' CONTRIBUICAOTERCEIRO and INSTALACAOFPAS both lead with TpInscricao, NrInscricao,
        ' TpAtividade. INSTALACAOFPAS stops there, so it allows one row per triple, while this
        ' table allows one per CdConvenio under each triple.
        glbSQL = " ALTER TABLE CONTRIBUICAOTERCEIRO WITH NOCHECK ADD CONSTRAINT [Idx_CONTRIBUICAOTERCEIRO] PRIMARY KEY CLUSTERED (TpInscricao,NrInscricao,TpAtividade,CdConvenio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CONTROLEPROCESSO WITH NOCHECK ADD CONSTRAINT [Idx_CONTROLEPROCESSO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdTipoProcesso)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE CONVENIO WITH NOCHECK ADD CONSTRAINT [Idx_CONVENIO] PRIMARY KEY CLUSTERED (CdConvenio)"
        ExecutaSQL()

        ' The column here is written CDREGISTRO, and other statements mix cases freely.
        ' Identifiers match regardless of case only under a case-insensitive database collation;
        ' under a case-sensitive one, each name must match its declared case exactly, or the
        ' statement fails.
        glbSQL = " ALTER TABLE CTRLMULTIUSUARIO WITH NOCHECK ADD CONSTRAINT [Idx_CTRLMULTIUSUARIO] PRIMARY KEY CLUSTERED (CDREGISTRO)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DATAPAGAMENTO WITH NOCHECK ADD CONSTRAINT [Idx_DATAPAGAMENTO] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,cdFilial)"
        ExecutaSQL()

        ' The key includes vlCampoOrigem, so each nmTabela and nmCampo pair can map a given origin
        ' value only once. Two rows for the same pair, both with origin value 1, collide, while
        ' origin values 1 and 2 are separate rows.
        glbSQL = " ALTER TABLE DEPARA WITH NOCHECK ADD CONSTRAINT [Idx_DEPARA] PRIMARY KEY CLUSTERED (nmTabela,nmCampo,vlCampoOrigem)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DEPENDENTE WITH NOCHECK ADD CONSTRAINT [Idx_DEPENDENTE] PRIMARY KEY CLUSTERED (CdPessoa,CdDependente)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DEPENDENTEVERBA WITH NOCHECK ADD CONSTRAINT [Idx_DEPENDENTEVERBA] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,CdDependente,CdVerba)"
        ExecutaSQL()

        ' cdMes is the last key column, so the rows for one dtAnoBase, cdMatricula, sqContrato,
        ' cdTopico and cdSubTopico are stored together, ordered by cdMes within that group.
        glbSQL = " ALTER TABLE DIRFACERTO WITH NOCHECK ADD CONSTRAINT [Idx_DIRFACERTO] PRIMARY KEY CLUSTERED (dtAnoBase,cdMatricula,sqContrato,cdTopico,cdSubTopico,cdMes)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DIRFCOLUNA WITH NOCHECK ADD CONSTRAINT [Idx_DIRFCOLUNA] PRIMARY KEY CLUSTERED (dtAnoBase,cdTipoValor,nrColuna)"
        ExecutaSQL()

        ' DIRFCOLUNATOPICO extends the DIRFCOLUNA key (dtAnoBase, cdTipoValor, nrColuna) with
        ' cdTopico and cdSubTopico, so one column entry can hold many topic rows. The DIRFTOPICO
        ' key that follows uses dtAnoBase, cdTopico, cdSubTopico without the column part.
        glbSQL = " ALTER TABLE DIRFCOLUNATOPICO WITH NOCHECK ADD CONSTRAINT [Idx_DIRFCOLUNATOPICO] PRIMARY KEY CLUSTERED (dtAnoBase,cdTipoValor,nrColuna,cdTopico,cdSubTopico)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DIRFTOPICO WITH NOCHECK ADD CONSTRAINT [Idx_DIRFTOPICO] PRIMARY KEY CLUSTERED (dtAnoBase,cdTopico,cdSubTopico)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DIRFVALOR2002 WITH NOCHECK ADD CONSTRAINT [Idx_DIRFVALOR2002] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,CdPessoa,cdTopico,cdSubTopico)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DIRFVALOR2003 WITH NOCHECK ADD CONSTRAINT [Idx_DIRFVALOR2003] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,CdPessoa,cdTopico,cdSubTopico)"
        ExecutaSQL()

        ' DIRFVALOR2002 and DIRFVALOR2003 share a five-column key, and DIRFVALOR2004 adds cdVerba.
        ' In the first two, a cdMatricula, sqContrato, CdPessoa, cdTopico, cdSubTopico combination
        ' appears once. Here the same combination can appear once for each cdVerba value.
        glbSQL = " ALTER TABLE DIRFVALOR2004 WITH NOCHECK ADD CONSTRAINT [Idx_DIRFVALOR2004] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,CdPessoa,cdTopico,cdSubTopico,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE DIRFVERBATOPICO WITH NOCHECK ADD CONSTRAINT [Idx_DIRFVERBATOPICO] PRIMARY KEY CLUSTERED (dtAnoBase,nrMes,cdTopico,cdSubTopico,cdVerba)"
        ExecutaSQL()

        ' The key spans three columns, so the same NrDocumentoLegal, say 12, can exist under
        ' different CdTipoDocumentoLegal or DtAnoDocumentoLegal values, but only once per pair of
        ' those.
        glbSQL = " ALTER TABLE DOCUMENTOLEGAL WITH NOCHECK ADD CONSTRAINT [Idx_DOCUMENTOLEGAL] PRIMARY KEY CLUSTERED (CdTipoDocumentoLegal,DtAnoDocumentoLegal,NrDocumentoLegal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE EMPRESAAGRUPADACAGED WITH NOCHECK ADD CONSTRAINT [Idx_EMPRESAAGRUPADACAGED] PRIMARY KEY CLUSTERED (cdEmpresa)"
        ExecutaSQL()

        ' EMPRESAAGRUPADADIRF and EMPRESAAGRUPADARAIS lead with dtAnoBase, allowing one row per
        ' company code per dtAnoBase. EMPRESAAGRUPADACAGED, just above, is keyed on cdEmpresa
        ' alone and has no such split.
        glbSQL = " ALTER TABLE EMPRESAAGRUPADADIRF WITH NOCHECK ADD CONSTRAINT [Idx_EMPRESAAGRUPADADIRF] PRIMARY KEY CLUSTERED (dtAnoBase,cdEmpresaAgrupada)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE EMPRESAAGRUPADARAIS WITH NOCHECK ADD CONSTRAINT [Idx_EMPRESAAGRUPADARAIS] PRIMARY KEY CLUSTERED (dtAnoBase,cdEmpresa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE EMPRESATRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_EMPRESATRANSPORTE] PRIMARY KEY CLUSTERED (CdLotacao,CdEmpresaTransp)"
        ExecutaSQL()

        ' ENDERECOAGENCIA uses exactly the Agencia key, so it holds at most one row per NrBanco,
        ' NrAgencia, DgAgencia triple. The two keys stay identical only if both statements are
        ' edited together. ENDERECOEMPRESATRANSPORTE mirrors EMPRESATRANSPORTE in the same way.
        glbSQL = " ALTER TABLE ENDERECOAGENCIA WITH NOCHECK ADD CONSTRAINT [Idx_ENDERECOAGENCIA] PRIMARY KEY CLUSTERED (NrBanco,NrAgencia,DgAgencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ENDERECOEMPRESATRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_ENDERECOEMPRESATRANSPORTE] PRIMARY KEY CLUSTERED (CdLotacao,CdEmpresaTransp)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ENDERECOFILIAL WITH NOCHECK ADD CONSTRAINT [Idx_ENDERECOFILIAL] PRIMARY KEY CLUSTERED (CdFilial)"
        ExecutaSQL()

        ' ENDERECOPESSOA, ENDERECOPESSOAPADRAO, FOTO, PESSOA and PESSOAPADRAO are each keyed on
        ' CdPessoa alone. Each therefore holds at most one row per CdPessoa, and a second row for
        ' the same CdPessoa is rejected.
        glbSQL = " ALTER TABLE ENDERECOPESSOA WITH NOCHECK ADD CONSTRAINT [Idx_ENDERECOPESSOA] PRIMARY KEY CLUSTERED (CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ENDERECOPESSOAPADRAO WITH NOCHECK ADD CONSTRAINT [Idx_ENDERECOPESSOAPADRAO] PRIMARY KEY CLUSTERED (CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ENTIDADEEXTERNA WITH NOCHECK ADD CONSTRAINT [Idx_ENTIDADEEXTERNA] PRIMARY KEY CLUSTERED (CdEntidade)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ENTIDADEEXTERNAFORMAPAGAMENTO WITH NOCHECK ADD CONSTRAINT [Idx_ENTIDADEEXTERNAFORMAPAGAMENTO] PRIMARY KEY CLUSTERED (cdFormaPagamento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ENTIDADEEXTERNAPAGAMENTO WITH NOCHECK ADD CONSTRAINT [Idx_ENTIDADEEXTERNAPAGAMENTO] PRIMARY KEY CLUSTERED (cdEntidade,dtPagamento,sqPagamento)"
        ExecutaSQL()

        ' With (CdEscala, dtEscala), one CdEscala can hold one row per date. Two rows for CdEscala
        ' 3 on the same dtEscala collide.
        glbSQL = " ALTER TABLE ESCALA WITH NOCHECK ADD CONSTRAINT [Idx_ESCALA] PRIMARY KEY CLUSTERED (CdEscala,dtEscala)"
        ExecutaSQL()

        ' The key leads with cdPessoa and dtEventoOcorrencia and places cdMatricula and sqContrato
        ' last. Rows are therefore grouped by cdPessoa and date, and lookups by matricula alone
        ' cannot seek on this index.
        glbSQL = " ALTER TABLE EVENTOFUNCIONAL WITH NOCHECK ADD CONSTRAINT [Idx_EVENTOFUNCIONAL] PRIMARY KEY CLUSTERED (cdPessoa,dtEventoOcorrencia,cdEvento,cdOcorrencia,cdNivel,cdMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FAIXACALCULO WITH NOCHECK ADD CONSTRAINT [Idx_FAIXACALCULO] PRIMARY KEY CLUSTERED (CdFaixa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FAIXASALARIALREAJUSTADA WITH NOCHECK ADD CONSTRAINT [Idx_FAIXASALARIALREAJUSTADA] PRIMARY KEY CLUSTERED (CdLotacao,CdPlanoSal,CdPadraoSal,CdFaixaSal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FAIXATEMPO WITH NOCHECK ADD CONSTRAINT [Idx_FAIXATEMPO] PRIMARY KEY CLUSTERED (cdFaixa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FAIXATEMPOAFAST WITH NOCHECK ADD CONSTRAINT [Idx_FAIXATEMPOAFAST] PRIMARY KEY CLUSTERED (cdFaixa,cdAfastamento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FAIXATEMPOFALTA WITH NOCHECK ADD CONSTRAINT [Idx_FAIXATEMPOFALTA] PRIMARY KEY CLUSTERED (cdFaixa,cdFalta)"
        ExecutaSQL()

        ' CdFilial leads, so the same DtFeriado can be recorded once for CdFilial 1 and once for
        ' CdFilial 2, while a second row for CdFilial 1 on that same date is rejected.
        glbSQL = " ALTER TABLE FERIADO WITH NOCHECK ADD CONSTRAINT [Idx_FERIADO] PRIMARY KEY CLUSTERED (CdFilial,DtFeriado)"
        ExecutaSQL()

        ' The FGTS key has no sqHabilitacao column, unlike FICHAFINANCEIRA and similar tables. For
        ' one cdMatricula, sqContrato, dtCompetencia and tpCalculo there can be only one FGTS row,
        ' whatever the sqHabilitacao.
        glbSQL = " ALTER TABLE FGTS WITH NOCHECK ADD CONSTRAINT [Idx_FGTS] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtCompetencia,tpCalculo)"
        ExecutaSQL()

        ' FICHAFINANCEIRA, FICHAFINANCEIRADIRF and FICHAFINANCEIRAWORK share the same seven key
        ' columns. FICHAFINANCEIRA leads with dtCompetencia, tpCalculo, sqHabilitacao, while the
        ' other two lead with cdMatricula, sqContrato, so each groups its rows differently.
        ' Creating a clustered index rewrites the table in key order and locks it while doing so,
        ' which takes longer on large tables.
        glbSQL = " ALTER TABLE FICHAFINANCEIRA WITH NOCHECK ADD CONSTRAINT [Idx_FICHAFINANCEIRA] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,cdMatricula,sqContrato,cdVerba,inRetificacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FICHAFINANCEIRADIRF WITH NOCHECK ADD CONSTRAINT [Idx_FICHAFINANCEIRADIRF] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FICHAFINANCEIRAWORK WITH NOCHECK ADD CONSTRAINT [Idx_FICHAFINANCEIRAWORK] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FILIAL WITH NOCHECK ADD CONSTRAINT [Idx_FILIAL] PRIMARY KEY CLUSTERED (CdFilial)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FILTRO WITH NOCHECK ADD CONSTRAINT [Idx_FILTRO] PRIMARY KEY CLUSTERED (cdFiltro)"
        ExecutaSQL()

        ' nrSequencia sits under cdFiltro, so one filter can hold many condition rows, each with
        ' its own sequence number. Sequence 1 may recur under different cdFiltro values.
        glbSQL = " ALTER TABLE FILTROCONDICAO WITH NOCHECK ADD CONSTRAINT [Idx_FILTROCONDICAO] PRIMARY KEY CLUSTERED (cdFiltro,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FILTRORESULTADO WITH NOCHECK ADD CONSTRAINT [Idx_FILTRORESULTADO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdFiltro)"
        ExecutaSQL()

        ' FOLHAFERIAS splits the period into DtAnoFicha and DtMesFicha columns, and both are part
        ' of the key. The same year with months 1 and 2 forms two distinct keys.
        glbSQL = " ALTER TABLE FOLHAFERIAS WITH NOCHECK ADD CONSTRAINT [Idx_FOLHAFERIAS] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtAnoFicha,DtMesFicha,TpFolha,CdVerba,InRetificacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FORMATACAO WITH NOCHECK ADD CONSTRAINT [Idx_FORMATACAO] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao)"
        ExecutaSQL()

        ' FORMATACAOARQUIVO, FORMATACAOARQUIVODIRF, FORMATACAOARQUIVOINTEGRACAO and GERADORCAMPO
        ' all use the same five-column key. Their parent tables FORMATACAO, FORMATACAODIRF,
        ' FORMATACAOINTEGRACAO and GERADOR use its first two columns. Each parent key is thus a
        ' leading prefix of the child key, so child rows for one parent are stored together.
        glbSQL = " ALTER TABLE FORMATACAOARQUIVO WITH NOCHECK ADD CONSTRAINT [Idx_FORMATACAOARQUIVO] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FORMATACAOARQUIVODIRF WITH NOCHECK ADD CONSTRAINT [Idx_FORMATACAOARQUIVODIRF] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FORMATACAOARQUIVOINTEGRACAO WITH NOCHECK ADD CONSTRAINT [Idx_FORMATACAOARQUIVOINTEGRACAO] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FORMATACAODIRF WITH NOCHECK ADD CONSTRAINT [Idx_FORMATACAODIRF] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FORMATACAOINTEGRACAO WITH NOCHECK ADD CONSTRAINT [Idx_FORMATACAOINTEGRACAO] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FORMULA WITH NOCHECK ADD CONSTRAINT [Idx_FORMULA] PRIMARY KEY CLUSTERED (CdFormula)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FOTO WITH NOCHECK ADD CONSTRAINT [Idx_FOTO] PRIMARY KEY CLUSTERED (CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FPAS WITH NOCHECK ADD CONSTRAINT [Idx_FPAS] PRIMARY KEY CLUSTERED (CdFpas)"
        ExecutaSQL()

        ' Many tables below repeat the (cdMatricula, SqContrato) pair, alone or as a leading
        ' prefix. cdMatricula 100 with SqContrato 1 and with SqContrato 2 are two separate rows
        ' here, and a second row with 100 and 1 is rejected.
        glbSQL = " ALTER TABLE FUNCIONARIO WITH NOCHECK ADD CONSTRAINT [Idx_FUNCIONARIO] PRIMARY KEY CLUSTERED (cdMatricula,SqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FUNCIONARIOLINHA WITH NOCHECK ADD CONSTRAINT [Idx_FUNCIONARIOLINHA] PRIMARY KEY CLUSTERED (CdLotacao,CdEmpresaTransp,CdLinhaTransp,CdMatricula,SqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FUNCIONARIOMENSAGEM WITH NOCHECK ADD CONSTRAINT [Idx_FUNCIONARIOMENSAGEM] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FUNCIONARIOPADRAO WITH NOCHECK ADD CONSTRAINT [Idx_FUNCIONARIOPADRAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE FUNDAMENTACAOLEGAL WITH NOCHECK ADD CONSTRAINT [Idx_FUNDAMENTACAOLEGAL] PRIMARY KEY CLUSTERED (CdFundamentacaoLegal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GERADOR WITH NOCHECK ADD CONSTRAINT [Idx_GERADOR] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GERADORCAMPO WITH NOCHECK ADD CONSTRAINT [Idx_GERADORCAMPO] PRIMARY KEY CLUSTERED (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GERADORPERMISSAOUSUARIO WITH NOCHECK ADD CONSTRAINT [Idx_GERADORPERMISSAOUSUARIO] PRIMARY KEY CLUSTERED (cdUsuario,cdFormatacao)"
        ExecutaSQL()

        ' GERADORUSUARIO leads with tpRegistro, while GERADORPERMISSAOUSUARIO leads with
        ' cdUsuario. The same cdUsuario and cdFormatacao pair can therefore appear once per
        ' tpRegistro here, but only once in the permission table.
        glbSQL = " ALTER TABLE GERADORUSUARIO WITH NOCHECK ADD CONSTRAINT [Idx_GERADORUSUARIO] PRIMARY KEY CLUSTERED (tpRegistro,cdUsuario,cdFormatacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GPSCONTROLE WITH NOCHECK ADD CONSTRAINT [Idx_GPSCONTROLE] PRIMARY KEY CLUSTERED (cdEntidade,sqEntidade)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GPSEMISSAO WITH NOCHECK ADD CONSTRAINT [Idx_GPSEMISSAO] PRIMARY KEY CLUSTERED (cdEntidade,sqEntidade)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GPSPENDENTE WITH NOCHECK ADD CONSTRAINT [Idx_GPSPENDENTE] PRIMARY KEY CLUSTERED (DtCompetencia,CdFilial,TpAtividade,tpInscricao,nrInscricao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GPSVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_GPSVERBAS] PRIMARY KEY CLUSTERED (cdTipo,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GRFCVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_GRFCVERBAS] PRIMARY KEY CLUSTERED (cdTipo,cdVerba)"
        ExecutaSQL()

        ' CdFundo sits between cdTipo and cdVerba, so one cdVerba can appear under the same cdTipo
        ' once for each CdFundo. This differs from the other two-column cdTipo, cdVerba tables.
        glbSQL = " ALTER TABLE GRPMVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_GRPMVERBAS] PRIMARY KEY CLUSTERED (cdTipo,CdFundo,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GRUPOCONSTANTECALCULO WITH NOCHECK ADD CONSTRAINT [Idx_GRUPOCONSTANTECALCULO] PRIMARY KEY CLUSTERED (cdGrupoConstante)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE GRUPOFUNCIONAL WITH NOCHECK ADD CONSTRAINT [Idx_GRUPOFUNCIONAL] PRIMARY KEY CLUSTERED (CdGrupoFuncional)"
        ExecutaSQL()

        ' The triple dtCompetencia, tpCalculo, sqHabilitacao is the whole key here and leads the
        ' keys of CHEQUEHEADER, DATAPAGAMENTO, LIQUIDOCRITERIO and LIQUIDOPARCELA. Rows of those
        ' tables for one triple are stored together.
        glbSQL = " ALTER TABLE HABILITACAOCALCULO WITH NOCHECK ADD CONSTRAINT [Idx_HABILITACAOCALCULO] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOAFASTAMENTO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOAFASTAMENTO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtInicioAfastamento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOAGENTENOCIVO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOAGENTENOCIVO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtHistorico)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOALTERACAOCADASTRAL WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOALTERACAOCADASTRAL] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtCompetencia,CdAlteraCadastro)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOAUTONOMO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOAUTONOMO] PRIMARY KEY CLUSTERED (CdAutonomo,DtReferencia)"
        ExecutaSQL()

        ' Eight columns, including the account fields, form the key. The same CdMatricula,
        ' SqContrato and DtHistorico can hold several rows when any account column differs, for
        ' example two different NrContaCorrente values on the same date.
        glbSQL = " ALTER TABLE HISTORICOBANCARIO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOBANCARIO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtHistorico,NrBancoCC,NrAgenciaCC,NrContaCorrente,DgContaCorrente,TpContaCC)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOCALENDARIO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOCALENDARIO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,dtCompetencia,tpCalendario,cdAfastAusen)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOCALENDARIODIA WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOCALENDARIODIA] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,dtAfastAusen,tpCalendario,nrSequenciaDiaAjuste)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOCARGO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOCARGO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtHistorico)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOCEDENCIA WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOCEDENCIA] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtInicio)"
        ExecutaSQL()

        ' HISTORICOFAIXATEMPO, HISTORICOFAIXATEMPOCONCESSAO and HISTORICOFAIXATEMPOPAGTO build on
        ' each other. The four-column key here gains dtInicioConcessao in the next table and then
        ' nrSequencia in the third, so each level can hold many rows per row of the level above.
        glbSQL = " ALTER TABLE HISTORICOFAIXATEMPO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOFAIXATEMPO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdFaixa,dtInicioPeriodo)"
        ExecutaSQL()

        ' HISTORICOFAIXATEMPOCICLOWORK extends the same four columns with dtInicioCiclo instead of
        ' dtInicioConcessao, so cycle rows and concession rows for one period are keyed
        ' independently.
        glbSQL = " ALTER TABLE HISTORICOFAIXATEMPOCICLOWORK WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOFAIXATEMPOCICLOWORK] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdFaixa,dtInicioPeriodo,dtInicioCiclo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOFAIXATEMPOCONCESSAO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOFAIXATEMPOCONCESSAO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdFaixa,dtInicioPeriodo,dtInicioConcessao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOFAIXATEMPOPAGTO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOFAIXATEMPOPAGTO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdFaixa,dtInicioPeriodo,dtInicioConcessao,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOFUNCIONARIO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOFUNCIONARIO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,CdSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOFUNDOPREVIDENCIA WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOFUNDOPREVIDENCIA] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtInicio,cdFundoPrevidencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOGRUPOFUNCIONAL WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOGRUPOFUNCIONAL] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtHistorico)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOLOTACAO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOLOTACAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtTransferencia,TpTransferencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOMEDIA WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOMEDIA] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,cdTipoMedia,dtCompetencia,cdVerbaIncidencia)"
        ExecutaSQL()

        ' Unlike most HISTORICO tables, this key has no date column, so HISTORICORESCISAO holds at
        ' most one row per CdMatricula and SqContrato.
        glbSQL = " ALTER TABLE HISTORICORESCISAO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICORESCISAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato)"
        ExecutaSQL()

        ' Nine columns form this key, including inSimulado and inMovtoFuncao. Two rows for the
        ' same matricula, contract and DtHistorico are allowed when any of CdCargo, nrNivelCargo,
        ' cdFuncaoCargo, inSimulado, CdMotivo or inMovtoFuncao differs, for example the same date
        ' with inSimulado 0 and 1.
        glbSQL = " ALTER TABLE HISTORICOSALARIAL WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOSALARIAL] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtHistorico,CdCargo,nrNivelCargo,cdFuncaoCargo,inSimulado,CdMotivo,inMovtoFuncao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOSINDICATO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOSINDICATO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,AnoPagto)"
        ExecutaSQL()

        ' HISTORICOTEMPOSERVICO is keyed by cdPessoa, dtDe and nrSequencia. The CONTR table in the
        ' next statement inserts CdMatricula and SqContrato between CdPessoa and DtDe, so the same
        ' dtDe and nrSequencia can recur there once per contract.
        glbSQL = " ALTER TABLE HISTORICOTEMPOSERVICO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOTEMPOSERVICO] PRIMARY KEY CLUSTERED (cdPessoa,dtDe,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOTEMPOSERVICOCONTR WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOTEMPOSERVICOCONTR] PRIMARY KEY CLUSTERED (CdPessoa,CdMatricula,SqContrato,DtDe,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HISTORICOVINCULO WITH NOCHECK ADD CONSTRAINT [Idx_HISTORICOVINCULO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtInicio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE HORARIO WITH NOCHECK ADD CONSTRAINT [Idx_HORARIO] PRIMARY KEY CLUSTERED (CdHorario)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IMPORTACAODESTINO WITH NOCHECK ADD CONSTRAINT [Idx_IMPORTACAODESTINO] PRIMARY KEY CLUSTERED (cdTabela)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IMPORTACAODESTINOCAMPO WITH NOCHECK ADD CONSTRAINT [Idx_IMPORTACAODESTINOCAMPO] PRIMARY KEY CLUSTERED (cdTabela,cdCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IMPORTACAOEXPORTACAODETALHE WITH NOCHECK ADD CONSTRAINT [Idx_IMPORTACAOEXPORTACAODETALHE] PRIMARY KEY CLUSTERED (cdLayout,tpLayout,sqLayout)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IMPORTACAOEXPORTACAOHEADER WITH NOCHECK ADD CONSTRAINT [Idx_IMPORTACAOEXPORTACAOHEADER] PRIMARY KEY CLUSTERED (cdLayout,tpLayout)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IMPORTACAOORIGEM WITH NOCHECK ADD CONSTRAINT [Idx_IMPORTACAOORIGEM] PRIMARY KEY CLUSTERED (cdFormatacao,cdTabela)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IMPORTACAOORIGEMCAMPO WITH NOCHECK ADD CONSTRAINT [Idx_IMPORTACAOORIGEMCAMPO] PRIMARY KEY CLUSTERED (cdFormatacao,cdTabela,cdCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INCIDENCIACALCULO WITH NOCHECK ADD CONSTRAINT [Idx_INCIDENCIACALCULO] PRIMARY KEY CLUSTERED (CdIncidencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INDICADORFUNCIONAL WITH NOCHECK ADD CONSTRAINT [Idx_INDICADORFUNCIONAL] PRIMARY KEY CLUSTERED (cdIndicador)"
        ExecutaSQL()

        ' cdPessoa sits inside the key beside cdMatricula and sqContrato, so the same contract can
        ' hold the same cdIndicador and nrSequencia once for each cdPessoa.
        glbSQL = " ALTER TABLE INDICADORFUNCIONALFUNCIONARIO WITH NOCHECK ADD CONSTRAINT [Idx_INDICADORFUNCIONALFUNCIONARIO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdPessoa,cdIndicador,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INDICADORFUNCIONALGRUPO WITH NOCHECK ADD CONSTRAINT [Idx_INDICADORFUNCIONALGRUPO] PRIMARY KEY CLUSTERED (cdGrupoIndicador)"
        ExecutaSQL()

        ' INDICADORFUNCIONALINSTALACAO extends the (cdIndicador, nrSequencia) key of
        ' INDICADORFUNCIONALSEQUENCIA with nrTabela and nrCodigo, allowing many table-and-code
        ' rows under each sequence entry.
        glbSQL = " ALTER TABLE INDICADORFUNCIONALINSTALACAO WITH NOCHECK ADD CONSTRAINT [Idx_INDICADORFUNCIONALINSTALACAO] PRIMARY KEY CLUSTERED (cdIndicador,nrSequencia,nrTabela,nrCodigo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INDICADORFUNCIONALSEQUENCIA WITH NOCHECK ADD CONSTRAINT [Idx_INDICADORFUNCIONALSEQUENCIA] PRIMARY KEY CLUSTERED (cdIndicador,nrSequencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOAFASTAMENTOFERIAS WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOAFASTAMENTOFERIAS] PRIMARY KEY CLUSTERED (CdTipoFerias,SqAfastamento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOAUSENCIAFERIAS WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOAUSENCIAFERIAS] PRIMARY KEY CLUSTERED (CdTipoFerias,SqAusencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOCAGED WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOCAGED] PRIMARY KEY CLUSTERED (CdFilial)"
        ExecutaSQL()

        ' The key combines stCalendario, cdSituacao and tpDia, so each combination of the three
        ' appears once. Changing any one of them, such as tpDia from 1 to 2, forms a new row.
        glbSQL = " ALTER TABLE INSTALACAOCALENDARIO WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOCALENDARIO] PRIMARY KEY CLUSTERED (stCalendario,cdSituacao,tpDia)"
        ExecutaSQL()

        ' The key is NmBanco alone, so two rows with the same NmBanco value are rejected even if
        ' every other column differs.
        glbSQL = " ALTER TABLE INSTALACAOCREDITOBANCARIO WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOCREDITOBANCARIO] PRIMARY KEY CLUSTERED (NmBanco)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAODEPENDENTE WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAODEPENDENTE] PRIMARY KEY CLUSTERED (CdVerba)"
        ExecutaSQL()

        ' INSTALACAODIRF and INSTALACAORAIS are each keyed on dtAnoBase alone, so each holds a
        ' single row per dtAnoBase value.
        glbSQL = " ALTER TABLE INSTALACAODIRF WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAODIRF] PRIMARY KEY CLUSTERED (dtAnoBase)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOFERIAS WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOFERIAS] PRIMARY KEY CLUSTERED (CdTipoFerias)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOFPAS WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOFPAS] PRIMARY KEY CLUSTERED (TpInscricao,NrInscricao,TpAtividade)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOHORARIO WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOHORARIO] PRIMARY KEY CLUSTERED (CdOrgaoReduzido)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAORAIS WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAORAIS] PRIMARY KEY CLUSTERED (dtAnoBase)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INSTALACAOVALETRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOVALETRANSPORTE] PRIMARY KEY CLUSTERED (CdLotacao)"
        ExecutaSQL()

        ' Four columns form the key, so one CdVerba can appear under the same SgUf and CdTribunal
        ' once per TpVerba value.
        glbSQL = " ALTER TABLE INSTALACAOVERBASTCE WITH NOCHECK ADD CONSTRAINT [Idx_INSTALACAOVERBASTCE] PRIMARY KEY CLUSTERED (SgUf,CdTribunal,TpVerba,CdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE INTERVALOFAIXA WITH NOCHECK ADD CONSTRAINT [Idx_INTERVALOFAIXA] PRIMARY KEY CLUSTERED (CdFaixa,SqIntervalo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IPERGSCADASTRO WITH NOCHECK ADD CONSTRAINT [Idx_IPERGSCADASTRO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IPERGSESTADOCIVIL WITH NOCHECK ADD CONSTRAINT [Idx_IPERGSESTADOCIVIL] PRIMARY KEY CLUSTERED (cdEstadoCivil)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IPERGSSITUACAO WITH NOCHECK ADD CONSTRAINT [Idx_IPERGSSITUACAO] PRIMARY KEY CLUSTERED (cdDesligamento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE IPERGSVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_IPERGSVERBAS] PRIMARY KEY CLUSTERED (cdTipo,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LINHAPERIODO WITH NOCHECK ADD CONSTRAINT [Idx_LINHAPERIODO] PRIMARY KEY CLUSTERED (DtRefPeriodo,CdLotacao,CdEmpresaTransp,CdLinhaTransp,CdPeriodoTransp)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LINHATRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_LINHATRANSPORTE] PRIMARY KEY CLUSTERED (CdLotacao,CdEmpresaTransp,CdLinhaTransp)"
        ExecutaSQL()

        ' The nine-column key mixes beneficiary columns (tpPensao, cdBeneficiario) with
        ' calculation columns and dtPagamento and inLiquido. The same contract and calculation can
        ' therefore hold separate rows per beneficiary, payment date and inLiquido value. All nine
        ' columns are also copied into every nonclustered index on LIQUIDO.
        glbSQL = " ALTER TABLE LIQUIDO WITH NOCHECK ADD CONSTRAINT [Idx_LIQUIDO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,tpPensao,cdBeneficiario,dtCompetencia,tpCalculo,sqHabilitacao,dtPagamento,inLiquido)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LIQUIDOCRITERIO WITH NOCHECK ADD CONSTRAINT [Idx_LIQUIDOCRITERIO] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,cdCriterio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LIQUIDOCRITERIOINTERVALO WITH NOCHECK ADD CONSTRAINT [Idx_LIQUIDOCRITERIOINTERVALO] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,cdCriterio,cdIntervalo)"
        ExecutaSQL()

        ' LIQUIDOPARCELAINTERVALO extends the LIQUIDOPARCELA key with cdFaixa, just as
        ' LIQUIDOCRITERIOINTERVALO extends LIQUIDOCRITERIO with cdIntervalo. Each parcel or
        ' criterion row can thus own many interval rows stored next to each other.
        glbSQL = " ALTER TABLE LIQUIDOPARCELA WITH NOCHECK ADD CONSTRAINT [Idx_LIQUIDOPARCELA] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,nrParcela)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LIQUIDOPARCELAINTERVALO WITH NOCHECK ADD CONSTRAINT [Idx_LIQUIDOPARCELAINTERVALO] PRIMARY KEY CLUSTERED (dtCompetencia,tpCalculo,sqHabilitacao,nrParcela,cdFaixa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LOCAL WITH NOCHECK ADD CONSTRAINT [Idx_LOCAL] PRIMARY KEY CLUSTERED (cdLocal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LOCALCONTABIL WITH NOCHECK ADD CONSTRAINT [Idx_LOCALCONTABIL] PRIMARY KEY CLUSTERED (CdLocalContabil)"
        ExecutaSQL()

        ' The key ends with dtAlteracao and hrAlteracao. Two log rows for the same cdUsuario,
        ' dtCompetencia, cdTabela and nrCampo that fall on the same date and hour value collide,
        ' and the second insert is rejected.
        glbSQL = " ALTER TABLE LOGCADASTRO WITH NOCHECK ADD CONSTRAINT [Idx_LOGCADASTRO] PRIMARY KEY CLUSTERED (cdUsuario,dtCompetencia,cdTabela,nrCampo,dtAlteracao,hrAlteracao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LOGRADOURO WITH NOCHECK ADD CONSTRAINT [Idx_LOGRADOURO] PRIMARY KEY CLUSTERED (cdPais,cdUF,cdMunicipio,cdLogradouro)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE LOGTABELA WITH NOCHECK ADD CONSTRAINT [Idx_LOGTABELA] PRIMARY KEY CLUSTERED (cdTabelaLog)"
        ExecutaSQL()

        ' LOTACAO and NIVEL both lead with cdOrganograma, which is the whole key of ORGANOGRAMA.
        ' The same cdLotacao or cdNivel can therefore be reused under different cdOrganograma
        ' values.
        glbSQL = " ALTER TABLE LOTACAO WITH NOCHECK ADD CONSTRAINT [Idx_LOTACAO] PRIMARY KEY CLUSTERED (cdOrganograma,cdLotacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOATOCARGOFUNCAO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOATOCARGOFUNCAO] PRIMARY KEY CLUSTERED (cdCargo,cdFuncao,DtMovimento,cdLocalSolicitante)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOATOLEGAL WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOATOLEGAL] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtInicioValidade,cdTipoMovimentoAto,SqMovimento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOATOLEGALTABELA WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOATOLEGALTABELA] PRIMARY KEY CLUSTERED (cdChave,cdTabela,DtInicioValidade,cdTipoMovimentoAto,SqMovimento)"
        ExecutaSQL()

        ' This table name is written in mixed case while most are upper case. The constraint name
        ' copies it, and the statement resolves only if the table name matches under the
        ' database's collation.
        glbSQL = " ALTER TABLE MovimentoAtoLegalTipoTabCampo WITH NOCHECK ADD CONSTRAINT [Idx_MovimentoAtoLegalTipoTabCampo] PRIMARY KEY CLUSTERED (cdTabela,cdCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOATOLEGALTIPOTABELA WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOATOLEGALTIPOTABELA] PRIMARY KEY CLUSTERED (cdTabela)"
        ExecutaSQL()

        ' MOVIMENTOCARGO and MOVIMENTOFIXO share the tail cdVerba, TpCalculo, DtInicioMovto. One
        ' starts from cdCargo and cdFuncao, the other from CdMatricula and SqContrato, so each
        ' owner can hold one row per verba, calculation type and start date.
        glbSQL = " ALTER TABLE MOVIMENTOCARGO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOCARGO] PRIMARY KEY CLUSTERED (cdCargo,cdFuncao,cdVerba,TpCalculo,DtInicioMovto)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOEMPRESTIMO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOEMPRESTIMO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,CdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOESCALA WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOESCALA] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtInicio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOFAIXATEMPO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOFAIXATEMPO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdFaixa,dtInicioMovto)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOFIXO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOFIXO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,CdVerba,TpCalculo,DtInicioMovto)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOFREQUENCIA WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOFREQUENCIA] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,CdAusencia,DtInicio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTOFUNCAO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOFUNCAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,DtInicio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTORATEIO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTORATEIO] PRIMARY KEY CLUSTERED (dtCompetencia,cdVerba,tpCalculo,cdLotacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE MOVIMENTORATEIOFUNCIONARIO WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTORATEIOFUNCIONARIO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,cdVerba,tpCalculo)"
        ExecutaSQL()

        ' The first five columns are exactly the LINHAPERIODO key, followed by CdMatricula,
        ' SqContrato and InSentido. Each period line holds one row per contract and InSentido
        ' value, for example InSentido 1 and 2 as two rows.
        glbSQL = " ALTER TABLE MOVIMENTOTRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOTRANSPORTE] PRIMARY KEY CLUSTERED (DtRefPeriodo,CdLotacao,CdEmpresaTransp,CdLinhaTransp,CdPeriodoTransp,CdMatricula,SqContrato,InSentido)"
        ExecutaSQL()

        ' DtCompetencia is the last of nine columns here, whereas most calculation tables lead
        ' with it. Rows for one contract are stored together across all competences, and a filter
        ' on DtCompetencia alone cannot seek on this index.
        glbSQL = " ALTER TABLE MOVIMENTOVARIAVEL WITH NOCHECK ADD CONSTRAINT [Idx_MOVIMENTOVARIAVEL] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,TpCalculo,sqHabilitacao,SqIntegracao,CdVerba,InRetificacao,SqMovimento,DtCompetencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE NaturezaDocumentoLegal WITH NOCHECK ADD CONSTRAINT [Idx_NaturezaDocumentoLegal] PRIMARY KEY CLUSTERED (cdNaturezaDocumentoLegal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE NIVEL WITH NOCHECK ADD CONSTRAINT [Idx_NIVEL] PRIMARY KEY CLUSTERED (cdOrganograma,cdNivel)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE ORGANOGRAMA WITH NOCHECK ADD CONSTRAINT [Idx_ORGANOGRAMA] PRIMARY KEY CLUSTERED (cdOrganograma)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PAGAMENTOGPS WITH NOCHECK ADD CONSTRAINT [Idx_PAGAMENTOGPS] PRIMARY KEY CLUSTERED (CdPagamentogps)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PARAMETRORELATORIO WITH NOCHECK ADD CONSTRAINT [Idx_PARAMETRORELATORIO] PRIMARY KEY CLUSTERED (cdTipoRelatorio,cdRelatorio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODO13SAQUISICAO WITH NOCHECK ADD CONSTRAINT [Idx_PERIODO13SAQUISICAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,NrAnoPeriodo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODO13SAQUISICAOMESESTRAB WITH NOCHECK ADD CONSTRAINT [Idx_PERIODO13SAQUISICAOMESESTRAB] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,dtCompetencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODO13SAQUISICAOPROVISAO WITH NOCHECK ADD CONSTRAINT [Idx_PERIODO13SAQUISICAOPROVISAO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,nrAnoPeriodo,dtProvisao)"
        ExecutaSQL()

        ' Tp13Salario and dtParcela extend the PERIODO13SAQUISICAO key (CdMatricula, SqContrato,
        ' NrAnoPeriodo), so one period year can hold one parcel row per Tp13Salario and date.
        glbSQL = " ALTER TABLE PERIODO13SPARCELAS WITH NOCHECK ADD CONSTRAINT [Idx_PERIODO13SPARCELAS] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,NrAnoPeriodo,Tp13Salario,dtParcela)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODOAQUISICAO WITH NOCHECK ADD CONSTRAINT [Idx_PERIODOAQUISICAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,NrPeriodo,DtInicioPeriodo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODOAQUISICAOPROVISAO WITH NOCHECK ADD CONSTRAINT [Idx_PERIODOAQUISICAOPROVISAO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,nrPeriodo,dtInicioPeriodo,dtProvisao)"
        ExecutaSQL()

        ' PERIODOCONCESSAO extends the four-column PERIODOAQUISICAO key with DtInicioConcessao,
        ' and PERIODOAQUISICAOPROVISAO extends it with dtProvisao. Several concession or provision
        ' rows can therefore attach to one acquisition period.
        glbSQL = " ALTER TABLE PERIODOCONCESSAO WITH NOCHECK ADD CONSTRAINT [Idx_PERIODOCONCESSAO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato,NrPeriodo,DtInicioPeriodo,DtInicioConcessao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODOTEMPO WITH NOCHECK ADD CONSTRAINT [Idx_PERIODOTEMPO] PRIMARY KEY CLUSTERED (CdFaixa,SqPeriodo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERIODOTRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_PERIODOTRANSPORTE] PRIMARY KEY CLUSTERED (DtRefPeriodo,CdPeriodoTransp)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PERSONALIZACAOVERBA WITH NOCHECK ADD CONSTRAINT [Idx_PERSONALIZACAOVERBA] PRIMARY KEY CLUSTERED (CdPersonalizacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PESSOA WITH NOCHECK ADD CONSTRAINT [Idx_PESSOA] PRIMARY KEY CLUSTERED (CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PESSOAPADRAO WITH NOCHECK ADD CONSTRAINT [Idx_PESSOAPADRAO] PRIMARY KEY CLUSTERED (CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE POSICAOLOGRADOURO WITH NOCHECK ADD CONSTRAINT [Idx_POSICAOLOGRADOURO] PRIMARY KEY CLUSTERED (cdPais,cdUF,cdMunicipio,cdLogradouro,nrSegmento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPCAT WITH NOCHECK ADD CONSTRAINT [Idx_PPPCAT] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,DtEmissao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPCONTROLE WITH NOCHECK ADD CONSTRAINT [Idx_PPPCONTROLE] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,SqPPP)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPEMISSAO WITH NOCHECK ADD CONSTRAINT [Idx_PPPEMISSAO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,SqPPP,SqLinha)"
        ExecutaSQL()

        ' PPPEXAMEAUDIO and PPPEXAMES use the same five-column key including InExame.
        ' PPPEXAMECLINICO omits InExame, so it allows one row per DtExame and sqExame only,
        ' regardless of any exam indicator.
        glbSQL = " ALTER TABLE PPPEXAMEAUDIO WITH NOCHECK ADD CONSTRAINT [Idx_PPPEXAMEAUDIO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,InExame,DtExame,sqExame)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPEXAMECLINICO WITH NOCHECK ADD CONSTRAINT [Idx_PPPEXAMECLINICO] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,DtExame,sqExame)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPEXAMES WITH NOCHECK ADD CONSTRAINT [Idx_PPPEXAMES] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,InExame,DtExame,sqExame)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPLTCAT WITH NOCHECK ADD CONSTRAINT [Idx_PPPLTCAT] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,DtInicio)"
        ExecutaSQL()

        ' The two PPPPERIODO tables are keyed by nrNIT and DtInicio, and the two PPPRESPONSAVEL
        ' tables by nrNIT alone. A responsible row is unique per nrNIT, while its periods can
        ' repeat once per start date.
        glbSQL = " ALTER TABLE PPPPERIODOMONBIOLOGICA WITH NOCHECK ADD CONSTRAINT [Idx_PPPPERIODOMONBIOLOGICA] PRIMARY KEY CLUSTERED (nrNIT,DtInicio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPPERIODOREGAMBIENTAL WITH NOCHECK ADD CONSTRAINT [Idx_PPPPERIODOREGAMBIENTAL] PRIMARY KEY CLUSTERED (nrNIT,DtInicio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPRESPONSAVELMONBIOLOGICA WITH NOCHECK ADD CONSTRAINT [Idx_PPPRESPONSAVELMONBIOLOGICA] PRIMARY KEY CLUSTERED (nrNIT)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE PPPRESPONSAVELREGAMBIENTAL WITH NOCHECK ADD CONSTRAINT [Idx_PPPRESPONSAVELREGAMBIENTAL] PRIMARY KEY CLUSTERED (nrNIT)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE QUADROLOTACAOVAGAS WITH NOCHECK ADD CONSTRAINT [Idx_QUADROLOTACAOVAGAS] PRIMARY KEY CLUSTERED (dtCompetencia,cdCargo,cdLotacao)"
        ExecutaSQL()

        ' RAIS and RAISACERTO use nrMatricula inside a key led by nrCgc and nrPrefixo, whereas
        ' RAISACERTOVALOR and RAISFUNCIONARIO use cdMatricula. Keys in these tables are not
        ' interchangeable by column name.
        glbSQL = " ALTER TABLE RAIS WITH NOCHECK ADD CONSTRAINT [Idx_RAIS] PRIMARY KEY CLUSTERED (nrCgc,nrPrefixo,nrMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISACERTO WITH NOCHECK ADD CONSTRAINT [Idx_RAISACERTO] PRIMARY KEY CLUSTERED (dtAnoBase,nrCgc,nrPrefixo,nrMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISACERTOVALOR WITH NOCHECK ADD CONSTRAINT [Idx_RAISACERTOVALOR] PRIMARY KEY CLUSTERED (dtAnoBase,cdMatricula,sqContrato,CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISFUNCIONARIO WITH NOCHECK ADD CONSTRAINT [Idx_RAISFUNCIONARIO] PRIMARY KEY CLUSTERED (CdMatricula,SqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISPERCENTUAL WITH NOCHECK ADD CONSTRAINT [Idx_RAISPERCENTUAL] PRIMARY KEY CLUSTERED (dtAnoBase,CdFilial)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISTOPICO WITH NOCHECK ADD CONSTRAINT [Idx_RAISTOPICO] PRIMARY KEY CLUSTERED (dtAnoBase,cdTopico)"
        ExecutaSQL()

        ' RAISVALOR2003 and RAISVALOR2004 share the key cdMatricula, sqContrato, CdPessoa.
        ' RAISACERTOVALOR above adds dtAnoBase in front, so it can hold one row per dtAnoBase for
        ' the same three values.
        glbSQL = " ALTER TABLE RAISVALOR2003 WITH NOCHECK ADD CONSTRAINT [Idx_RAISVALOR2003] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISVALOR2004 WITH NOCHECK ADD CONSTRAINT [Idx_RAISVALOR2004] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,CdPessoa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISVERBA WITH NOCHECK ADD CONSTRAINT [Idx_RAISVERBA] PRIMARY KEY CLUSTERED (dtAnoBase,cdVerbaFormadora,nrMes,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RAISVERBATOPICO WITH NOCHECK ADD CONSTRAINT [Idx_RAISVERBATOPICO] PRIMARY KEY CLUSTERED (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RECOLHIMENTO WITH NOCHECK ADD CONSTRAINT [Idx_RECOLHIMENTO] PRIMARY KEY CLUSTERED (CdRecolhimento)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RELACAOINSSCOLUNAS WITH NOCHECK ADD CONSTRAINT [Idx_RELACAOINSSCOLUNAS] PRIMARY KEY CLUSTERED (nrColuna)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RELACAOINSSVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_RELACAOINSSVERBAS] PRIMARY KEY CLUSTERED (nrColuna,inNatureza,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE REMUNERACAOAUTONOMO WITH NOCHECK ADD CONSTRAINT [Idx_REMUNERACAOAUTONOMO] PRIMARY KEY CLUSTERED (CdAutonomo,DtCompetencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE RESPONSAVEL WITH NOCHECK ADD CONSTRAINT [Idx_RESPONSAVEL] PRIMARY KEY CLUSTERED (cdProcesso)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE SALARIOESTRUTURA WITH NOCHECK ADD CONSTRAINT [Idx_SALARIOESTRUTURA] PRIMARY KEY CLUSTERED (cdEstruturaSalarial)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE SALARIOESTRUTURANIVEL WITH NOCHECK ADD CONSTRAINT [Idx_SALARIOESTRUTURANIVEL] PRIMARY KEY CLUSTERED (cdEstruturaSalarial,cdNivelSalarial)"
        ExecutaSQL()

        ' SALARIOFAIXA uses cdFaixaSalarial in its key, while CARGOSALARIOFAIXA uses cdCargo and
        ' nrNivelCargo around the shared cdEstruturaSalarial, cdGrupoFaixaSalarial and
        ' nrSequenciaFaixa. The shared columns appear in a different position in each key.
        glbSQL = " ALTER TABLE SALARIOFAIXA WITH NOCHECK ADD CONSTRAINT [Idx_SALARIOFAIXA] PRIMARY KEY CLUSTERED (cdEstruturaSalarial,cdGrupoFaixaSalarial,cdFaixaSalarial,nrSequenciaFaixa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE SEFIPVERBAS WITH NOCHECK ADD CONSTRAINT [Idx_SEFIPVERBAS] PRIMARY KEY CLUSTERED (cdTipo,cdVerba)"
        ExecutaSQL()

        ' dtImportacao leads and nrSequencia follows, so sequence numbers may restart for each
        ' dtImportacao. A repeated nrSequencia is allowed when the dtImportacao, tpCalculo or
        ' sqHabilitacao differs.
        glbSQL = " ALTER TABLE SEQUENCIAIMPORTACAO WITH NOCHECK ADD CONSTRAINT [Idx_SEQUENCIAIMPORTACAO] PRIMARY KEY CLUSTERED (dtImportacao,nrSequencia,tpCalculo,sqHabilitacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE SINDICATO WITH NOCHECK ADD CONSTRAINT [Idx_SINDICATO] PRIMARY KEY CLUSTERED (CdSindicato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE SITUACAOCONTRATO WITH NOCHECK ADD CONSTRAINT [Idx_SITUACAOCONTRATO] PRIMARY KEY CLUSTERED (cdSituacaoContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE SQLRECUPERACAO WITH NOCHECK ADD CONSTRAINT [Idx_SQLRECUPERACAO] PRIMARY KEY CLUSTERED (cdRelatorio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TABELAIR WITH NOCHECK ADD CONSTRAINT [Idx_TABELAIR] PRIMARY KEY CLUSTERED (cdTabelaIR)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TABELAVALIDA WITH NOCHECK ADD CONSTRAINT [Idx_TABELAVALIDA] PRIMARY KEY CLUSTERED (cdMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TABELAVALIDACOMP WITH NOCHECK ADD CONSTRAINT [Idx_TABELAVALIDACOMP] PRIMARY KEY CLUSTERED (cdPessoa,cdMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TABELAVALIDADIRF WITH NOCHECK ADD CONSTRAINT [Idx_TABELAVALIDADIRF] PRIMARY KEY CLUSTERED (cdPessoa,cdMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TERCEIRO WITH NOCHECK ADD CONSTRAINT [Idx_TERCEIRO] PRIMARY KEY CLUSTERED (CdTerceiro)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOAPOSENTADORIA WITH NOCHECK ADD CONSTRAINT [Idx_TIPOAPOSENTADORIA] PRIMARY KEY CLUSTERED (cdTipoAposentadoria)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOCARGO WITH NOCHECK ADD CONSTRAINT [Idx_TIPOCARGO] PRIMARY KEY CLUSTERED (cdTipoCargo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOCLASSIFICACAOCONTABIL WITH NOCHECK ADD CONSTRAINT [Idx_TIPOCLASSIFICACAOCONTABIL] PRIMARY KEY CLUSTERED (cdTipoIntegracao,cdTipoClassificacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOCLASSIFICACAOCONTABILCAMPO WITH NOCHECK ADD CONSTRAINT [Idx_TIPOCLASSIFICACAOCONTABILCAMPO] PRIMARY KEY CLUSTERED (cdTipoIntegracao,cdTipoClassificacao,nrCampoObrigatorio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPODOCUMENTOLEGAL WITH NOCHECK ADD CONSTRAINT [Idx_TIPODOCUMENTOLEGAL] PRIMARY KEY CLUSTERED (CdTipoDocumentoLegal)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOEFETIVIDADE WITH NOCHECK ADD CONSTRAINT [Idx_TIPOEFETIVIDADE] PRIMARY KEY CLUSTERED (CdTipoEfetividade)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOEMPRESA WITH NOCHECK ADD CONSTRAINT [Idx_TIPOEMPRESA] PRIMARY KEY CLUSTERED (CdTipoEmpresa)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOFUNDOPREVIDENCIA WITH NOCHECK ADD CONSTRAINT [Idx_TIPOFUNDOPREVIDENCIA] PRIMARY KEY CLUSTERED (cdFundoPrevidencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOINTEGRACAO WITH NOCHECK ADD CONSTRAINT [Idx_TIPOINTEGRACAO] PRIMARY KEY CLUSTERED (cdTipoIntegracao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOMEDIA WITH NOCHECK ADD CONSTRAINT [Idx_TIPOMEDIA] PRIMARY KEY CLUSTERED (cdTipoMedia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOMEDIAINCIDENCIA WITH NOCHECK ADD CONSTRAINT [Idx_TIPOMEDIAINCIDENCIA] PRIMARY KEY CLUSTERED (cdVerba,cdTipoMedia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOPUBLICACAO WITH NOCHECK ADD CONSTRAINT [Idx_TIPOPUBLICACAO] PRIMARY KEY CLUSTERED (CdTipoPublicacao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TIPOTRANSPORTE WITH NOCHECK ADD CONSTRAINT [Idx_TIPOTRANSPORTE] PRIMARY KEY CLUSTERED (TpTransporte)"
        ExecutaSQL()

        ' TMPSELECAOMATRICULA leads with cdUsuario and nrUsuario, while TMPSELECAOMATRICULAQUEBRA
        ' puts cdMatriculaTMP and sqContratoTMP first. Per-user rows are contiguous in the first
        ' table but spread across the second.
        glbSQL = " ALTER TABLE TMPSELECAOMATRICULA WITH NOCHECK ADD CONSTRAINT [Idx_TMPSELECAOMATRICULA] PRIMARY KEY CLUSTERED (cdUsuario,nrUsuario,cdMatricula,sqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TMPSELECAOMATRICULAQUEBRA WITH NOCHECK ADD CONSTRAINT [Idx_TMPSELECAOMATRICULAQUEBRA] PRIMARY KEY CLUSTERED (cdMatriculaTMP,sqContratoTMP,cdUsuario,nrUsuario)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE TURNO WITH NOCHECK ADD CONSTRAINT [Idx_TURNO] PRIMARY KEY CLUSTERED (CdTurno)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE USUARIOLOCAL WITH NOCHECK ADD CONSTRAINT [Idx_USUARIOLOCAL] PRIMARY KEY CLUSTERED (cdUsuario,cdLocal)"
        ExecutaSQL()

        ' Most VAR_ tables lead with cdTipoCadastro, the whole key of VAR_TIPOSDECADASTRO, so
        ' their rows are grouped per cdTipoCadastro. VAR_LOGCADASTRO and VAR_LOGCAMPOBOLETIM end
        ' with dtAlteracao and hrAlteracao, so two changes with equal values for both collide.
        glbSQL = " ALTER TABLE VAR_CAMPOBOLETIM WITH NOCHECK ADD CONSTRAINT [Idx_VAR_CAMPOBOLETIM] PRIMARY KEY CLUSTERED (cdTipoCadastro,nrCampoBoletim)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VAR_LOGCADASTRO WITH NOCHECK ADD CONSTRAINT [Idx_VAR_LOGCADASTRO] PRIMARY KEY CLUSTERED (cdTipoCadastro,nrCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VAR_LOGCAMPOBOLETIM WITH NOCHECK ADD CONSTRAINT [Idx_VAR_LOGCAMPOBOLETIM] PRIMARY KEY CLUSTERED (cdTipoCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VAR_TABELADECAMPO WITH NOCHECK ADD CONSTRAINT [Idx_VAR_TABELADECAMPO] PRIMARY KEY CLUSTERED (cdTipoCadastro,nrCampoBoletim,cdTabelaCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VAR_TIPOSDECADASTRO WITH NOCHECK ADD CONSTRAINT [Idx_VAR_TIPOSDECADASTRO] PRIMARY KEY CLUSTERED (cdTipoCadastro)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VAR_USUARIOCAMPO WITH NOCHECK ADD CONSTRAINT [Idx_VAR_USUARIOCAMPO] PRIMARY KEY CLUSTERED (cdTipoCadastro,cdUsuario,nrCampoBoletim)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VAR_USUARIOTIPOCADASTRO WITH NOCHECK ADD CONSTRAINT [Idx_VAR_USUARIOTIPOCADASTRO] PRIMARY KEY CLUSTERED (cdTipoCadastro,cdUsuario)"
        ExecutaSQL()

        ' VARIAVEL1 and VARIAVEL2 use the identical six-column key, including the inDebito and
        ' inCredito flags. One CdVerba can appear once per combination of local, classification,
        ' flag pair and sequence in each table.
        glbSQL = " ALTER TABLE VARIAVEL1 WITH NOCHECK ADD CONSTRAINT [Idx_VARIAVEL1] PRIMARY KEY CLUSTERED (CdVerba,cdLocalContabil,CdTipoClassificacao,inDebito,inCredito,nrSequenciaIndicadorContabil)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VARIAVEL2 WITH NOCHECK ADD CONSTRAINT [Idx_VARIAVEL2] PRIMARY KEY CLUSTERED (CdVerba,cdLocalContabil,CdTipoClassificacao,inDebito,inCredito,nrSequenciaIndicadorContabil)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VARIAVELCAMPO WITH NOCHECK ADD CONSTRAINT [Idx_VARIAVELCAMPO] PRIMARY KEY CLUSTERED (cdVariavelTipo,nrVariavelCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VARIAVELTABELACAMPO WITH NOCHECK ADD CONSTRAINT [Idx_VARIAVELTABELACAMPO] PRIMARY KEY CLUSTERED (cdVariavelTipo,nrVariavelCampo,cdTabelaCampo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VARIAVELTIPO WITH NOCHECK ADD CONSTRAINT [Idx_VARIAVELTIPO] PRIMARY KEY CLUSTERED (cdVariavelTipo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VERBA WITH NOCHECK ADD CONSTRAINT [Idx_VERBA] PRIMARY KEY CLUSTERED (CdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VERBAAFASTAMENTO WITH NOCHECK ADD CONSTRAINT [Idx_VERBAAFASTAMENTO] PRIMARY KEY CLUSTERED (CdAfastamento,CdVerba)"
        ExecutaSQL()

        ' VERBAINCIDENCIA extends the TIPOMEDIAINCIDENCIA key (cdVerba, cdTipoMedia) with
        ' cdIncidencia. The same verba and media type can appear once per cdIncidencia here but
        ' only once in TIPOMEDIAINCIDENCIA.
        glbSQL = " ALTER TABLE VERBAINCIDENCIA WITH NOCHECK ADD CONSTRAINT [Idx_VERBAINCIDENCIA] PRIMARY KEY CLUSTERED (cdVerba,cdTipoMedia,cdIncidencia)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VERBARETENCAO WITH NOCHECK ADD CONSTRAINT [Idx_VERBARETENCAO] PRIMARY KEY CLUSTERED (cdTipoIntegracao,nrSequenciaIndicadorContabil,cdVerba)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VERBATIPOCALCULO WITH NOCHECK ADD CONSTRAINT [Idx_VERBATIPOCALCULO] PRIMARY KEY CLUSTERED (cdVerba,cdTipoCalculo)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VERBATIPOPROCESSO WITH NOCHECK ADD CONSTRAINT [Idx_VERBATIPOPROCESSO] PRIMARY KEY CLUSTERED (cdVerba,cdTipoProcesso)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VINCULOEMPREGATICIO WITH NOCHECK ADD CONSTRAINT [Idx_VINCULOEMPREGATICIO] PRIMARY KEY CLUSTERED (CdVinculoEmpregaticio)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE VINCULOEMPREGATICIOVERBA WITH NOCHECK ADD CONSTRAINT [Idx_VINCULOEMPREGATICIOVERBA] PRIMARY KEY CLUSTERED (cdVinculoEmpregaticio,cdVerbaOrigem)"
        ExecutaSQL()

        ' WkCalculo is written in mixed case like a few other names. Only one row per cdMatricula
        ' and SqContrato is allowed, so a second calculation row for the same pair is rejected.
        glbSQL = " ALTER TABLE WkCalculo WITH NOCHECK ADD CONSTRAINT [Idx_WkCalculo] PRIMARY KEY CLUSTERED (cdMatricula,SqContrato)"
        ExecutaSQL()

        glbSQL = " ALTER TABLE WSIMPEXPTABELAS WITH NOCHECK ADD CONSTRAINT [Idx_WSIMPEXPTABELAS] PRIMARY KEY CLUSTERED (cdTabela)"
        ExecutaSQL()

        ' CriaIndices returns no value, so after this final statement a caller learns nothing from
        ' it about which keys were created. Any such information depends on what ExecutaSQL
        ' reports during each call.
        glbSQL = " ALTER TABLE WSRELINTEGRIDADE WITH NOCHECK ADD CONSTRAINT [Idx_WSRELINTEGRIDADE] PRIMARY KEY CLUSTERED (nmTabela,nrSequencia)"
        ExecutaSQL()

    End Sub

End Class
