' Opens application forms from menu items or toolbar buttons after a chain of checks. A menu item
' is either supplied by the caller or built from a form code, and it is stored in the shared
' glbMenuFormulario. Every later step reads that item's caption and HelpContextID: caption
' validation, user permission by context ID, per-form budget and integrity checks, an optional
' novelties window, the license check, permission loading and logging. Only when all of them pass
' does the delegate registered through sugConfiguraSelecionaFormulario create the form, which is
' then shown modally or as an ordinary window. Toolbar helpers enable buttons by permission and
' open the matching forms.
Option Strict Off
Option Explicit On

Imports Torravo.CP.CPGeral
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao

Public Module modAbreFormulario

    ''' <summary>
    ''' Menu item currently being opened, shared by every step of the opening chain. It is set by
    ''' subAjustaMenu or subAbreFormulario, and it must be set before fugPreparaAberturaFormulario
    ''' or subAberturaFormulario run.
    ''' </summary>
    Public glbMenuFormulario As VB6Menu
    ''' <summary>
    ''' Full name of the direct base class that marks a controller-style screen, which is opened
    ''' through supAbreFormModal instead of as a VB6 form.
    ''' </summary>
    Private Const NOME_CLASSE_BASE_TELA_SEPARADA As String = "SULibrary.SUControlador"

    ''' <summary>
    ''' Form factory set through sugConfiguraSelecionaFormulario. While it is Nothing,
    ''' subAberturaFormulario passes every check but opens nothing, so it must be configured before
    ''' the first form is opened.
    ''' </summary>
    Private glfSelecionaFormulario As SelecionaFormularioDelegate

    Public Sub sugConfiguraSelecionaFormulario(ByVal parDelegate As SelecionaFormularioDelegate)
        glfSelecionaFormulario = parDelegate
    End Sub

    ''' <summary>
    ''' On desktop, subAjustaMenu makes glbMenuFormulario the main window's mnuControle itself, so
    ''' the Enabled comparison is then always true. The caption "-" afterwards makes funMenuValido
    ''' and funConfiguraAberturaFormulario reject that item.
    ''' </summary>
    Public Sub sugEscondeMenuControle()

        If glbMenuFormulario.Enabled = modFuncoesGerais.fugMdiPrincipal.mnuControle.Enabled Then
            modFuncoesGerais.fugMdiPrincipal.mnuControle.Caption = "-"
        End If

    End Sub

    ''' <summary>
    ''' Last gate before the form is created. It is reached only from fugPreparaAberturaFormulario,
    ''' after the access and per-form checks. Any exception is shown to the user and turned into
    ''' False, so the caller simply does not open the form.
    ''' </summary>
    Private Function funConfiguraAberturaFormulario(ByVal parOpcaoMenu As VB6Menu,
                                                    ByVal parSistema As enumSistema,
                                                    ByVal parValidaLicencaUso As Boolean,
                                                    ByVal parReportaLog As Boolean) As Boolean

        Try

            ' A caption of "-" marks a separator or a hidden control item, and such an item never
            ' opens a form.
            If parOpcaoMenu.Caption = "-" Then
                Return False
            End If

            If parValidaLicencaUso Then
                If Not modSULIB.supVerificaAutorizacao(parOpcaoMenu) Then
                    Return False
                End If
            End If

            ' The global context ID must be set before the permissions are read and the log is
            ' written, because both act on the function now being opened.
            glbContextIDFuncao = parOpcaoMenu.HelpContextID

            Call modSULIB.supLePermissoesFuncao(parOpcaoMenu)

            If parReportaLog Then
                Call modFuncoesGerais.funPreencheNomeSistemaArquitetura(parSistema)
                Call supLog(parOpcaoMenu)
            End If

            Return True

        Catch ex As Exception

            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)
            Return False

        End Try

    End Function

    Public Function funUsuarioPossuiAcessoContextID(ByVal parSistema As enumSistema, ByVal parContextID As Integer) As Boolean

        ' The context ID is handed over as a form code. For TORRAVO_ST, codes 9225 and 9226 are
        ' replaced. Every other value goes through unchanged.
        parContextID = FunTrocarCodigoFormulario(parSistema, parContextID)

        Dim fFuncoes As New FuncionalidadeDAO()
        funUsuarioPossuiAcessoContextID = fFuncoes.UsuarioPossuiPermissaoAcessoContextID(parSistema, parContextID)

    End Function

    ''' <summary>
    ''' In modal mode the form blocks until it closes. In non-modal mode it returns at once after
    ''' bringing the form to the front and restoring it from a minimized or maximized state.
    ''' </summary>
    Private Sub subMostraFormulario(ByVal parFormulario As VB6Form, ByVal parAbreFormularioModal As Boolean)

        If parAbreFormularioModal Then

            ' An MDI child cannot be shown modally, so the flag is cleared first.
            If parFormulario.MDIChild Then
                parFormulario.MDIChild = False
            End If

            parFormulario.Show(vbModal)

        Else

            parFormulario.Show()
            parFormulario.ZOrder()
            parFormulario.WindowState = FormWindowState.Normal

        End If

    End Sub

    ''' <summary>
    ''' When parCriaMenu is False, nothing changes and the caller's existing glbMenuFormulario is
    ''' used as it is. On desktop the main window's control item is reused and overwritten, so only
    ''' one such item exists at a time.
    ''' </summary>
    Private Sub subAjustaMenu(ByVal parSistema As enumSistema,
                              ByVal parFormularioSistema As GARMETIX.Financeira.Dominio.enuFormulario,
                              ByVal parCriaMenu As Boolean)

        If parCriaMenu Then

            If SULibrary.modSULIB.supAmbienteDesktop Then
                glbMenuFormulario = fugMdiPrincipal.mnuControle
            Else
                glbMenuFormulario = New SUMenu
            End If

            ' The leading "&" sets the access key. funMenuValido strips it again before comparing.
            glbMenuFormulario.Caption = "&" & fugObterNomeFormulario(parFormularioSistema)
            glbMenuFormulario.HelpContextID = fugObterContextID(parSistema, parFormularioSistema)
            ' The Tag keeps the context ID as text, for example 1234 becomes "1234".
            glbMenuFormulario.Tag = CStr(glbMenuFormulario.HelpContextID)

        End If

    End Sub

    ''' <summary>
    ''' Only the direct base type is compared. A class that derives from a subclass of
    ''' SUControlador, or an object that is exactly SUControlador, returns False and falls back to
    ''' the VB6 form path.
    ''' </summary>
    Private Function EhFormularioSeparado(ByVal parForm As SULibrary.SUControlador) As Boolean
        Dim fNomeClasseBase = parForm.GetType().BaseType.FullName

        Return fNomeClasseBase = NOME_CLASSE_BASE_TELA_SEPARADA
    End Function

    Private Sub subAberturaFormulario(parAbreFormularioModal As Boolean)

        Dim fFormularioABSDVB6 As VBLibrary.VB6Form
        Dim fFormularioSUControlador As SULibrary.SUControlador

        ' The delegate receives the context ID of glbMenuFormulario and the two form variables.
        ' The SUControlador result is preferred when it is a separate screen; otherwise the VB6
        ' form is shown with the requested modality.
        If glfSelecionaFormulario IsNot Nothing AndAlso
            glfSelecionaFormulario.Invoke(glbMenuFormulario.HelpContextID, fFormularioABSDVB6, fFormularioSUControlador, parAbreFormularioModal) Then

            If fFormularioSUControlador IsNot Nothing AndAlso EhFormularioSeparado(fFormularioSUControlador) Then

                supAbreFormModal(fFormularioSUControlador)

            Else

                subMostraFormulario(fFormularioABSDVB6, parAbreFormularioModal)

            End If
        End If

    End Sub

    Private Function funMenuPossuiFilhos() As Boolean
        funMenuPossuiFilhos = glbMenuFormulario.HasDropDownItems
    End Function

    ''' <summary>
    ''' A caption is normalized by upper-casing it, removing "&amp;" and trimming it. For example
    ''' "&amp;Logradouro " becomes "LOGRADOURO", which is valid. "Não apagar", empty and "-" are
    ''' rejected. An item that has child items is a submenu, so it is rejected as well.
    ''' </summary>
    Private Function funMenuValido() As Boolean

        Dim fTitulo As String
        Dim fEhValido As Boolean

        fTitulo = Trim(Replace(UCase(glbMenuFormulario.Caption), "&", ""))

        fEhValido = (fTitulo <> "NÃO APAGAR") And
            (fTitulo <> "") And
            (fTitulo <> "-")

        ' Verifica se o Menu tem subitens e caso NÃO tenha abre o form
        If fEhValido Then
            fEhValido = Not funMenuPossuiFilhos()
        End If

        Return fEhValido

    End Function

    ''' <summary>
    ''' The order of checks matters. The caption and the context-ID permission come first, then the
    ''' form-specific checks, then the novelties window, and the license, permission loading and log
    ''' come last. As a result glbContextIDFuncao changes only when every earlier check passed. When
    ''' parCriaMenu is False, parFormularioSistema is ignored.
    ''' </summary>
    Public Function fugPreparaAberturaFormulario(ByVal parSistema As enumSistema,
                                                 ByVal parFormularioSistema As GARMETIX.Financeira.Dominio.enuFormulario,
                                                 Optional ByVal parCriaMenu As Boolean = True,
                                                 Optional ByVal parValidaLicencaUso As Boolean = True,
                                                 Optional ByVal parReportaLog As Boolean = True) As Boolean

        Dim fFormulario As GARMETIX.Financeira.Dominio.enuFormulario

        Call subAjustaMenu(parSistema, parFormularioSistema, parCriaMenu)

        If Not funMenuValido() Then
            Return False
        End If

        If Not funUsuarioPossuiAcessoContextID(parSistema, glbMenuFormulario.HelpContextID) Then
            Return False
        End If

        ' The form code is derived from the menu's context ID rather than from
        ' parFormularioSistema, so menu-driven calls that pass 0 still get their form-specific
        ' checks.
        fFormulario = funObterFuncionalidade(parSistema, glbMenuFormulario.HelpContextID)

        If Not funPodeAbrirFormulario(fFormulario) Then
            Return False
        End If

        Call subMostraJanelaNovidades(fFormulario, parSistema, glbMenuFormulario.HelpContextID)

        If Not funConfiguraAberturaFormulario(glbMenuFormulario, parSistema, parValidaLicencaUso, parReportaLog) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Accepts the form only when ParametrosIntegracaoLC holds at least one row, read from the
    ''' read-only base. Otherwise it tells the user to run the referential-integrity recovery and
    ''' returns False.
    ''' </summary>
    Private Function funExisteParametroIntegracaoLC() As Boolean
        Dim fExisteParametro As Boolean = True

        If Not supExisteSQL("Select idIntegracao from ParametrosIntegracaoLC", enumBase.readOnly, glbDataBaseCPODBC) Then
            fExisteParametro = False
            supSMsgBox("Não há nenhum registro na tabela de parâmetros com o sistema de licitações. Execute a opção de recuperação de integridade referencial no CPADM.", MsgBoxStyle.Information)
        End If

        Return fExisteParametro
    End Function

    ''' <summary>
    ''' Checks the budget of the creation UG, using the fixed arguments below, with the
    ''' closing-deadline flag set to True. Val yields 0 for non-numeric text, and a value too large
    ''' for Short throws on conversion.
    ''' </summary>
    Private Function funOrcamentoAprovado() As Boolean

        Dim fCdUG As Short = Val(glbCdUgCriacao)
        Dim fAno As Integer = 0
        Dim fData As Date = #12/30/1899#
        Dim fSOArgPrazoEncerramento As Boolean = True
        Dim fDataEncerramento As String = "#NULL#"

        Return funVerificaMesBloqueado(fCdUG, fAno, fData, fSOArgPrazoEncerramento, fDataEncerramento, True)

    End Function

    ''' <summary>
    ''' Same creation UG, but the check asks for the disbursement-schedule approval type.
    ''' </summary>
    Private Function funCronogramaDesembolsoAprovado() As Boolean

        Dim fSaldoMovimento = New clsMovimentoBloqueado()
        Return fSaldoMovimento.VerificaSituacaoOrcamento(Val(glbCdUgCriacao), enumTipoAprovacao.enuTipoAprovacaoCronograma, False, False)

    End Function

    ''' <summary>
    ''' Applies only when the UG's accounting form is Descentralizada; any other form returns True
    ''' without a check. Unlike funOrcamentoAprovado, the deadline flag is False, and a failure
    ''' shows a message naming the blocked function.
    ''' </summary>
    Private Function funOrcamentoAprovadoDescentralizada(parFormulario As GARMETIX.Financeira.Dominio.enuFormulario) As Boolean
        Dim fOrcamentoAprovado As Boolean = True

        If funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) = enuTipoBaseDados.Descentralizada Then
            Dim fCdUG As Short = Val(glbCdUgCriacao)
            Dim fAno As Integer = 0
            Dim fData As Date = #12/30/1899#
            Dim fSOArgPrazoEncerramento As Boolean = False
            Dim fDataEncerramento As String = "#NULL#"
            Dim fFuncionalidadeDAO As FuncionalidadeDAO

            If Not funVerificaMesBloqueado(fCdUG, fAno, fData, fSOArgPrazoEncerramento, fDataEncerramento, True) Then
                fFuncionalidadeDAO = New FuncionalidadeDAO()

                supSMsgBox("Para uma UG com forma de contabilização descentralizada é necessário que o orçamento esteja aprovado para utilização da funcionalidade de " + fFuncionalidadeDAO.ObterNome(parFormulario), MsgBoxStyle.Information)

                fOrcamentoAprovado = False
            End If
        End If

        Return fOrcamentoAprovado
    End Function

    ''' <summary>
    ''' Runs only from the threshold exercise year on, and only for a client license; otherwise it
    ''' returns True. The table to validate follows from the form code. Callers in this module pass
    ''' only the three codes listed, so fTabela is always assigned. A failed validation shows the
    ''' message filled in by ValidacaoIntegridade.
    ''' </summary>
    Private Function funValidaIntegridadeCadastros(parFormulario As GARMETIX.Financeira.Dominio.enuFormulario) As Boolean
        Dim fMsgErro As String : fMsgErro = ""
        Dim fTabela As GARMETIX.Financeira.Dominio.enuCriptoTabela

        If glbExercicio >= 2016 And fugLicencaUsoCliente() Then

            Select Case parFormulario
                Case GARMETIX.Financeira.Dominio.enuFormulario.ManutencaoCTA : fTabela = GARMETIX.Financeira.Dominio.enuCriptoTabela.Credor
                Case CType(3023, GARMETIX.Financeira.Dominio.enuFormulario) : fTabela = GARMETIX.Financeira.Dominio.enuCriptoTabela.BancosAgencias
                Case GARMETIX.Financeira.Dominio.enuFormulario.ProgramacaoAssistenciaSocial : fTabela = GARMETIX.Financeira.Dominio.enuCriptoTabela.Fornecedor
            End Select

            Dim fValidaCriptografia As New CriptoGlobal()
            fValidaCriptografia.Inicializar(fTabela)

            If Not fValidaCriptografia.ValidacaoIntegridade(fMsgErro) Then
                supSMsgBox(fMsgErro, MsgBoxStyle.Exclamation)
                Return False
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Only the four listed form codes show the novelties window; every other code passes silently.
    ''' </summary>
    Private Sub subMostraJanelaNovidades(ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario,
                                         ByVal parSistema As enumSistema,
                                         ByVal parContextID As Integer)

        Select Case parFormulario

            Case GARMETIX.Financeira.Dominio.enuFormulario.ContratoSemOrdemDelegada,
                CType(3010, GARMETIX.Financeira.Dominio.enuFormulario),
                GARMETIX.Financeira.Dominio.enuFormulario.BancosAgenciasEFR,
                CType(3047, GARMETIX.Financeira.Dominio.enuFormulario)

                modFuncoesGerais.sugMostraJanelaNovidades(parSistema, parContextID)

        End Select

    End Sub

    ''' <summary>
    ''' Forms not listed here open without further checks. Within a case, the checks run in order
    ''' and stop at the first failure, so for the schedule form the budget is never queried when the
    ''' integration parameters are missing.
    ''' </summary>
    Private Function funPodeAbrirFormulario(ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario) As Boolean

        Select Case parFormulario

            Case GARMETIX.Financeira.Dominio.enuFormulario.CronogramaExecucaoOrcamentaria

                If Not funExisteParametroIntegracaoLC() Then Return False
                If Not funOrcamentoAprovado() Then Return False
                If Not funCronogramaDesembolsoAprovado() Then Return False

            Case GARMETIX.Financeira.Dominio.enuFormulario.DesdobramentoReduzido,
                 GARMETIX.Financeira.Dominio.enuFormulario.AjusteSaldoRestosaPagar

                If Not funOrcamentoAprovado() Then Return False
                ' This form group also needs the financial-programming approval, on top of the
                ' approved budget.
                If Not modEncerramentoMensal.fugVerificaSituacaoOrcamento(Val(glbCdUgCriacao), enumTipoAprovacao.enuTipoAprovacaoProgramacaoFinanceira, False, False) Then Return False


            Case GARMETIX.Financeira.Dominio.enuFormulario.ClassificadorReceita,
                CType(3010, GARMETIX.Financeira.Dominio.enuFormulario)

                If Not funOrcamentoAprovadoDescentralizada(parFormulario) Then Return False

            Case GARMETIX.Financeira.Dominio.enuFormulario.ManutencaoCTA, CType(3023, GARMETIX.Financeira.Dominio.enuFormulario),
                GARMETIX.Financeira.Dominio.enuFormulario.ProgramacaoAssistenciaSocial

                If Not funValidaIntegridadeCadastros(parFormulario) Then Return False

        End Select

        Return True

    End Function

    ''' <summary>
    ''' The collection is walked from index 1. Only buttons that are already enabled are
    ''' re-evaluated, so a disabled button stays disabled. A button whose name is not listed keeps
    ''' the value True.
    ''' </summary>
    Public Sub subAjustaPermissoesBarraBotoesTela(parBarraBotoes As SUButtonBar)

        For fIndice As Integer = 1 To parBarraBotoes.Buttons.Count
            If (parBarraBotoes.Buttons.Item(fIndice).Enabled) Then
                Dim fPermissao = True
                Select Case parBarraBotoes.Buttons.Item(fIndice).Name
                    Case "Fundamento Legal"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.FundamentoLegal)

                    Case "Logradouro"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.Logradouro)

                    Case "Tipo de Conta Corrente"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.TipoContaCorrente)

                    Case "Banco e Agência"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.BancosAgenciasLocFav)

                    Case "Atividade do Credor"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.AtividadeCredor)

                    Case "Tipo de Fornecimento/Natureza do Crédito"
                        ' The state check comes first, so the permission lookup is skipped outside
                        ' ES and SP.
                        fPermissao = (glbUFPrefeitura = "ES" OrElse glbUFPrefeitura = "SP") AndAlso fugUsuarioPossuiAcesso(glbSistema, enuFormulario.TipoFornecimentoNaturezaCredito)

                    Case "Macroobjetivo"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.MacroObjetivo)

                    Case "Indicadores"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.Indicadores)

                    Case "Produto"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.TiposProduto)

                    Case "Tipo de Ação de Governo"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.TiposAcaoGoverno)

                    Case "Bloqueia Credor", "Desbloqueia Credor"
                        fPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.BloquearDesbloquearCredor)

                    Case "Bairro"
                        ' The permission is consulted only when glbTipoInstituicao is 1; any other
                        ' institution type disables the button.
                        fPermissao = glbTipoInstituicao = 1 AndAlso fugUsuarioPossuiAcesso(glbSistema, enuFormulario.TabelaBairros)

                    Case "Inclui Conta Bancária"
                        fPermissao = glbTipoInstituicao = 1 AndAlso fugUsuarioPossuiAcesso(glbSistema, enuFormulario.ContaBancariaEmpresa)


                End Select

                parBarraBotoes.Buttons.Item(fIndice).Enabled = fPermissao
            End If
        Next

    End Sub

    ''' <summary>
    ''' Each listed button opens its form modally. "Bairro" and "Inclui Conta Bancária" have no case
    ''' here, so pressing them does nothing in this routine.
    ''' </summary>
    Public Sub subExecutaOpcaoBarraBotoesTela(parNomeBotao As String)
        Select Case parNomeBotao
            Case "Fundamento Legal"
                subAbreFormularioBotao(glbSistema, enuFormulario.FundamentoLegal, True)

            Case "Logradouro"
                subAbreFormularioBotao(glbSistema, enuFormulario.Logradouro, True)

            Case "Tipo de Conta Corrente"
                subAbreFormularioBotao(glbSistema, enuFormulario.TipoContaCorrente, True)

            Case "Banco e Agência"
                subAbreFormularioBotao(glbSistema, enuFormulario.BancosAgenciasLocFav, True)

            Case "Atividade do Credor"
                subAbreFormularioBotao(glbSistema, enuFormulario.AtividadeCredor, True)

            Case "Tipo de Fornecimento/Natureza do Crédito"
                subAbreFormularioBotao(glbSistema, enuFormulario.TipoFornecimentoNaturezaCredito, True)

            Case "Macroobjetivo"
                subAbreFormularioBotao(glbSistema, enuFormulario.MacroObjetivo, True)

            Case "Indicadores"
                subAbreFormularioBotao(glbSistema, enuFormulario.Indicadores, True)

            Case "Produto"
                subAbreFormularioBotao(glbSistema, enuFormulario.TiposProduto, True)

            Case "Tipo de Ação de Governo"
                subAbreFormularioBotao(glbSistema, enuFormulario.TiposAcaoGoverno, True)

            ' Both the block and the unblock buttons open the same form.
            Case "Bloqueia Credor"
                subAbreFormularioBotao(glbSistema, enuFormulario.BloquearDesbloquearCredor, True)

            Case "Desbloqueia Credor"
                subAbreFormularioBotao(glbSistema, enuFormulario.BloquearDesbloquearCredor, True)

        End Select
    End Sub

    ''' <summary>
    ''' Uses the given menu item as the current one. It passes form code 0 and parCriaMenu False, so
    ''' the item's own caption and HelpContextID drive every check.
    ''' </summary>
    Public Sub subAbreFormulario(ByVal parOpcaoMenu As VB6Menu,
                                 Optional ByVal parAbreFormularioModal As Boolean = False,
                                 Optional ByVal parSistema As enumSistema = Nothing,
                                 Optional ByVal parValidaLicencaUso As Boolean = True,
                                 Optional ByVal parReportaLog As Boolean = True)

        glbMenuFormulario = parOpcaoMenu

        ' For an enum, Nothing is 0. A caller that passes a system whose value is 0 therefore also
        ' gets glbSistema.
        If parSistema = Nothing Then
            parSistema = glbSistema
        End If

        If fugPreparaAberturaFormulario(parSistema, CType(0, GARMETIX.Financeira.Dominio.enuFormulario), False, parValidaLicencaUso, parReportaLog) Then
            Call subAberturaFormulario(parAbreFormularioModal)
        End If

    End Sub

    ''' <summary>
    ''' Builds the menu item from the form code and then follows the same path as a menu click.
    ''' Afterwards the control menu is marked "-", so it cannot be reopened from the main window.
    ''' </summary>
    Public Sub subAbreFormularioBotao(ByVal parSistema As enumSistema, ByVal parFormularioSistema As GARMETIX.Financeira.Dominio.enuFormulario, Optional ByVal parAbreFormularioModal As Boolean = False)

        Call subAjustaMenu(parSistema, parFormularioSistema, True)
        Call subAbreFormulario(glbMenuFormulario, parAbreFormularioModal, parSistema)

        Call sugEscondeMenuControle()

    End Sub


