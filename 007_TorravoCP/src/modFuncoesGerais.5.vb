' Loads the system's working parameters from the movement, budget and treasury parameter tables
' into global variables when the application starts. The public entry routine reads these in a
' fixed order. It sets the movement date and exercise year first, then the ParametrosMovimento
' flags, then the edit masks, then the log and department settings from the table chosen by the
' entry system. Other global routines run along the way. Columns that may be absent from a
' database are checked with FieldExists, so their globals keep defaults set just before the check.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils


Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Fills the global parameter variables in one pass; later steps depend on earlier ones, for
    ''' example the masks use glbExercicio and subPreencheUGCriacao uses the version number read
    ''' from ParametrosMovimento, so steps should not be reordered.
    ''' </summary>
    Public Sub sugCarregaParametros()
        'Sempre carrega o nr de Release do sistema
        glbNumeroRelease = fugRetornaNumeroRelease()

        'verifica se a licença de uso é de cliente
        glbLicencaUsoCliente = funLicencaUsoEhCliente()

        ' The movement date is read only while still unset, meaning on or before the Visual Basic
        ' zero date; ORcetil takes it from ParametrosOrcamento and leaves glbExercicio alone,
        ' while other systems derive glbExercicio from the year of dtMovimento.
        If glbDtMovimento <= #12/30/1899# Then
            If SISTEMA_ENTRADA = "ORcetil" Then
                glbSQL = "SELECT dtMovimentoOrcamento FROM ParametrosOrcamento"
                If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SU_Snapshot, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        glbDtMovimento = glbSnapShot("dtMovimentoOrcamento").Value
                    End If
                End If
                glbSnapShot.Close()
            Else
                glbSQL = "SELECT dtMovimento FROM ParametrosMovimento"
                If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, SU_Snapshot, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        glbDtMovimento = glbSnapShot("dtMovimento").Value
                        glbExercicio = Year(glbSnapShot("dtMovimento").Value)
                    End If
                End If
                glbSnapShot.Close()
            End If
        End If

        ' Everything in the following block is loaded only when ParametrosMovimento has a row;
        ' with no row numVersao stays 0, so the accounting mask below is never loaded.
        Dim clsContainerParam As New SULibrary.clsContainer
        Dim numVersao As Integer
        CarregaSQL_Mvto("SELECT * FROM ParametrosMovimento", clsContainerParam, False)

        If Not clsContainerParam.EOF Then

            ' Most integer flags here treat 2 as enabled, so a value of 2 maps to True and any
            ' other value to False.
            glbUsaAudesp = If(clsContainerParam.FieldByName("idPlanoContasAudesp").AsInteger = 2, True, False)
            numVersao = clsContainerParam.FieldByName("nrVersaoSistema").AsInteger

            glbidUtilizaRetencao = clsContainerParam.FieldByName("idUtilizaRetencao").AsInteger
            glbidEmiteOrdemPagto = clsContainerParam.FieldByName("idEmiteOrdemPagto").AsInteger
            glbidAntecipacaoRecurso = clsContainerParam.FieldByName("idAntecipacaoRecurso").AsInteger
            glbidSequenciaOrdemPagto = clsContainerParam.FieldByName("idSequenciaOrdemPagto").AsInteger
            glbidUtilizaFonteRecurso = clsContainerParam.FieldByName("idUtilizaFonteRecurso").AsInteger
            glbidCadastroCentroCusto = clsContainerParam.FieldByName("idCadastroCentroCusto").AsInteger
            glbidCadastroObjeto = clsContainerParam.FieldByName("idCadastroObjeto").AsInteger
            glbidCadastroUF = clsContainerParam.FieldByName("idCadastroUF").AsInteger
            glbidApropriacaoRetencao = clsContainerParam.FieldByName("idApropriacaoRetencao").AsInteger
            glbidDespesaRealizada = clsContainerParam.FieldByName("idDespesaRealizada").AsInteger

            glbidUtilizaSubempenho = clsContainerParam.FieldByName("idUtilizaSubempenho").AsInteger
            glbidUtilizaSubempenhoOrdinario = enuidUtilizaSubempenho.enuNaoUsaSubempenho
            ' Databases without this column keep the no-subempenho default; when the column
            ' exists, only a value of 2 turns it on.
            If clsContainerParam.FieldExists("idUtilizaSubempenhoOrdinario") Then
                glbidUtilizaSubempenhoOrdinario = CType(IIf(clsContainerParam.FieldByName("idUtilizaSubempenhoOrdinario").AsInteger = 2, enuidUtilizaSubempenho.enuUsaSubempenho, enuidUtilizaSubempenho.enuNaoUsaSubempenho), enuidUtilizaSubempenho)
            End If

            glbidUtilizaSecundaria = clsContainerParam.FieldByName("idUtilizaSecundaria").AsInteger

            glbidUtilizaObjetoDespesa = clsContainerParam.FieldByName("idUtilizaObjetoDespesa").AsInteger
            glbidIncorporacao = clsContainerParam.FieldByName("idIncorporacao").AsInteger
            glbidUtilizaNotaReserva = clsContainerParam.FieldByName("idUtilizaNotaReserva").AsInteger
            glbidUtilizaDoctoPagto = clsContainerParam.FieldByName("idUtilizaDoctoPagto").AsInteger
            glbidSequenciaEmpenho = clsContainerParam.FieldByName("idSequenciaEmpenho").AsInteger
            glbidDataVenctoEmpenho = clsContainerParam.FieldByName("idDataVenctoEmpenho").AsInteger
            glbidEmiteGuiaRecolhimento = clsContainerParam.FieldByName("idEmiteGuiaRecolhimento").AsInteger
            glbidSequenciaGuiaRecolhimento = clsContainerParam.FieldByName("idSequenciaGuiaRecolhimento").AsInteger
            glbidEmiteGuiaRetencao = clsContainerParam.FieldByName("idEmiteGuiaRetencao").AsInteger

            glbidUtilizaItemOrcamentario = clsContainerParam.FieldByName("idUtilizaItemOrcamentario").AsInteger

            glbidUtilizaNotaLancamento = clsContainerParam.FieldByName("idUtilizaNotaLancamento").AsInteger
            glbidUtilizaNotaLiquidacao = clsContainerParam.FieldByName("idUtilizaNotaLiquidacao").AsInteger
            glbidUtilizaCentroCusto = clsContainerParam.FieldByName("idUtilizaCentroCusto").AsInteger
            glbidCotasTrimestrais = clsContainerParam.FieldByName("idCotasTrimestrais").AsInteger
            ' Without the column the global keeps whatever value it already had, since no default
            ' is assigned first.
            If clsContainerParam.FieldExists("idMontagemAPagarDiferente") Then
                glbUsaMontagemAPagarDiferente = clsContainerParam.FieldByName("idMontagemAPagarDiferente").AsInteger = 2
            End If

            'chamado 1281540
            glbBloqueiaInversaoSaldoContrato = False
            ' The sense is inverted here: a stored 0 means blocking is on, and any other value
            ' turns it off.
            If clsContainerParam.FieldExists("idBloqueiaInversaoSaldoContrato") Then
                glbBloqueiaInversaoSaldoContrato = clsContainerParam.FieldByName("idBloqueiaInversaoSaldoContrato").AsInteger = 0
            End If

            'SCCP0100136: chamado:1249363
            glbidControlaOCP = ControleOCP.enuUsarOCP
            ' Default is to use the control when the column is missing; otherwise the stored
            ' integer is copied as it stands.
            If clsContainerParam.FieldExists("idControlaOCP") Then
                glbidControlaOCP = clsContainerParam.FieldByName("idControlaOCP").AsInteger
            End If

            ' Coloca 1 como default para bases que não possuem o novo campo no parâmetro. 
            ' CP0100144 -> Correção para evitar erro em bases antigas
            glbUsaSICOM = enuSICOM.NaoUsaSicom
            ' Older databases lack this column, so the non-SICOM default set just above stays in
            ' force.
            If clsContainerParam.FieldExists("idUsaSICOM") Then
                glbUsaSICOM = clsContainerParam.FieldByName("idUsaSICOM").AsInteger
            End If

            '=========================================================================
            'pl0701392 - mudanca da resolucao TCU em 2011 (Portaria 42)
            glbPortaria42 = clsContainerParam.FieldByName("idPortaria42").AsInteger

            'ID 651524: Permitir parametrizar o uso de Grupos de UGs
            glbidDataMovtoGrupoUG = If(clsContainerParam.FieldByName("idDataMvtoGrupoUG").AsInteger = 2, True, False)

            'chamado  0127891 - Implementacao parâmetro para liberar funcao de Deducao na Previsao e Arrecadacao
            glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita
            If clsContainerParam.FieldExists("idDeducaoReceita") Then
                glbidDeducaoReceita = clsContainerParam.FieldByName("idDeducaoReceita").AsInteger
            End If
            'IGcetil 219
            'parametro criado para utilizar na apuração parcial e na avaliação bimestral do Audesp
            glbUsaAudesp = If(clsContainerParam.FieldByName("idPlanoContasAudesp").AsInteger = 2, True, False)

            'SCCP0100138
            glbUsaCronograma = If(clsContainerParam.FieldByName("idCronograma").AsInteger = enuidUtilizaCronograma.enuNaoUsaCronograma, False, True)
            ' glbUsaCronograma is a yes/no view of the same column, while this keeps the raw code
            ' for callers that need the exact option.
            glbidUtilizaCronograma = clsContainerParam.FieldByName("idCronograma").AsInteger
            glbBloqueiaCronograma = If(clsContainerParam.FieldByName("idbloqueiacronograma").AsInteger = 2, True, False)

            'SCCP0100136: chamado:1249358
            glbUsaProgramacaoFinanceira = False
            If clsContainerParam.FieldExists("idUtilizaProgramacaoFinanceira") Then
                glbUsaProgramacaoFinanceira = clsContainerParam.FieldByName("idUtilizaProgramacaoFinanceira").AsInteger = 2
            End If

            'chamado 0147373
            If glbExercicio >= 2016 Then
                ' From exercise 2016 onward due dates are always used and the stored
                ' idUtilizaVencimento flag is ignored; earlier years follow the flag, where 2
                ' means used.
                glbUsaVencimento = True
            Else
                glbUsaVencimento = If(clsContainerParam.FieldByName("idUtilizaVencimento").AsInteger = 2, True, False)
            End If
            glbContabilizaPrevisaoTransferenciaFinanceira = If(clsContainerParam.FieldByName("idContabilizaPrevTransfFin").AsInteger = enuidContabilizaPrevTransfFin.enuContabiliza, True, False)

            'cp0301096 - revisão de dotação orçamentária por UG melhorias Portaria STN 448
            glbUtilizaRevisaoOrcamentoUG = False
            ' The newer parameters are stored as "S"/"N" text rather than integer codes; any value
            ' other than "S" counts as off.
            If clsContainerParam.FieldExists("UTILIZA_REVISAO_ORCAMENTO_UG") Then
                glbUtilizaRevisaoOrcamentoUG = If(clsContainerParam.FieldByName("UTILIZA_REVISAO_ORCAMENTO_UG").AsString = "S", True, False)
            End If

            'cp0300338 - Auto replicacao encadeada de classificação orçamentaria 8nivel 2011 e Portaria SOF 3 de 2015
            glbUtilizaReplicacaoNaturezaReceita8Nivel = False
            If clsContainerParam.FieldExists("UTILIZA_REPLICACAO_NATUREZA_RECEITA") Then
                glbUtilizaReplicacaoNaturezaReceita8Nivel = If(clsContainerParam.FieldByName("UTILIZA_REPLICACAO_NATUREZA_RECEITA").AsString = "S", True, False)
            End If

            glbBloqueiaReceitaMultaJurosDuplicados = False
            If clsContainerParam.FieldExists("BLOQUEIA_RECEITA_MULTA_JUROS_DUPLICADOS") Then
                glbBloqueiaReceitaMultaJurosDuplicados = If(clsContainerParam.FieldByName("BLOQUEIA_RECEITA_MULTA_JUROS_DUPLICADOS").AsString = "S", True, False)
            End If

            glbUtilizaMultiplasFontes = False
            If clsContainerParam.FieldExists("UTILIZA_MULTIPLAS_FONTES") Then
                glbUtilizaMultiplasFontes = If(clsContainerParam.FieldByName("UTILIZA_MULTIPLAS_FONTES").AsString = "S", True, False)
            End If

            'impedir que a qualidade dos créditos adicionais seja menor que  o seu fundamento legal. 
            'Este controle já existe em Orçamento, porém neste caso, somente para Suplementação. 
            glbBloqueiaCreditosAdicionaisAcimaFundamentoLegal = False
            If clsContainerParam.FieldExists("BLOQUEIA_CREDITOS_ADICIONAIS_ACIMA_VALOR_FUNDAMENTO_LEGAL") Then
                glbBloqueiaCreditosAdicionaisAcimaFundamentoLegal = If(clsContainerParam.FieldByName("BLOQUEIA_CREDITOS_ADICIONAIS_ACIMA_VALOR_FUNDAMENTO_LEGAL").AsString = "S", True, False)
            End If

            ' Unlike the other text flags this one defaults to True, so databases without the
            ' column block future movement dates.
            glbBloqueiaDataMovimentoFuturo = True
            'IGcetil 4539
            If clsContainerParam.FieldExists("BLOQUEIA_DATA_MOVIMENTO_FUTURO") Then
                glbBloqueiaDataMovimentoFuturo = If(clsContainerParam.FieldByName("BLOQUEIA_DATA_MOVIMENTO_FUTURO").AsString = "S", True, False)
            End If

            ' The integer code is copied as stored; a missing column leaves the not-informed
            ' option.
            glbModalidadeLicitacaoNatDespesa = ModalidadeLicitacaoNaturezaDespesa.enuNaoInformada
            If clsContainerParam.FieldExists("idModalidadeNatureza") Then
                glbModalidadeLicitacaoNatDespesa = clsContainerParam.FieldByName("idModalidadeNatureza").AsInteger
            End If

            ' If ParametrosPPA has the source mask column, all masks come from the plan and nature
            ' parameters valid on January 1 of the exercise year; otherwise they come from the old
            ' parameter tables with fixed fallback masks.
            If fugExisteCampoTabela("dsMascaraFR", "ParametrosPPA", enuBancoFinanceira.PORTAL_FINANCEIRO) Then 'SCCP0400640
                Dim clsPlano As New clsParametrosPL()
                clsPlano.CarregaVigencia("01/01/" & glbExercicio)
                glbMascaraFonteRecurso = Trim(clsPlano.MascaraFonteRecursos)
                glbidUtilizaAplicacao = clsPlano.IdAplicacao
                ' The application mask is taken from a different plan mask depending on the option
                ' in use; for any other option glbMascaraAplicacao is not changed in this branch.
                If glbidUtilizaAplicacao = enuidAplicacao.CodigoAplicacao Then
                    glbMascaraAplicacao = Trim(clsPlano.MascaraCodigoAplicacao)
                ElseIf glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoFR Then
                    glbMascaraAplicacao = Trim(clsPlano.MascaraDetalhamentoFR)
                End If

                clsPlano = Nothing

                Dim clsNatRec As New clsNaturezaReceita()
                clsNatRec.CarregaVigenciaNatureza("01/01/" & glbExercicio)
                glbMascaraReceita = clsNatRec.VigenciaNaturezaReceita.funRetornaMascaraEdicao()
                clsNatRec = Nothing

                Dim clsNatDesp As New clsNaturezaDespesa()
                clsNatDesp.CarregaVigenciaNatureza("01/01/" & glbExercicio)
                glbMascaraDespesa = clsNatDesp.VigenciaNaturezaDespesa.funRetornaMascaraEdicao()
                clsNatDesp = Nothing
            Else
                ' Legacy path: the application option and mask come straight from
                ' ParametrosMovimento, and the source mask from the first ParametrosOrcamento row.
                glbidUtilizaAplicacao = clsContainerParam.FieldByName("idAplicacao").AsInteger
                glbMascaraAplicacao = Trim(clsContainerParam.FieldByName("dsMascaraAplicacao").AsString)

                Dim objRecSet As New RecordSetFinanceira
                objRecSet.ExecSQL("SELECT TOP 1 dsMascaraFonteRecurso FROM ParametrosOrcamento", enuBancoFinanceira.MOVIMENTO)
                glbMascaraFonteRecurso = Trim(objRecSet.Item("dsMascaraFonteRecurso"))
                objRecSet = Nothing

                Dim clsNatRec As New clsNaturezaReceita()
                clsNatRec.CarregaVigenciaNatureza("01/01/" & glbExercicio)
                glbMascaraReceita = clsNatRec.VigenciaNaturezaReceita.funRetornaMascaraEdicao()
                ' An empty revenue nature mask falls back to the fixed eight-level pattern; the
                ' expense mask in this path is always the fixed pattern.
                If VB6Methods.Len6(glbMascaraReceita) <= 0 Then
                    glbMascaraReceita = "#.#.#.#.##.##.##.##"
                End If
                clsNatRec = Nothing

                glbMascaraDespesa = "#.#.##.##.##.##.##"
            End If

            ' The project/activity mask is set in both branches.
            Call subCarregaMascaraProjetoAtividade() ' SCCP0102269 - Implantar máscara de Projeto e Atividades da Despesa para todos os Clientes.
            ' Defaults to 2 when the column is missing; otherwise the stored integer is used.
            glbMovimentoControleDisp = 2
            If clsContainerParam.FieldExists("idMovimentoControleDisp") Then
                glbMovimentoControleDisp = clsContainerParam.FieldByName("idMovimentoControleDisp").AsInteger
            End If
            glbBloqueiaAnexoMesAberto = False
            If clsContainerParam.FieldExists("idBloqueiaAnexoMesAberto") Then
                glbBloqueiaAnexoMesAberto = clsContainerParam.FieldByName("idBloqueiaAnexoMesAberto").AsInteger = enuBloqueiaAnexoMesAberto.enuUtiliza
            End If
        End If
        clsContainerParam = Nothing

        'cp0300887
        Dim strSQL As String
        glbMascaraContabil = ""
        ' The accounting mask is loaded only for stored versions above this threshold, and its
        ' length is kept in glbTamanhoMascara; otherwise both are left empty or unchanged.
        If numVersao > 5120400 Then
            glbMascaraContabil = modPlanoConta.fugRetornaMascaraContaContabil(#12/30/1899#)
            glbTamanhoMascara = VB6Methods.Len6(glbMascaraContabil)
        End If

        glbUsaSigap = False

        sugCarregaDadosCliente()

        'cp0301413
        glbUGRPPS = "-1"
        ' When no RPPS units are returned the global stays at "-1"; otherwise it receives the unit
        ' codes returned by the same function.
        If VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then
            ' Obtém códigos das UG'S RPPS conforme parametros da regra verificando se a UG é RPPS ou não.
            glbUGRPPS = funRetornaUGsRPPS()
        End If

        'Inicio: Chamado: SCCP0102073
        glbidUtilizaLog.Value = "N"
        glbidLimpezaLog = 0
        ' For SC clients that do not use resource sources, or use only the resource type, the
        ' stored option is forced to 2; only the table row changes here, and if the update fails
        ' the rest of the loading is skipped.
        If glbUFPrefeitura = "SC" And (glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuNaoUsaFonteRecurso Or _
                                              glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaTipoRecurso) Then
            glbSQL = "UPDATE ParametrosMovimento SET idUtilizaFonteRecurso = 2"
            If Not supCreateRecordset(CStr(glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SU_AppendRecord, glbPlataforma) Then Exit Sub
        End If
        ' Fim: Chamado: SCCP0102073

        'Definição do parametro usado para checagem da OBE
        glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE 'PL0300071
        ' The table holding the log settings depends on the entry system: budget, movement or
        ' treasury parameters.
        If SISTEMA_ENTRADA = "ORcetil" Then
            glbSQL = "SELECT * FROM ParametrosOrcamento"
        ElseIf SISTEMA_ENTRADA = "CPcetil" Or UCase(SISTEMA_ENTRADA) = "IACETIL" Or SISTEMA_ENTRADA = "ADMDespesas" Then
            glbSQL = "SELECT * FROM ParametrosMovimento"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbSQL = "SELECT * FROM ParametrosTesouraria"
        End If

        Dim rstParm As DAORecordset
        ' A failed query ends the routine, so the department settings, masks and later calls below
        ' are not loaded.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SU_Snapshot, glbPlataforma, rstParm) Then Exit Sub
        If Not rstParm.EOF Then
            ' Stored code 1 maps to "N", 2 to "A" and anything else to "G"; log clearing is on for
            ' any code other than 1.
            glbidUtilizaLog.Value = If(rstParm("idUtilizaLog").Value = 1, "N", If(rstParm("idUtilizaLog").Value = 2, "A", "G"))
            glbidLimpezaLog = If(rstParm("idLimpezaLog").Value = 1, False, True)
        End If
        rstParm.Close()

        'cp0200250
        'Pego qual o tamanho da mascara do Orgao e Unidade Gestora para mostrar na tela de abertura.
        glbTamMascaraOrgao = 2

        glbTamMascaraUnidade = 2
        glbTamMascaraDepartamento = 2
        glbUsaDepartamento = False
        glbDesCabDepartamento.Value = " "
        glbDeptoReduzido = ""
        glbNomeDepartamento = ""

        glbMascaraClassificacaoInstitucional = ""
        strSQL = "SELECT * FROM ParametrosOrcamento"
        ' Unlike the earlier exits, a failure here rolls back before leaving.
        If Not supConsultaSQL(strSQL, 128, glbDatabaseMvtoODBC, rstParm) Then
            sugRollback()
            Exit Sub
        End If

        If Not rstParm.EOF Then
            ' Sizes default to 2 and are replaced only when ParametrosOrcamento has a row; the
            ' department name is filled only when departments are in use ("S").
            glbTamMascaraUnidade = Val(rstParm("nrMascaraUnidade").Value)
            glbTamMascaraDepartamento = Val(rstParm("nrMascaraDepartamento").Value)
            glbUsaDepartamento = rstParm("IdUsaDepartamento").Value = "S"
            If rstParm("IdUsaDepartamento").Value = "S" Then
                glbNomeDepartamento = CStr(rstParm("dsDeptoReduzido").Value)
                glbDeptoReduzido = CStr(rstParm("dsDeptoReduzido").Value)
            End If

            'Cabecalho padrao do Departamento : 
            If VB6Methods.Len6(Trim(rstParm("dsDepartamento").Value)) >= 21 Then
                ' The header is always 20 characters plus the suffix: "Secretaria" (10 characters)
                ' gets 10 dots and ":  ", giving "Secretaria..........:  ", while a name of 21 or
                ' more characters is cut to its first 20 and followed by ".:  ".
                glbDesCabDepartamento.Value = Mid(Trim(rstParm("dsDepartamento").Value), 1, 20) + ".:  "
            Else
                glbDesCabDepartamento.Value = Trim(rstParm("dsDepartamento").Value) + VB6Methods.String6(20 - VB6Methods.Len6(Trim(rstParm("dsDepartamento").Value)), ".") + ":  "
            End If

            ' The unit and department masks are built from the stored sizes, and the institutional
            ' mask is built from both of them.
            glbMascaraUnidade = FugMontarMascaraUnidade(CShort(rstParm("nrMascaraUnidade").Value))
            glbMascaraDepartamento = FugMontarMascaraDepartamento(CStr(rstParm("IdUsaDepartamento").Value), CShort(rstParm("nrMascaraDepartamento").Value))
            glbMascaraClassificacaoInstitucional = FugMontarMascaraClassificacaoInstitucional(glbMascaraUnidade, glbMascaraDepartamento)
        End If

        rstParm.Close()

        ' CP0100058
        If glbChaveHash = "" Then
            ' The hash key is computed only once, while the global is still empty, so repeated
            ' calls keep the first key.
            sugCalculaChaveHash()
        End If

        ' Apropriação do parametro Base RPPS
        glbBaseRPPS = enuBaseRPPS.enuNaoEhRPPS

        ' Receives the version read from ParametrosMovimento, which is 0 when that table had no
        ' row.
        subPreencheUGCriacao(numVersao)

        subPreencheUsuario()
        subPreencheLicencaCliente()
        SugPreencheParametrosSistema(glbParametroDTO.idFormaContabilizacao)
        sugPreencheConfiguracoesSistema()

        SubPreencheNomeTabelaPermissaoNegada()

        'Prefixo da nova base dos arquivos SQL
        On Error Resume Next
        sugMontaCaminhoEPrefixoSQLNovo(glbCaminhoDiretorioNovo, glbPrefixoSqlNovo)
        ' Prefixes are compared without their last three characters; if they differ, the new
        ' prefix is rebuilt from the old one plus the next year's two digits, for example "XY24_"
        ' with exercise 2024 gives "XY" & 25 & "_" = "XY25_".
        If Trim(Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3)) <> Trim(Left(glbPrefixoSqlNovo, VB6Methods.Len6(glbPrefixoSqlNovo) - 3)) Then     'Era Prefixo anterior
            glbPrefixoSqlNovo = Trim(Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3)) & (Right(glbExercicio, 2) + 1) & "_"
        End If

        If Trim(glbPrefixoPPA) = "" And Trim(glbPrefixoSql) <> "" Then
            ' When no PPA prefix is set, it is derived by dropping the last three characters of
            ' the SQL prefix and adding "_", so "XY24_" gives "XY_".
            glbPrefixoPPA = Mid(glbPrefixoSql, 1, Len(glbPrefixoSql) - 3) & "_"
        End If

        ' IGcetil 994
        glbChamadoIGcetil = 0

        ' SCCP0100323 - Alterar Impressão para negrito Visão Contábil
        glbImprimeNegrito = True
    End Sub
    ''' <summary>
    ''' Picks the name of the table of denied unit permissions for the running system; a system
    ''' value of 0 is treated as CP, and an unknown system leaves the name unchanged.
    ''' </summary>
    Private Sub SubPreencheNomeTabelaPermissaoNegada()
        If glbSistema = 0 Then
            'Código fictício para tratar versão anterior.
            glbSistema = enumSistema.TORRAVO_CP
        End If

        Select Case glbSistema
            ' The CP, AD, RF and IA systems share one table; ST and PL each have their own.
            Case enumSistema.TORRAVO_CP, enumSistema.TORRAVO_AD, enumSistema.TORRAVO_RF, enumSistema.TORRAVO_IA
                glbNomePermissaoNegadaOrgao = "PermissaoNegadaOrgaoCP"
            Case enumSistema.TORRAVO_ST
                glbNomePermissaoNegadaOrgao = "PermissaoNegadaOrgaoST"
            Case enumSistema.TORRAVO_PL
                glbNomePermissaoNegadaOrgao = "PermissaoNegadaOrgaoOR"
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' The mask has a sub-project segment only when funUsaSubProjeto reports it in use; here it is
    ''' called with all five arguments empty.
    ''' </summary>
    Private Sub subCarregaMascaraProjetoAtividade()
        If funUsaSubProjeto("", "", "", "", "") Then
            glbMascaraProjetoAtividade = "#.###.###"
        Else
            glbMascaraProjetoAtividade = "#.###"
        End If
    End Sub

End Module
