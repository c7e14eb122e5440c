' Handles the chart-of-accounts occurrence screen through the IContainerObjeto members: clearing
' the form, running the delete steps, and copying bound record values into combo and check
' controls. flfLimpa resets the data container to one blank row, then clears the fields through
' subLimpaCampos and subLimpaCamposAlteracao and resets controls and toolbar buttons.
' flfAntesExcluir, flfExclui and flfDepoisExcluir carry the delete steps. flfExclui removes the
' origin row, the funding-source links and the dated occurrence. If no occurrence of the account
' remains, it also removes balances, operating settings and group links, then logs the action and
' deletes the remaining rows. All these routines share the class's glf controls and fields and the
' application-wide glb variables.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB

Partial Public Class clsPlanoContaOcorrencia : Implements IContainerObjeto

    ''' <summary>
    ''' Returns True when the typed account code has at least one plano conta row. It returns False
    ''' when no row exists or the query fails. Val turns non-numeric text into 0, so such text
    ''' queries account 0.
    ''' </summary>
    Private Function funNovaData() As Boolean
        'Verifica se existe alguma conta com a mesma data de alteração
        Dim rs As New RecordSetFinanceira
        Dim strSQL As String

        strSQL = "Select cdnivelcontabil " +
                 " from ppaplanoconta " +
                 "where cdcontacontabil = " & Val(glfMskCdContaContabil.Text)

        ' False is set before Exec, so a failed query also yields False.
        funNovaData = False
        rs.setSQL(strSQL, enuBancoFinanceira.enuBFPlanejamento)
        If rs.Exec() Then
            funNovaData = Not rs.EOF
            rs = Nothing
        End If

    End Function

    ''' <summary>
    ''' Unlike flfLimpa, this leaves the data container, the level code field and the account type
    ''' combo as they are.
    ''' </summary>
    Private Sub subLimpaCamposCarregaRegistros()

        'Para não apagar o registro selecionado
        subLimpaCampos()

    End Sub

    Private Sub subConfiguraOrigemDestino()

        glfMskCdOrigemDestino.Visible = False
        glfMskCdOrigemDestino.Enabled = False 'RAN-109- INICIAR A TELA COM ESDE CAMPO DESABILITADO E VERIFICAR NO SETFOCUS OS PARAMETROS PARA PERCMITIR O USO.
        glfMskCdOrigemDestino.Text = ""

    End Sub

    ''' <summary>
    ''' Sets up the TCE account type combo by the city's state. RS, SC, PR, PA and MA select the
    ''' first item. SP and ES clear and hide the combo. Every other state selects the fourth item.
    ''' </summary>
    Private Sub subConfiguraTipoContaTCE()
        'Supressão das estaduais
        If glbUFPrefeitura = "RS" Or
           glbUFPrefeitura = "SC" Or
           glbUFPrefeitura = "PR" Or
           glbUFPrefeitura = "PA" Or
           glbUFPrefeitura = "MA" Then
            'Se o usuário usar sem marcar roda o cod Analítico
            glfcboTipoContaTCE.ListIndex = 0

        ElseIf glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" Then
            ' ListIndex -1 leaves no item selected. Because the combo is also disabled and hidden,
            ' subCarregaCampoCombo never loads idTipoContaTC for these states.
            glfcboTipoContaTCE.ListIndex = -1
            glfLblTipoContaTCE.Visible = False
            glfcboTipoContaTCE.Visible = False
            glfcboTipoContaTCE.Enabled = False
        Else
            glfcboTipoContaTCE.ListIndex = 3
        End If
    End Sub

    Private Function flfLimpa() As Boolean Implements IContainerObjeto.Limpa

        ' Emptying the container and inserting one new row leaves a single blank record for the
        ' bound controls to edit.
        glfServicosDB.Data.DeleteAll()
        glfServicosDB.Data.Insert()
        glfEfetuaValidacoes = True
        subLimpaCampos()
        subLimpaCamposAlteracao()
        'Alterado em 25/09/2010 - Atendimento Tarefa.21654
        subConfiguraCodigoData(True)
        subConfigCamposFraContabil(False)
        subConfigTipoConta(False)
        subConfigOrigem(False)
        subDesabilitaCampos(False)
        glfMskDSConta.Enabled = True
        ' PLC -464
        'Referente a consulta no código de nos campos de digitos apenas x
        'Isso ocorria pq era checado se tinha a variável no rs e nao existe mais pois a tabela PpaPlanoCota Foi separada.
        If glbUFPrefeitura = "PR" And
            glfSalvaNivelContabil <> "" And
            glfidPlanoPadrao = enuTipoPlanoConta.enuTPCNaoPadrao Then
            glfcdNivelContabilContaCor = glfSalvaNivelContabil
        Else
            glfcdNivelContabilContaCor = ""
            glfSalvaNivelContabil = ""
        End If
        glfChamadaReplicaDados = False
        Call subConfiguraOrigemDestino()
        Call subConfiguraTipoContaTCE()
        subInicializaVariaveis()
        ' Save and Delete stay disabled until a record is loaded. New Account is enabled only when
        ' the form's base type equals the one returned by fugRetornaTipoBaseDados.
        glfButtonBar.ButtonEnabled("Grava") = False
        glfButtonBar.ButtonEnabled("Exclui") = False
        glfButtonBar.ButtonEnabled("Nova Conta") = glfTipoBaseDados = fugRetornaTipoBaseDados()
        subDesabilitaCampos(False)
        glfMskCdContaContabil.Enabled = True
        glfchkDeposito.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfchkDeposito.Enabled = False
        glfMskCdContaContabil.Enabled = True

        glfMskCdFonteRecurso.Visible = False
        glfmskcdAplicacao.Visible = False

        glfGuias.Tab = 0 'Retorno para a primeira aba form guias
        glfSugereNivel = False
        glfNivelSugestao = ""

        ' The tabs stay locked until a record is loaded.
        glfGuias.Enabled = False
        glfContaContabilViewModel = Nothing
        glfListaVinculada = ""

        ' Clearing has no failure path, so it always reports success.
        flfLimpa = True

    End Function

    Private Sub subLimpaCamposAlteracao()

        glfMskCdNivelContabil.Clear()
        glfcboTipoConta.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Resets the account fields to their defaults. It also sets the "previous value" trackers back
    ''' to zero so later change checks start from nothing.
    ''' </summary>
    Private Sub subLimpaCampos()
        glfPlanoContaFuncionamento.funLimpa()
        glfchkUtilizaFuncionamento.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfCboSituacao.ListIndex = 0
        glfMskDSConta.Clear()
        glfMskDsFuncao.Clear()
        glfmskcdAplicacao.Clear()
        glfCboSistemaNatInf.ListIndex = 0
        glfCboSubSistemaInf.ListIndex = 0
        glfcboIdSuperavitFinanc.ListIndex = 0
        glfMskCdContaReduzida.Text = ""
        glfMskCdContaReduzida.Description = ""
        glfMskCdContaPassivoFinanceiro.Text = ""
        glfMskCdContaPassivoFinanceiro.Description = ""
        glfMskCdContaPassivoFinanceiro.Visible = False
        glfcboIdSuperavitFinanc.Enabled = True
        glflblIdSuperavitFinanc.Enabled = True
        glfCboNaturezaSaldo.ListIndex = 0
        glfchkPermiteInversao.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfchkPermiteInversaoCorrente.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfChkEventoPadrao.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfchkRetificadora.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfchkTransito.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfchkDeposito.Value = VBRUN.CheckBoxConstants.vbUnchecked
        glfMskCdFonteRecurso.Clear()
        glfMskGrupoUG.Clear()
        ' Re-applies the state-based TCE combo setup after the other fields are cleared, so the
        ' combo's visibility follows the same rule as on a fresh screen.
        Call subConfiguraTipoContaTCE()
        glfMskCdElencoPadraoTC.Clear()
        glfMskUGVinculada.Clear()
        glfMskLegislacao.Clear()
        glfMskCdSubtipoLancamento.Clear()
        glfProdutoFinanceiroPadraoTela.Limpar()
        ' The linked-account and fund lists are filled elsewhere and may be empty, so selecting
        ' index 0 is guarded by ListCount.
        If glfCboContaVinculada.ListCount > 0 Then
            glfCboContaVinculada.ListIndex = 0
        End If
        glfMskCdOrigemDestino.Clear()
        glfMskCdElencoPadraoTC.Clear()

        ' Sets the default account origin. From exercise 2016, a licensed client gets origin 3 and
        ' others get 2; before 2016 it is always 3. For example, exercise 2015 gives 3, and
        ' exercise 2020 without a licence gives 2.
        If glbExercicio >= 2016 Then
            If glfLicencaUsoCliente Then
                sugPosicionaCombo(glfCboOrigemConta, 3)
            Else
                sugPosicionaCombo(glfCboOrigemConta, 2)
            End If
        Else
            sugPosicionaCombo(glfCboOrigemConta, 3)
        End If
        glfMskCdOrgao.Clear()
        glfCboEncerramento.ListIndex = 0
        glfmskcdAplicacao.Text = ""
        glfLblContaCorrenteTCE.Caption = ""
        glfLblDsContaCorrenteTCE.Caption = ""
        glfLblContaCorrenteMSC.Caption = ""
        glfLblDsContaCorrenteMSC.Caption = ""
        If glfCboIdFundo.ListCount > 0 Then
            glfCboIdFundo.ListIndex = 0
        End If
        glfCboVariacaoSaldo.ListIndex = 0
        glfCboTipoMovimentacao.ListIndex = 0
        glfCboFreqMovimentacao.ListIndex = 0

        glfIdContaBanco = 0
        glfFonteAnterior = 0
        glfAplicacaoAnterior = 0
        ' The previous level is kept as the text "0", unlike the numeric trackers around it.
        glfNivelAnterior = "0"
        glfcdUnidadeGestoraCad = 0

        glffraGrupoAssunto.Visible = False
        glflvwFonteRecurso.Items.Clear()

    End Sub

    ''' <summary>
    ''' Deletes the current occurrence and, when it was the account's last occurrence, the
    ''' account-wide data as well. Any failing step returns False at once and leaves
    ''' parMensagemRetorno untouched, except in the hierarchy checks. Steps that already ran are not
    ''' undone here.
    ''' </summary>
    Private Function flfExclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim rs As VBLibrary.DAORecordset
        Dim blnCampoPresente As Boolean

        ' When no bound objects exist, the validity id is taken from the plan recordset, but only
        ' if none was set before.
        If glfObjetosVinculados.Count = 0 Then
            If glfIdVigencia = 0 Then
                glfIdVigencia = glfRSPlanoConta.FieldByName("idPlanoContaVigencia").Value
            End If
        End If

        ' Synthetic children are checked before analytic ones, so only the synthetic message
        ' appears when both exist. In the analytic case the type and level fields are also locked
        ' and focus returns to the description.
        If glfConsisteExclusaoHierarquia Then
            If fugExisteContaFilha(glfServicosDB.FieldByName("cdContaContabil").AsInteger, glfServicosDB.FieldByName("dtAlteracao").AsDate, "S", glfIdVigencia) Then
                parMensagemRetorno = "Existe(m) Conta(s) Sintética(s) vinculada(s) a esta Conta Contábil, não poderá ser excluída."
                flfExclui = False
                Exit Function
            ElseIf fugExisteContaFilha(glfServicosDB.FieldByName("cdContaContabil").AsInteger, glfServicosDB.FieldByName("dtAlteracao").AsDate, "A", glfIdVigencia) Then
                parMensagemRetorno = "Existe(m) Conta(s) Analítica(s) vinculada(s) a esta Conta Contábil, não poderá ser excluída."
                glfcboTipoConta.Enabled = False
                glfLblTipoConta.Enabled = False
                glfMskCdNivelContabil.Enabled = False
                subVoltaCampo(glfMskDSConta)
                flfExclui = False
                Exit Function
            End If
        End If

        ' The origin row is deleted by occurrence id before the occurrence itself.
        Call subInicializaContainerOrigem()
        glfPlanoContaOrigem.Servico = enumContainerDBServico.enuDelete
        glfPlanoContaOrigem.FieldByName("idPlanoContaOcorrencia").AsInteger = glfServicosDB.FieldByName("idPlanoContaOcorrencia").AsInteger

        '11/05/2015 - Ticket 47163
        'Configura a conexão referente ao plano de contas antes de excluir
        Call sugAtualizaTipoConexao(glfPlanoContaOrigem, enuTipoBaseDados.enuTBD_MULTI_EXERCICIO_PL)

        If Not glfPlanoContaOrigem.Executar() Then
            flfExclui = False
            Exit Function
        End If

        ' Funding-source links are removed by occurrence id, read as a Double from the container
        ' row.
        If Not glfPlanoContaFonteRecursoServico.Excluir(glfServicosDB.Data.FieldByName("idPlanoContaOcorrencia").AsDouble) Then
            flfExclui = False
            Exit Function
        End If

        ' Only the occurrence with the same dtAlteracao is deleted here. The query below then
        ' checks whether other dated occurrences of the account remain.
        Call funExcluiRegistros(parWhere & " and dtAlteracao = " & funSQLAjustaData(glfServicosDB.FieldByName("dtAlteracao").AsDate), "PPAPlanoContaOcorrencia")

        blnCampoPresente = False
        ' A failed query aborts the delete. If a row is found, the account-wide cleanup is
        ' skipped, and the log and final delete still run.
        If supConsultaSQL("SELECT TOP 1 1 FROM PPAPlanoContaOcorrencia WHERE cdContaContabil = " & glfServicosDB.FieldByName("cdContaContabil").AsInteger, enuTipoCursor.cuOpenStatic, glbDataBasePAODBC, rs) = False Then
            flfExclui = False
            Exit Function
        Else
            If rs.EOF = False Then
                blnCampoPresente = True
            End If
            rs.Close()
            If blnCampoPresente = False Then
                Dim excluirSaldoContaContabil As Boolean

                ' The account counts as analytic ("A") when it is read from the container, or when
                ' combo index 0 is selected if bound objects exist. Only analytic accounts have
                ' their balances removed.
                If glfObjetosVinculados.Count = 0 Then
                    excluirSaldoContaContabil = glfServicosDB.Data.FieldByName("idTipoConta").AsString = "A"
                Else
                    excluirSaldoContaContabil = glfcboTipoConta.ListIndex = 0
                End If

                If excluirSaldoContaContabil Then
                    ' Adds "-" and the account code, formatted with the 00000 mask, to the global
                    ' selection list before the balance rows are removed.
                    glbItemSelect = glbItemSelect & ("-" & Format6(glfServicosDB.FieldByName("cdContaContabil").AsInteger, "00000", 0, 0))
                    ' Balances are removed only for the creation management unit, glbCdUgCriacao.
                    If Not supCreateRecordset("DELETE FROM SaldoContaContabil WHERE cdUnidadeGestora = " & glbCdUgCriacao & " AND CdContaContabil = " & glfServicosDB.FieldByName("cdContaContabil").AsString, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoCursor.cuOpenDynamic, glbPlataforma) Then
                        flfExclui = False
                        Exit Function
                    End If
                End If

                If Not glfPlanoContaFuncionamento.funExcluiTodos(glfServicosDB.FieldByName("cdContaContabil").AsInteger, glbCdUgCriacao, glfIdVigencia) Then
                    flfExclui = False
                    Exit Function
                End If

                If Not funExcluiVinculoGrupoAssunto(glfServicosDB.FieldByName("cdContaContabil").AsInteger) Then
                    flfExclui = False
                    Exit Function
                End If

            End If
            ' The log text holds the account code and the occurrence id. A logging failure stops
            ' the delete before the backup and final removal.
            glbFuncao = "Plano de Contas"
            glbServico = "Exclusão: código " & glfServicosDB.FieldByName("cdContaContabil").AsInteger & " ocorrência: " & glfServicosDB.FieldByName("idPlanoContaOcorrencia").AsInteger
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then
                flfExclui = False
                Exit Function
            End If
            Call supViabilizaBackup()
            ' The final result is whether every row matching parWhere was deleted.
            flfExclui = funExcluiRegistros(parWhere, "PPAPLANOCONTAOCORRENCIA")
        End If
    End Function

    ''' <summary>
    ''' Deletes every group/subject link of the account.
    ''' </summary>
    Private Function funExcluiVinculoGrupoAssunto(parConta As Integer) As Boolean
        Dim strSQL As String

        '19/08/2013 - Ticket 731
        strSQL = "DELETE FROM PPAPlanoContaGruposContas " +
                    "WHERE cdContaContabil = " & parConta

        funExcluiVinculoGrupoAssunto = False

        '19/08/2013 - Ticket 731
        If (Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, enuTipoCursor.cuOpenDynamic, glbPlataforma)) = 0 Then
            funExcluiVinculoGrupoAssunto = True
        End If

    End Function

    ''' <summary>
    ''' Blocks the delete only when all three conditions hold: bound objects exist, the occurrence
    ''' is dated 2016 or later, and its origin is 3. In that case funPermiteExclusaoVigencia
    ''' decides. For example, an occurrence dated 2015 skips the check and the method returns True.
    ''' </summary>
    Private Function flfAntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        ' Ticket 3135 - 02.06.2016 - Permitir Exclusão somente de VIGENCIA VIGENTE, não será possível a exclusão de outras vigências
        If glfObjetosVinculados.Count > 0 And Year(glfServicosDB.Data.FieldByName("dtAlteracao").AsDate) >= 2016 And glfServicosDB.Data.FieldByName("idOrigemConta").AsInteger = 3 Then
            If Not funPermiteExclusaoVigencia() Then
                flfAntesExcluir = False
                Exit Function
            End If
        End If
        flfAntesExcluir = True
    End Function

    ''' <summary>
    ''' Succeeds only if the closing date is rewritten from the last remaining validity period.
    ''' </summary>
    Private Function flfDepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir

        '12/06/2013 - Ticket 749 - Rotina para atualização do PPAPlanoContaOcorrência para o campo de data de encerramento com a última vigência devido à exclusão da vigência atual
        If funAtualizarDataEncerramento() = False Then
            flfDepoisExcluir = False
            Exit Function
        End If
        flfDepoisExcluir = True

    End Function

    ''' <summary>
    ''' Adds no filter and leaves parWhere unchanged, so the query comes from the form.
    ''' </summary>
    Private Function flfConsulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
        'O SQL está sendo definido no form (OnWait ou OnEntry)

        flfConsulta = True
    End Function

    ''' <summary>
    ''' Does nothing when the bound-object collection was never created.
    ''' </summary>
    Private Sub subAssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        If Not glfObjetosVinculados Is Nothing Then
            Call subAssociaObjetos()
        End If

    End Sub

    ''' <summary>
    ''' Copies one record field into its combo. For tipo conta, "A" selects index 0 and any other
    ''' value selects index 1. Origin, closing and TCE type are positioned by their integer code.
    ''' </summary>
    Private Sub subCarregaCampoCombo(parNomeCampo As String)
        Dim objControle As Object

        objControle = glfObjetosVinculados.Objeto(parNomeCampo)

        If parNomeCampo = PPAPlanoContaOcorrencia.idTipoConta Then
            glfcboTipoConta.ListIndex = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "A", 0, 1)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idOrigemConta Then
            sugPosicionaCombo(glfCboOrigemConta, glfServicosDB.FieldByName(parNomeCampo).AsInteger)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.cdEncerramento Then
            sugPosicionaCombo(glfCboEncerramento, glfServicosDB.FieldByName(parNomeCampo).AsInteger)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idTipoContaTC And glfcboTipoContaTCE.Enabled = True And glfcboTipoContaTCE.Visible = True Then
            sugPosicionaCombo(glfcboTipoContaTCE, glfServicosDB.FieldByName(parNomeCampo).AsInteger)
        End If

    End Sub

    ''' <summary>
    ''' Copies one record flag into its checkbox. "S" checks the box (1), and any other value,
    ''' including an empty one, unchecks it (0).
    ''' </summary>
    Private Sub subCarregaCampoCheck(parNomeCampo As String)
        Dim objControle As Object

        objControle = glfObjetosVinculados.Objeto(parNomeCampo)

        If parNomeCampo = PPAPlanoContaOcorrencia.idContaRetificadora Then
            glfchkRetificadora.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idContaTransito Then
            glfchkTransito.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idContaDeposito Then
            glfchkDeposito.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idUtilizaFuncionamento Then
            glfchkUtilizaFuncionamento.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idInversaoSaldo Then
            glfchkPermiteInversao.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idInversaoSaldoCorrente Then
            glfchkPermiteInversaoCorrente.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.flagiIdInversaoSaldoCorrente Then
            glfchkFlagAlterado.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        ElseIf parNomeCampo = PPAPlanoContaOcorrencia.idEventoPadrao Then
            glfChkEventoPadrao.Value = IIf(glfServicosDB.FieldByName(parNomeCampo).AsString = "S", 1, 0)
        End If
    End Sub


    ''' <summary>
    ''' Fills a read-only grid with the active groups and subjects linked to the typed account code.
    ''' The SELECT text starts before the grid columns are defined and is finished afterwards.
    ''' </summary>
    Private Sub subConfiguraGrupoAssunto()
        Dim objGrid As SULibrary.clsGridData
        Dim strSQL As String

        glffraGrupoAssunto.Visible = True

        objGrid = New SULibrary.clsGridData

        '20/08/2013 - Ticket 731 - Tela Cadastro de Plano de Contas - Botões de Controle de Duplo Clique - Combo de Grupo e Assunto Zerado
        strSQL = "SELECT Grupo.cdGrupoAssunto, Grupo.dsGrupoAssunto, ContaGrupo.dtAlteracao"
        objGrid.Grid = glftrgGrupoAssunto
        objGrid.AdicionaColuna("cdGrupoAssunto", SULibrary.enuGridColumnType.enuGridNumber, "Código")
        objGrid.AdicionaColuna("dtAlteracao", SULibrary.enuGridColumnType.enuGridDate, "A partir de")
        objGrid.AdicionaColuna("dsGrupoAssunto", SULibrary.enuGridColumnType.enuGridString, "Descrição")
        objGrid.Editavel = False

        '20/08/2013 - Ticket 731 - Tela Cadastro de Plano de Contas - Botões de Controle de Duplo Clique - Combo de Grupo e Assunto Zerado
        strSQL = strSQL & "  FROM PPAPlanoContaGrupos ContaGrupo, PPAGrupoAssunto Grupo, PPAPlanoContaGruposContas Contas" &
                         " WHERE Grupo.idGrupoAssunto = ContaGrupo.idGrupoAssunto" &
                         "   AND Contas.idPlanoContaGrupos = ContaGrupo.idPlanoContaGrupos" &
                         "   AND ContaGrupo.idSituacao = 0" &
                         "   AND ContaGrupo.dtAlteracao = " &
                         " (SELECT MAX(dtAlteracao) FROM PPAPlanoContaGrupos " &
                         "   WHERE PPAPlanoContaGrupos.dtAlteracao <= " & funSQLAjustaData("01/01/" & glbExercicio) &
                         "     AND PPAPlanoContaGrupos.idGrupoAssunto = ContaGrupo.idGrupoAssunto)" &
                         "   AND Contas.cdContaContabil = " & Val(glfMskCdContaContabil.Text) &
                         "   ORDER BY Grupo.cdGrupoAssunto, ContaGrupo.dtAlteracao"

        Call CarregaSQL(strSQL, objGrid.Dados, enuBancoFinanceira.enuBFPlanejamento, False, Nothing, 0)
        objGrid.MontaGrid()

    End Sub

    ''' <summary>
    ''' Looks up the funding source description only while the field is visible and its trimmed text
    ''' is not "0".
    ''' </summary>
    Private Sub subBuscaDescricaoFonte()
        If glfMskCdFonteRecurso.Visible Then
            If Trim(glfMskCdFonteRecurso.Text) <> "0" Then
                glfMskCdFonteRecurso.Description = funBuscaFonteRecurso(glfMskCdFonteRecurso.Text, True, False, 0, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The group UG field is enabled only when the linked UG is 9999 and the account type is not
    ''' index 1. For example, UG 9999 with type index 0 enables it, while UG 12 disables it.
    ''' </summary>
    Private Sub subHabilitaGrupoUG()
        If Val(glfMskUGVinculada.Text) <> 9999 Or (glfcboTipoConta.ListIndex = 1) Then
            glfMskGrupoUG.Enabled = False
        Else
            glfMskGrupoUG.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The liability account is shown only when four conditions hold: superávit value 0, a PCASP
    ''' plan, first level equal to 2, and account type value 0. If the superávit combo is empty, the
    ''' current visibility is kept. Any positive code then gets its description from the plan, dated
    ''' by the change-date field, whether or not the field is shown.
    ''' </summary>
    Private Sub subHabilitaContaPassivoFinanceiro()
        If glfcboIdSuperavitFinanc.Text <> "" Then
            glfMskCdContaPassivoFinanceiro.Visible = (fugRetornaValorCombo(glfcboIdSuperavitFinanc) = 0) And glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP And funRetornaNivel(glfMskCdNivelContabil.Text, 1) = 2 And fugRetornaValorCombo(glfcboTipoConta) = 0
        End If

        Dim objFilPlanoContaDB As New SULibrary.clsContainer
        If Val(glfMskCdContaPassivoFinanceiro.Text) > 0 Then
            Call sugCarregaCamposPlano("dsConta", glfMskDtAlteracao.Text, "PCO.cdContaContabil = " & Val(glfMskCdContaPassivoFinanceiro.Text), objFilPlanoContaDB, False, False, False)
            glfMskCdContaPassivoFinanceiro.Description = objFilPlanoContaDB.FieldByName("dsConta").AsString
        End If
    End Sub

    ''' <summary>
    ''' Disables and clears the superávit combo when the nature system is past index 0, or when it
    ''' is at index 0 and the first level is neither 1 nor 2. For example, index 0 with first level
    ''' 3 disables it. Otherwise the combo is enabled, and a new account with no selection defaults
    ''' to the first item.
    ''' </summary>
    Private Sub subHabilitaSuperavitFinanc()
        If glfCboSistemaNatInf.ListIndex > 0 Or (glfCboSistemaNatInf.ListIndex = 0 And funRetornaNivel(glfMskCdNivelContabil.Text, 1) <> 1 And funRetornaNivel(glfMskCdNivelContabil.Text, 1) <> 2) Then
            glfcboIdSuperavitFinanc.Enabled = False
            glflblIdSuperavitFinanc.Enabled = False
            glfcboIdSuperavitFinanc.ListIndex = -1
        Else
            glfcboIdSuperavitFinanc.Enabled = True
            glflblIdSuperavitFinanc.Enabled = True
            If glfcboIdSuperavitFinanc.ListIndex = -1 And glfContaNova Then
                glfcboIdSuperavitFinanc.ListIndex = 0
            End If
        End If
    End Sub

End Class
