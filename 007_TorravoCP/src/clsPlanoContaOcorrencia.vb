' Sets up and checks the screen for chart-of-accounts occurrences. It fills the combo boxes with
' fixed captions and ItemData codes, and shows or hides fields according to the plan type in
' glfidPlanoPadrao and the state code in glbUFPrefeitura. It validates the Natureza da Informação
' subsystem against the account's subject group. Before an account is changed or excluded, it
' queries the movement database for movements and balances. It implements IContainerObjeto over
' the PPAPlanoContaOcorrencia table. The fill routines read glfidPlanoPadrao, glbUFPrefeitura and
' glfParametrosPL, so those must be set before the combos and financial fields are initialized.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSULIB
Imports SULibrary.supSQL
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.Core.ProcessoLegacy
Imports GARMETIX.Financeira.Dominio.Repositorios
Imports GARMETIX.Financeira.CP.Dominio.Repositorios
Imports GARMETIX.Financeira.RF.Dominio.Repositorios
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

#Region "Inicialização"

#Region "Declaração de Variáveis"
    ''' <summary>
    ''' Tree loader kept alongside glfArvore, which the objetoArvore property sets.
    ''' </summary>
    Private glfArvoreFonteRecurso As objCarregaArvore

    ''' <summary>
    ''' Container returned by the IContainerObjeto.Container property.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer

    'Variaveis para Objetos Vinculados
    Private glfGrupoAssunto As clsPlanoCtaSellenorAssunto
    'cache para aceleração de desempenho

    'diretório da máscara contábil

    'Transferencia do BD-PROD para o BD-MVTO
    Private glfidContaCorrente As Integer
    Private glfCdContaContabilTC As Integer
    Private glfCdContaContabilCC As Integer
    Private glfIdContaCorrenteAnterior As Integer
    Private glfCdEncerramentoAnterior As Short
    Private glfContaNova As Boolean
    Private glfGravarNaSequencia As Boolean
    Private glfIdContaBanco As Short

    'alterações p/ módulo Funcionamento
    Private glfEfetuaValidacoes As Boolean
    'Variável que guardará o valor inicial do campo ID_OPERACAO

    Private glfSugereNivel As Boolean         'indica se deve ser sugerido o nível
    ''' <summary>
    ''' Set only by subAjustaCamposSiaceMG, and True when glbUFPrefeitura is "MG".
    ''' </summary>
    Private glfSiacePCAMG As Boolean
    ''' <summary>
    ''' Plan type that decides which items subInicializaComboSistema loads, which fields
    ''' subCamposVisiveis shows, and whether the subsystem rules in LostFocus_cboSubSistemaNatInf
    ''' run.
    ''' </summary>
    Private glfidPlanoPadrao As enuTipoPlanoConta
    Private glfNivelRetorno As Short
    ''' <summary>
    ''' Compared with fugRetornaTipoBaseDados() in subCamposVisiveis; the "Nova Conta" button is
    ''' enabled only when the two match.
    ''' </summary>
    Private glfTipoBaseDados As enuTipoBaseDados
    Private glfConsisteExclusaoHierarquia As Boolean
    Private glfProcessaIntegridade As Boolean
    Private glfAtualizaDados As Boolean
    Private glfCdContaContabilPai As Integer
    Private glfPlanoContaOrigem As clsContainerDB
    Private glfcdUnidadeGestoraCad As Short
    Private glfSalvaGrupoUG As Boolean
    Private glfFonteAnterior As Integer
    ''' <summary>
    ''' Written by funIntegridadeMovimentoFR with the fonte de recurso of the first movement it
    ''' finds, and reset to 0 at the start of each call.
    ''' </summary>
    Private glfFonteRecursoMovimento As Integer
    Private glfAplicacaoAnterior As Integer
    Private glfCodigoAplicacao As Integer
    Private glfidFormaContabilizacao As Short
    Private glfIdVigencia As Integer
    ''' <summary>
    ''' subInicializaVariaveis sets this to -1.
    ''' </summary>
    Private glfSituacaoAnterior As Short
    Private glfMskDtAlteracao As SUControls.SUMask
    Private glfCboSituacao As VBLibrary.VB6ComboBox
    Private glfCboContaRedutora As VBLibrary.VB6ComboBox
    Private glfLblSituacao As VBLibrary.VB6Label
    Private glfMskCdContaContabil As SUControls.SUMask
    Private glfMskCdContaPassivoFinanceiro As SUControls.SUMask
    Private glfMskCdContaReduzida As SUControls.SUMask
    Private glfMskCdNivelContabil As SUControls.SUMask
    Private glfMskDSConta As SUControls.SUMask
    Private glfMskDsFuncao As SUControls.SUMask
    Private glfMskCdFonteRecurso As SUControls.SUMask
    Private glfmskcdAplicacao As SUControls.SUMask
    Private glfCboSistemaNatInf As VBLibrary.VB6ComboBox
    Private glfCboSubSistemaInf As VBLibrary.VB6ComboBox
    Private glfLblSubSistemaInf As VBLibrary.VB6Label
    Private glfCboNaturezaSaldo As VBLibrary.VB6ComboBox
    Private glfchkPermiteInversao As VBLibrary.VB6CheckBox
    Private glfchkPermiteInversaoCorrente As VBLibrary.VB6CheckBox
    Private glfchkFlagAlterado As VBLibrary.VB6CheckBox
    Private glfChkEventoPadrao As VBLibrary.VB6CheckBox
    Private glfchkRetificadora As VBLibrary.VB6CheckBox
    Private glfchkTransito As VBLibrary.VB6CheckBox
    Private glfchkDeposito As VBLibrary.VB6CheckBox
    Private glfchkUtilizaFuncionamento As VBLibrary.VB6CheckBox
    Private glfMskUGVinculada As SUControls.SUMask
    Private glfMskGrupoUG As SUControls.SUMask
    Private glfcboTipoContaTCE As VBLibrary.VB6ComboBox
    Private glfcboTipoConta As VBLibrary.VB6ComboBox
    Private glfCboIdFundo As VBLibrary.VB6ComboBox
    Private glfLblIdFundo As VBLibrary.VB6Label
    Private glfGuiaDados As SUControls.SUTab
    Private glfGuias As SUControls.SUTab
    Private glfMskCdSubtipoLancamento As SUControls.SUMask
    Private glfCboContaVinculada As VBLibrary.VB6ComboBox
    Private glfLblTipoVinculo As VBLibrary.VB6Label
    Private glfMskCdOrigemDestino As SUControls.SUMask
    Private glfMskCdElencoPadraoTC As SUControls.SUMask
    Private glfCboOrigemConta As VBLibrary.VB6ComboBox
    Private glfLblOrigemConta As VBLibrary.VB6Label
    Private glfMskCdOrgao As SUControls.SUMask
    Private glfCboEncerramento As VBLibrary.VB6ComboBox
    Private glfLblContaVinculada As VBLibrary.VB6Label
    Private glfLblTipoContaCorrente As VBLibrary.VB6Label
    Private glfCboVariacaoSaldo As VBLibrary.VB6ComboBox
    Private glfLblVariacaoSaldo As VBLibrary.VB6Label
    Private glfCboTipoMovimentacao As VBLibrary.VB6ComboBox
    Private glfLblTipoMovimentacao As VBLibrary.VB6Label
    Private glfCboFreqMovimentacao As VBLibrary.VB6ComboBox
    Private glfLblFreqMovimentacao As VBLibrary.VB6Label
    Private glfLblTipoContaTCE As VBLibrary.VB6Label
    Private glfLblTipoConta As VBLibrary.VB6Label
    Private glfMskLegislacao As SUControls.SUMask
    Private glfMskDtVigencia As SUControls.SUMask
    Private glfLblContaCorrenteTCE As VBLibrary.VB6Label
    Private glfLblDsContaCorrenteTCE As VBLibrary.VB6Label
    Private glfLblContaCorrenteMSC As VBLibrary.VB6Label
    Private glfLblDsContaCorrenteMSC As VBLibrary.VB6Label
    Private glfFraAudesp As VBLibrary.VB6FrameNoBorder
    Private glfButtonBar As SUControls.SUButtonBar
    Private glfTrgFuncionamento As SUControls.SUGrid
    Private glfTrgFuncionamentoExc As SUControls.SUGrid
    Private glfFraTiposConta As VBLibrary.VB6FrameNoBorder
    Private glfFraContaContabil As VBLibrary.VB6FrameNoBorder
    Private glfTrvPrincipal As VBLibrary.VB6TreeView
    Private glfArvore As objCarregaArvore
    Private glfFraDefinicao As VBLibrary.VB6FrameNoBorder
    Private glfFraFonteRecurso As VBLibrary.VB6FrameNoBorder
    Private glfFraOutrosDados As VBLibrary.VB6FrameNoBorder
    Private glfFraFuncionamento As VBLibrary.VB6FrameNoBorder
    Private glfFraDadosTCE As VBLibrary.VB6FrameNoBorder
    Private glffraGrupoAssunto As VBLibrary.VB6Frame
    Private glftrgGrupoAssunto As SUControls.SUGrid

    Private glfcmdBuscaVigencia As SUControls.SUFocusButton

    'Indicador de superávit financeiro
    Private glfcboIdSuperavitFinanc As VBLibrary.VB6ComboBox
    Private glflblIdSuperavitFinanc As VBLibrary.VB6Label
    Private glfChamadaReplicaDados As Boolean
    Private glfImportaExcel As Boolean
    Private glfLicencaUsoCliente As Boolean
    ''' <summary>
    ''' Backing field of the NoLock property.
    ''' </summary>
    Private glfNoLock As Boolean
    'variaveis publicas
    Private glflvwFonteRecurso As System.Windows.Forms.ListView
    Private glfExclusaoDesativacaoDuplicada As Boolean
    Private glfListaVinculada As String

    'Fase 3 Produtos Financeiros
    Private glfMskProdutoFinanceiro As SUControls.SUMask
    Private glfImgProdutoFinanceiroToolTip As SUControls.SUImage
    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this class can react to the events the
    ''' component raises.
    ''' </summary>
    Private WithEvents glfProdutoFinanceiroPadraoTela As ProdutoFinanceiroPadraoTela

    Private glfContaContabilViewModel As ContaContabilViewModel

#End Region

#End Region


#Region "Funções Privadas"

    ''' <summary>
    ''' Returns -1 when a movement exists on parContaContabil, or on any of its child accounts,
    ''' dated on or after pardtAlteracao; otherwise returns 0. The child list comes from
    ''' fugRetornaContaContabilFilha and is placed inside an IN clause. When parGerouTCE is False,
    ''' only movements with a non-zero fonte de recurso count. When it is True, a movement with
    ''' fonte 0 also counts: the function then returns -1 while glfFonteRecursoMovimento stays 0.
    ''' </summary>
    Private Function funIntegridadeMovimentoFR(ByVal parContaContabil As Integer, _
                                               ByVal pardtAlteracao As Date, _
                                               ByVal parGerouTCE As Boolean) As Short

        '---------------------------------------------------------------------------
        'Verifica se existe movimento na conta contábil com Fonte de Recurso
        '---------------------------------------------------------------------------

        Dim rs As VBLibrary.DAORecordset

        ' Both results are reset first, so a failed query or an empty result leaves 0 in both and
        ' no value from an earlier call remains.
        funIntegridadeMovimentoFR = 0

        glfFonteRecursoMovimento = 0

        ' Top 1 is enough because only the existence of a movement and the fonte of one row are
        ' needed.
        glbSQL = "SELECT Top 1 cdFonteRecurso FROM Movimento"
        glbSQL = glbSQL & " WHERE cdContaContabil in(" & modPlanoConta.fugRetornaContaContabilFilha(parContaContabil, False) & ")" & _
                 " and dtMovimento >= " & funSQLAjustaData(pardtAlteracao)

        'Validação para trava do parâmetro de processamento de conta ativo TCE
        If parGerouTCE = False Then
            glbSQL = glbSQL & " And cdFonteRecurso <> 0"
        End If

        ' (Not result) = 0 holds only when the call returns True, whether as Boolean or as -1, so
        ' the block runs only when the recordset was opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.supForward, _
                              glbPlataforma, rs)) = 0 Then

            ' With Top 1 the count is either 0 or 1.
            If rs.RecordCount > 0 Then
                funIntegridadeMovimentoFR = -1
                glfFonteRecursoMovimento = rs("cdFonteRecurso").Value
            End If

            ' The recordset is closed only on the success path, because it was opened only there.
            rs.Close()
        End If

    End Function

    ''' <summary>
    ''' Checks the subsystem combo when it loses focus. The result is True only when the field
    ''' passes every rule; each failure shows a warning and returns the focus with subVoltaCampo.
    ''' When supValidaCampo does not approve the field, the function returns False without any
    ''' message.
    ''' </summary>
    Private Function LostFocus_cboSubSistemaNatInf() As Boolean

        '===================================================================
        'VALIDAÇÕES DE GRUPO DE ASSUNTO E NATUREZA DA INFORMAÇÃO
        '===================================================================

        If (supValidaCampo(glfCboSubSistemaInf)) Then

            ' False is set before the checks, so every Exit Function below leaves the result
            ' False.
            LostFocus_cboSubSistemaNatInf = False

            ' ListIndex -1 means nothing is selected.
            If glfCboSubSistemaInf.ListIndex = -1 Then
                supSMsgBox("Campo com conteúdo obrigatório.", 48)
                subVoltaCampo(glfCboSubSistemaInf)

            Else
                ' The group rules apply only to the PCASP plan. They compare ListIndex positions,
                ' which follow the order in subInicializaComboSubSistema: 0 Patrimonial, 1
                ' Orçamentário, 2 Compensação, 3 Custos. Reordering that combo silently changes
                ' these rules.
                If glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP Then
                    'GRUPO CLASSE PATRIMONIAL
                    If glfGrupoAssunto.GrupoClassePatrimonial Then
                        If glfCboSubSistemaInf.ListIndex <> 0 Then
                            supSMsgBox("Esta conta pertence ao grupo de assunto 'Classe Patrimonial', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Patrimonial'.", 48)
                            subVoltaCampo(glfCboSubSistemaInf)
                            Exit Function
                        End If
                        'GRUPO CLASSE ORCAMENTARIA
                    ElseIf glfGrupoAssunto.GrupoClasseOrcamentaria Then
                        If glfCboSubSistemaInf.ListIndex <> 1 Then
                            supSMsgBox("Esta conta pertence ao grupo de assunto 'Classe Orçamentária', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Orçamentária'.", 48)
                            subVoltaCampo(glfCboSubSistemaInf)
                            Exit Function
                        End If
                        'GRUPO CLASSE CONTROLE
                    ElseIf glfGrupoAssunto.GrupoClasseControle Then
                        ' Both inequalities must hold to fail, so only positions 2 and 3 pass. For
                        ' example, position 1 (Orçamentário) fails under Classe Controle.
                        If glfCboSubSistemaInf.ListIndex <> 2 And _
                           glfCboSubSistemaInf.ListIndex <> 3 Then
                            supSMsgBox("Esta conta pertence ao grupo de assunto 'Classe Controle', e por este motivo o Subsistema da Natureza da Informação obrigatoriamente deve ser 'Compensação' ou 'Custos'.", 48)
                            subVoltaCampo(glfCboSubSistemaInf)
                            Exit Function
                        End If
                    End If
                End If
                ' Reached only when no rule exited early.
                LostFocus_cboSubSistemaNatInf = True

            End If

        End If

    End Function

    ''' <summary>
    ''' Sets the MG flag and, for MG only, shows the fund combo. Its ItemData is "Sim" = 0 and "Não"
    ''' = 1, with "Não" preselected at index 1. This is the reverse of the PR "Recurso Vinculado"
    ''' combo, where "Não" = 0.
    ''' </summary>
    Private Sub subAjustaCamposSiaceMG()

        'MG - SIACE PCA - Tarefa Redmine #6241 - Adequações para a implantação do PCE no estado MG
        glfSiacePCAMG = (glbUFPrefeitura = "MG")

        If glfSiacePCAMG Then
            '"Conta Vinculada a Fundo:" Já existe no SIACE
            'Conta Redutora também já existe no SIACE

            glfLblIdFundo.Visible = True
            glfCboIdFundo.Visible = True
            glfLblIdFundo.Caption = "Conta Vinculada a Fundo:"
            glfCboIdFundo.AddItem("Sim", -1)               '0
            glfCboIdFundo.ItemData(glfCboIdFundo.NewIndex) = 0
            glfCboIdFundo.AddItem("Não", -1)               '1
            glfCboIdFundo.ItemData(glfCboIdFundo.NewIndex) = 1
            glfCboIdFundo.ListIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Resets the per-screen state. New-account mode is off and no current account is set.
    ''' Validations, the hierarchy exclusion check and integrity processing are all switched on.
    ''' </summary>
    Private Sub subInicializaVariaveis()

        glfContaNova = False
        glfidContaCorrente = 0
        glfSituacaoAnterior = -1

        'indica se e processos de validação serão executados
        glfEfetuaValidacoes = True

        'SUCH-7575-Houve a necessidade de criação variavel classe
        'para passar parametros ao consisteexclusaohierarquia
        glfConsisteExclusaoHierarquia = True

        glfProcessaIntegridade = True


    End Sub
    ''' <summary>
    ''' Every PCASP-only field, and tab 4, is visible only when glfidPlanoPadrao is PCASP. "Grava"
    ''' starts disabled.
    ''' </summary>
    Private Sub subCamposVisiveis()
        'Indicador de superávit financeiro
        glfCboSubSistemaInf.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfLblSubSistemaInf.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfCboVariacaoSaldo.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfLblVariacaoSaldo.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfCboTipoMovimentacao.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfLblTipoMovimentacao.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfCboFreqMovimentacao.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfLblFreqMovimentacao.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfcboIdSuperavitFinanc.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glflblIdSuperavitFinanc.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)

        'CAPO-BALANCETE-SALDO
        glfchkUtilizaFuncionamento.Visible = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfGuias.TabVisible(4) = (glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP)
        glfButtonBar.ButtonEnabled("Grava") = False
        ' The second "=" is a comparison, so the button is enabled exactly when glfTipoBaseDados
        ' equals the value fugRetornaTipoBaseDados returns.
        glfButtonBar.ButtonEnabled("Nova Conta") = glfTipoBaseDados = fugRetornaTipoBaseDados()

    End Sub

    ''' <summary>
    ''' The same caption gets different ItemData depending on the plan. Under PCASP, "Patrimonial"
    ''' is 0; under other plans it is 1, because "Financeira" takes 0. Any code reading ItemData
    ''' must know which plan filled the combo.
    ''' </summary>
    Private Sub subInicializaComboSistema()

        If glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP Then

            glfCboSistemaNatInf.AddItem("Patrimonial", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 0

            glfCboSistemaNatInf.AddItem("Orçamentária", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 1

            glfCboSistemaNatInf.AddItem("Controle", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 2

        Else

            glfCboSistemaNatInf.AddItem("Financeira", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 0

            glfCboSistemaNatInf.AddItem("Patrimonial", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 1

            glfCboSistemaNatInf.AddItem("Orçamentária", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 2

            glfCboSistemaNatInf.AddItem("Compensação", -1)
            glfCboSistemaNatInf.ItemData(glfCboSistemaNatInf.NewIndex) = 3

        End If

        ' The first item is preselected in both layouts.
        glfCboSistemaNatInf.ListIndex = 0

    End Sub

    'Indicador de superávit financeiro

    Private Sub subInicializaComboIndicadorSuperavit()

        ' ItemData holds the enum values, and sugPosicionaCombo selects the "Permanente" entry by
        ' its value, not by its position.
        sugInsereRegistroCombo(glfcboIdSuperavitFinanc, "Permanente", enuIndicadorSuperavitFinanceiro.Permanente)
        sugInsereRegistroCombo(glfcboIdSuperavitFinanc, "Financeira", enuIndicadorSuperavitFinanceiro.Financeira)
        sugInsereRegistroCombo(glfcboIdSuperavitFinanc, "Mista/Híbrida", enuIndicadorSuperavitFinanceiro.Mista)
        sugPosicionaCombo(glfcboIdSuperavitFinanc, enuIndicadorSuperavitFinanceiro.Permanente)

    End Sub

    ''' <summary>
    ''' The positions set here are the ones LostFocus_cboSubSistemaNatInf tests by ListIndex, so the
    ''' order must stay as it is.
    ''' </summary>
    Private Sub subInicializaComboSubSistema()

        glfCboSubSistemaInf.AddItem("Patrimonial", -1)
        glfCboSubSistemaInf.ItemData(glfCboSubSistemaInf.NewIndex) = 0

        glfCboSubSistemaInf.AddItem("Orçamentário", -1)
        glfCboSubSistemaInf.ItemData(glfCboSubSistemaInf.NewIndex) = 1

        glfCboSubSistemaInf.AddItem("Compensação", -1)
        glfCboSubSistemaInf.ItemData(glfCboSubSistemaInf.NewIndex) = 2

        glfCboSubSistemaInf.AddItem("Custos", -1)
        glfCboSubSistemaInf.ItemData(glfCboSubSistemaInf.NewIndex) = 3

        glfCboSubSistemaInf.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Stores the TipoConta enum values and defaults to "Analítica".
    ''' </summary>
    Private Sub subInicializaComboTipoConta()

        glfcboTipoConta.AddItem("Analítica", -1)
        glfcboTipoConta.ItemData(glfcboTipoConta.NewIndex) = TipoConta.Analitica

        glfcboTipoConta.AddItem("Sintética", -1)
        glfcboTipoConta.ItemData(glfcboTipoConta.NewIndex) = TipoConta.Sintetica

        glfcboTipoConta.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Stores the Situacao enum values and defaults to "Ativada".
    ''' </summary>
    Private Sub subInicializaComboSituacao()

        glfCboSituacao.AddItem("Ativada", -1)
        glfCboSituacao.ItemData(glfCboSituacao.NewIndex) = Situacao.Ativada

        glfCboSituacao.AddItem("Desativada", -1)
        glfCboSituacao.ItemData(glfCboSituacao.NewIndex) = Situacao.Desativada

        glfCboSituacao.ListIndex = 0

    End Sub

    ''' <summary>
    ''' "Não Encerra" uses a literal 0, while the other two entries use enuIdEncerramento values.
    ''' The default is "Não Encerra".
    ''' </summary>
    Private Sub subInicializaComboEncerramento()

        glfCboEncerramento.AddItem("Não Encerra", -1)
        glfCboEncerramento.ItemData(glfCboEncerramento.NewIndex) = 0

        glfCboEncerramento.AddItem("Encerramento Parcial", -1)
        glfCboEncerramento.ItemData(glfCboEncerramento.NewIndex) = enuIdEncerramento.EncerramentoParcial

        glfCboEncerramento.AddItem("Encerramento Final", -1)
        glfCboEncerramento.ItemData(glfCboEncerramento.NewIndex) = enuIdEncerramento.EncerramentoFinal

        glfCboEncerramento.ListIndex = 0

    End Sub

    ''' <summary>
    ''' The default is "Criada pela Entidade", selected by its enum value.
    ''' </summary>
    Private Sub subInicializaComboOrigemConta()

        sugInsereRegistroCombo(glfCboOrigemConta, "PCASP", enuIndicadorOrigemConta.enuIdPCASP)
        sugInsereRegistroCombo(glfCboOrigemConta, "TCE/TCM", enuIndicadorOrigemConta.enuIdCodTCE)
        sugInsereRegistroCombo(glfCboOrigemConta, "Criada pela Entidade", enuIndicadorOrigemConta.enuIdCriadaEntidade)

        sugPosicionaCombo(glfCboOrigemConta, enuIndicadorOrigemConta.enuIdCriadaEntidade)

    End Sub

    ''' <summary>
    ''' Three balance natures with enum ItemData; "Devedora" is preselected.
    ''' </summary>
    Private Sub subInicializaComboNaturezaSaldo()

        glfCboNaturezaSaldo.AddItem("Devedora", -1)
        glfCboNaturezaSaldo.ItemData(glfCboNaturezaSaldo.NewIndex) = enuNaturezaSaldo.enuNSDevedora

        glfCboNaturezaSaldo.AddItem("Credora", -1)
        glfCboNaturezaSaldo.ItemData(glfCboNaturezaSaldo.NewIndex) = enuNaturezaSaldo.enuNSCredora

        'CBS-2134-ALTERAÇÕES PARA ATENDER NOTA EXPLICATIVA DA TCMMT
        glfCboNaturezaSaldo.AddItem("Mista", -1)
        glfCboNaturezaSaldo.ItemData(glfCboNaturezaSaldo.NewIndex) = enuNaturezaSaldo.enuNSMista

        glfCboNaturezaSaldo.ListIndex = 0

    End Sub

    ''' <summary>
    ''' The linked-account label and combo start hidden and are shown only for "PR". The TCE
    ''' account-type list is filled by SubPreencherComboboxTipoContaTCE according to the state code.
    ''' </summary>
    Private Sub subInicializaComboContaTCE()
        glfLblContaVinculada.Visible = False
        glfCboContaVinculada.Visible = False

        'CAPO-BALANCETE 2020
        SubPreencherComboboxTipoContaTCE(glbUFPrefeitura, glfcboTipoContaTCE)

        If glbUFPrefeitura = "PR" Then

            'Essa informação só aparece para o Paraná TCE, para os demais estados deve-se apagar as informações para não replicar
            glfLblContaVinculada.Visible = True
            glfLblContaVinculada.Caption = "Recurso Vinculado"
            glfCboContaVinculada.Visible = True

            'PR - SICCA TCEPR - Campo Recurso Vinculado (Sim ou Não)
            'Tarefa Redmine #6246
            glfCboContaVinculada.AddItem("Não", -1)
            ' For PR, "Não" = 0 and "Sim" = 1, and "Não" is preselected.
            glfCboContaVinculada.ItemData(glfCboContaVinculada.NewIndex) = 0

            glfCboContaVinculada.AddItem("Sim", -1)
            glfCboContaVinculada.ItemData(glfCboContaVinculada.NewIndex) = 1

            'Default N
            glfCboContaVinculada.ListIndex = 0

        End If

        ' The state-dependent list can be empty, and setting ListIndex 0 on an empty combo would
        ' be out of range, so the first item is selected only when one exists.
        If glfcboTipoContaTCE.ListCount > 0 Then
            glfcboTipoContaTCE.ListIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Two options with enum ItemData; "Estável" is preselected.
    ''' </summary>
    Private Sub subInicializaComboVariacaoSaldo()

        glfCboVariacaoSaldo.AddItem("Estável", -1)
        glfCboVariacaoSaldo.ItemData(glfCboVariacaoSaldo.NewIndex) = enuVariacaoSaldo.Estavel

        glfCboVariacaoSaldo.AddItem("Instável", -1)
        glfCboVariacaoSaldo.ItemData(glfCboVariacaoSaldo.NewIndex) = enuVariacaoSaldo.Instavel

        glfCboVariacaoSaldo.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Two options with enum ItemData; "Unilateral" is preselected.
    ''' </summary>
    Private Sub subInicializaComboTipoMovimentacao()
        glfCboTipoMovimentacao.AddItem("Unilateral", -1)
        glfCboTipoMovimentacao.ItemData(glfCboTipoMovimentacao.NewIndex) = enuTipoMovimentacao.Unilateral

        glfCboTipoMovimentacao.AddItem("Bilateral", -1)
        glfCboTipoMovimentacao.ItemData(glfCboTipoMovimentacao.NewIndex) = enuTipoMovimentacao.Bilateral

        glfCboTipoMovimentacao.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Two options with enum ItemData; "Estática" is preselected.
    ''' </summary>
    Private Sub subInicializaComboFreqMovimentacao()

        glfCboFreqMovimentacao.AddItem("Estática", -1)
        glfCboFreqMovimentacao.ItemData(glfCboFreqMovimentacao.NewIndex) = enuFreqMovimentacao.Estatica

        glfCboFreqMovimentacao.AddItem("Dinâmica", -1)
        glfCboFreqMovimentacao.ItemData(glfCboFreqMovimentacao.NewIndex) = enuFreqMovimentacao.Dinamica

        glfCboFreqMovimentacao.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Copies the parent's background colour into the Audesp frame, converting it with
    ''' FromOleColor6. When glfParametrosPL.UtilizaDetalhamentoFR is on, it relabels the aplicação
    ''' mask. It then prepares the funcionamento grids, so glfParametrosPL and
    ''' glfPlanoContaFuncionamento must already exist.
    ''' </summary>
    Private Sub subInicializaCamposFinanceiro()

        'Alterações cor da label
        glfFraAudesp.BackColor = VB6Support.FromOleColor6(glfFraAudesp.Parent.BackColor)
        If glfParametrosPL.UtilizaDetalhamentoFR Then
            glfmskcdAplicacao.Caption = "Detalhamento da Fonte:"
        End If

        subInicializaFuncionamento()

    End Sub

    Private Sub subInicializaFuncionamento()

        ' Both grids are attached to their data views before InicializaGrids runs, so that the
        ' initialization acts on these controls.
        glfPlanoContaFuncionamento.DataViewFuncionamento.Grid = glfTrgFuncionamento
        glfPlanoContaFuncionamento.DataViewFuncionamentoExc.Grid = glfTrgFuncionamentoExc

        glfPlanoContaFuncionamento.InicializaGrids()

    End Sub

    ''' <summary>
    ''' Fills every combo in a fixed sequence. subInicializaComboSistema needs glfidPlanoPadrao, and
    ''' subInicializaComboContaTCE needs glbUFPrefeitura, so both values must be set before this is
    ''' called.
    ''' </summary>
    Private Sub subInicializaCombos()

        subInicializaComboSistema()
        subInicializaComboIndicadorSuperavit()
        subInicializaComboSubSistema()
        subInicializaComboTipoConta()
        subInicializaComboSituacao()
        subInicializaComboEncerramento()
        subInicializaComboOrigemConta()
        subInicializaComboNaturezaSaldo()
        subInicializaComboContaTCE()
        subInicializaComboVariacaoSaldo()
        subInicializaComboTipoMovimentacao()
        subInicializaComboFreqMovimentacao()

    End Sub

    ''' <summary>
    ''' Reads the unit's idFormaContabilizacao from the production database into the ByRef argument.
    ''' Val takes the leading number of parUG: "12A" becomes 12, and a non-numeric string becomes 0.
    ''' When no row matches or the query fails, the caller's value is left unchanged.
    ''' </summary>
    Private Sub subSetaFormaContabilizacao(ByRef parFormaContabilizacao As Short, ByVal parUG As String)


        Dim strSQL As String
        Dim rsUG As RecordSetFinanceira

        strSQL = "SELECT idFormaContabilizacao " &
                 "FROM UnidadeGestora " &
                 "WHERE cdUnidadeGestora = " & Val(parUG)

        rsUG = New RecordSetFinanceira

        rsUG.setSQL(strSQL, enuBancoFinanceira.Producao)

        If rsUG.Exec Then
            If Not rsUG.EOF Then
                parFormaContabilizacao = rsUG("idFormaContabilizacao")
            End If
            rsUG = Nothing
        End If

    End Sub

#End Region

#Region "Interface IContainerObjeto"

#Region "Propriedades"

    ''' <summary>
    ''' This container exposes no grid data view, so IContainerObjeto.DataView always yields Nothing
    ''' here.
    ''' </summary>
    Private ReadOnly Property DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the same container instance held in glfDados.
    ''' </summary>
    Private ReadOnly Property Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Container = glfDados
        End Get
    End Property

    ''' <summary>
    ''' Returns the database service set up in IContainerObjeto_Inicializar.
    ''' </summary>
    Private ReadOnly Property ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            ServicoDB = glfServicosDB
        End Get
    End Property

#End Region

#Region "Métodos"

    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            ObjetosVinculados = glfObjetosVinculados
        End Get
    End Property

    'janela de consulta atualiza automaticamente
    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            NoLock = glfNoLock
        End Get
        Set(ByVal parNoLock As Boolean)
            glfNoLock = parNoLock
        End Set
    End Property

    ''' <summary>
    ''' Releases the references this screen holds. glfPlanoContaFuncionamento gets Dispose_VB6
    ''' before it is set to Nothing, because after that it could no longer be reached.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar

        glfServicosDB = Nothing
        glfObjetosVinculados = Nothing
        glfVigenciaBD = Nothing
        glfVigenciaNegocio = Nothing

        glfCache = Nothing

        glfPlanoContaFuncionamento.Dispose_VB6()
        glfPlanoContaFuncionamento = Nothing

        clsGrupoUnidadeGestora = Nothing
        glfRSPlanoConta = Nothing

        glfParametrosPL = Nothing

    End Sub

    ''' <summary>
    ''' Write-only setter that stores the tree loader in glfArvore.
    ''' </summary>
    Public WriteOnly Property objetoArvore() As objCarregaArvore

        '-----------------------------------------------------------------------
        'SET
        'Rotina auxiliar que estabelece a referência
        'da árvore de plano de conta.
        '-----------------------------------------------------------------------

        Set(ByVal Value As objCarregaArvore)
            glfArvore = Value
        End Set

    End Property

    ''' <summary>
    ''' Write-only setter that stores the Excel-import flag in glfImportaExcel.
    ''' </summary>
    Public WriteOnly Property ImportaExcel() As Boolean

        Set(ByVal Value As Boolean)
            glfImportaExcel = Value
        End Set

    End Property

    ''' <summary>
    ''' Binds the database service to the PPAPlanoContaOcorrencia table on the given database, with
    ''' idPlanoContaOcorrencia as key and GeraId on. It must run before ServicoDB is used.
    ''' </summary>
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        glfServicosDB.Inicializar("PPAPlanoContaOcorrencia", parDataBase, TipoParametro.tpBase)
        glfServicosDB.CamposChave = "idPlanoContaOcorrencia"
        glfServicosDB.GeraId = True
    End Sub

#End Region

#End Region


#Region "Excluir Ocorrencia - FUGERIO"
    ''' <summary>
    ''' Returns True when the account has a non-zero balance, either in SALDOCONTACONTABIL or
    ''' through a linked conta corrente. The message is shown when parExibirMsg is True and returned
    ''' in parMsgRetorno otherwise. A failed first query returns False without checking the contas
    ''' correntes.
    ''' </summary>
    Public Function FugExisteContaComSaldo(ByVal parcdContaContabil As Integer, _
                                           ByVal parLocMsg As String, _
                                           ByVal parExibirMsg As Boolean, _
                                           ByRef parMsgRetorno As String) As Boolean

        Dim strMensagem As String = ""
        Dim rsContas As DAORecordset

        'Verifica se existe saldo na conta contábil, retornando uma mensagem
        'com as ocorrências encontradas.
        If supConsultaSQL("SELECT SUM(vlDebito-vlCredito) as Saldo FROM SALDOCONTACONTABIL " & _
                          " WHERE cdContaContabil = " & parcdContaContabil _
                          & " HAVING SUM(vlDebito-vlCredito) <> 0", 0, glbDatabaseMvtoODBC, rsContas) = False Then
            ' The HAVING clause yields a row only for a non-zero total. Debits of 700 and credits
            ' of 500 give 200 and a row; debits of 500 and credits of 500 give 0, no row, and EOF
            ' below.
            Return False
        End If

        If Not rsContas.EOF Then
            strMensagem = "Existe saldo para a conta contábil " & parcdContaContabil & _
                      ", " & parLocMsg
            If parExibirMsg Then
                supSMsgBox(strMensagem, 48)
            Else
                parMsgRetorno = strMensagem
            End If
            Return True
        End If

        ' The current-account check runs only after the summed balance came back zero. Its
        ' message, filled by FunExisteContaComSaldoContaCorrente, gets parLocMsg appended.
        rsContas.Close()

        'Verificação de saldo atrelado à Conta Corrente
        If FunExisteContaComSaldoContaCorrente(parcdContaContabil, strMensagem) Then
            strMensagem = strMensagem & ", " & parLocMsg
            If parExibirMsg Then
                supSMsgBox(strMensagem, 48)
            Else
                parMsgRetorno = strMensagem
            End If
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Walks each conta corrente TCE linked to the account, with its dtAlteracao, loading its
    ''' elements and testing for a balance. It returns True on the first balance found, and also
    ''' when loading the elements fails; in both cases parMensagemErro is left as the callee set it.
    ''' It returns False when the query fails, no linked account has a balance, or an exception
    ''' occurs.
    ''' </summary>
    Private Function FunExisteContaComSaldoContaCorrente(ByVal parcdContaContabil As Integer, ByRef parMensagemErro As String) As Boolean

        Dim rsTemp As DAORecordset
        Dim costr As New SULibrary.clsContainer
        Dim clsCCT As New clsContaCorrenteTCE
        Dim colContaCorrenteCadastrada As New SULibrary.clsContainer
        Try

            If Not supConsultaSQL("SELECT cdContaCorrenteTCE, dtAlteracao FROM QueryContaContabilCCR" &
                                     " WHERE cdContaContabil = " & parcdContaContabil, 0, glbDatabaseMvtoODBC, rsTemp) Then
                Return False
            End If

            While Not rsTemp.EOF
                ' The element container is reused across rows, so it is emptied so that elements
                ' from the previous conta corrente do not mix into this one.
                costr.DeleteAll()
                If Not clsCCT.fugCarregaElementos(costr, colContaCorrenteCadastrada,
                                                  rsTemp("cdContaCorrenteTCE").Value,
                                                  CDate(rsTemp("dtAlteracao").Value), False, parMensagemErro) Then

                    Return True
                End If

                If FunExisteSaldoContaCorrente(costr, parcdContaContabil, rsTemp("cdContaCorrenteTCE").Value, parMensagemErro) Then
                    Return True
                End If

                rsTemp.MoveNext()
            End While

            Return False


        Catch ex As Exception
            ' The exception is passed to the shared handler and treated as "no balance".
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            ' Finally also runs after the early Return statements, so the recordset is closed on
            ' every path in which it was opened.
            If Not rsTemp Is Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function
#End Region

End Class
