' Creates or replaces the stock, material and fleet tables that one system shares with another
' integrated database. Each subCriaEstrutura method builds a column-definition string for one
' table and hands it to subCriaEstruturaTabelaView. When the integration flag is on, that helper
' backs up and drops any local table and puts a view onto the other base's table under the same
' name. When the flag is off, it drops the view and creates the local table from the string if the
' table is missing. IntegrarSistema and RecriaViews choose which group of builders to run from
' glbSistema.Sistema. RecriaView separately drops one view and re-executes its stored definition
' inside a transaction.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports [AS].Comum.modXLIB

''' <summary>
''' Declares no fields of its own. Every method reads the shared settings in glbSistema and runs its
''' statements through the global connections glbDatabase and glbDataBaseODBC, together with
''' glbPlataforma.
''' </summary>
Public Class clsIntegracao

    ''' <summary>
    ''' Runs a builder group only for two pairs of running system and requested system. Running
    ''' ControleMateria with parSistema GestaoDeFrotas calls funIntegra_CM_AF. Running
    ''' LicitacaoContrato with GestaoDeFrotas calls funIntegra_CM_LC. Any other combination returns
    ''' False without touching the database.
    ''' </summary>
    Public Function IntegrarSistema(parSistema As enuSistemas) As Boolean
        ' The False default is what the caller gets for every combination that the nested Select
        ' Case statements do not match.
        IntegrarSistema = False
        ' The outer choice comes from the system the program is running as, not from the
        ' parameter. The parameter only picks the partner inside each branch.
        Select Case Global.[AS].Comum.modXLIB.glbSistema.Sistema
            Case enuSistemas.ControleMateria
                Select Case parSistema
                    Case enuSistemas.GestaoDeFrotas
                        IntegrarSistema = funIntegra_CM_AF()
                End Select
            Case enuSistemas.LicitacaoContrato
                Select Case parSistema
                    Case enuSistemas.GestaoDeFrotas
                        ' Under LicitacaoContrato, the same GestaoDeFrotas request leads to the
                        ' _CM_LC group rather than the _CM_AF group.
                        IntegrarSistema = funIntegra_CM_LC()

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Calls every stock builder with its default parCriarView of True. When IntegracaoCM.Integrado
    ''' is set, each local table is replaced by a view onto the integrated base; when it is not,
    ''' each missing local table is created. It returns True whenever it completes, because a
    ''' failing step inside a builder only ends that builder quietly.
    ''' </summary>
    Private Function funIntegra_CM_AF() As Boolean

        ' Each call handles one table on its own. The column strings declare no foreign keys, so
        ' the order here does not have to follow any link between tables.
        Call subCriaEstruturaAlmoxarifado()
        Call subCriaEstruturaClassificacao()
        Call subCriaEstruturaDocumentosAnexados()
        Call subCriaEstruturaFabricanteMaterial()
        Call subCriaEstruturaFabricante()
        Call subCriaEstruturaLocalFisico()
        Call subCriaEstruturaLocalizacao()
        Call subCriaEstruturaMaterialFornecedor()
        Call subCriaEstruturaMovimento()
        Call subCriaEstruturaMovimentoLocalFisico()
        Call subCriaEstruturaParametroEstoque()
        Call subCriaEstruturaParametroEstoqueMeses()
        Call subCriaEstruturaProduto()
        Call subCriaEstruturaProdutoOrgao()
        Call subCriaEstruturaProduto_Historico()
        Call subCriaEstruturaSaldo()
        Call subCriaEstruturaSaldoLocalFisico()
        Call subCriaEstruturaSaldoLocalFisicoMensal()
        ' The two TCE tables are touched only when the CM integration is on. With it off, this
        ' method neither creates them locally nor drops their views.
        If glbSistema.IntegracaoCM.Integrado Then
            Call subCriaEstruturaTipoMaterialTCE()
            Call subCriaEstruturaMaterialTCE()
        End If
        Return True

    End Function

    ''' <summary>
    ''' Passes False for parCriarView to every builder. When CM is integrated, each local table is
    ''' backed up if it has rows and dropped, any old view is dropped, and no new view is made, so
    ''' the name disappears from this database. When CM is not integrated, the flag has no effect
    ''' and missing tables are created locally.
    ''' </summary>
    Private Function funIntegra_CM_LC() As Boolean
        ' Unlike funIntegra_CM_AF, this list leaves out ALMOXARIFADO, CLASSIFICACAO,
        ' MATERIALFORNECEDOR and PRODUTO. The builders for those four take no parCriarView and
        ' would always create a view.
        Call subCriaEstruturaDocumentosAnexados(False)
        Call subCriaEstruturaFabricanteMaterial(False)
        Call subCriaEstruturaFabricante(False)
        Call subCriaEstruturaLocalFisico(False)
        Call subCriaEstruturaLocalizacao(False)
        Call subCriaEstruturaMovimento(False)
        Call subCriaEstruturaMovimentoLocalFisico(False)
        Call subCriaEstruturaParametroEstoque(False)
        Call subCriaEstruturaParametroEstoqueMeses(False)
        Call subCriaEstruturaProdutoOrgao(False)
        Call subCriaEstruturaProduto_Historico(False)
        Call subCriaEstruturaSaldo(False)
        Call subCriaEstruturaSaldoLocalFisico(False)
        Call subCriaEstruturaSaldoLocalFisicoMensal(False)
        ' Here the TCE builders run whatever the integration flag says, while funIntegra_CM_AF
        ' runs them only when CM is integrated.
        Call subCriaEstruturaTipoMaterialTCE(False)
        Call subCriaEstruturaMaterialTCE(False)
        ' The fleet builders that follow read the IntegracaoAF flag and base name inside
        ' themselves. This guard means that, when AF integration is off, none of their local
        ' tables is created or altered from this path.
        If glbSistema.IntegracaoAF.Integrado Then
            Call subCriaEstruturaItemDeMaterial(False)
            Call subCriaEstruturaMaterial(False)
            Call subCriaEstruturaMovtoMaterial(False)
            Call subCriaEstruturaOSManutencaoMater(False)
            Call subCriaEstruturaTanqueCombustivel(False)
            ' The empty first argument leaves parBanco as Nothing, so the helper falls back to
            ' glbDataBaseODBC. The second argument carries the False view flag.
            Call subCriaEstruturaTipoMaterial(, False)
            Call subCriaEstruturaVeiculo(False)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Does something only when CM integration is on, so every builder takes the helper's
    ''' integrated branch and gets a view by default. Compared with funIntegra_CM_AF, it uses the
    ''' _5150109 variant for PRODUTO and skips PARAMETROESTOQUEMESES and both TCE tables. It returns
    ''' True even when the flag is off and nothing ran.
    ''' </summary>
    Public Function AtualizaBancoIntegracao_CM_AF_5150109() As Boolean
        If glbSistema.IntegracaoCM.Integrado Then
            Call subCriaEstruturaAlmoxarifado()
            Call subCriaEstruturaClassificacao()
            Call subCriaEstruturaDocumentosAnexados()
            Call subCriaEstruturaFabricanteMaterial()
            Call subCriaEstruturaFabricante()
            Call subCriaEstruturaLocalFisico()
            Call subCriaEstruturaLocalizacao()
            Call subCriaEstruturaMaterialFornecedor()
            Call subCriaEstruturaMovimento()
            Call subCriaEstruturaMovimentoLocalFisico()
            Call subCriaEstruturaParametroEstoque()
            ' This variant of the PRODUTO builder differs from subCriaEstruturaProduto only in
            ' declaring idTipoObjetoDespesa as SMALLINT instead of INT.
            Call subCriaEstruturaProduto_5150109()
            Call subCriaEstruturaProdutoOrgao()
            Call subCriaEstruturaProduto_Historico()
            Call subCriaEstruturaSaldo()
            Call subCriaEstruturaSaldoLocalFisico()
            Call subCriaEstruturaSaldoLocalFisicoMensal()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs its CM builders unconditionally with the default parCriarView of True. So, when CM is
    ''' integrated, the tables become views here, whereas funIntegra_CM_LC removes them without a
    ''' view. The fleet group still waits on IntegracaoAF.Integrado.
    ''' </summary>
    Public Function AtualizaBancoIntegracao_CM_LC_5150109() As Boolean
        Call subCriaEstruturaDocumentosAnexados()
        Call subCriaEstruturaFabricanteMaterial()
        Call subCriaEstruturaFabricante()
        Call subCriaEstruturaLocalFisico()
        Call subCriaEstruturaLocalizacao()
        Call subCriaEstruturaMovimento()
        Call subCriaEstruturaMovimentoLocalFisico()
        Call subCriaEstruturaParametroEstoque()
        Call subCriaEstruturaProdutoOrgao()
        Call subCriaEstruturaProduto_Historico()
        Call subCriaEstruturaSaldo()
        Call subCriaEstruturaSaldoLocalFisico()
        Call subCriaEstruturaSaldoLocalFisicoMensal()
        If glbSistema.IntegracaoAF.Integrado Then
            Call subCriaEstruturaItemDeMaterial()
            Call subCriaEstruturaMaterial()
            Call subCriaEstruturaMovtoMaterial()
            Call subCriaEstruturaOSManutencaoMater()
            Call subCriaEstruturaTanqueCombustivel()
            ' Both arguments are omitted, so parBanco stays Nothing and parCriarView stays True.
            Call subCriaEstruturaTipoMaterial(, )
            Call subCriaEstruturaVeiculo()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds ALMOXARIFADO. The key includes dtVigencia, so one almoxarifado code in one unidade
    ''' gestora can hold several rows that differ only by that date. There is no parCriarView, so an
    ''' integrated run always ends with a view.
    ''' </summary>
    Private Sub subCriaEstruturaAlmoxarifado()
        ' Each append puts a space before the fragment, and every fragment except the key clause
        ' ends with a comma. After the first two appends the string reads " cdAlmoxarifado
        ' SMALLINT NOT NULL, dtBloqueio DATETIME," and the whole result is later wrapped in
        ' parentheses after CREATE TABLE.
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dtBloqueio DATETIME,"
        strCamposTabela = strCamposTabela & " " & "dsAlmoxarifado VARCHAR(40),"
        strCamposTabela = strCamposTabela & " " & "inTransferencia SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdUnidadeGestora INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dtVigencia DATETIME NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "idSituacao SMALLINT NOT NULL,"
        ' The constraint name and its PRIMARY KEY clause are split over two appends. The joining
        ' space turns them into one table constraint: "CONSTRAINT chAlmoxarifado PRIMARY
        ' KEY(...)".
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT chAlmoxarifado"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY(cdAlmoxarifado, cdUnidadeGestora, dtVigencia)"

        ' Table and view are given the same name, so the object keeps one name whether the local
        ' table or the view over the integrated base exists.
        Call subCriaEstruturaTabelaView("ALMOXARIFADO", "ALMOXARIFADO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase)


    End Sub

    ''' <summary>
    ''' Builds CLASSIFICACAO, keyed on cdClasseReduzido alone. There is no parCriarView, so an
    ''' integrated run always replaces the table with a view.
    ''' </summary>
    Private Sub subCriaEstruturaClassificacao()
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdClasseReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdClassificacao VARCHAR(12),"
        strCamposTabela = strCamposTabela & " " & "dsClassificacao VARCHAR(60),"
        strCamposTabela = strCamposTabela & " " & "nrNivel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "InNatureza VARCHAR(1),"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT ChClasseReduzido"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY(cdClasseReduzido)"

        Call subCriaEstruturaTabelaView("CLASSIFICACAO", "CLASSIFICACAO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase)

    End Sub

    ''' <summary>
    ''' Builds DOCUMENTOSANEXADOS. The IMAGE column holds the document bytes, and the key
    ''' (cdMaterial, nrSequencia) lets one material carry many numbered documents.
    ''' </summary>
    Private Sub subCriaEstruturaDocumentosAnexados(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "nrSequencia INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dsDocumento VARCHAR(250),"
        strCamposTabela = strCamposTabela & " " & "dtGravadoc DATETIME,"
        strCamposTabela = strCamposTabela & " " & "sbDocumento IMAGE,"
        strCamposTabela = strCamposTabela & " " & "cdTipoFormato INT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT PK_DocumentosAnexados"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY(cdMaterial, nrSequencia)"

        Call subCriaEstruturaTabelaView("DOCUMENTOSANEXADOS", "DOCUMENTOSANEXADOS",
                                        strCamposTabela, glbSistema.IntegracaoCM.Integrado,
                                        glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds FABRICANTEMATERIAL. All three columns are NOT NULL and form the key, so one
    ''' manufacturer and material pair can appear once for each distinct barcode.
    ''' </summary>
    Private Sub subCriaEstruturaFabricanteMaterial(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdFabricante INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdCodigoBarra VARCHAR(14) NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_FabricanteMaterial_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdFabricante, cdMaterial, cdCodigoBarra)"

        Call subCriaEstruturaTabelaView("FABRICANTEMATERIAL", "FABRICANTEMATERIAL", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)


    End Sub

    ''' <summary>
    ''' Builds FABRICANTE, keyed on cdFabricante. nrCNPJ is declared FLOAT, so that number is stored
    ''' as a floating-point value rather than text.
    ''' </summary>
    Private Sub subCriaEstruturaFabricante(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdFabricante INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dsFabricante VARCHAR(150),"
        strCamposTabela = strCamposTabela & " " & "nrCNPJ FLOAT,"
        strCamposTabela = strCamposTabela & " " & "sgFabricante VARCHAR(5),"
        strCamposTabela = strCamposTabela & " " & "nmPessoaContato VARCHAR(100),"
        strCamposTabela = strCamposTabela & " " & "nrFoneFabricante VARCHAR(30),"
        strCamposTabela = strCamposTabela & " " & "dsLogradouro VARCHAR(60),"
        strCamposTabela = strCamposTabela & " " & "nmCidadeFabricante VARCHAR(30),"
        strCamposTabela = strCamposTabela & " " & "sgUFFabricante VARCHAR(2),"
        strCamposTabela = strCamposTabela & " " & "nrCEPFabricante INT "
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_Fabricante_PK "
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdFabricante)"

        Call subCriaEstruturaTabelaView("FABRICANTE", "FABRICANTE", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds LOCALFISICO, keyed on the reduced integer code. The textual cdLocalFisico and nrNivel
    ''' are plain columns with no uniqueness rule.
    ''' </summary>
    Private Sub subCriaEstruturaLocalFisico(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdLocalFisicoReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisico VARCHAR(12),"
        strCamposTabela = strCamposTabela & " " & "dsLocalFisico VARCHAR(40),"
        strCamposTabela = strCamposTabela & " " & "nrNivel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "InNatureza VARCHAR(1),"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_LocalFisico_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY(cdLocalFisicoReduzido)"

        Call subCriaEstruturaTabelaView("LOCALFISICO", "LOCALFISICO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds LOCALIZACAO. dtAno is part of the key, so the same reduced code can be defined again
    ''' for each year.
    ''' </summary>
    Private Sub subCriaEstruturaLocalizacao(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdLocalReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalizacao VARCHAR(16),"
        strCamposTabela = strCamposTabela & " " & "dsLocalizacao VARCHAR(40),"
        strCamposTabela = strCamposTabela & " " & "dsResponsavel VARCHAR(40),"
        strCamposTabela = strCamposTabela & " " & "nrNivel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inNatureza VARCHAR(1),"
        strCamposTabela = strCamposTabela & " " & "sgLocalizacao VARCHAR(10)," ' MUDEI TAMANHO DE 6 PARA 10 -- ISSUE 72
        strCamposTabela = strCamposTabela & " " & "dtAno SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT ChLocalReduzido"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdLocalReduzido, dtAno)"

        Call subCriaEstruturaTabelaView("LOCALIZACAO", "LOCALIZACAO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds MATERIALFORNECEDOR, a pure link table whose two columns form the key. There is no
    ''' parCriarView, so an integrated run always creates the view.
    ''' </summary>
    Private Sub subCriaEstruturaMaterialFornecedor()
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdFornecedor INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_MaterialFornecedor_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdFornecedor, cdMaterial)"

        Call subCriaEstruturaTabelaView("MATERIALFORNECEDOR",
                                        "MATERIALFORNECEDOR",
                                        strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado,
                                        glbSistema.IntegracaoCM.NomeBase)
    End Sub

    ''' <summary>
    ''' Builds MOVIMENTO, the widest stock table. Each entry is identified by its date together with
    ''' nrLancamento, so the same nrLancamento may repeat on different dtMovimento values. The plain
    ''' DECIMAL columns carry no precision or scale.
    ''' </summary>
    Private Sub subCriaEstruturaMovimento(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "dtMovimento DATETIME NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "nrLancamento INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdOperacao SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT,"
        strCamposTabela = strCamposTabela & " " & "nrDocumento VARCHAR(15),"
        strCamposTabela = strCamposTabela & " " & "cdFornecedor INT,"
        strCamposTabela = strCamposTabela & " " & "vlCustoMedio DECIMAL,"
        strCamposTabela = strCamposTabela & " " & "inIncideIPI SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "perIPI MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlCustoItem DECIMAL,"
        strCamposTabela = strCamposTabela & " " & "cdMotivo SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "qtdeRequisitada MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeFornecida MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeDevolvida MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeTransferida MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeComprada MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlFornecido MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldValor MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlPrecoUnitario MONEY,"
        strCamposTabela = strCamposTabela & " " & "NrNota VARCHAR(15),"
        strCamposTabela = strCamposTabela & " " & "nrSerie VARCHAR(5)," ' alterado de VARCHAR(4) para VARCHAR(5) Historia 12021.127.004
        strCamposTabela = strCamposTabela & " " & "NrRequisicao VARCHAR(15),"
        strCamposTabela = strCamposTabela & " " & "nrRecibo VARCHAR(15),"
        strCamposTabela = strCamposTabela & " " & "dtEmissao DATETIME,"
        strCamposTabela = strCamposTabela & " " & "cdOrgaoReduzido INT,"
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifadoOrigem SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifadoDestino SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inIncideDesconto SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inAplicacaoImediata SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "qtdeEntrada MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeSaida MONEY,"
        strCamposTabela = strCamposTabela & " " & "CdTqCombustivel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "nrBaixaInservivel VARCHAR(60),"
        strCamposTabela = strCamposTabela & " " & "nrLancamentoContabil INT,"
        strCamposTabela = strCamposTabela & " " & "vlCustoMedioContabilizado DECIMAL,"
        strCamposTabela = strCamposTabela & " " & "dsJustificativaBaixa VARCHAR(400),"
        ' Only the key columns dtMovimento and nrLancamento are NOT NULL. Every other column
        ' accepts NULL, so inserted entries may omit them.
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT chMovimento"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (dtMovimento, nrLancamento)"

        Call subCriaEstruturaTabelaView("MOVIMENTO", "MOVIMENTO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds MOVIMENTOLOCALFISICO. Its five-column key ties one entry's almoxarifado and material
    ''' to a physical location, so a single entry can be split across several locations.
    ''' </summary>
    Private Sub subCriaEstruturaMovimentoLocalFisico(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "nrLancamento INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dtMovimento DATETIME NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisicoReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "qtdeEntrada MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeSaida MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlCusto DECIMAL,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_MovimentoLocalFisico_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (nrLancamento, dtMovimento, cdAlmoxarifado, cdMaterial, cdLocalFisicoReduzido)"

        Call subCriaEstruturaTabelaView("MOVIMENTOLOCALFISICO", "MOVIMENTOLOCALFISICO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds PARAMETROESTOQUE, with one row per almoxarifado and material. Here cdAlmoxarifado is
    ''' INT, while ALMOXARIFADO and SALDO declare it SMALLINT.
    ''' </summary>
    Private Sub subCriaEstruturaParametroEstoque(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "qtdeEstoqueMaximo MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeEstoqueMinimo MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeEstoqueMedio MONEY,"
        strCamposTabela = strCamposTabela & " " & "perReposicao MONEY"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT PK_PARAMETROESTOQUE"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdAlmoxarifado, cdMaterial)"

        Call subCriaEstruturaTabelaView("PARAMETROESTOQUE", "PARAMETROESTOQUE", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)
    End Sub
    ''' <summary>
    ''' Unlike the other builders, this one is Public and reports a result. It returns True only
    ''' when fugExisteViewTabela, asked about a table, reports PARAMETROESTOQUEMESES as present
    ''' after the build; otherwise it returns False. Any exception raised while building also yields
    ''' False. Both callers in this class discard the result.
    ''' </summary>
    Public Function subCriaEstruturaParametroEstoqueMeses(Optional parCriarView As Boolean = True) As Boolean

        Dim strCamposTabela As String = vbNullString
        Try

            strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado INT NOT NULL,"
            strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
            ' The three month counts are NOT NULL with DEFAULT 0, so a row inserted without them
            ' stores 0 instead of being rejected.
            strCamposTabela = strCamposTabela & " " & "numeroMesesEstoqueMaximo INT Not null Default 0,"
            strCamposTabela = strCamposTabela & " " & "numeroMesesEstoqueMinimo INT Not null Default 0,"
            strCamposTabela = strCamposTabela & " " & "numeroMesesCalculoMediaConsumo INT Not null Default 0,"
            strCamposTabela = strCamposTabela & " " & "CONSTRAINT PK_PARAMETROESTOQUEMESES"
            ' The key lists cdMaterial before cdAlmoxarifado, the reverse of PARAMETROESTOQUE,
            ' although it still allows one row per pair.
            strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdMaterial, cdAlmoxarifado)"

            Call subCriaEstruturaTabelaView("PARAMETROESTOQUEMESES", "PARAMETROESTOQUEMESES", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

            ' This check runs after the builder, so it reflects whatever the builder managed to
            ' create or drop.
            If fugExisteViewTabela("PARAMETROESTOQUEMESES", enuTipoObjetoBanco.Tabela, Nothing, "") = False Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds PRODUTO, the material master keyed on cdMaterial. There is no parCriarView, so every
    ''' integrated run ends with a view. The descriptive fields dsMaterial and dsCaracteristica use
    ''' the TEXT type.
    ''' </summary>
    Private Sub subCriaEstruturaProduto()
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "tpMaterial SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "dsMaterial TEXT,"
        strCamposTabela = strCamposTabela & " " & "daMaterial VARCHAR(250),"
        strCamposTabela = strCamposTabela & " " & "cdClasseReduzido INT,"
        strCamposTabela = strCamposTabela & " " & "cdUnidadeMedida SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldValor MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlCustoMedio DECIMAL,"
        strCamposTabela = strCamposTabela & " " & "dtUltimaCompra DATETIME,"
        strCamposTabela = strCamposTabela & " " & "vlUltimaCompra MONEY,"
        strCamposTabela = strCamposTabela & " " & "nrLancamentoUltimaCompra INT,"
        strCamposTabela = strCamposTabela & " " & "dtUltimoMovimento DATETIME,"
        strCamposTabela = strCamposTabela & " " & "inControleVencimento SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inIncideIPI SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "perIPI MONEY,"
        strCamposTabela = strCamposTabela & " " & "inControleLocalFisico SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inEstocavel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisico INT,"
        strCamposTabela = strCamposTabela & " " & "inLiberaAF SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdtpMaterialAF INT,"
        strCamposTabela = strCamposTabela & " " & "inBloqueio SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "dsCaracteristica TEXT,"
        strCamposTabela = strCamposTabela & " " & "idTipoObjetoDespesa INT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_Produto_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdMaterial)"

        Call subCriaEstruturaTabelaView("PRODUTO", "PRODUTO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase)

    End Sub

    ''' <summary>
    ''' Same PRODUTO layout and constraint name as subCriaEstruturaProduto, except that
    ''' idTipoObjetoDespesa is SMALLINT. Whichever builder runs first on a non-integrated database
    ''' fixes that column type, because existing tables are not recreated.
    ''' </summary>
    Private Sub subCriaEstruturaProduto_5150109()
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "tpMaterial SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "dsMaterial TEXT,"
        strCamposTabela = strCamposTabela & " " & "daMaterial VARCHAR(250),"
        strCamposTabela = strCamposTabela & " " & "cdClasseReduzido INT,"
        strCamposTabela = strCamposTabela & " " & "cdUnidadeMedida SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldValor MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlCustoMedio DECIMAL,"
        strCamposTabela = strCamposTabela & " " & "dtUltimaCompra DATETIME,"
        strCamposTabela = strCamposTabela & " " & "vlUltimaCompra MONEY,"
        strCamposTabela = strCamposTabela & " " & "nrLancamentoUltimaCompra INT,"
        strCamposTabela = strCamposTabela & " " & "dtUltimoMovimento DATETIME,"
        strCamposTabela = strCamposTabela & " " & "inControleVencimento SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inIncideIPI SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "perIPI MONEY,"
        strCamposTabela = strCamposTabela & " " & "inControleLocalFisico SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "inEstocavel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisico INT,"
        strCamposTabela = strCamposTabela & " " & "inLiberaAF SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "cdtpMaterialAF INT,"
        strCamposTabela = strCamposTabela & " " & "inBloqueio SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "dsCaracteristica TEXT,"
        strCamposTabela = strCamposTabela & " " & "idTipoObjetoDespesa SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_Produto_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdMaterial)"

        Call subCriaEstruturaTabelaView("PRODUTO", "PRODUTO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase)

    End Sub

    ''' <summary>
    ''' Builds PRODUTOORGAO, a link table in which each material and reduced location pair appears
    ''' once.
    ''' </summary>
    Private Sub subCriaEstruturaProdutoOrgao(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_ProdutoOrgao_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdMaterial, cdLocalReduzido)"

        Call subCriaEstruturaTabelaView("PRODUTOORGAO", "PRODUTOORGAO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)


    End Sub

    ''' <summary>
    ''' Builds PRODUTO_HISTORICO. The key combines the change date, the material and nrSequencia, so
    ''' several changes to one material at the same timestamp are told apart by the sequence.
    ''' </summary>
    Private Sub subCriaEstruturaProduto_Historico(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "dtAlteracao DATETIME NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "nrSequencia INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dsMaterial VARCHAR(1000),"
        strCamposTabela = strCamposTabela & " " & "cdUnidadeMedida smallint,"
        strCamposTabela = strCamposTabela & " " & "dsJustificativa VARCHAR(100),"
        strCamposTabela = strCamposTabela & " " & "cdUsuario INT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_Produto_Historico_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (dtAlteracao, cdMaterial, nrSequencia)"

        Call subCriaEstruturaTabelaView("PRODUTO_HISTORICO", "PRODUTO_HISTORICO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds SALDO, with one balance row per almoxarifado and material. cdLocalFisico is nullable
    ''' and is not part of the key.
    ''' </summary>
    Private Sub subCriaEstruturaSaldo(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisico INT,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldValor MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdeRequisicaoPendente MONEY,"
        strCamposTabela = strCamposTabela & " " & "qtdePedida MONEY,"
        strCamposTabela = strCamposTabela & " " & "vlUltimaCompra MONEY,"
        strCamposTabela = strCamposTabela & " " & "dtUltimaCompra DATETIME,"
        strCamposTabela = strCamposTabela & " " & "dtUltimoMovimento DATETIME,"
        strCamposTabela = strCamposTabela & " " & "cdUltimoFornecedor INT,"
        strCamposTabela = strCamposTabela & " " & "vlCustoMedio DECIMAL,"
        ' CHAR is fixed length, so every non-null IDBLOQUEIO value takes the full 7000 characters,
        ' padded with spaces.
        strCamposTabela = strCamposTabela & " " & "IDBLOQUEIO Char(7000),"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_Saldo_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdAlmoxarifado, cdMaterial)"

        Call subCriaEstruturaTabelaView("SALDO", "SALDO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds SALDOLOCALFISICO, which holds the balance of each material per almoxarifado and
    ''' physical location.
    ''' </summary>
    Private Sub subCriaEstruturaSaldoLocalFisico(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisicoReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldValor MONEY,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_SaldoLocalFisico_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdAlmoxarifado, cdLocalFisicoReduzido, cdMaterial)"

        Call subCriaEstruturaTabelaView("SALDOLOCALFISICO", "SALDOLOCALFISICO", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds SALDOLOCALFISICOMENSAL. It matches SALDOLOCALFISICO plus mesanoSaldo in the key, so
    ''' each location balance keeps one row per value of that integer.
    ''' </summary>
    Private Sub subCriaEstruturaSaldoLocalFisicoMensal(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdLocalFisicoReduzido INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "mesanoSaldo INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "sldQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "sldValor MONEY,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_SaldoLocalFisicoMensal_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdAlmoxarifado, cdLocalFisicoReduzido, cdMaterial, mesanoSaldo)"

        Call subCriaEstruturaTabelaView("SALDOLOCALFISICOMENSAL", "SALDOLOCALFISICOMENSAL", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds ITEMDEMATERIAL, the first of the fleet tables. These builders pass the IntegracaoAF
    ''' flag and base name, so their views point to the AF base rather than the CM base.
    ''' </summary>
    Private Sub subCriaEstruturaItemDeMaterial(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "CdItemMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CdTpMaterial SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "UtilizacaoAcumulada FLOAT,"
        strCamposTabela = strCamposTabela & " " & "Vidas SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "VidaUtil FLOAT,"
        strCamposTabela = strCamposTabela & " " & "CdMaterial INT,"
        strCamposTabela = strCamposTabela & " " & "dsItemMaterial VARCHAR(100),"
        strCamposTabela = strCamposTabela & " " & "CdFabricante SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrSerieItemMaterial VARCHAR(20),"
        strCamposTabela = strCamposTabela & " " & "CdSitOpItem SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdFornecedor INT,"
        strCamposTabela = strCamposTabela & " " & "VlAquisicao MONEY,"
        strCamposTabela = strCamposTabela & " " & "DtAquisicao DATETIME,"
        strCamposTabela = strCamposTabela & " " & "InReformado SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrSeqUltMovtoAgregacao INT,"
        strCamposTabela = strCamposTabela & " " & "CdVeiculo INT,"
        strCamposTabela = strCamposTabela & " " & "CdLocalPneu VARCHAR(4),"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_ItemDeMaterial_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (CdItemMaterial)"


        Call subCriaEstruturaTabelaView("ITEMDEMATERIAL", "ITEMDEMATERIAL", strCamposTabela,
                                        glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView)

    End Sub

    ''' <summary>
    ''' Builds MATERIAL in the AF base, keyed on CdMaterial. Its stock columns are separate from
    ''' those of PRODUTO.
    ''' </summary>
    Private Sub subCriaEstruturaMaterial(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "CdMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CdTpMaterial SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "DsMaterial VARCHAR(100),"
        strCamposTabela = strCamposTabela & " " & "CdUnMedida SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "QtSaldo MONEY,"
        strCamposTabela = strCamposTabela & " " & "dtUltEntrada DATETIME,"
        strCamposTabela = strCamposTabela & " " & "vlUnitUltEntrada MONEY,"
        strCamposTabela = strCamposTabela & " " & "nrEstoqueMinimo MONEY,"
        strCamposTabela = strCamposTabela & " " & "inDeveRecalcular FLOAT,"
        strCamposTabela = strCamposTabela & " " & "NrSeqInicRefaz INT,"
        strCamposTabela = strCamposTabela & " " & "nrSeqUltAtualizacao FLOAT,"
        strCamposTabela = strCamposTabela & " " & "tpMaterialTCE INT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT idx_Material_2"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (CdMaterial)"

        Call subCriaEstruturaTabelaView("MATERIAL", "MATERIAL", strCamposTabela,
                                        glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds MOVTOMATERIAL. Each movement is keyed by item, sequence and NrDeOrdem, so one
    ''' sequence number can hold several ordered lines for the same item.
    ''' </summary>
    Private Sub subCriaEstruturaMovtoMaterial(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "Vidas SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdItemMaterial INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "NrSequencia INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "NrDeOrdem SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CdTpMovto SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdMaterial INT,"
        strCamposTabela = strCamposTabela & " " & "CdTpMaterial SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "DtEvento DATETIME,"
        strCamposTabela = strCamposTabela & " " & "HrEvento SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdVeiculo INT,"
        strCamposTabela = strCamposTabela & " " & "NrPlacaVeiculo VARCHAR(8),"
        strCamposTabela = strCamposTabela & " " & "QtMovimentada FLOAT,"
        strCamposTabela = strCamposTabela & " " & "VlMovimentacao MONEY,"
        strCamposTabela = strCamposTabela & " " & "InNatMovimento SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdVeiculoAntTanque INT,"
        strCamposTabela = strCamposTabela & " " & "CdUnMarcador SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrViradasMarcador SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrMarcador FLOAT,"
        strCamposTabela = strCamposTabela & " " & "cdFornecedor INT,"
        strCamposTabela = strCamposTabela & " " & "NrNF INT,"
        strCamposTabela = strCamposTabela & " " & "CdMotMovtoMaterial SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdPosAnterior VARCHAR(4),"
        strCamposTabela = strCamposTabela & " " & "CdPosAtual VARCHAR(4),"
        strCamposTabela = strCamposTabela & " " & "CdSitOpAnterior SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdSitOpNova SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdServico SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdSubstituto INT,"
        strCamposTabela = strCamposTabela & " " & "InServTerceiros SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrUsoAcumulado FLOAT,"
        strCamposTabela = strCamposTabela & " " & "DsObservacao TEXT,"
        strCamposTabela = strCamposTabela & " " & "nrSeqAtuAnt INT,"
        strCamposTabela = strCamposTabela & " " & "DtMovimento DATETIME,"
        strCamposTabela = strCamposTabela & " " & "VidaUtil FLOAT,"
        strCamposTabela = strCamposTabela & " " & "UtilizacaoAcumulada FLOAT,"
        strCamposTabela = strCamposTabela & " " & "nrRequisicaoCM VARCHAR(20),"
        strCamposTabela = strCamposTabela & " " & "cdAlmoxarifado FLOAT,"
        strCamposTabela = strCamposTabela & " " & "nrReciboCM VARCHAR(15),"
        strCamposTabela = strCamposTabela & " " & "cdControleTCEPR SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT idx_MovtoMaterial_5"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (CdItemMaterial, NrSequencia, NrDeOrdem)"

        Call subCriaEstruturaTabelaView("MOVTOMATERIAL", "MOVTOMATERIAL", strCamposTabela,
                                        glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds OSMANUTENCAOMATER. The key (NrSequencia, nrSeqServico, NrDeOrdem) identifies each
    ''' material line of a service, while NrOS is only a plain column.
    ''' </summary>
    Private Sub subCriaEstruturaOSManutencaoMater(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "inProprio SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrSequencia INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "vlUnitario MONEY,"
        strCamposTabela = strCamposTabela & " " & "nrSeqServico SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "NrDeOrdem SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "NrOS VARCHAR(10),"
        strCamposTabela = strCamposTabela & " " & "CdMaterial INT,"
        strCamposTabela = strCamposTabela & " " & "NrQuantidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "CdTqCombustivel SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT idx_OsManutencaoMater_1"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (NrSequencia, nrSeqServico, NrDeOrdem)"

        Call subCriaEstruturaTabelaView("OSMANUTENCAOMATER", "OSMANUTENCAOMATER", strCamposTabela,
                                        glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds TANQUECOMBUSTIVEL. TanqueVirtual is NOT NULL with no default, so every insert must
    ''' supply it.
    ''' </summary>
    Private Sub subCriaEstruturaTanqueCombustivel(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "CdTqCombustivel SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "DsTqCombustivel VARCHAR(30),"
        strCamposTabela = strCamposTabela & " " & "QtCapacidade MONEY,"
        strCamposTabela = strCamposTabela & " " & "CdMaterial INT,"
        strCamposTabela = strCamposTabela & " " & "QtSaldoRestante MONEY,"
        strCamposTabela = strCamposTabela & " " & "TanqueVirtual SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT idx_TanqueCombustivel_1"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (CdTqCombustivel)"

        Call subCriaEstruturaTabelaView("TANQUECOMBUSTIVEL", "TANQUECOMBUSTIVEL", strCamposTabela,
                                        glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds TIPOMATERIAL. This is the only builder used by the integration paths that takes
    ''' parBanco and forwards it to the helper, which then runs its checks and statements against
    ''' that database instead of glbDataBaseODBC.
    ''' </summary>
    Private Sub subCriaEstruturaTipoMaterial(Optional parBanco As DAODatabase = Nothing, Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "CdTpMaterial SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "NmTpMaterial VARCHAR(40),"
        strCamposTabela = strCamposTabela & " " & "inControleIndividual SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT idx_TipoMaterial_1"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (CdTpMaterial)"

        Call subCriaEstruturaTabelaView("TIPOMATERIAL", "TIPOMATERIAL", strCamposTabela,
                                            glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView, parBanco)
    End Sub


    ''' <summary>
    ''' Builds TIPOMATERIALTCE. Its five-column key lets one local material type map to several TCE
    ''' types and categories per country and UF.
    ''' </summary>
    Private Sub subCriaEstruturaTipoMaterialTCE(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdPais INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdUF INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdTpMaterial SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdTpMaterialTCE INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdTpCategoriaMaterialTCE SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_TipoMaterialTCE_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdPais, cdUF, cdTpMaterial, cdTpMaterialTCE, cdTpCategoriaMaterialTCE)"

        Call subCriaEstruturaTabelaView("TIPOMATERIALTCE", "TIPOMATERIALTCE", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Builds MATERIALTCE, holding the description of each TCE material type per country and UF.
    ''' The description is required, since it is declared NOT NULL.
    ''' </summary>
    Private Sub subCriaEstruturaMaterialTCE(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdPais INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdUF INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdTpMaterialTCE INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dsTpMaterialTCE VARCHAR(200) NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_TipoMaterialTCE_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdPais, cdUF, cdTpMaterialTCE)"

        Call subCriaEstruturaTabelaView("MATERIALTCE", "MATERIALTCE", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' A different TIPOMATERIALTCE layout. It has a four-column key and an optional dsTpMaterialTCE
    ''' in place of cdTpCategoriaMaterialTCE, and it always creates the view when integrated.
    ''' </summary>
    Private Sub subCriaEstruturaTipoMaterialTCE_5150109(Optional parBanco As DAODatabase = Nothing)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "cdPais INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdUF INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdTpMaterial SMALLINT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdTpMaterialTCE INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "dsTpMaterialTCE VARCHAR(50),"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT I_TipoMaterialTCE_PK"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (cdPais, cdUF, cdTpMaterial, cdTpMaterialTCE)"

        Call subCriaEstruturaTabelaView("TIPOMATERIALTCE", "TIPOMATERIALTCE", strCamposTabela,
                                        glbSistema.IntegracaoCM.Integrado, glbSistema.IntegracaoCM.NomeBase)

    End Sub

    ''' <summary>
    ''' Builds VEICULO in the AF base, keyed on CdVeiculo. Odometer, warranty and fuel totals live
    ''' in plain nullable columns.
    ''' </summary>
    Private Sub subCriaEstruturaVeiculo(Optional parCriarView As Boolean = True)
        Dim strCamposTabela As String = vbNullString
        strCamposTabela = strCamposTabela & " " & "nrMaxCombustivel FLOAT,"
        strCamposTabela = strCamposTabela & " " & "nrMaxOleo REAL,"
        strCamposTabela = strCamposTabela & " " & "CdVeiculo INT NOT NULL,"
        strCamposTabela = strCamposTabela & " " & "cdItemPai INT,"
        strCamposTabela = strCamposTabela & " " & "CdSitOpItem SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdMotorista INT,"
        strCamposTabela = strCamposTabela & " " & "CdTpVeiculo SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "CdUnMarcador SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrMaxMarcador INT,"
        strCamposTabela = strCamposTabela & " " & "CdCombustivel INT,"
        strCamposTabela = strCamposTabela & " " & "DtAnoFabricacao SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "DtAnoModelo SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrPlacaVeiculo VARCHAR(8),"
        strCamposTabela = strCamposTabela & " " & "NrConsumoMedio REAL,"
        strCamposTabela = strCamposTabela & " " & "DtColocHodometro DATETIME,"
        strCamposTabela = strCamposTabela & " " & "NrMarcadorInicial FLOAT,"
        strCamposTabela = strCamposTabela & " " & "NrMarcadorAtual FLOAT,"
        strCamposTabela = strCamposTabela & " " & "NrViradasMarcador SMALLINT,"
        strCamposTabela = strCamposTabela & " " & "NrTotalCombustConsumido MONEY,"
        strCamposTabela = strCamposTabela & " " & "NrUsoAcumAteMarcAtual INT,"
        strCamposTabela = strCamposTabela & " " & "NrSeqUltMovtoAtualizado INT,"
        strCamposTabela = strCamposTabela & " " & "NrSeqUltMovtoAgregacao INT,"
        strCamposTabela = strCamposTabela & " " & "nrChassi VARCHAR(30),"
        strCamposTabela = strCamposTabela & " " & "dtIniGarantia DATETIME,"
        strCamposTabela = strCamposTabela & " " & "dtFimGarantia DATETIME,"
        strCamposTabela = strCamposTabela & " " & "nrHodIniGarantia FLOAT,"
        strCamposTabela = strCamposTabela & " " & "nrHodFimGarantia FLOAT,"
        strCamposTabela = strCamposTabela & " " & "nrRenavan VARCHAR(11),"
        strCamposTabela = strCamposTabela & " " & "nrPassageiros VARCHAR(2),"
        strCamposTabela = strCamposTabela & " " & "cdmodelo INT,"
        strCamposTabela = strCamposTabela & " " & "IdVeiculoTCEPR INT,"
        strCamposTabela = strCamposTabela & " " & "CONSTRAINT idx_Veiculo_3"
        strCamposTabela = strCamposTabela & " " & "PRIMARY KEY (CdVeiculo)"

        Call subCriaEstruturaTabelaView("VEICULO", "VEICULO", strCamposTabela,
                                        glbSistema.IntegracaoAF.Integrado, glbSistema.IntegracaoAF.NomeBase, parCriarView)
    End Sub

    ''' <summary>
    ''' Core step that every builder goes through. Table and view names are concatenated straight
    ''' into the SQL, so they must be valid unquoted identifiers. A step continues only when
    ''' supCreateRecordset returns -1; any other value ends the method at once without an error,
    ''' leaving the work done so far in place. The caller therefore cannot tell from here whether
    ''' the structure was built.
    ''' </summary>
    Private Sub subCriaEstruturaTabelaView(parNomeTabela As String, parNomeView As String, parCamposTabela As String, parIntegrado As Boolean, parNomeBaseIntegracao As String, Optional parCriarView As Boolean = True, Optional parBanco As DAODatabase = Nothing)
        Dim adoqyTemp As DAORecordset
        Dim dbDatabase As DAODatabase
        ' With no explicit database, the existence checks and DDL go to glbDataBaseODBC.
        If parBanco Is Nothing Then
            dbDatabase = glbDataBaseODBC
        Else
            dbDatabase = parBanco
        End If

        ' Integrated mode: the local copy is removed so that the name can become a view over the
        ' partner base.
        If parIntegrado Then
            If fugExisteTabela(parNomeTabela, dbDatabase) Then
                ' Opens a snapshot of the table only to learn whether it has any rows. If the
                ' query does not return -1, the method stops and the table is left intact.
                If supCreateRecordset("SELECT 1 FROM " & parNomeTabela, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, adoqyTemp) <> -1 Then Exit Sub
                ' Rows are kept before the drop. For SALDO, SELECT INTO creates SALDO_BKP and
                ' copies everything into it. Because SELECT INTO must create its target, an
                ' existing SALDO_BKP makes the statement fail, and the method exits before the
                ' drop, so the original table survives.
                If Not adoqyTemp.EOF Then
                    If supCreateRecordset("SELECT * INTO " & parNomeTabela & "_BKP FROM " & parNomeTabela, 512, glbDatabase, dbDatabase, TipoRecordset.Only_execute, glbPlataforma) <> -1 Then Exit Sub
                End If
                adoqyTemp.Close()
                ' The drop is reached only after an empty table is confirmed or the backup has
                ' succeeded.
                If supCreateRecordset("DROP TABLE " & parNomeTabela, 512, glbDatabase, dbDatabase, TipoRecordset.Only_execute, glbPlataforma) <> -1 Then Exit Sub
            End If
            ' Any earlier view of that name is dropped first so that CREATE VIEW does not collide
            ' with it. This also makes repeated runs refresh the view.
            If fugExisteView(parNomeView, dbDatabase) Then
                If supCreateRecordset("DROP VIEW " & parNomeView, 512, glbDatabase, dbDatabase, TipoRecordset.Only_execute, glbPlataforma) <> -1 Then Exit Sub
            End If
            ' With parCriarView False, the table is gone and nothing replaces it, so the name no
            ' longer exists in this database.
            If parCriarView Then
                ' Points the view at the same table name in the partner base's dbo schema. With
                ' NomeBase BASECM, the SALDO view runs "SELECT * FROM BASECM.DBO.SALDO".
                If supCreateRecordset("CREATE VIEW " & parNomeView & " AS SELECT * FROM " & parNomeBaseIntegracao & ".DBO." & parNomeTabela, 512, glbDatabase, dbDatabase, TipoRecordset.Only_execute, glbPlataforma) <> -1 Then Exit Sub
            End If
        Else ' Integração parada, eliminar view ou criar tabela.
            ' Integration off: the view goes first because it holds the same name that CREATE
            ' TABLE is about to use.
            If fugExisteView(parNomeView, dbDatabase) Then
                If supCreateRecordset("DROP VIEW " & parNomeView, 512, glbDatabase, dbDatabase, TipoRecordset.Only_execute, glbPlataforma) <> -1 Then Exit Sub
            End If
            ' An existing table is left exactly as it is. Column changes in the builder strings
            ' therefore reach only databases where the table does not exist yet.
            If Not fugExisteTabela(parNomeTabela, dbDatabase) Then
                ' The column string becomes the body of the statement. For PRODUTOORGAO it reads
                ' "CREATE TABLE PRODUTOORGAO ( cdMaterial INT NOT NULL, cdLocalReduzido INT NOT
                ' NULL, CONSTRAINT I_ProdutoOrgao_PK PRIMARY KEY (cdMaterial, cdLocalReduzido))".
                If supCreateRecordset("CREATE TABLE " & parNomeTabela & " (" & parCamposTabela & ")", 512, glbDatabase, dbDatabase, TipoRecordset.Only_execute, glbPlataforma) <> -1 Then Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the builder group for the running system while a progress window is shown. Only
    ''' ControleMateria and LicitacaoContrato have a group; for any other system, the window opens
    ''' and closes with no database work.
    ''' </summary>
    Public Sub RecriaViews()
        Dim prg = New clsProgresso
        Try
            prg.Mensagem(1) = "Aguarde a recriação"
            prg.Mensagem(2) = "das views do sistema"
            prg.Mensagem(3) = "Este processo pode demorar"
            prg.Mensagem(4) = "alguns minutos."
            prg.TipoImagem = enuImagemProgresso.Relogio
            ' With the cancel button off, the window only reports that work is under way until
            ' EscondeJanela hides it.
            prg.BotaoCancela = False
            prg.MostraJanela()

            Select Case Global.[AS].Comum.modXLIB.glbSistema.Sistema
                Case enuSistemas.ControleMateria
                    ' Unlike IntegrarSistema, this choice does not depend on a target system, and
                    ' the returned Boolean is ignored.
                    Call funIntegra_CM_AF()
                Case enuSistemas.LicitacaoContrato
                    Call funIntegra_CM_LC()
            End Select

            prg.EscondeJanela() : prg = Nothing
        Catch
            ' The window is hidden before the error is raised again so it does not stay on screen.
            ' Err.Raise passes on the original number, source, description and help data to the
            ' caller.
            prg.EscondeJanela() : prg = Nothing
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Re-creates one dbo view from its own stored text. The method reads the name and
    ''' VIEW_DEFINITION from INFORMATION_SCHEMA.VIEWS, drops the view, then executes the definition,
    ''' which is a full CREATE VIEW statement. It returns True when the view is not found or both
    ''' statements succeed; otherwise it reports the error and returns False.
    ''' </summary>
    Public Function RecriaView(pNomeView As String) As Boolean

        On Error GoTo TratErro

        Dim strSQLTemp As String, adoqyTemp As DAORecordset, blnTransOK As Boolean

        strSQLTemp = " SELECT INFO_SCHEMA.TABLE_NAME AS NomeView "

        RecriaView = False

        ' Replace doubles any apostrophe, so a name such as O'X becomes 'O''X' and stays inside
        ' the literal. The LEFT(..., 15) test compares exactly the fifteen characters of 'CREATE
        ' VIEW sys' and leaves out definitions that begin with them.
        If supCreateRecordset(strSQLTemp _
                            & " , INFO_SCHEMA.VIEW_DEFINITION AS Definicao " _
                            & " FROM INFORMATION_SCHEMA.VIEWS INFO_SCHEMA " _
                            & " WHERE INFO_SCHEMA.TABLE_SCHEMA = 'dbo' " _
                            & "   AND LEFT(VIEW_DEFINITION, 15) <> 'CREATE VIEW sys' " _
                            & "   AND INFO_SCHEMA.TABLE_NAME = '" & Replace(pNomeView, "'", "''") & "'" _
                            & " ORDER BY INFO_SCHEMA.TABLE_NAME ", _
                              0, glbDatabase, glbDataBaseODBC, _
                              TipoRecordset.Snapshot, glbPlataforma, adoqyTemp) = -1 Then

            blnTransOK = False

            ' A transaction is opened only when none is active. blnTransOK records that this
            ' method owns it, so the commit or rollback below happens only for a transaction
            ' started here, and a caller's transaction is left to that caller.
            If Not glbInTransacao Then
                blnTransOK = True
                supBeginTrans()
            End If

            ' OrElse makes a missing view count as success without running any SQL. AndAlso runs
            ' the stored definition only after the drop has returned -1.
            If adoqyTemp.EOF OrElse (supCreateRecordset("DROP VIEW " & adoqyTemp("NomeView").Value, _
                                     0, glbDatabase, glbDataBaseODBC, TipoRecordset.Only_execute, glbPlataforma) = -1 AndAlso _
                                     supCreateRecordset(adoqyTemp("Definicao").Value, _
                                     0, glbDatabase, glbDataBaseODBC, TipoRecordset.Only_execute, glbPlataforma) = -1) Then

                adoqyTemp.Close()

                ' Commits only the transaction this method began. Inside a caller's transaction,
                ' the drop and re-create stay pending with that caller.
                If blnTransOK Then supCommitTrans()

                RecriaView = True
                Exit Function
            End If
        End If

' This label is reached by a runtime error and also by falling through whenever the query, the
' drop or the re-create does not return -1, because only the success path exits above. In every
' such case RecriaView stays False.
TratErro:

        ' Rolls back only a transaction opened by this method. blnTransOK is still False if the
        ' failure came before the transaction check.
        If (blnTransOK) Then supRollback()

        ' Shows the current Err translated by supRetornaErroTraduzido as a critical message box
        ' instead of raising it, so the caller sees only the False result.
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Function
End Class
