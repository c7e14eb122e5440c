' Builds and drives the main window's button bar and a few utility actions behind it. Each
' button's Name text is matched against the constants below to find a form. That form sets the
' button's tag and decides which action a click runs. A click arrives in
' sugTrataOutrosEventosBarra, which sends entity change, user change and custom reports to their
' own routines and opens any other form directly. Bar setup and the customization window are
' handed to a PersonalizacaoBarraBotoes instance, which must initialize for the module before it
' is used.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Module modPersonalizacaoBarraBotoes

    ''' <summary>
    ''' Each value must equal a button's Name exactly, because funObterFormularioBotao matches on
    ''' these strings with a case-sensitive Select Case. Changing the text here without renaming the
    ''' button stops the lookup from finding its form.
    ''' </summary>
    Private Const BOTAO_RAZAO_CONTABILIDADE As String = "Razão da Contabilidade"
    Private Const BOTAO_RAZAO_RECEITA As String = "Razão da Receita"
    Private Const BOTAO_RAZAO_DESPESA As String = "Razão da Despesa"
    Private Const BOTAO_TROCA_USUARIO As String = "Troca de Usuário"
    Private Const BOTAO_TROCA_ENTIDADE As String = "Troca de Entidade"
    Private Const BOTAO_ARRECADACAO_RECEITA As String = "Arrecadação da Receita"
    Private Const BOTAO_CONTABILIZACAO_REFERENCIA As String = "Contabilização por Referência"
    Private Const BOTAO_LANCAMENTOS_PADRONIZADOS As String = "Lançamentos Padronizados"
    Private Const BOTAO_CREDOR As String = "Credor"
    Private Const BOTAO_EMISSAO_DOCTO_EXTRA As String = "Emissão de Documento Extra"
    Private Const BOTAO_EMISSAO_EMPENHO As String = "Emissão de Empenho"
    Private Const BOTAO_LANCAMENTOS_CONTABEIS As String = "Lançamentos Contábeis"
    Private Const BOTAO_PAGAMENTO_EMPENHO As String = "Pagamento de Empenho"
    Private Const BOTAO_PLANO_CONTAS As String = "Plano de Contas"
    Private Const BOTAO_RESERVA_SALDOS As String = "Reserva de Saldos"
    Private Const BOTAO_SALDO_DETALHADO_DESPESA As String = "Saldo da Despesa"
    Private Const BOTAO_SALDO_DETALHADO_RECEITA As String = "Saldo da Receita"
    Private Const BOTAO_ORDEM_CRONOLOGICA As String = "Cronologia de Pagamentos"
    Private Const BOTAO_PAINEL_EMPENHOS As String = "Painel de Empenhos"

    ''' <summary>
    ''' These are Public, unlike most constants in this module, so code outside it can refer to the
    ''' same button names.
    ''' </summary>
    Public Const BOTAO_FUNDAMENTO_LEGAL As String = "Fundamento Legal"
    Public Const BOTAO_LOGRADOURO As String = "Logradouro"
    Public Const BOTAO_TIPO_CONTA_CORRENTE As String = "Tipo de Conta Corrente"
    Public Const BOTAO_BANCO_AGENCIA As String = "Banco e Agência"
    Public Const BOTAO_TIPO_FORNECIMENTO As String = "Tipo de Fornecimento/Natureza do Crédito"
    Public Const BOTAO_ATIVIDADE_CREDOR As String = "Atividade do Credor"
    Public Const BOTAO_MACROOBJETIVO As String = "Macroobjetivo"
    Public Const BOTAO_INDICADORES As String = "Indicadores"
    Public Const BOTAO_PRODUTO As String = "Produto"
    Public Const BOTAO_TIPO_ACAO As String = "Tipo de Ação de Governo"
    Public Const BOTAO_BLOQUEIO_FORNECEDOR As String = "Bloqueia Credor"
    Public Const BOTAO_DESBLOQUEIO_FORNECEDOR As String = "Desbloqueia Credor"

    Public Const BOTAO_BAIRRO As String = "Bairro"

    Private Const BOTAO_ESTIMATIVAS_RECEITAS As String = "Estimativas das Receitas"
    Private Const BOTAO_METAS_ACOES As String = "Metas das Ações"
    Private Const BOTAO_ALTERACOES_LEGAIS As String = "Alterações Legais"
    Private Const BOTAO_TRAMITACOES_LEGAIS As String = "Tramitações Legais"
    Private Const BOTAO_UNIDADE_GESTORA As String = "Unidade Gestora"
    Private Const BOTAO_NATUREZA_RECEITA As String = "Natureza da Receita"
    Private Const BOTAO_NATUREZA_DESPESA As String = "Natureza da Despesa"
    Private Const BOTAO_FONTE_RECURSOS As String = "Fonte de Recursos"

    Private Const BOTAO_CADASTRO_DESPESA As String = "Cadastro da Despesa"
    Private Const BOTAO_CADASTRO_RECEITA As String = "Cadastro da Receita"
    Private Const BOTAO_PREVISAO_RECEITA As String = "Previsão da Receita"
    Private Const BOTAO_PREVISAO_DEDUCAO As String = "Previsão da Dedução"
    Private Const BOTAO_CREDITO_ORCAMENTARIO As String = "Crédito Orçamentário"
    Private Const BOTAO_CRONOGRAMA_DESEMBOLSO As String = "Cronograma de Desembolso"
    Private Const BOTAO_PROGRAMACAO_FINANCEIRA As String = "Programação Financeira"
    Private Const BOTAO_REDUCAO_CREDITO As String = "Redução de Crédito"
    Private Const BOTAO_APROVACAO_ORCAMENTO As String = "Aprovação do Orçamento"

    Private Const BOTAO_DOCUMENTO_LIQUIDACAO As String = "Documento de Liquidação"
    Private Const BOTAO_EMISSAO_CHEQUE As String = "Emissão de Cheque"
    Private Const BOTAO_EMISSAO_CHEQUE_TRANSFERENCIA As String = "Cheque de Transferência"
    Private Const BOTAO_EMISSAO_OB As String = "Emissão de OB"
    Private Const BOTAO_EMISSAO_OB_TRANSFERENCIA As String = "OB de Transferência"
    Private Const BOTAO_TRANSFERENCIA_FINANCEIRA As String = "Transferência Financeira"

    Private Const BOTAO_CODIGO_APLICACAO As String = "Código de Aplicação"
    Private Const BOTAO_DETALHE_FONTE As String = "Detalhe da Fonte"

    Public Const BOTAO_RELATORIO_CUSTOMIZADOS As String = "Relatórios Customizados"

    Private Const BOTAO_ALTERACAO_ORCAMENTARIA As String = "Alteração Orçamentária"

    Public Const BOTAO_INCLUI_CONTABANCARIA As String = "Inclui Conta Bancária"
    Public Const BOTAO_IMPRIME As String = "Imprime"
    Public Const BOTAO_ANOTACOES As String = "Anotações Técnicas"
    Public Const BOTAO_EXCLUI As String = "Exclui"
    Public Const BOTAO_LIMPA As String = "Limpa"
    Public Const BOTAO_GRAVA As String = "Grava"

    ' As configurações de empresas e servidores da contabilidade são padrão, fixas, não podendo ser "fabricadas" para cada instalação
    ' Contabilidade evoluída, liberada para todos
    Private Function funRetornaLicencaUsoFabricaCustomizacao(ByVal parSistema As enumSistema) As String
        ' Each known system gets a fixed license string, and TORRAVO_CP and TORRAVO_AD get the
        ' same one. Any other system falls to Case Else and gets an empty string, which is then
        ' passed on unchanged to AplicaPermissoesUsuario.
        Select Case parSistema
            Case enumSistema.TORRAVO_CP
                funRetornaLicencaUsoFabricaCustomizacao = "09852030047" 'EVOLUIDA 

            Case enumSistema.TORRAVO_PL
                funRetornaLicencaUsoFabricaCustomizacao = "09801030053" 'EVOLUIDA 

            Case enumSistema.TORRAVO_ST
                funRetornaLicencaUsoFabricaCustomizacao = "09854032594" 'EVOLUIDA 

            Case enumSistema.TORRAVO_RF
                funRetornaLicencaUsoFabricaCustomizacao = "09806030051" 'EVOLUIDA 

            Case enumSistema.TORRAVO_IA
                funRetornaLicencaUsoFabricaCustomizacao = "09851030048"  'EVOLUIDA 

            Case enumSistema.TORRAVO_AD
                funRetornaLicencaUsoFabricaCustomizacao = "09852030047"  'EVOLUIDA // Acredito não acontecer com os sistemas Utils

            Case Else
                funRetornaLicencaUsoFabricaCustomizacao = ""

        End Select
    End Function

    ''' <summary>
    ''' Opens the custom report window for the given system. It first checks that form3044 may be
    ''' opened, registers the system's database connections, and applies that system's license
    ''' before showing the window.
    ''' </summary>
    Private Sub subRelatorioCustomizado(ByVal parSistema As enumSistema)
        Try
            ' When the check fails, Exit Sub still runs the Finally block, so the control menu is
            ' hidden on every path out of this routine.
            If Not fugPreparaAberturaFormulario(parSistema, enuFormulario.form3044, True, True, True) Then
                Exit Sub
            End If

            Dim objCustomizado As New SULibrary.clsRelatorioPersonalizado

            ' Each connection is registered under a short alias, and reports refer to it by that
            ' alias. The six aliases must stay distinct for each report to reach the intended
            ' database.
            objCustomizado.AdicionaConexao("CP", glbDataBaseCPODBC.Connect)
            objCustomizado.AdicionaConexao("CPE", glbDatabaseMvtoODBC.Connect)
            objCustomizado.AdicionaConexao("CPI", glbDataBaseTCODBC.Connect)
            objCustomizado.AdicionaConexao("CPT", glbDataBaseSTODBC.Connect)
            objCustomizado.AdicionaConexao("CPO", glbDataBaseORODBC.Connect)
            objCustomizado.AdicionaConexao("PPA", glbDataBasePAODBC.Connect)

            Dim strLicencaUso As String = funRetornaLicencaUsoFabricaCustomizacao(parSistema)

            ' The license has to be applied before MostraJanela, so the window opens with the
            ' permissions already in place. The second argument is always passed as an empty
            ' string here.
            objCustomizado.AplicaPermissoesUsuario(strLicencaUso, "")
            objCustomizado.MostraJanela()

        Catch objException As Exception
            ' Any exception from the preparation, the connections or the window is turned into a
            ' system message instead of being passed up to the caller.
            sugTrataMensagensSistema(objException)
        Finally

            sugEscondeMenuControle()

        End Try
    End Sub

    ''' <summary>
    ''' Closes every open window except the one named mdiPrincipal, after asking the user with the
    ''' message shown. It returns False when the windows are not closed, and subTrocaUsuario then
    ''' stops.
    ''' </summary>
    Private Function funFechaFormsTrocaUsuario() As Boolean
        funFechaFormsTrocaUsuario = funFechaFormsAbertos("É necessário fechar todas as janelas para trocar de usuário. " & _
                                                         "Confirma o fechamento dessas janelas?", _
                                                         New String() {"mdiPrincipal"})
    End Function

    ''' <summary>
    ''' The user's registration is copied across only when the login step set glbInformouSenha to
    ''' essGravouUsuario. In every other case nothing is copied and the function returns True, so
    ''' the user change goes on.
    ''' </summary>
    Private Function funAtualizaInformacoesUsuario(ByVal parSistema As enumSistema) As Boolean
        If glbInformouSenha = essGravouUsuario Then
            funAtualizaInformacoesUsuario = fugReplicaAtualizacaoCadastroUsuario(parSistema, glbCdUsuario)
        Else
            funAtualizaInformacoesUsuario = True
        End If
    End Function

    ''' <summary>
    ''' Switches the logged-in user without restarting the program. The steps run in this order:
    ''' refuse if a module is still open, close the open windows, re-enable the controls listed in
    ''' PermissaoNegada for the current user, ask for the new login, then reload the user's data and
    ''' parameters.
    ''' </summary>
    Private Sub subTrocaUsuario(ByVal parSistema As enumSistema)
        Dim rcAcesso As DAORecordset
        Dim Controle As Integer, mnuEncontrado As VB6Menu, intNumeroControlesMenu As Integer
        Dim btnEncontrado As VB6CommandButton
        Dim strSistema As String = ""

        If fugVerificaExisteModuloAberto(parSistema, enumModulo.MODULO_NENHUM) Then
            supSMsgBox("Não é possível trocar de usuário se algum dos módulos do sistema continua ativo. Feche-os e tente novamente.", vbExclamation)
            Exit Sub
        End If

        If Not funFechaFormsTrocaUsuario() Then

            Exit Sub

        End If

        ' When the user is not available, the main database connection is closed before leaving.
        If Not supUsuarioDisponivel() Then

            glbDatabase.Close()

            Exit Sub

        End If

        ' The query reads denied options for the user who is still logged in, so it has to run
        ' before frmSenha changes glbCdUsuario.
        glbSQL = "SELECT * FROM PermissaoNegada WHERE CdUsuario = " & CStr(glbCdUsuario)

        If Not supCreateRecordset(glbSQL, eRsForwardOnly, glbDatabase, glbDataBaseODBC, eLCBDisconnected, glbPlataforma, rcAcesso) Then

            Exit Sub

        End If

        ' For each denied option, every control on the main window is scanned. A matching menu or
        ' button is enabled again, so controls disabled for the previous user do not stay off for
        ' the next one.
        While Not rcAcesso.EOF
            intNumeroControlesMenu = (fugMdiPrincipal().Controls6.Count - 1)

            For Controle = 0 To intNumeroControlesMenu
                If TypeOf fugMdiPrincipal().Controls6(Controle) Is VB6Menu Then
                    mnuEncontrado = fugMdiPrincipal().Controls6(Controle)

                    ' A menu matches when its whole tag equals ChOpcao.
                    If mnuEncontrado.tag = rcAcesso.Fields("ChOpcao").Value Then
                        fugMdiPrincipal().Controls6(Controle).Enabled = True
                    End If
                End If

                If TypeOf fugMdiPrincipal().Controls6(Controle) Is VB6CommandButton Then
                    btnEncontrado = fugMdiPrincipal().Controls6(Controle)

                    ' A button matches on only part of its tag, up to 20 characters starting at
                    ' the 4th. For example, a tag of "ABC12345" is compared as "12345".
                    If Mid$(btnEncontrado.tag, 4, 20) = rcAcesso.Fields("ChOpcao").Value Then
                        fugMdiPrincipal().Controls6(Controle).Enabled = True
                    End If
                End If
            Next Controle

            rcAcesso.MoveNext()
        End While

        rcAcesso.Close()

        ' The flag is reset before the login form opens, so a cancelled login leaves
        ' essSemControleSenha and sends the code below to the unload branch.
        glbInformouSenha = essSemControleSenha

        ' The system identifier is saved here and swapped to another value for TORRAVO_RF and
        ' TORRAVO_PL while the login form is open. It is put back right after the modal Show(1)
        ' returns, so later code sees the original value.
        strSistema = glbGenericas.CodigoIdentificadorSistema

        If parSistema = enumSistema.TORRAVO_RF Then
            glbGenericas.CodigoIdentificadorSistema = "CPcetil"

        ElseIf parSistema = enumSistema.TORRAVO_PL Then
            glbGenericas.CodigoIdentificadorSistema = "ORcetil"

        End If

        frmSenha.Show(1)
        glbGenericas.CodigoIdentificadorSistema = strSistema

        DoEvents6()

        ' User codes above 999 are refused. For example, code 1000 shows the message and sets the
        ' flag to essSemControleSenha, so the next check unloads the main window.
        If glbCdUsuario > 999 Then
            supSMsgBox("O código do usuário não pode ser maior do que 999.", vbExclamation)
            glbInformouSenha = essSemControleSenha
        End If

        If glbInformouSenha = essSemControleSenha Then
            Unload6(mdiPrincipal)

            Exit Sub
        End If

        ' If either copying the user's data or loading the user's UG fails, the main window is
        ' unloaded rather than left half set up for the new user.
        If Not funAtualizaInformacoesUsuario(parSistema) Then
            supSMsgBox("Problema ao replicar os dados do Usuário", vbExclamation)
            Unload6(mdiPrincipal)

            Exit Sub

        ElseIf Not funPermissaoUG(glbCdUsuario) Then
            supSMsgBox("Problema ao carregar a UG do Usuário", vbExclamation)
            Unload6(mdiPrincipal)

            Exit Sub
        End If

        ' The main window is shown again first, and then the login is confirmed, the user is
        ' filled in, parameters are reloaded and the MDI is refreshed, in that order.
        fugMdiPrincipal.Show()

        supOKSenha()
        subPreencheUsuario()
        sugCarregaParametros()

        fugMdiPrincipal.subAtualizaMDI()
    End Sub

    ''' <summary>
    ''' Handles a click on a bar button that is not handled elsewhere. The module is mapped to its
    ''' system and the button name to its form. Forms 3004, 3003 and 3044 have their own routines,
    ''' and every other form is opened through subAbreFormularioBotao with False.
    ''' </summary>
    Sub sugTrataOutrosEventosBarra(ByVal parModulo As enumModulo, ByVal parEvento As String, ByVal parConversao As Func(Of IConverteSistema))
        Dim intSistema As enumSistema, intFormulario As enuFormulario

        intSistema = fugObterSistemaModulo(parModulo)
        intFormulario = funObterFormularioBotao(parEvento)

        If intFormulario = enuFormulario.form3004 Then
            Call sugTrocaEntidadePeriodo(intSistema, parModulo, parConversao)
        ElseIf intFormulario = enuFormulario.form3003 Then
            Call subTrocaUsuario(intSistema)
        ElseIf intFormulario = enuFormulario.form3044 Then ' relatorios customizados
            Call subRelatorioCustomizado(intSistema)
        Else
            Call subAbreFormularioBotao(intSistema, intFormulario, False)
        End If
    End Sub

    ''' <summary>
    ''' Maps a button's Name to the form it opens. A name with no matching Case leaves the function
    ''' at its default value, the zero value of enuFormulario.
    ''' </summary>
    Private Function funObterFormularioBotao(ByVal parNomeBotao As String) As enuFormulario
        Select Case parNomeBotao
            Case BOTAO_CADASTRO_DESPESA
                funObterFormularioBotao = enuFormulario.form3025
            Case BOTAO_CADASTRO_RECEITA
                funObterFormularioBotao = enuFormulario.form3026
            Case BOTAO_PREVISAO_RECEITA
                funObterFormularioBotao = enuFormulario.form3027
            Case BOTAO_PREVISAO_DEDUCAO
                funObterFormularioBotao = enuFormulario.form3028
            Case BOTAO_CREDITO_ORCAMENTARIO
                funObterFormularioBotao = enuFormulario.form3029
            Case BOTAO_CRONOGRAMA_DESEMBOLSO
                funObterFormularioBotao = enuFormulario.form3030
            Case BOTAO_PROGRAMACAO_FINANCEIRA
                funObterFormularioBotao = enuFormulario.form3031
            Case BOTAO_APROVACAO_ORCAMENTO
                funObterFormularioBotao = enuFormulario.form3036

            Case BOTAO_EMISSAO_CHEQUE
                funObterFormularioBotao = enuFormulario.form3037
            Case BOTAO_EMISSAO_CHEQUE_TRANSFERENCIA
                funObterFormularioBotao = enuFormulario.form3038
            Case BOTAO_EMISSAO_OB
                funObterFormularioBotao = enuFormulario.form3039
            Case BOTAO_EMISSAO_OB_TRANSFERENCIA
                funObterFormularioBotao = enuFormulario.form3040
            Case BOTAO_TRANSFERENCIA_FINANCEIRA
                funObterFormularioBotao = enuFormulario.form3041

            Case BOTAO_DETALHE_FONTE
                funObterFormularioBotao = enuFormulario.form3043

            Case BOTAO_CODIGO_APLICACAO
                funObterFormularioBotao = enuFormulario.form3042

            Case BOTAO_RELATORIO_CUSTOMIZADOS
                funObterFormularioBotao = enuFormulario.form3044

            Case BOTAO_DOCUMENTO_LIQUIDACAO
                funObterFormularioBotao = enuFormulario.form3005

            Case BOTAO_PAINEL_EMPENHOS
                funObterFormularioBotao = enuFormulario.form3287

                'Menu Utilidades
            Case BOTAO_RAZAO_CONTABILIDADE
                funObterFormularioBotao = enuFormulario.form3000
            Case BOTAO_RAZAO_RECEITA
                funObterFormularioBotao = enuFormulario.form3001
            Case BOTAO_RAZAO_DESPESA
                funObterFormularioBotao = enuFormulario.form3002
            Case BOTAO_TROCA_USUARIO
                funObterFormularioBotao = enuFormulario.form3003
            Case BOTAO_TROCA_ENTIDADE
                funObterFormularioBotao = enuFormulario.form3004
            Case BOTAO_NATUREZA_RECEITA
                funObterFormularioBotao = enuFormulario.form3022
            Case BOTAO_NATUREZA_DESPESA
                funObterFormularioBotao = enuFormulario.form3023
            Case BOTAO_FONTE_RECURSOS
                funObterFormularioBotao = enuFormulario.form3024
            Case BOTAO_UNIDADE_GESTORA
                funObterFormularioBotao = enuFormulario.form3021
            Case BOTAO_ARRECADACAO_RECEITA
                funObterFormularioBotao = enuFormulario.form3006
            Case BOTAO_CONTABILIZACAO_REFERENCIA
                funObterFormularioBotao = enuFormulario.form3007
            Case BOTAO_LANCAMENTOS_PADRONIZADOS
                funObterFormularioBotao = enuFormulario.form3008
            Case BOTAO_CREDOR
                funObterFormularioBotao = enuFormulario.form3009
            Case BOTAO_EMISSAO_DOCTO_EXTRA
                funObterFormularioBotao = enuFormulario.form3221
            Case BOTAO_EMISSAO_EMPENHO
                funObterFormularioBotao = enuFormulario.form3202
            Case BOTAO_LANCAMENTOS_CONTABEIS
                funObterFormularioBotao = enuFormulario.form3010
            Case BOTAO_PAGAMENTO_EMPENHO
                funObterFormularioBotao = enuFormulario.form3011
            Case BOTAO_PLANO_CONTAS
                funObterFormularioBotao = enuFormulario.form3012
            Case BOTAO_RESERVA_SALDOS
                funObterFormularioBotao = enuFormulario.form3013
            Case BOTAO_SALDO_DETALHADO_DESPESA
                funObterFormularioBotao = enuFormulario.form3014
            Case BOTAO_SALDO_DETALHADO_RECEITA
                funObterFormularioBotao = enuFormulario.form3015
            Case BOTAO_ORDEM_CRONOLOGICA
                ' This button is the only one that maps to a form outside the 3000 range.
                funObterFormularioBotao = enuFormulario.form9104
            Case BOTAO_FUNDAMENTO_LEGAL
                funObterFormularioBotao = enuFormulario.form3016
            Case BOTAO_ESTIMATIVAS_RECEITAS
                funObterFormularioBotao = enuFormulario.form3017
            Case BOTAO_METAS_ACOES
                funObterFormularioBotao = enuFormulario.form3018
            Case BOTAO_ALTERACOES_LEGAIS
                funObterFormularioBotao = enuFormulario.form3019
            Case BOTAO_TRAMITACOES_LEGAIS
                funObterFormularioBotao = enuFormulario.form3020

            Case BOTAO_ALTERACAO_ORCAMENTARIA
                funObterFormularioBotao = enuFormulario.form3045
        End Select
    End Function

    ''' <summary>
    ''' Builds the tag for a button. If the permission and configuration check allows the form, the
    ''' tag is "@" followed by the form's numeric enum value from CStr; otherwise it is "@@".
    ''' </summary>
    Private Function funObterTAG(ByVal parNomeBotao As String) As String
        Dim objFormulario As enuFormulario

        objFormulario = funObterFormularioBotao(parNomeBotao)

        If fugVerificaPermissoesConfiguracoesBase(objFormulario) Then
            funObterTAG = "@" & CStr(objFormulario)
        Else
            funObterTAG = "@@"
        End If
    End Function

    ''' <summary>
    ''' Prepares a bar before it is customized. The bar is taken out of the tab order, and each
    ''' button gets its tag from funObterTAG and is hidden; showing the buttons again is left to
    ''' later code.
    ''' </summary>
    Sub sugAjustaVisaoBarraBotoes(ByVal parBarraBotoes As SUControls.SUButtonBar)
        Dim intInd As Short

        parBarraBotoes.TabStop = False

        ' Buttons are indexed from 1 through Count, so the loop starts at 1. The Short counter
        ' sets a limit on how many buttons can be walked.
        For intInd = 1 To parBarraBotoes.Buttons.Count
            parBarraBotoes.Buttons(intInd).Tag = funObterTAG(parBarraBotoes.Buttons(intInd).Name)
            parBarraBotoes.Buttons(intInd).Visible = False
        Next

    End Sub

    ''' <summary>
    ''' Any runtime error jumps to L0, where the helper reference is dropped. The error is not
    ''' reported to the caller, and AjustaBarraBotoes runs only after Inicializa succeeds for the
    ''' module.
    ''' </summary>
    Public Sub sugAjustaBarraBotoes(parModulo As enumModulo, Optional parInsereBotoes As Boolean = True)
        On Error GoTo L0

        Dim objPersonalizacaoBarraBotoes As New PersonalizacaoBarraBotoes

        If objPersonalizacaoBarraBotoes.Inicializa(parModulo) Then
            objPersonalizacaoBarraBotoes.AjustaBarraBotoes(parInsereBotoes)
        End If

L0:
        objPersonalizacaoBarraBotoes = Nothing
    End Sub

    Public Sub sugMostraJanelaPersonalizacaoBotoes(parModulo As enumModulo)
        Dim intLarguraMDI As Integer
        Dim objPersonalizacaoBarraBotoes As PersonalizacaoBarraBotoes

        On Error GoTo L0
        ' The main window is maximized before its Width is read, so the customization window is
        ' sized against the maximized width rather than the restored one.
        fugMdiPrincipal.WindowState = FormWindowState.Maximized
        intLarguraMDI = fugMdiPrincipal.Width

        objPersonalizacaoBarraBotoes = New PersonalizacaoBarraBotoes
        If objPersonalizacaoBarraBotoes.Inicializa(parModulo) Then
            objPersonalizacaoBarraBotoes.MostraJanelaPersonalizacaoBotoes(intLarguraMDI)
        End If

' Both the normal path and the error path end here, where the reference is released. If New fails,
' the variable is still Nothing, so setting it to Nothing again is harmless.
L0:
        objPersonalizacaoBarraBotoes = Nothing
    End Sub

End Module
