' Drives the chart-of-accounts occurrence screen: IContainerObjeto.Evento routes each generic
' event by type and field name to a handler, and those handlers enable or fill the masked fields,
' combos and buttons. Which fields are open depends on the exercise year, the state in
' glbUFPrefeitura, the client licence, the account group and the movements found in the database.
' The class shares state through fields such as glfServicosDB (the current record),
' glfContaContabilViewModel and the flag glfPreenchendoTelaCadastroSimplificada. That flag must be
' set before the enable/disable routines run, because they check it to lock the screen in the
' simplified mode. Before saving, ValidarDadosObrigatorio stamps audit and default columns on the
' record.
Option Explicit On

Imports Torravo.SUControls.SUButtonBar
Imports Torravo.SUControls
Imports Torravo.SULibrary
Imports Torravo.VBLibrary
Imports Torravo.VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports BR.GARMETIX.Cripto
Imports BR.GARMETIX.Cripto.Dominio
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports System.ComponentModel

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    ''' <summary>
    ''' Only the operation grid (trgFuncionamento) has a focus handler; any other field returns
    ''' True, so focus handling goes on normally.
    ''' </summary>
    Private Function funGotFocus(parCampo As String) As Boolean
        Select Case parCampo
            Case PPAPlanoContaOcorrencia.trgFuncionamento
                Return GotFocus_trgFuncionamento()
        End Select
        Return True
    End Function

    Private Function GotFocus_trgFuncionamento()
        ' Calls subFiltraExcecao(0) on the operation grid each time it gets focus, as the
        ' row-change handler below also does.
        glfPlanoContaFuncionamento.subFiltraExcecao(0)
        Return True
    End Function

    ''' <summary>
    ''' Hands the deletion to glfPlanoContaFuncionamento with the event parameters and returns True
    ''' whatever the deletion did.
    ''' </summary>
    Private Function ExcluirLinha_trgFuncionamento(parParametros As clsContainer)
        glfPlanoContaFuncionamento.ExcluirLinhaFuncionamento(parParametros)
        Return True
    End Function

    ''' <summary>
    ''' Returns True after the same grid call made on focus, so focus and row change leave the grid
    ''' in the same state.
    ''' </summary>
    Private Function RowChange_trgFuncionamento()
        Dim funRowChange_trgFuncionamento = True
        glfPlanoContaFuncionamento.subFiltraExcecao(0)
        Return funRowChange_trgFuncionamento
    End Function

    ''' <summary>
    ''' Central dispatcher. An event type not listed leaves the Select without a Return, so the
    ''' function gives Boolean's default, False.
    ''' </summary>
    Private Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
        Select Case parTipoEvento
            Case enuTipoEvento.enuTEClick : Return funClick(parCampo)
            Case enuTipoEvento.enuTEKeyPress : Return funKeyPress(parCampo, parParametros)
            Case enuTipoEvento.enuTEKeyDown : Return funKeyDown(parCampo)
            Case enuTipoEvento.enuTEOutrosEventos : Return funOutrosEventos(parCampo, parParametros)
            Case enuTipoEvento.enuTERowChange : Return funRowChange(parCampo)
            Case enuTipoEvento.enuTEExcluirLinha : Return funExcluirLinha(parCampo, parParametros)
            Case enuTipoEvento.enuTEGotFocus : Return funGotFocus(parCampo)
        End Select
    End Function

    ''' <summary>
    ''' Does nothing and returns True unless the "Nova Conta" button is executing. A selected tree
    ''' node is required, because the parent level and the change date are read from the tree's
    ''' current record.
    ''' </summary>
    Private Function FunEventos_NovaConta(parParametros As clsContainer)

        If glfButtonBar.Buttons("Nova Conta").IsExecuting Then
            If glfTrvPrincipal.SelectedItem IsNot Nothing Then

                ' The code field is cleared and opened so the user can type the new account's
                ' code.
                glfMskCdContaContabil.Clear()
                glfMskCdContaContabil.Enabled = True

                subConfigCamposFraContabil(True)
                subLimpaCampos()

                subLimpaCamposAlteracao()
                ' Runs the code lost-focus logic on the now empty code; its result is ignored
                ' here.
                LostFocus_cdContaContabil(False)

                glfMskDtAlteracao.Text = glfArvore.Registros.FieldByName("dtAlteracao").AsString

                subVoltaCampo(glfMskDtAlteracao)

                ' MaxLength is set to the length of the accounting mask, so a fully masked level
                ' fits in the field.
                glfMskCdNivelContabil.MaxLength = Len6(glfMascaraContabil)

                Dim intSequencia As Short
                Dim nivelMae As String
                ' The parent level comes from the NivelContaNova parameter when it is not blank;
                ' otherwise it comes from the Nivel column of the selected tree record.
                If Trim(parParametros.FieldByName("NivelContaNova").AsString) <> "" Then
                    nivelMae = parParametros.FieldByName("NivelContaNova").AsString
                Else
                    nivelMae = glfArvore.Registros.FieldByName("Nivel").AsString
                End If
                ' The mask is removed and '0' characters are appended by the length difference
                ' computed on the next line. The mask is then reapplied, so the level can be
                ' located in the mask.
                nivelMae = supTiraMascara(nivelMae, glfNivelRetorno)
                nivelMae = Trim(nivelMae) & String6(Len6(supTiraMascara(nivelMae, glfNivelRetorno)) - Len6(nivelMae), "0")
                nivelMae = supEditaMascara(nivelMae, glfMascaraContabil)

                ' The position of the level within the mask selects the row of
                ' PlanoContaNiveis.Dados, so later level-based reads use that level.
                intSequencia = fugRetornaNivelMascaraPlano(nivelMae, glfMascaraContabil)

                glfVigenciaNegocio.PlanoContaNiveis.Dados.Index = intSequencia

                nivelMae = supEditaMascara(nivelMae, glfMascaraContabil)
                glfMskCdNivelContabil.Text = nivelMae

                ' The suggested level is kept in shared fields so other handlers can use it after
                ' this event returns.
                glfSugereNivel = True
                glfNivelSugestao = nivelMae
            Else
                supSMsgBox("Selecione uma conta na árvore de busca antes de utilizar essa funcionalidade.", vbExclamation)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sets the simplified-mode flag first. SubDesabilitarBotoesAcao, subConfigTipoConta,
    ''' subConfigOrigem and funReplicaDadosContaAnalitica all check it, so setting it later would
    ''' leave buttons and combos enabled.
    ''' </summary>
    Private Function FunEventos_AjustarTelaCadastroSimplificada(parParametros As clsContainer) As Boolean
        glfPreenchendoTelaCadastroSimplificada = True

        SubDesabilitarBotoesAcao()

        glfMskDtVigencia.Enabled = False

        ' If the validity date or the account code fails its lost-focus check, the method returns
        ' False at once and the flag stays True.
        If Not LostFocus_dtVigencia() Then Return False

        glfMskCdContaContabil.Enabled = False

        If Not LostFocus_cdContaContabil(False) Then Return False

        glfMskCdNivelContabil.Enabled = False
        glfMskCdNivelContabil.MaxLength = Len6(glfMascaraContabil)
        ' Level, description, product and change date all come from the caller's parameters and
        ' are locked against editing.
        glfMskCdNivelContabil.Text = parParametros.FieldByName("NivelContabil").AsString
        glfSugereNivel = True
        glfNivelSugestao = parParametros.FieldByName("NivelContabil").AsString

        ' The view model holds the incoming values until the change-date field is left.
        ' FunAjustarTelaCadastroSimplificada_LeaveDtAlteracao then writes the level and the
        ' description back.
        glfContaContabilViewModel = New ContaContabilViewModel
        glfContaContabilViewModel.NivelContabil = glfNivelSugestao
        glfContaContabilViewModel.Descricao = parParametros.FieldByName("Descricao").AsString
        glfContaContabilViewModel.IdProdutoFinanceiro = parParametros.FieldByName("CodigoProdutoFinanceiro").AsInteger
        glfContaContabilViewModel.DataAlteracao = parParametros.FieldByName("DataAlteracao").AsDate

        glfMskDSConta.Text = parParametros.FieldByName("Descricao").AsString
        glfMskDtAlteracao.Text = parParametros.FieldByName("DataAlteracao").AsString

        glfcboTipoConta.Enabled = False

        Return True
    End Function

    ''' <summary>
    ''' Has effect only in the simplified mode. It restores the level from the view model, validates
    ''' it, and writes the description only if that validation succeeds; on failure it returns
    ''' False.
    ''' </summary>
    Private Function FunAjustarTelaCadastroSimplificada_LeaveDtAlteracao() As Boolean

        If Not glfPreenchendoTelaCadastroSimplificada Then Return True

        glfMskCdNivelContabil.Enabled = False
        glfMskCdNivelContabil.Text = glfContaContabilViewModel.NivelContabil

        If Not LostFocus_mskNivelContabil(False) Then Return False

        glfMskDSConta.Text = glfContaContabilViewModel.Descricao

        Return True

    End Function

    ''' <summary>
    ''' Disables four action buttons by caption, but only in the simplified mode; in normal mode it
    ''' returns without changing them.
    ''' </summary>
    Private Sub SubDesabilitarBotoesAcao()
        If Not glfPreenchendoTelaCadastroSimplificada Then Return

        glfButtonBar.ButtonEnabled("Imprime") = False
        glfButtonBar.ButtonEnabled("Anotações Técnicas") = False
        glfButtonBar.ButtonEnabled("Exclui") = False
        glfButtonBar.ButtonEnabled("Limpa") = False
    End Sub

    ''' <summary>
    ''' Routes custom events by name; an unknown name returns False.
    ''' </summary>
    Private Function funOutrosEventos(parCampo As String, Optional parParametros As clsContainer = Nothing) As Boolean
        Select Case parCampo
            Case "Nova Conta" : Return FunEventos_NovaConta(parParametros)
            Case "AjustarTelaCadastroSimplificada" : Return FunEventos_AjustarTelaCadastroSimplificada(parParametros)
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' The level field opens only when enabling and funExisteMovimento reports no movement for the
    ''' current record's account, date, linked UG and origin. A level with movements stays locked.
    ''' </summary>
    Private Sub subConfigCamposFraContabil(parHabilita As Boolean)
        glfCboSituacao.Enabled = parHabilita
        glfLblSituacao.Enabled = parHabilita

        glfMskCdNivelContabil.Enabled = parHabilita And Not _
                                            funExisteMovimento(glfServicosDB.FieldByName("cdContaContabil").AsInteger, _
                                                               glfServicosDB.FieldByName("dtalteracao").AsDate, _
                                                               glfServicosDB.FieldByName("cdUGVinculada").AsInteger, _
                                                               glfServicosDB.FieldByName("idOrigemConta").AsInteger, _
                                                               "", 0, False, False, "", False)

        glfchkUtilizaFuncionamento.Enabled = parHabilita
        ' The change date and the validity search are only ever enabled here. With parHabilita
        ' False they keep whatever state they had.
        If parHabilita = True Then
            glfMskDtAlteracao.Enabled = parHabilita
            glfcmdBuscaVigencia.Enabled = parHabilita
        End If
    End Sub

    ''' <summary>
    ''' In the simplified mode the type combo is always disabled, whatever the caller passes.
    ''' </summary>
    Private Sub subConfigTipoConta(parHabilita As Boolean)
        If glfPreenchendoTelaCadastroSimplificada Then
            parHabilita = False
        End If

        glfcboTipoConta.Enabled = parHabilita
        glfLblTipoConta.Enabled = parHabilita

        ' With a licence and an exercise from 2015, this applies to exercise 2016 or later with
        ' origin 2: the type is editable only when idContaContabilTC is "A". Example: exercise
        ' 2016, origin 2 and "S" keep it disabled even with parHabilita True. In the other cases,
        ' list index 1 with origin 1 or 2 disables it.
        If glfLicencaUsoCliente And glbExercicio >= 2015 Then
            If (glbExercicio >= 2016) And fugRetornaValorCombo(glfCboOrigemConta) = 2 Then
                glfcboTipoConta.Enabled = parHabilita And (glfServicosDB.FieldByName("idContaContabilTC").AsString = "A")
                glfLblTipoConta.Enabled = parHabilita And (glfServicosDB.FieldByName("idContaContabilTC").AsString = "A")
            Else
                If (glfcboTipoConta.ListIndex = 1) And _
                     (fugRetornaValorCombo(glfCboOrigemConta) = 1 Or fugRetornaValorCombo(glfCboOrigemConta) = 2) Then
                    glfcboTipoConta.Enabled = False
                    glfLblTipoConta.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' From exercise 2015 the origin combo always ends disabled. For a new account it is first set
    ''' to 3 with a licence, or to 2 from 2016 without one. Example: 2015 without a licence leaves
    ''' the current value.
    ''' </summary>
    Private Sub subConfigOrigem(parHabilita As Boolean)
        If glfPreenchendoTelaCadastroSimplificada Then Return

        glfCboOrigemConta.Enabled = parHabilita
        glfLblOrigemConta.Enabled = parHabilita

        If glbExercicio >= 2015 Then
            If glfContaNova Then
                If glfLicencaUsoCliente Then
                    sugPosicionaCombo(glfCboOrigemConta, 3)
                Else
                    If (glbExercicio >= 2016) Then
                        sugPosicionaCombo(glfCboOrigemConta, 2)
                    End If
                End If
            End If
            glfCboOrigemConta.Enabled = False
            glfLblOrigemConta.Enabled = False
        End If
    End Sub

    Private Sub subHabilitaFonteRecursoCodigoAplicacao()
        Dim vntExercicioComRegistro As Short
        Dim blnExisteMovimentoEx As Boolean
        Dim blnHabilita As Boolean
        Dim blnExistemOutrosRegistros As Boolean = False
        Dim blnAssociadoTransmissao As Boolean = False
        Dim blnGrupoFonte As Boolean

        ' Under Audesp, records already sent to the TCE for this code (check 3) block editing of
        ' the source field.
        If glbUsaAudesp Then
            blnExistemOutrosRegistros = fugVerificaTransmissaoCadastroTCE(3,
                                                                          Val(glfMskCdContaContabil.Text),
                                                                          blnAssociadoTransmissao)
        End If
        ' Base rule: the account must be in the resource-source group, the UG must not be a
        ' decentralized creation, and no transmitted records may exist.
        blnHabilita = glfGrupoAssunto.GrupoFonteDeRecursos() And
                      Not funUGCriacaoDescentralizada() And
                      Not blnExistemOutrosRegistros

        ' ES removes editing when movements exist in later years. SP replaces the whole base rule
        ' with a check that the change date's year equals the exercise. Example: change date
        ' 15/03/2023 in exercise 2023 gives True even if transmitted records exist.
        If glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "ES" Then

            If glbUFPrefeitura = "ES" Then
                blnExisteMovimentoEx = funExisteMovimentoAnosPosteriores(vntExercicioComRegistro, glfMskCdContaContabil.Text)
                blnHabilita = blnHabilita And Not blnExisteMovimentoEx
            Else
                If glfMskDtAlteracao.Text <> "" Then
                    blnHabilita = Year(CDate(glfMskDtAlteracao.Text)) = glbExercicio
                Else
                    blnHabilita = False
                End If
            End If
        End If

        ' A synthetic account never gets an editable source.
        If glfcboTipoConta.Text = "Sintética" Then
            blnHabilita = False
        End If

        ' With multiple sources, an analytic account in the source group and in a bank or cash
        ' group uses tab 1 instead of the single field. The GoTo skips the block below, so
        ' blnGrupoFonte stays False.
        If glbUtilizaMultiplasFontes Then
            If (glfcboTipoConta.ListIndex = 0) Then
                If glfGrupoAssunto.GrupoFonteDeRecursos() Then
                    If (glfGrupoAssunto.GrupoBancoContasMovimento() OrElse glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira() OrElse _
                             glfGrupoAssunto.GrupoCaixa() OrElse glfGrupoAssunto.GrupoBancosControlesEspecificos()) Then
                        glfGuias.TabVisible(1) = True
                        glfGuias.TabEnabled(1) = True
                        glfMskCdFonteRecurso.Visible = False
                        GoTo Continuar
                    End If
                End If
            End If
        End If

        ' Otherwise the source field is shown for the group and enabled only when the rules allow
        ' it and the UG is not blocked.
        blnGrupoFonte = glfGrupoAssunto.GrupoFonteDeRecursos()
        glfMskCdFonteRecurso.Visible = blnGrupoFonte
        glfMskCdFonteRecurso.Enabled = blnHabilita AndAlso Not funVerificaBloqueiaUGDescentralizada()