#Region "funções/subs padrão para a abertura de formulários"

    Public Function fugObterNomeFormulario(ByVal parFormularioSistema As GARMETIX.Financeira.Dominio.enuFormulario,
                                           Optional ByVal parNomeAbreviado As Boolean = False) As String

        Dim fFuncoes As New FuncionalidadeDAO()
        Return fFuncoes.ObterNome(parFormularioSistema, parNomeAbreviado)

    End Function

    Private Function funObterFuncionalidade(ByVal parSistema As enumSistema,
                                   ByVal parContextID As Integer) As GARMETIX.Financeira.Dominio.enuFormulario

        Dim fFuncoes As New FuncionalidadeDAO()
        funObterFuncionalidade = fFuncoes.ObterFuncionalidade(parSistema, parContextID)

    End Function

    Public Function fugObterContextID(ByVal parSistema As enumSistema,
                                      ByVal parFormularioSistema As GARMETIX.Financeira.Dominio.enuFormulario) As Integer

        Dim fFuncoes As New FuncionalidadeDAO
        Return fFuncoes.ObterContextID(parSistema, parFormularioSistema)

    End Function

    ''' <summary>
    ''' Called by funUsuarioPossuiAcessoContextID and, unless disabled, by fugUsuarioPossuiAcesso,
    ''' so both permission checks see the replaced code.
    ''' </summary>
    Private Function FunTrocarCodigoFormulario(ByVal parSistema As enumSistema, ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario) As GARMETIX.Financeira.Dominio.enuFormulario

        If parSistema = enumSistema.TORRAVO_ST Then

            ' Only applies to TORRAVO_ST. Other systems keep the code as given.
            If parFormulario = 9225 Then
                Return GARMETIX.Financeira.Dominio.enuFormulario.ProgramacaoArrecadacao
            End If

            If parFormulario = 9226 Then
                Return GARMETIX.Financeira.Dominio.enuFormulario.CadastrarAgrupamento
            End If

        End If

        Return parFormulario

    End Function

    ''' <summary>
    ''' Passing parTrocarCodigoFormulario False checks the code exactly as given, without the
    ''' replacement.
    ''' </summary>
    Public Function fugUsuarioPossuiAcesso(ByVal parSistema As enumSistema, ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario, Optional ByVal parTrocarCodigoFormulario As Boolean = True) As Boolean

        Dim fFuncoes As New FuncionalidadeDAO()

        If parTrocarCodigoFormulario Then
            parFormulario = FunTrocarCodigoFormulario(parSistema, parFormulario)
        End If


        Return fFuncoes.UsuarioPossuiPermissaoAcesso(parSistema, parFormulario)

    End Function

    Public Function fugVerificaPermissoesConfiguracoesBase(ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario) As Boolean

        Dim fFuncoes As New FuncionalidadeDAO()

        fugVerificaPermissoesConfiguracoesBase = fFuncoes.VerificaPermissoesConfiguracoesBase(parFormulario)


    End Function

    ''' <summary>
    ''' Asks the DAO whether the budget permission holds for the given form.
    ''' </summary>
    Public Function fugVerificaPermissaoOrcamentoBase(ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario) As Boolean

        Dim fDAO As New FuncionalidadeDAO
        Dim fPermissao As Boolean
        fPermissao = fDAO.VerificaPermissaoOrcamento(parFormulario)

        Return fPermissao

    End Function

#End Region

End Module
