' Prepares, saves and audits an occurrence of the chart of accounts, moving data between the form
' controls (glf fields) and the shared glfServicosDB record. AntesGravar runs these steps in
' order: it reloads the plan of accounts, saves the functioning data, copies every control into
' the record through funSetaCamposContainerGravacao, assigns the account code from the numbering
' sequence for new accounts, and writes the audit log. ProcessaIntegridadeRegistro executes the
' database service and then builds a signature backup of the written row. Lookup helpers return
' fields of the occurrence that is in force on a given date. Other routines link the account to
' groups, upsert the PPASiace row and fill the Audesp labels.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    ''' <summary>
    ''' Returns True only when glfServicosDB.Executar succeeds. If the signature backup fails, the
    ''' function only fills parMensagemErro and still returns True, so callers must check the
    ''' message as well as the result. If Executar fails, the result stays False and parMensagemErro
    ''' is left untouched.
    ''' </summary>
    Public Function ProcessaIntegridadeRegistro(ByRef parMensagemErro As String) As Boolean

        Dim iOperacao As Short
        Dim mCryptoGlobal As New CriptoGlobal
        ' Binds the crypto helper to the PPAPlanoContaOcorrencia entry of enuCriptoTabela before
        ' any signature is built from the service.
        mCryptoGlobal.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.PPAPlanoContaOcorrencia)

        If glfServicosDB.Executar() Then
            ' The service code is saved here because glfServicosDB is handed to the backup step.
            ' It is restored afterwards, so the shared service keeps the operation it had when
            ' Executar ran.
            iOperacao = glfServicosDB.Servico
            If Not mCryptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfServicosDB) Then
                parMensagemErro = "Não foi possível calcular a assinatura do cadastro do plano de contas"
            End If
            glfServicosDB.Servico = iOperacao
            ' Clears the pending update field list so the next operation on the shared service
            ' does not reuse it.
            glfServicosDB.CamposUpdate = ""

            ProcessaIntegridadeRegistro = True
        End If

    End Function

    ''' <summary>
    ''' Pre-save hook of the container. It returns True only after every step succeeds. Any early
    ''' exit returns False, including the exit after funGravar, which leaves the Boolean result at
    ''' its default. The functioning record is saved before the occurrence fields are filled, so a
    ''' later failure here does not undo that save.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Dim iCdContaContabil As Integer
        Dim iAvisoProx As Short

        ' Reloads the plan of accounts for the code already in the record. If the reload fails,
        ' nothing else runs, including the functioning save.
        If Not funCarregaPlanoContas(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger) Then
            IContainerObjeto_AntesGravar = False
            Exit Function
        End If

        'armazena o código da conta contábil (do plano de contas)
        glfPlanoContaFuncionamento.cdContaContabil = CInt(glfMskCdContaContabil.Text)

        If glfPlanoContaFuncionamento.funGravar() = False Then Exit Function

        If Not funSetaCamposContainerGravacao() Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao preencher os dados para gravação, processo cancelado.")
            IContainerObjeto_AntesGravar = False
            Exit Function
        End If
        ' iAvisoProx records that the typed code was replaced by the sequence number. The user is
        ' told the final code only after the log write has succeeded.
        iAvisoProx = 0
        ' Numbering is touched only for a new account, or when glfRSPlanoConta has no current row.
        ' The same test later decides between inclusion and alteration in the log.
        If glfContaNova Or glfRSPlanoConta.EOF Then

            ' campo existe e a opção está marcada
            If glfGravarNaSequencia Then

                ' With the sequence option on, the typed code is raised to the current sequence
                ' number when that number is larger. For example, typing 150 while the sequence is
                ' at 152 stores 152, moves the sequence to 153 and warns the user. Typing 160
                ' keeps 160 and moves the sequence to 161.
                iCdContaContabil = fugObterNumeracaoAtual(GARMETIX.Financeira.Dominio.enumProximaNumeracao.Conta_Contabil, 0, -1)

                If iCdContaContabil > Val(glfMskCdContaContabil.Text) Then
                    glfMskCdContaContabil.Text = iCdContaContabil
                    iAvisoProx = 1
                End If

                If Not fugAtualizaProximaNumeracao(GARMETIX.Financeira.Dominio.enumProximaNumeracao.Conta_Contabil, Val(glfMskCdContaContabil.Text) + 1, 0, -1) Then
                    IContainerObjeto_AntesGravar = False
                    Exit Function
                End If
            Else
                ' Without the sequence option, the typed code is always kept. The sequence
                ' advances only when the typed code equals the current number: typing 152 at 152
                ' moves it to 153, while typing 200 leaves it at 152.
                iCdContaContabil = fugObterNumeracaoAtual(GARMETIX.Financeira.Dominio.enumProximaNumeracao.Conta_Contabil, 0, -1)
                If iCdContaContabil = Val(glfMskCdContaContabil.Text) Then
                    If Not fugAtualizaProximaNumeracao(GARMETIX.Financeira.Dominio.enumProximaNumeracao.Conta_Contabil, Val(glfMskCdContaContabil.Text) + 1, 0, -1) Then
                        IContainerObjeto_AntesGravar = False
                        Exit Function
                    End If
                End If

            End If
        End If

        ' When linked objects exist and the subject group is not a resource-source group, the
        ' source and application codes written by funSetaCamposContainerGravacao are reset to 0.
        If glfObjetosVinculados.Count > 0 Then

            If Not glfGrupoAssunto.GrupoFonteDeRecursos Then
                glfServicosDB.Data.FieldByName("cdFonteRecurso").AsInteger = 0
                glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger = 0
            End If
        End If
        If Not FunIncluirLogCadastro(glfContaNova Or glfRSPlanoConta.EOF) Then
            IContainerObjeto_AntesGravar = False
            Exit Function
        End If

        ' The message is shown only after the log entry was written, so a cancelled save never
        ' announces a code.
        If iAvisoProx = 1 Then
            supSMsgBox("O código da Conta Contábil é " & Val(glfMskCdContaContabil.Text) & ".", vbInformation Or vbOKOnly)
        End If
        IContainerObjeto_AntesGravar = True

    End Function

    ''' <summary>
    ''' Builds the log text in the globals glbFuncao and glbServico, then writes it with operation
    ''' "A" on the movement date. For example, an inclusion of code 00152 gives "Inclusão: código
    ''' 152", because Val drops the leading zeros. Returns False only when funIncluiLog fails.
    ''' </summary>
    Private Function FunIncluirLogCadastro(parIncluindoRegistro As Boolean) As Boolean
        glbFuncao = "Cadastro do Plano de Contas"
        glbServico = If(parIncluindoRegistro, "Inclusão: ", "Alteração: ") + "código " & Val(glfMskCdContaContabil.Text)


        ' The financial product suffix is added only when the record carries a product id above 0
        ' and the lookup finds it. Otherwise the text ends at the account code.
        If glfServicosDB.Data.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger > 0 Then
            Dim cServico As GARMETIX.Financeira.FM.Aplicacao.IProdutoFinanceiroServico = New GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico(False)
            Dim obj = cServico.ObterPorId(glfServicosDB.Data.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger, glbDataBasePAODBC)

            If obj IsNot Nothing Then
                glbServico += String.Format(" - PF: {0}", obj.Codigo)
            End If

        End If

        If Not funIncluiLog(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A", GARMETIX.Financeira.Dominio.enuFormulario.CadastroPlanoContas) Then
            FunIncluirLogCadastro = False
            Exit Function
        End If

        FunIncluirLogCadastro = True

    End Function

    ''' <summary>
    ''' Returns cdIdentificadorMSC from the occurrence of the account whose dtAlteracao is the
    ''' latest one not after pardtAlteracao. For example, with occurrences changed on day 10 and day
    ''' 20, a request for day 15 reads the day-10 row. The result is 0 when the query fails or no
    ''' occurrence is that old.
    ''' </summary>
    Private Function funBuscaCdIdentificadorMSCPai(parContaContabil As Integer,
                                                   pardtAlteracao As Date) As Integer

        Dim iRecordPPA As RecordSetFinanceira
        Dim iSQL As String

        ' The correlated subquery takes the maximum dtAlteracao per account. If two occurrences
        ' share that date, both match and the first row returned is used.
        iSQL = " Select cdIdentificadorMSC " &
                " From PPAPlanoContaOcorrencia PPO " &
                " Where PPO.cdContaContabil = " & parContaContabil & " And " &
                "       PPO.dtAlteracao = (Select max(PO.dtAlteracao) " &
                "                          from PPAPlanoContaOCorrencia PO " &
                "                          where PO.cdContaContabil = PPO.cdContaContabil and " &
                "                                PO.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")"

        iRecordPPA = New RecordSetFinanceira
        funBuscaCdIdentificadorMSCPai = 0

        iRecordPPA.setSQL(iSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Principal)
        If iRecordPPA.Exec Then
            If Not iRecordPPA.EOF Then
                funBuscaCdIdentificadorMSCPai = iRecordPPA("cdIdentificadorMSC")
            End If

            iRecordPPA = Nothing
        End If

    End Function

    ''' <summary>
    ''' Same date rule as funBuscaCdIdentificadorMSCPai, reading idContaCorrente instead. It also
    ''' returns 0 when the query fails or finds no row.
    ''' </summary>
    Private Function funBuscaContaCorrenteContaPai(parContaContabil As Integer,
                                                   pardtAlteracao As Date) As Integer

        Dim iRecordPPA As RecordSetFinanceira
        Dim iSQL As String

        iSQL = " Select idContaCorrente " &
                " From PPAPlanoContaOcorrencia PPO " &
                " Where PPO.cdContaContabil = " & parContaContabil & " And " &
                "       PPO.dtAlteracao = (Select max(PO.dtAlteracao) " &
                "                          from PPAPlanoContaOCorrencia PO " &
                "                          where PO.cdContaContabil = PPO.cdContaContabil and " &
                "                                PO.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")"

        iRecordPPA = New RecordSetFinanceira
        funBuscaContaCorrenteContaPai = 0

        iRecordPPA.setSQL(iSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Principal)
        If iRecordPPA.Exec Then
            If Not iRecordPPA.EOF Then
                funBuscaContaCorrenteContaPai = iRecordPPA("idContaCorrente")
            End If

            iRecordPPA = Nothing
        End If

    End Function
    ''' <summary>
    ''' Public entry point to the current-account lookup; it adds no logic of its own.
    ''' </summary>
    Public Function funBuscaContaCorrente(parcdContaContabil As Integer,
                                          pardtAlteracao As Date) As Integer
        funBuscaContaCorrente = funBuscaContaCorrenteContaPai(parcdContaContabil, pardtAlteracao)
    End Function

    ''' <summary>
    ''' Copies every form control into glfServicosDB. It returns False when no account code can be
    ''' set, or when the plan reload fails for an existing account; otherwise it returns True. Later
    ''' blocks overwrite fields set earlier (source code, TC type, elenco, application), so the
    ''' order of the blocks decides the stored values.
    ''' </summary>
    Private Function funSetaCamposContainerGravacao() As Boolean

        Dim pMudadoCtasPassivoFinanceiro As Boolean

        ' The flag is set here and never changed, so the Audesp branch below depends only on
        ' glbUsaAudesp.
        pMudadoCtasPassivoFinanceiro = True

        funSetaCamposContainerGravacao = False

        ' The subject group is built lazily. New accounts pass the level and mask, existing ones
        ' pass empty strings. Type "S" is used when the type combo index is not 0, and "A"
        ' otherwise.
        If glfGrupoAssunto Is Nothing Then
            If glfContaNova Then
                Call subInicializaGrupos(glfIdVigencia, VB6SpecialMethods.ByVal6(Of String)(glfMskCdContaContabil.Text), glfMskCdNivelContabil.Text, glfMascaraContabil, If(glfcboTipoConta.ListIndex <> 0, "S", "A"))
            Else
                Call subInicializaGrupos(glfIdVigencia, VB6SpecialMethods.ByVal6(Of String)(glfMskCdContaContabil.Text), "", "", If(glfcboTipoConta.ListIndex <> 0, "S", "A"))
            End If

        End If

        ' A missing account code is taken from the mask only when linked objects exist. Otherwise
        ' the user is warned and the function returns False before any field is written.
        If glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger = 0 Then
            If glfObjetosVinculados.Count > 0 Then
                glfServicosDB.Data.FieldByName("cdContaContabil").AsString = glfMskCdContaContabil.Text
            Else
                supSMsgBox("Código da Conta Contábil não informado.", vbInformation)
                Exit Function
            End If
        End If

        ' For analytic accounts (index 0) in bank or cash groups, with multiple sources enabled
        ' and at least one source listed, the first six characters of the first listed item become
        ' the source code. The same test at the later source-code step stores that value in the
        ' record.
        If glbUtilizaMultiplasFontes And _
           glflvwFonteRecurso.Groups.Item(0).Items.Count > 0 And _
           glfcboTipoConta.ListIndex = 0 And _
           (glfGrupoAssunto.GrupoBancoContasMovimento() Or _
           glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira() Or _
           glfGrupoAssunto.GrupoCaixa() Or _
           glfGrupoAssunto.GrupoBancosControlesEspecificos()) Then
            glfMskCdFonteRecurso.Text = Left(glflvwFonteRecurso.Groups.Item(0).Items.Item(0).Text, 6)
        End If


        ' The combo ListIndex is stored directly as the code, so the order of the combo items
        ' defines the stored values.
        glfServicosDB.Data.FieldByName("idSituacao").AsInteger = glfCboSituacao.ListIndex
        glfServicosDB.Data.FieldByName("dsFuncao").AsString = glfMskDsFuncao.Text
        glfServicosDB.Data.FieldByName("dsLegislacao").AsString = glfMskLegislacao.Text

        glfServicosDB.Data.FieldByName("idSistemaConta").AsInteger = glfCboSistemaNatInf.ListIndex
        glfServicosDB.Data.FieldByName("idSubSistemaConta").AsInteger = glfCboSubSistemaInf.ListIndex
        glfServicosDB.Data.FieldByName("idNaturezaSaldo").AsInteger = fugRetornaValorCombo(glfCboNaturezaSaldo)

        ' Each check box is stored as "S" when checked and "N" otherwise.
        glfServicosDB.Data.FieldByName("idInversaoSaldo").AsString = If(glfchkPermiteInversao.Value = False, "N", "S")
        glfServicosDB.Data.FieldByName("idInversaoSaldoCorrente").AsString = If(glfchkPermiteInversaoCorrente.Value = False, "N", "S")

        glfServicosDB.Data.FieldByName("flagiIdInversaoSaldoCorrente").AsString = If(glfchkFlagAlterado.Value = False, "N", "S")

        glfServicosDB.Data.FieldByName("idEventoPadrao").AsString = If(glfChkEventoPadrao.Value = False, "N", "S")
        glfServicosDB.Data.FieldByName("idContaRetificadora").AsString = If(glfchkRetificadora.Value = False, "N", "S")
        glfServicosDB.Data.FieldByName("idContaTransito").AsString = If(glfchkTransito.Value = False, "N", "S")
        glfServicosDB.Data.FieldByName("idContaDeposito").AsString = If(glfchkDeposito.Value = False, "N", "S")

        ' Val turns empty or non-numeric text into 0, so blank fields are stored as 0.
        glfServicosDB.Data.FieldByName("cdUgVinculada").AsInteger = Val(glfMskUGVinculada.Text)
        glfServicosDB.Data.FieldByName("cdGrupoUG").AsInteger = Val(glfMskGrupoUG.Text)
        ' *****************************************************************************
        ' SFC-CP-0303 - Alterações no Cadastro do Plano de Contas
        ' *****************************************************************************
        glfServicosDB.Data.FieldByName("idIndicadorSuperavit").AsInteger = glfcboIdSuperavitFinanc.ListIndex

        glfServicosDB.Data.FieldByName("cdContaPassivoFinanceiro").AsInteger = Val(glfMskCdContaPassivoFinanceiro.Text)


        glfServicosDB.Data.FieldByName("cdContaReduzida").AsInteger = Val(glfMskCdContaReduzida.Text)
        ' condição de inclusão
        glfServicosDB.Data.FieldByName("ContaReduzidaOrigem").AsInteger = Val(PPAPlanoContaOcorrencia.ContaReduzidaOrigem)

        glfServicosDB.Data.FieldByName("idUtilizaFuncionamento").AsString = If(glfchkUtilizaFuncionamento.Value = False, "N", "S")

        ' Uses the same index rule as subInicializaGrupos: any index other than 0 means synthetic
        ' "S".
        glfServicosDB.Data.FieldByName("idTipoConta").AsString = If(glfcboTipoConta.ListIndex <> 0, "S", "A")

        glfServicosDB.Data.FieldByName("idTipoContaTC").AsInteger = fugRetornaValorCombo(glfcboTipoContaTCE)
        glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsInteger = Val(glfMskCdElencoPadraoTC.Text)

        glfServicosDB.Data.FieldByName("idOrigemConta").AsInteger = fugRetornaValorCombo(glfCboOrigemConta)
        'Implementado para viabilizar customização SUP-DM-446208
        glfServicosDB.Data.FieldByName("cdEncerramento").AsInteger = fugRetornaValorCombo(glfCboEncerramento)
        'Implementado para viabilizar customização SUP-DM-428669
        glfServicosDB.Data.FieldByName("cdOrigemDestino").AsInteger = Val(glfMskCdOrigemDestino.Text)

        'Implementado para viabilizar customização SUP-DM428669
        glfServicosDB.Data.FieldByName("dtAlteracao").AsString = glfMskDtAlteracao.Text

        glfServicosDB.Data.FieldByName("dsConta").AsString = glfMskDSConta.Text

        ' verifica se tem somente um item para grava, senão grava de acordo com o que foi selecionado
        If glbUtilizaMultiplasFontes And _
           glflvwFonteRecurso.Groups.Item(0).Items.Count > 0 And _
           glfcboTipoConta.ListIndex = 0 And _
           (glfGrupoAssunto.GrupoBancoContasMovimento() Or _
           glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira() Or _
           glfGrupoAssunto.GrupoCaixa() Or _
           glfGrupoAssunto.GrupoBancosControlesEspecificos()) Then
            glfServicosDB.Data.FieldByName("cdFonteRecurso").AsString = Left(glflvwFonteRecurso.Groups.Item(0).Items.Item(0).Text, 6)
        Else
            glfServicosDB.Data.FieldByName("cdFonteRecurso").AsString = glfMskCdFonteRecurso.Text
        End If


        ' Dots are stripped before Val, so a masked code "1.2.03" is passed as 1203 to
        ' fugRetornaidCdAplicacao.
        glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(Val(Replace(glfmskcdAplicacao.Text, ".", "")), 0)

        glfServicosDB.Data.FieldByName("idSubTipoLancamento").AsInteger = Val(glfMskCdSubtipoLancamento.Text)

        glfServicosDB.Data.FieldByName("idVariacaoSaldo").AsInteger = glfCboVariacaoSaldo.ListIndex
        glfServicosDB.Data.FieldByName("idTipoMovimentacao").AsInteger = glfCboTipoMovimentacao.ListIndex
        glfServicosDB.Data.FieldByName("idFrequenciaMovimentacao").AsInteger = glfCboFreqMovimentacao.ListIndex

        ' State rules override the TC fields written above. RJ analytic accounts keep the TC type
        ' and the inversion flag. In all other cases: RS and Audesp zero the elenco; PR zeroes it
        ' and takes the TC type from the linked-account combo for bank groups, or 0 otherwise; any
        ' other state sets elenco 1 for bank accounts or bank groups, or 0 otherwise, with TC type
        ' 0.
        If glbUFPrefeitura = "RJ" And glfcboTipoConta.ListIndex = 0 Then
            glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = fugRetornaValorCombo(glfcboTipoContaTCE)
            glfServicosDB.Data.FieldByName("idInversaoSaldo").AsString = If(glfchkPermiteInversao.Value = False, "N", "S")
        Else
            ' An existing synthetic account outside PR has its source code cleared. New accounts
            ' keep the code typed.
            If glfcboTipoConta.ListIndex = 1 And glbUFPrefeitura <> "PR" And Not glfContaNova Then
                glfServicosDB.Data.FieldByName("cdFonteRecurso").AsInteger = 0
            End If

            If glbUFPrefeitura = "RJ" Then
                glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = fugRetornaValorCombo(glfcboTipoContaTCE)
            Else
                If glbUFPrefeitura = "RS" Then
                    glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsInteger = 0
                    glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = fugRetornaValorCombo(glfcboTipoContaTCE)
                Else
                    ' Because the flag is always True, this branch runs whenever Audesp is on and
                    ' the state is neither RJ nor RS.
                    If glbUsaAudesp And pMudadoCtasPassivoFinanceiro Then
                        glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsInteger = 0
                        glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = fugRetornaValorCombo(glfcboTipoContaTCE)
                    Else
                        If glbUFPrefeitura = "PR" Then
                            glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsInteger = 0
                            If glfGrupoAssunto.GrupoBancoContasMovimento Or glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira Then
                                glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = glfCboContaVinculada.ListIndex
                            Else
                                glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = 0
                            End If
                        Else
                            If glfIdContaBanco = 1 Or glfGrupoAssunto.GrupoBancoContasMovimento Or glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira Then
                                glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsInteger = 1
                                glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = 0
                            Else
                                glfServicosDB.Data.FieldByName("cdElencoPadraoTC").AsInteger = 0
                                glfServicosDB.Data.FieldByName("idTipoContaTc").AsInteger = 0
                            End If
                        End If
                    End If
                End If
            End If
        End If


        ' For existing accounts the plan is reloaded, and a failed reload returns False. Under
        ' Audesp or source detailing, the application code is recomputed from the unmasked text at
        ' level glfNivelRetorno; synthetic accounts get 0.
        If Not glfContaNova Then
            If funCarregaPlanoContas(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger) Then
                If (glbUsaAudesp Or glfParametrosPL.UtilizaDetalhamentoFR) Then
                    If (glfcboTipoConta.ListIndex = 1) Then
                        glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger = 0
                    Else
                        glfServicosDB.Data.FieldByName("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(Val(supTiraMascara(glfmskcdAplicacao.Text, glfNivelRetorno)), 0)
                    End If
                End If
                'Alterar a natureza da operação da ocorrência
                If glbUsaAudesp Then
                    ' Under Audesp, the operation becomes "A" only when the description differs
                    ' from the one loaded and the initial operation was "T". Without Audesp, the
                    ' operation is always set to "T".
                    If Not (glfMskDSConta.Text = glfDsContaContabilInicial) And glfIdOperacaoInicial = "T" Then
                        glfServicosDB.Data.FieldByName("idOperacao").AsString = "A"
                    End If
                Else
                    'DTF-CP-0075	: Nova regra - Natureza da Operação.
                    glfServicosDB.Data.FieldByName("idOperacao").AsString = "T"
                End If
            Else
                Exit Function
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each group of the current vigency flagged as taking all analytic or all synthetic
    ''' accounts, it links the account when the flag matches parTipoConta and no link exists yet.
    ''' Because existing links are skipped, repeated calls add no duplicates. It returns False if
    ''' the query fails or on the first failed write; links written before that failure remain.
    ''' </summary>
    Private Function funGravaGrupoAssuntoSinteticasAnaliticas(ByVal parTipoConta As String) As Boolean

        Dim iSQL As String
        Dim iRecordPrincipal As RecordSetFinanceira
        Dim iCTResultado As String
        Dim objObjBancoDados As New clsObjBancoDados
        iRecordPrincipal = New RecordSetFinanceira

        iSQL = "select idGrupoAssunto,idPlanoContaGrupos,todasSinteticas,todasAnaliticas from " & _
               "PPAPlanoContaGrupos where (todasSinteticas = 'S' or todasAnaliticas = 'S') and " & _
               "idPlanoContaVigencia = " & glfIdVigencia

        iCTResultado = ""
        funGravaGrupoAssuntoSinteticasAnaliticas = False

        '' executo o SQL acima para testar os códigos de contas do grupo em questão
        '' que estão sendo utilizadas nessa conta
        iRecordPrincipal.setSQL(iSQL,
                                GARMETIX.Financeira.Dominio.enuBancoFinanceira.Principal)

        If iRecordPrincipal.Exec Then
            Call objObjBancoDados.Inicializar(New clsPlanoContaGrupoConta, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Principal)
            With objObjBancoDados
                Do Until iRecordPrincipal.EOF
                    ' se existir, não posso deixar vincular
                    If (parTipoConta = "A" And iRecordPrincipal("todasAnaliticas") = "S") Or
                       (parTipoConta = "S" And iRecordPrincipal("todasSinteticas") = "S") Then
                        ' A successful load means the link already exists, so no row is inserted
                        ' for that group.
                        If Not objObjBancoDados.CarregaRegistro("idPlanoContaGrupos = " & iRecordPrincipal("idPlanoContaGrupos") &
                                                                " and cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger, True, False) Then

                            .Dados.Insert()
                            .Dados.FieldByName("idPlanoContaGrupos").AsInteger = iRecordPrincipal("idPlanoContaGrupos")
                            .Dados.FieldByName("cdContaContabil").AsInteger = glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                            ' The result text is reset before each write so a message from an
                            ' earlier group is not carried over.
                            iCTResultado = ""
                            If Not objObjBancoDados.Grava(True, iCTResultado) Then
                                Exit Function
                            End If
                        End If
                    End If

                    iRecordPrincipal.MoveNext()
                Loop
            End With
            iRecordPrincipal = Nothing
            objObjBancoDados = Nothing
            funGravaGrupoAssuntoSinteticasAnaliticas = True
        End If

    End Function

    ''' <summary>
    ''' Upserts the PPASiace row of the account, inserting it when the select finds none and
    ''' updating it otherwise. It reuses the global glbSQL, overwriting its previous text. Combo
    ''' index 0 stores "S" and any other index stores "N". An empty organ code is inserted as 0 but
    ''' updated as a single space.
    ''' </summary>
    Private Sub subAtualizaTabelaSIACEPCAMG()

        glbSQL = "Select * from PPASIACE WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

        Dim iRecordset As DAORecordset = Nothing

        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, iRecordset)) = 0 Then

            If iRecordset.EOF Then

                glbSQL = "INSERT INTO PPASiace ("
                glbSQL = glbSQL & "cdContaContabil, "
                glbSQL = glbSQL & "idIndicadorFundo, "
                glbSQL = glbSQL & "cdOrgao) "

                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                glbSQL = glbSQL & ", " & funSQLAjustaString(If(glfCboIdFundo.ListIndex = 0, "S", "N")) '' coloca S = Fundo, N = Órgão
                glbSQL = glbSQL & ", " & If(glfMskCdOrgao.Text = "", 0, funSQLAjustaString(glfMskCdOrgao.Text))

                glbSQL = glbSQL & ")"
            Else
                glbSQL = "UPDATE PPASiace SET "
                glbSQL = glbSQL & " idIndicadorFundo = " & funSQLAjustaString(If(glfCboIdFundo.ListIndex = 0, "S", "N")) '' coloca S = Fundo, N = Órgão
                glbSQL = glbSQL & ", cdOrgao = " & funSQLAjustaString(If(Trim(glfMskCdOrgao.Text) = "", " ", glfMskCdOrgao.Text))

                glbSQL = glbSQL & " WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
            End If

            ' The select is closed before the insert or update statement is executed on the same
            ' base.
            iRecordset.Close()

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Executa, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the Audesp frame and fills its labels from FC_ContaContabilCCR, evaluated on the last
    ''' day of the exercise for this account. Codes are formatted with "00", so 5 shows as "05". The
    ''' capital-appropriation labels are filled only when glfidContaCorrente is above 0. Labels
    ''' whose row type is not found keep their previous text.
    ''' </summary>
    Private Sub subAtualizaFrameAudesp()

        Dim iSQL As String
        Dim iClsContainer As New clsContainer

        glfFraAudesp.Visible = True

        iSQL = "SELECT " & _
               " cdContaCorrenteTCE        ,dsDescricao        ,idTipo " & _
               " FROM FC_ContaContabilCCR(" & fugUltimoDiaExercicioSQL() & ", 1) " & _
               " WHERE cdContaContabil = " & glfServicosDB("cdContaContabil").AsInteger

        If iClsContainer.LoadFromSQL(iSQL, glbDataBasePAODBC, 0, False) Then
            If glfidContaCorrente > 0 Then
                If iClsContainer.LocateWhere("idtipo = " & GARMETIX.Financeira.Dominio.enuContaCorrenteTCETipo.CapitalApropriadoPatrimonio, True) Then
                    glfLblContaCorrenteTCE.Caption = VB6Methods.Format6(iClsContainer.FieldByName("cdContaCorrenteTCE").AsInteger, "00", 0, 0)
                    glfLblDsContaCorrenteTCE.Caption = iClsContainer.FieldByName("dsDescricao").AsString
                End If
            End If

            If iClsContainer.LocateWhere("idtipo = " & GARMETIX.Financeira.Dominio.enuContaCorrenteTCETipo.ContaContabilControleMSC, True) Then
                glfLblContaCorrenteMSC.Caption = VB6Methods.Format6(iClsContainer.FieldByName("cdContaCorrenteTCE").AsInteger, "00", 0, 0)
                glfLblDsContaCorrenteMSC.Caption = iClsContainer.FieldByName("dsDescricao").AsString
            End If

        End If

        iClsContainer = Nothing
    End Sub


End Class