Continuar:
        ' The application code needs the source group and the application option to be visible. To
        ' be enabled it also needs a non-empty application mask.
        Dim blnGrupoAplicacao As Boolean = glfGrupoAssunto.GrupoFonteDeRecursos() AndAlso glbidUtilizaAplicacao
        glfmskcdAplicacao.Visible = blnGrupoAplicacao
        glfmskcdAplicacao.Enabled = blnHabilita AndAlso
                                    glfMascaraCodAplicacao <> "" AndAlso
                                    blnGrupoAplicacao AndAlso
                                    Not funVerificaBloqueiaUGDescentralizada()

        If blnGrupoFonte OrElse blnGrupoAplicacao Then

            ' In MG, with a source already filled, any non-zero result from
            ' funIntegridadeMovimento locks both fields, whatever was decided above.
            If glbUFPrefeitura = "MG" AndAlso Val(glfMskCdFonteRecurso.Text) > 0 Then
                Dim blnIntegridadeMovimentoMG = funIntegridadeMovimento(CInt(glfMskCdContaContabil.Text),
                                                                    CDate(glfMskDtAlteracao.Text),
                                                                    False,
                                                                    0) <> 0

                glfMskCdFonteRecurso.Enabled = Not blnIntegridadeMovimentoMG AndAlso
                                               Not funVerificaBloqueiaUGDescentralizada()

                If blnGrupoAplicacao Then
                    glfmskcdAplicacao.Enabled = Not blnIntegridadeMovimentoMG AndAlso
                                                Not funVerificaBloqueiaUGDescentralizada()
                End If
            End If
        End If

        ' SP from 2021, when both operation groups are found: a blank or zero source and
        ' application get the defaults set here. Their descriptions are then refreshed through the
        ' source lookup and the application lost-focus routine.
        If glbExercicio >= 2021 AndAlso
           glbUFPrefeitura = "SP" AndAlso
           glfGrupoAssunto.funBuscaGrupo(enuCodigoGruposAssuntoPlano.codgrupoOutrosCreditosOperacoes) AndAlso
           glfGrupoAssunto.funBuscaGrupo(enuCodigoGruposAssuntoPlano.codGrupoOutrosDebitosOperacoes) Then

            If glfMskCdFonteRecurso.Text = "" OrElse glfMskCdFonteRecurso.Text = "0" Then
                glfMskCdFonteRecurso.Text = 19
                glfMskCdFonteRecurso.Description = funBuscaFonteRecurso(glfMskCdFonteRecurso.Text, True, False, 0, "")
            End If
            If glfmskcdAplicacao.Text = "" OrElse glfmskcdAplicacao.Text = "0" Then
                glfmskcdAplicacao.Text = "1900000"
                funTrataLostFocusCdAplicacao(glfmskcdAplicacao, Nothing, -1, -1, 0, 0, True, True, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the given code when it is non-zero; otherwise it uses the current record's code.
    ''' parExercicioComRegistro is ByRef and is handed to the search, so the caller sees any value
    ''' the search sets.
    ''' </summary>
    Private Function funExisteMovimentoAnosPosteriores(Optional ByRef parExercicioComRegistro As Short = 0, Optional parcdContaContabil As Integer = 0) As Boolean
        Dim dtFechamento As Date = #12/30/1899#
        Dim cdContaContabil As Integer
        If parcdContaContabil = 0 Then
            cdContaContabil = glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
        Else
            cdContaContabil = parcdContaContabil
        End If

        ' dtFechamento starts at the zero date (#12/30/1899#). A later date after this call means
        ' a later validity exists, and its year then bounds the search below.
        Call fugExisteVigenciaSuperiorPlanoConta(CDate6(glfMskDtVigencia.Text), dtFechamento)

        If dtFechamento > #12/30/1899# Then
            Return fugExisteRegistroemOutroExercicio("Movimento", _
                                                 "cdContaContabil = " & cdContaContabil, _
                                                 Year(CDate(glfMskDtAlteracao.Text)), _
                                                 parExercicioComRegistro, _
                                                 Year(dtFechamento), _
                                                 enuBancoFinanceira.enuExercicio)
        Else
            ' With no later validity, the search covers movements dated on or after the change
            ' date, with 0 as the upper year.
            Return fugExisteRegistroemOutroExercicio("Movimento", _
                                                 "cdContaContabil = " & cdContaContabil & _
                                                 " AND dtMovimento >= " & funSQLAjustaData(glfMskDtAlteracao.Text), _
                                                 Year(CDate(glfMskDtAlteracao.Text)), _
                                                 parExercicioComRegistro, _
                                                 0, _
                                                 enuBancoFinanceira.enuExercicio)
        End If

    End Function

    ''' <summary>
    ''' Loads every column of PPAPlanoConta for the code into glfRSPlanoConta. A failed query shows
    ''' a message and returns False.
    ''' </summary>
    Private Function funCarregaPlanoContas(ByVal parContaContabil As Integer) As Boolean
        Dim blnOK As Boolean

        Dim vntSQL As String
        vntSQL = "Select * from PPAPlanoConta " & _
                 "where cdContaContabil = " & parContaContabil

        blnOK = False

        Call glfRSPlanoConta.setSQL(vntSQL, enuBancoFinanceira.enuControleProcesso)

        If glfRSPlanoConta.Exec = False Then
            supSMsgBox("Erro ao buscar registro do plano de contas para o código: " & parContaContabil, vbExclamation)
        Else
            blnOK = True
        End If

        funCarregaPlanoContas = blnOK
    End Function

    ''' <summary>
    ''' Runs only when the description is blank and a parent code is given; otherwise it just
    ''' returns True. The new account then takes the parent's data as a template.
    ''' </summary>
    Private Function funReplicaDadosContaAnalitica(ByVal parContaPai As Integer) As Boolean
        Dim vntcdContaContabil As Integer
        Dim vntdtAlteracao As Date
        Dim vntidOrigemConta As Short
        Dim vntTipoConta As Short

        ' The type is read before loading, because loading the parent's record overwrites the
        ' combos.
        vntTipoConta = glfcboTipoConta.ListIndex

        If Trim(glfMskDSConta.Text) = "" And parContaPai > 0 Then
            vntcdContaContabil = CInt(glfMskCdContaContabil.Text)
            vntdtAlteracao = CDate(glfMskDtAlteracao.Text)
            vntidOrigemConta = glfCboOrigemConta.ListIndex

            ' glfChamadaReplicaDados is True only while the parent is loaded, so code run during
            ' that load can tell it apart from a normal load.
            glfChamadaReplicaDados = True
            Call IContainerObjeto_CarregaRegistro("cdContaContabil = " & parContaPai & " AND " & _
                                                  "dtAlteracao = " & funSQLAjustaData(funRetornaUltimaAlteracao(parContaPai, vntdtAlteracao)))

            ' After loading, the key columns get the new code and date. idPlanoContaOcorrencia is
            ' set to 0, which ValidarDadosObrigatorio treats as a new record.
            glfPlanoContaFuncionamento.cdContaContabil = vntcdContaContabil
            glfPlanoContaFuncionamento.dtAlteracao = vntdtAlteracao

            glfServicosDB.FieldByName("cdContaContabil").AsInteger = vntcdContaContabil
            glfServicosDB.FieldByName("dtAlteracao").AsDate = vntdtAlteracao
            glfServicosDB.FieldByName("idPlanoContaOcorrencia").AsInteger = 0

            ' The type and origin the user had chosen are restored, and the copied description is
            ' cleared; list index 1 also clears the function text.
            glfcboTipoConta.ListIndex = vntTipoConta
            glfCboOrigemConta.ListIndex = vntidOrigemConta
            glfMskDSConta.Text = ""
            If (glfcboTipoConta.ListIndex = 1) Then
                glfMskDsFuncao.Text = ""
            End If

            If glfPreenchendoTelaCadastroSimplificada Then
                sugPosicionaCombo(glfCboOrigemConta, 3)
            End If

            glfMskDtAlteracao.Text = Format6(vntdtAlteracao, "dd/mm/yyyy", 0, 0)

            glfChamadaReplicaDados = False
            subHabilitaFonteRecursoCodigoAplicacao()
            ' glfContaNova is set after replication, so subConfigOrigem then applies its
            ' new-account positioning.
            glfContaNova = True
        End If

        Return True
    End Function

    ''' <summary>
    ''' Picks the latest occurrence dated on or before the given date. Example: occurrences on
    ''' 01/01/2020 and 01/01/2022 with date 15/06/2021 give 01/01/2020. With no row or a failed
    ''' query, the Date default is returned.
    ''' </summary>
    Private Function funRetornaUltimaAlteracao(parContaContabil As Integer, pardtAlteracao As Date) As Date
        Dim rstRecordSet As RecordSetFinanceira
        Dim strSQL As String

        strSQL = " Select dtAlteracao From PPAPlanoContaOcorrencia PPO " & _
                 " Where PPO.cdContaContabil = " & parContaContabil & " And " & _
                 "       PPO.dtAlteracao = (Select max(PO.dtAlteracao) " & _
                 "                          from PPAPlanoContaOCorrencia PO " & _
                 "                          where PO.cdContaContabil = PPO.cdContaContabil and " & _
                 "                                PO.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")"

        rstRecordSet = New RecordSetFinanceira

        Call rstRecordSet.setSQL(strSQL, enuBancoFinanceira.enuControleProcesso)

        If rstRecordSet.Exec Then
            If Not rstRecordSet.EOF Then
                funRetornaUltimaAlteracao = rstRecordSet("dtAlteracao")
            End If
            rstRecordSet = Nothing
        End If
    End Function

    ''' <summary>
    ''' RS always hides and clears the TCE type. SP and ES show it only for list index 0 outside the
    ''' bank-movement, cash and financial-application groups, and clear it when hidden. Other states
    ''' are left unchanged.
    ''' </summary>
    Private Sub subDisponibilizaContaTCE()
        If glbUFPrefeitura = "RS" Then
            glfLblTipoContaTCE.Visible = False
            glfcboTipoContaTCE.Visible = False
            glfcboTipoContaTCE.ListIndex = -1
        ElseIf (glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "ES") Then
            If glfcboTipoConta.ListIndex = 0 Then
                Dim blnMostraCtlTipoContaTCE As Boolean = (Not (glfGrupoAssunto.GrupoBancoContasMovimento() OrElse _
                                                                   glfGrupoAssunto.GrupoCaixa() OrElse _
                                                                   glfGrupoAssunto.GrupoBancosContaAplicacaoFinanceira()))

                glfLblTipoContaTCE.Visible = blnMostraCtlTipoContaTCE
                glfcboTipoContaTCE.Visible = blnMostraCtlTipoContaTCE

                If Not blnMostraCtlTipoContaTCE Then
                    glfcboTipoContaTCE.ListIndex = -1
                End If
            Else
                glfLblTipoContaTCE.Visible = False
                glfcboTipoContaTCE.Visible = False
                glfcboTipoContaTCE.ListIndex = -1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Plain pass-through properties over shared fields; setting them changes the flags the rest of
    ''' the class reads.
    ''' </summary>
    Public Property ConsisteExclusaoHierarquia As Boolean
        Get
            Return glfConsisteExclusaoHierarquia
        End Get
        Set(ByVal value As Boolean)
            glfConsisteExclusaoHierarquia = value
        End Set
    End Property

    Public Property ProcessaIntegridade As Boolean
        Get
            Return glfProcessaIntegridade
        End Get
        Set(ByVal value As Boolean)
            glfProcessaIntegridade = value
        End Set
    End Property

    Public Property EhAtualizaDados As Boolean
        Get
            Return glfAtualizaDados
        End Get
        Set(ByVal value As Boolean)
            glfAtualizaDados = value
        End Set
    End Property

    Public WriteOnly Property NivelAssinatura As String
        Set(ByVal value As String)
            glfNivelAssinatura = value
        End Set
    End Property

    ''' <summary>
    ''' The audit date and user are stamped on every call, before any check can return.
    ''' </summary>
    Private Function ValidarDadosObrigatorio(ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio

        glfServicosDB.FieldByName("dtAuditoria").AsDate = fugRetornaDataCorrente()
        glfServicosDB.FieldByName("cdUsuario").AsInteger = glbcdUsuarioAutentica

        ' idBaseOrigem becomes "N" when it is blank, or when the record is new (id 0) and not in
        ' update mode.
        If glfServicosDB.FieldByName("idBaseOrigem").TrimString = "" _
                OrElse (glfServicosDB.FieldByName("idPlanoContaOcorrencia").AsInteger = 0 AndAlso Not glfAtualizaDados) Then
            glfServicosDB.FieldByName("idBaseOrigem").AsString = "N"
        End If

        ' Because of AndAlso, IContainerObjeto_ValidarDados runs only for a change year after the
        ' exercise; when it succeeds, the situation is reset to 0.
        If glfServicosDB.FieldByName("dtAlteracao").AsDate.Year > glbExercicio AndAlso
           IContainerObjeto_ValidarDados(True, Nothing) Then
            glfServicosDB.FieldByName("idSituacao").AsInteger = 0
        End If

        ' Existing records from 2016, with a licence and linked objects, must pass the integrity
        ' check; a failure returns False with the message in parMsgRetorno.
        If glfServicosDB.FieldByName("idPlanoContaOcorrencia").AsInteger > 0 AndAlso
           Year(glfServicosDB.FieldByName("dtAlteracao").AsDate) >= 2016 AndAlso
           glfLicencaUsoCliente AndAlso
           glfObjetosVinculados.Count > 0 Then

            Dim objPDVirtual = New CriptoGlobal
            objPDVirtual.Inicializar(enuCriptoTabela.enuPPAPlanoContaOcorrencia)

            If Not objPDVirtual.ValidacaoIntegridade(parMsgRetorno) Then
                Return False
            End If
        End If

        ' A synthetic account ("S") is tied to glbCdUgCriacao under that accounting form, and to
        ' UG 9999 otherwise; the UG group copies the same value.
        If glfServicosDB.FieldByName("idTipoConta").AsString = "S" Then
            glfServicosDB.FieldByName("cdUGVinculada").AsInteger = If(glbFormaContabilizacao = enuTipoBaseDados.DorteviaSolucoes, glbCdUgCriacao, 9999)
            glfServicosDB.FieldByName("cdGrupoUG").AsInteger = glfServicosDB.FieldByName("cdUGVinculada").AsInteger
        End If

        ' A product id of 0 is stored as null instead of zero.
        If glfServicosDB.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = 0 Then
            glfServicosDB.FieldByName("ID_PRODUTO_FINANCEIRO").Value = Null6
        End If

        Return True
    End Function


    ''' <summary>
    ''' Creates the origin container only once, keyed by idPlanoContaOcorrencia; later calls reuse
    ''' it.
    ''' </summary>
    Private Sub subInicializaContainerOrigem()
        If (glfPlanoContaOrigem Is Nothing) Then
            glfPlanoContaOrigem = New clsContainerDB
            glfPlanoContaOrigem.Inicializar("PPAPlanoContaOcorrenciaOrigem", enuBancoFinanceira.enuControleProcesso, enuParametro)
            glfPlanoContaOrigem.CamposChave = "idPlanoContaOcorrencia"
        End If
    End Sub

End Class
