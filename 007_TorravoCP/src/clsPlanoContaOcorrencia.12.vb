' Validation routines for the screen that edits a chart-of-accounts occurrence, run when the level
' code, origin account, origin/destination and description fields lose focus; each handler returns
' True only when its field may be kept. LostFocus_mskNivelContabil is the central path: it pads
' and masks the typed level, rejects duplicate or orphaned codes, finds the parent account, and
' then calls funContaExisteVigencia and funCarregaIdContaCorrente to fill the current-account
' fields before it adjusts which controls are shown. The routines share form state through the glf
' fields and global state through glb variables such as glbSQL and glbSnapShot, so a query built
' in one place may overwrite one built elsewhere. Lookups go to the PPA plan tables and to
' UnidadeGestora through supCreateRecordset or supConsultaSQL, and each recordset is closed where
' the code reaches it.
Imports Torravo.AtualizaBDSQL.modDatabase
Imports GARMETIX.Core.Dados
Imports GARMETIX.Core.Dados.Builder
Imports GARMETIX.Core.Dados.Enums
Imports SUNat.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Core.Utils.Helpers
Imports GARMETIX.Core.Utils.Guards
Imports GARMETIX.Financeira.CP.Aplicacao.Interfaces
Imports GARMETIX.Financeira.PL.Aplicacao.Interfaces
Imports GARMETIX.Financeira.CP.Dominio.Interfaces
Imports GARMETIX.Financeira.CP.Aplicacao.Factories
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    ''' <summary>
    ''' Loads glfidContaCorrente and glfIdContaCorrenteAnterior from the latest active occurrence of
    ''' the account at the given level, using 0 when the column is null. It returns False only when
    ''' the query cannot be created or when a synthetic account (parTipoConta 1) matches a row that
    ''' is not "A"/"S"; that case also shows a message and clears the form. Every other path,
    ''' including the skipped cases and an empty result, returns True.
    ''' </summary>
    Private Function funCarregaIdContaCorrente(parOrigemConta As Short, parTipoConta As Short, parNivelContabil As String, ByVal pardtAlteracao As Date, _
                                              ByVal paridVigencia As Integer) As Boolean ' "idContaCorrente"
        funCarregaIdContaCorrente = False
        ' Nothing is loaded for an existing account of origin 2 when Audesp is in use; the
        ' function still returns True.
        If Not (glbUsaAudesp And parOrigemConta = 2 And Not glfContaNova) Then
            ' Only Audesp users or UF "SC" load the id, and only for a movement account (type 0)
            ' or for a synthetic account (type 1) that is new.
            If (glbUsaAudesp Or glbUFPrefeitura = "SC") And (parTipoConta = 0 Or (parTipoConta = 1 And glfContaNova)) Then

                ' The correlated subquery keeps the occurrence whose dtAlteracao is the most
                ' recent active one on or before pardtAlteracao, so a later change does not affect
                ' an earlier date. TOP 1 limits the result to one row for this creating unit,
                ' level and vigência.
                If Not modSUSQL.supCreateRecordset("          SELECT TOP 1 PA.*,PPO.* " & _
                                           " FROM PPAPlanoConta PA, " & _
                                           "      PPAPlanoContaOcorrencia PPO " & _
                                           " WHERE PA.cdUnidadeGestora = " & Val(glbCdUgCriacao) & _
                                           " AND PA.cdNivelContabil = " & funSQLAjustaString(parNivelContabil) & _
                                           " AND PPO.CdContaContabil = PA.cdContaContabil " & _
                                           " AND PPO.idOrigemConta = " & CStr(enuTipoOrigemConta.enuOCTSCE) & _
                                           " AND PPO.idSituacao = " & "0" & _
                                           " AND PPO.dtAlteracao = (Select max(PO.dtAlteracao) " & _
                                           "                        from PPAPlanoContaOCorrencia PO " & _
                                           "                        where PO.idSituacao = " & enuSituacao.enuSITAtivo & _
                                           "                          and PO.cdContaContabil = PPO.cdContaContabil " & _
                                           "                          and PO.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")" & _
                                           " AND PA.idPlanoContaVigencia = " & CStr(paridVigencia), 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.supForwardOnly_ReadOnly, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then
                    ' For a synthetic account the matched row must be analytic at the "A" level
                    ' with idTipoConta "S"; any other combination is rejected.
                    If parTipoConta = 1 Then ' Conta Sintética | capturando id da primeira conta Analítica para poder capturar o "idContaCorrente"
                        If glbSnapShot("idContaContabilTC").Value = "A" And glbSnapShot("idTipoConta").Value = "S" Then
                            glfidContaCorrente = If(IsNull(glbSnapShot("idContaCorrente").Value), 0, glbSnapShot("idContaCorrente").Value)
                            glfIdContaCorrenteAnterior = If(IsNull(glbSnapShot("idContaCorrente").Value), 0, glbSnapShot("idContaCorrente").Value)
                            glbSnapShot.Close()
                        Else
                            supSMsgBox("Conta Sintética não permitida para este nível contábil. ", 48)
                            supLimpaForm(Nothing)
                            glbSnapShot.Close()
                            Exit Function
                        End If
                    End If
                    ' Conta Sintética ou Conta Movimento: Captura o "idContaCorrente"
                    If glbUFPrefeitura = "SC" And glfidPlanoPadrao = enuTipoPlanoConta.enuTPCNaoPadrao And parTipoConta = 0 Then
                        glfidContaCorrente = If(IsNull(glbSnapShot("idContaCorrente").Value), 0, glbSnapShot("idContaCorrente").Value)
                        glfIdContaCorrenteAnterior = If(IsNull(glbSnapShot("idContaCorrente").Value), 0, glbSnapShot("idContaCorrente").Value)
                        glbSnapShot.Close()
                    ElseIf glbSnapShot("idOrigemConta").Value = 1 And glbSnapShot("idTipoConta").Value = "S" Then
                        glfidContaCorrente = If(IsNull(glbSnapShot("idContaCorrente").Value), 0, glbSnapShot("idContaCorrente").Value)
                        glfIdContaCorrenteAnterior = If(IsNull(glbSnapShot("idContaCorrente").Value), 0, glbSnapShot("idContaCorrente").Value)
                        glbSnapShot.Close()
                    End If
                End If
            End If
        End If
        funCarregaIdContaCorrente = True
    End Function

    ''' <summary>
    ''' Reports whether the account already has any occurrence dated in the same calendar year as
    ''' parDtVigencia; for example a date of 15/03/2020 matches rows where YEAR(dtAlteracao) = 2020.
    ''' Exercises before 2016 always return True without querying, and a failed query returns False.
    ''' </summary>
    Private Function funContaExisteVigencia(parcdContaContabil As Integer, parDtVigencia As Date) As Boolean

        Dim rsPlanoContas As VBLibrary.DAORecordset

        If glbExercicio < 2016 Then Return True

        If supConsultaSQL("SELECT 1 FROM PPAPlanoContaOcorrencia WHERE cdContaContabil = " & parcdContaContabil & _
        " AND YEAR(dtAlteracao) = " & Year(parDtVigencia), 0, glbDataBasePAODBC, rsPlanoContas) = False Then

            Exit Function

        End If

        If rsPlanoContas.EOF = False Then

            funContaExisteVigencia = True

        End If

        rsPlanoContas.Close()

    End Function


    ''' <summary>
    ''' Validates the level code and prepares the rest of the form from it; it returns True only
    ''' when the parent checks pass and no Audesp rule reverts the level. Each rejection returns
    ''' focus to the level field or clears the form and returns False.
    ''' </summary>
    Private Function LostFocus_mskNivelContabil(parExecutaSupValidaCampo As Boolean) As Boolean
        Dim lcdpai As Integer
        Dim NivelAnterior As Integer
        Dim existefilho As Boolean
        Dim lContaNova As Boolean
        Dim lContaRedutora As String
        Dim ldtalteracao As Date
        Dim rsPlanoCta As VBLibrary.DAORecordset

        LostFocus_mskNivelContabil = False

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfMskCdNivelContabil) Then
                Exit Function
            End If
        End If

        If Not supNumericoPreenchido(glfMskCdNivelContabil, False) Then
            Exit Function
        End If

        ' A new record (idPlanoContaOcorrencia 0) initializes the subject groups with the level
        ' and mask, while an existing record passes empty strings for both. The type argument is
        ' "A" for combo index 0 and "S" for any other index.
        If glfServicosDB("idPlanoContaOcorrencia").AsInteger = 0 Then
            subInicializaGrupos(glfIdVigencia, VB6SpecialMethods.ByVal6(Me.glfMskCdContaContabil.Text), Me.glfMskCdNivelContabil.Text, Me.glfMascaraContabil, If(Me.glfcboTipoConta.ListIndex <> 0, "S", "A"))
        Else
            subInicializaGrupos(glfIdVigencia, VB6SpecialMethods.ByVal6(Me.glfMskCdContaContabil.Text), "", "", If(Me.glfcboTipoConta.ListIndex <> 0, "S", "A"))
        End If

        ' Ajusta o tamanho do campo CdNivelContabil de acordo com a Máscara.
        Me.glfMskCdNivelContabil.MaxLength = VB6Methods.Len6(glfMascaraContabil)

        ' Atualiza o campo de saída do CdNivel com o conteudo digitado pelo usuário, apenas com número.
        Me.glfMskCdNivelContabil.Text = supTiraMascara(Me.glfMskCdNivelContabil.Text, glfNivelRetorno)

        ' Preenche o campo Texto deste SUMask de acordo com o Nivel da Máscara. 
        Me.glfMskCdNivelContabil.Text = Trim(Me.glfMskCdNivelContabil.Text) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(glfMascaraContabil, glfNivelRetorno)) - VB6Methods.Len6(Me.glfMskCdNivelContabil.Text), "0")

        ' Atualiza o campo de saída do SUMask com a máscara aplicada conforme a Mascara Recebida.
        Me.glfMskCdNivelContabil.Text = supEditaMascara(Me.glfMskCdNivelContabil.Text, glfMascaraContabil)

        lContaRedutora = ""

        ' Verifica se já existe alguma conta com este mesmo codigo implantado.
        If funExisteContaMesmoCodigo(Me.glfMskCdNivelContabil.Text, Val(Me.glfMskCdContaContabil.Text), VB6Methods.CDate6(Me.glfMskDtAlteracao.Text), _
        Me.glfIdVigencia, lContaRedutora) = True Then
            subVoltaCampo(Me.glfMskCdNivelContabil)
            Exit Function
        End If

        If funPlanoContaParametro() = enuTipoPlanoConta.enuTPCNaoPadrao Then

            ' In a non-standard plan, the origin/destination field is offered for a movement
            ' account only when it belongs to one of the financial transfer groups, and it is
            ' blanked when hidden.
            If Me.glfcboTipoConta.ListIndex = 0 Then
                existefilho = Me.glfGrupoAssunto.GrupoTransferenciasFinanceirasConcedidas() Or _
                              Me.glfGrupoAssunto.GrupoTransferenciasFinanceirasRecebidas()
                Me.glfMskCdOrigemDestino.Visible = existefilho
                Me.glfMskCdOrigemDestino.Enabled = existefilho
                If Not Me.glfMskCdOrigemDestino.Visible Then
                    Me.glfMskCdOrigemDestino.Text = ""
                End If
            End If

        End If

        ' For these UFs and for Sigap or Audesp users, a non-standard plan cannot have two
        ' accounts at the same level.
        If funPlanoContaParametro() = enuTipoPlanoConta.enuTPCNaoPadrao AndAlso _
           (glbUFPrefeitura = "RS" Or glbUsaSigap Or glbUsaAudesp Or glbUFPrefeitura = "PA" Or _
            glbUFPrefeitura = "MA" Or glbUFPrefeitura = "SC") AndAlso _
            funExisteContaMesmoNivel(glbCdUgCriacao, Me.glfMskCdNivelContabil.Text, Me.glfMskCdContaContabil.Text) Then

            Me.glfMskCdNivelContabil.Enabled = True
            subVoltaCampo(Me.glfMskCdNivelContabil)
            Return False

        End If

        ' The level is accepted only when an active record exists at the level above on or before
        ' the change date; otherwise the whole form is cleared.
        If Not (fugNivelAnteriorCadastrado(Me.glfMskCdNivelContabil.Text, VB6Methods.CDate6(Me.glfMskDtAlteracao.Text), Me.glfVigenciaNegocio.PlanoContaNiveis.Dados, 0)) Then

            supSMsgBox("Não existe cadastro com situação ativa em um nível superior para este nível do Plano de Contas " &
                  Me.glfMskCdNivelContabil.Text & " até a data informada.", vbExclamation)
            supLimpaForm(Nothing)

        Else

            ' 1 - Esta chamada serve para capturar o IdnivelAnterior na Rotina de Consistência de Nível.
            NivelAnterior = fugRetornaNivelMascaraPlano(Me.glfMskCdNivelContabil.Text, Me.glfMascaraContabil)

            ' Only levels deeper than 1 have a parent code; a first-level account keeps lcdpai at
            ' 0.
            Select Case NivelAnterior
                Case Is > 1
                    lcdpai = fugRetornaCodigoPaiPlano(NivelAnterior, Me.glfMascaraContabil, Me.glfVigenciaBD.Dados.FieldByName("idPlanoContaVigencia").AsString, Me.glfMskCdNivelContabil.Text)
                    ' 1 - Esta chamada serve para capturar o lCdPAI contabil que será passado como atributo "CdNivelanterior" na Rotina de Consistência de Nível.
                Case Else
                    lcdpai = 0
            End Select


            ' Verifica se já existe alguma conta com este mesmo código no nível superior.
            If Not Val(lcdpai) <> Val(Me.glfMskCdContaContabil.Text) Then

                supSMsgBox("Não existe cadastro com situação ativa em um nível superior para este nível do Plano de Contas " &
                             Me.glfMskCdNivelContabil.Text & " até a data informada.", vbExclamation)
                subVoltaCampo(Me.glfMskCdNivelContabil)

            ElseIf funRetornaTipoConta(lcdpai, VB6Methods.CDate6(Me.glfMskDtAlteracao.Text), True) = "A" Then

                ' Se o Código Pai for Analitico não deixa incluindo uma conta filha analitica.
                supSMsgBox("Conta contábil não poderá ser incluída, pois já existe uma conta analítica em nível superior cadastrada.", vbExclamation)
                subVoltaCampo(Me.glfMskCdNivelContabil)

            Else

                ' Parent data is replicated only for a new account or for one with no occurrence
                ' in the change date's year, so an existing occurrence for that year is not
                ' overwritten.
                If glfContaNova Or Not funContaExisteVigencia(Val(Me.glfMskCdContaContabil.Text), VB6Methods.CDate6(Me.glfMskDtAlteracao.Text)) Then

                    ' glfContaNova is saved before the replication and restored after it, so the
                    ' flag keeps the value it had before the call.
                    lContaNova = glfContaNova
                    Me.glfCboContaRedutora.Enabled = False

                    If Not funReplicaDadosContaAnalitica(lcdpai) Then
                        subVoltaCampo(Me.glfMskCdNivelContabil)
                        Exit Function
                    End If

                    glfContaNova = lContaNova

                    ' Preenche o combo de Sistema.
                    Dim idSistema As Short
                    idSistema = funBuscaCampoNivelSuperior(Me.glfMskCdNivelContabil.Text, glbCdUgCriacao, "idSistemaConta")
                    ' The system combo falls back to its first entry when the parent's value has
                    ' no matching entry; with 3 entries and idSistema 5, 2 < 5 selects index 0.
                    If Me.glfCboSistemaNatInf.ListCount - 1 < idSistema Then
                        Me.glfCboSistemaNatInf.ListIndex = 0
                    Else
                        Me.glfCboSistemaNatInf.ListIndex = idSistema
                    End If

                    ' For a synthetic account both current-account ids start from the parent's
                    ' occurrence at its last change up to the date typed.
                    If Me.glfcboTipoConta.ListIndex = 1 Then
                        ldtalteracao = Me.glfMskDtAlteracao.Text
                        glbSQL = "SELECT * "

                        glbSQL = glbSQL & " FROM PPAPlanoContaOcorrencia "

                        ' Restringe dados à Conta Corrente
                        glbSQL = glbSQL & " Where cdContaContabil = " & lcdpai

                        glbSQL = glbSQL & "    AND dtAlteracao = " & funSQLAjustaData(funRetornaUltimaAlteracao(lcdpai, ldtalteracao))
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.supForwardOnly_ReadOnly, glbPlataforma, rsPlanoCta) Then Exit Function
                        If rsPlanoCta.EOF = False Then
                            Me.glfIdContaCorrenteAnterior = rsPlanoCta("idContaCorrente").Value
                            Me.glfidContaCorrente = rsPlanoCta("idContaCorrente").Value
                        End If
                        subAtualizaFrameAudesp()
                    End If

                End If

            ' Reinicia a inclusao da vigencia.
            Me.glfIdContaBanco = 0

            If Me.glfcboTipoConta.ListIndex = 0 Then
                ' glfIdContaBanco becomes 1 only for a movement account in the bank movement
                ' group; every other case leaves it at 0.
                If Me.glfGrupoAssunto.GrupoBancoContasMovimento() Then Me.glfIdContaBanco = 1
                ' Under UF "PR" a new movement account hides the linked-account combo, showing it
                ' and selecting index 1 only for the funding-source group.
                If glbUFPrefeitura = "PR" And Me.glfContaNova Then
                    Me.glfLblContaVinculada.Visible = False
                    Me.glfCboContaVinculada.Visible = False
                    Me.glfCboContaVinculada.ListIndex = 0
                    If Me.glfGrupoAssunto.GrupoFonteDeRecursos() Or
                            (glbUFPrefeitura = "PR" And funPlanoContaParametro() = enuTipoPlanoConta.enuTPCNaoPadrao And Me.glfGrupoAssunto.GrupoFonteDeRecursos()) Then
                        Me.glfLblContaVinculada.Visible = True
                        Me.glfCboContaVinculada.Visible = True
                        If Me.glfGrupoAssunto.GrupoFonteDeRecursos() Then
                            Me.glfCboContaVinculada.ListIndex = 1
                        Else
                            Me.glfCboContaVinculada.ListIndex = 0
                        End If
                    End If
                    Me.glfMskCdElencoPadraoTC.Visible = False
                End If
            End If

            subDisponibilizaContaTCE()

            subHabDescamposSIACEPCAMG(False)

            ' Runs after the parent lookup, so for the cases it handles its value replaces the ids
            ' loaded above; a False result ends validation.
            If Not (funCarregaIdContaCorrente(fugRetornaValorCombo(Me.glfCboOrigemConta), glfcboTipoConta.ListIndex, Me.glfMskCdNivelContabil.Text, VB6Methods.CDate6(Me.glfMskDtAlteracao.Text), Me.glfIdVigencia)) Then
                Return False
            End If
            If glbUFPrefeitura = "SC" And funPlanoContaParametro() = enuTipoPlanoConta.enuTPCNaoPadrao And glfcboTipoConta.ListIndex = 0 Then ' Apenas no caso de Santa Catarina para capturar a UG Origem/Destino caso seja uma Transferência Financeira.
                ' Under UF "SC" the origin/destination field is visible and enabled only when the
                ' loaded current-account id equals 9, and it is blanked otherwise.
                Me.glfMskCdOrigemDestino.Visible = Me.glfidContaCorrente = 9
                Me.glfMskCdOrigemDestino.Enabled = Me.glfidContaCorrente = 9
                If Not (Me.glfMskCdOrigemDestino.Enabled) Then
                    Me.glfMskCdOrigemDestino.Text = ""
                End If
            End If
            If Me.glfcboTipoConta.ListIndex = 0 Then
                ' The deposit checkbox is enabled only for accounts in the deposit group; it is
                ' reset to 0 only for new accounts there, and always reset elsewhere.
                If Me.glfGrupoAssunto.GrupoContaDepositoPR() Then
                    Me.glfchkDeposito.Enabled = True
                    If Me.glfContaNova Then Me.glfchkDeposito.Value = 0
                Else
                    Me.glfchkDeposito.Enabled = False
                    Me.glfchkDeposito.Value = 0
                    If Me.glfContaNova AndAlso Not Me.glfGrupoAssunto.funBuscaGrupo(enuCodigoGruposAssuntoPlano.enuCGADisponibilidadeParaCusteio) AndAlso glbUFPrefeitura <> "SP" Then ' glfContaNova para evitar de limpar conteudo quando usuário clicar várias vezes na mesma conta em edição.
                        Me.glfMskCdFonteRecurso.Text = "0" ' Limpando o conteúdo do campo Fonte para que o grupo de Caixa e Equivalentes de Caixa não grave código de Fonte. 
                    End If

                End If
            End If

            ' Under SICOM47 the subtype field appears only for a movement account that belongs to
            ' one of the listed SICOM groups.
            If glbUsaSICOM = enuSICOM.SICOM47 Then
                Me.glfMskCdSubtipoLancamento.Visible = ((Me.glfGrupoAssunto.GrupoTipoContaSicom() _
                    Or Me.glfGrupoAssunto.GrupoTipoContaSicomDepDiversasOrigens() Or Me.glfGrupoAssunto.GrupoTipoContaSICOMRealizavel _
                    Or Me.glfGrupoAssunto.GrupoTipoContaSicomTransfFinanceirasConcedidas Or Me.glfGrupoAssunto.GrupoTipoContaSICOMTransfFinanceirasRecebidas _
                    Or Me.glfGrupoAssunto.GrupoTipoContaSICOMTransfFinanceiras) And Me.glfcboTipoConta.ListIndex = 0)
            End If

            ' For an existing account with Audesp, an origin-2 account cannot change level at all,
            ' and any other origin cannot change it when funIntegridadeMovimento returns -1; both
            ' cases restore glfNivelAnterior and return False.
            If glbUsaAudesp And Not Me.glfContaNova Then
                If fugRetornaValorCombo(Me.glfCboOrigemConta) = 2 Then
                    If Me.glfMskCdNivelContabil.Text <> Me.glfNivelAnterior Then
                        supSMsgBox("Não pode alterar o nível contábil da conta original do TCE.", vbExclamation)
                        Me.glfMskCdNivelContabil.Text = Me.glfNivelAnterior
                        subVoltaCampo(Me.glfMskCdNivelContabil)
                        Exit Function
                    End If
                Else
                    If Me.glfMskCdNivelContabil.Text <> Me.glfNivelAnterior Then
                        If funIntegridadeMovimento(Val(Me.glfMskCdContaContabil.Text), glfServicosDB("dtAlteracao").AsDate, False, 0) = -1 Then
                            supSMsgBox("Não pode alterar para outro nível contábil do TCE. ", vbExclamation)
                            Me.glfMskCdNivelContabil.Text = Me.glfNivelAnterior
                            subVoltaCampo(Me.glfMskCdNivelContabil)
                            Exit Function
                        End If
                    End If
                End If
            End If

            subHabilitarCampoProdutoFinanceiro()
            LostFocus_mskNivelContabil = True

            End If

        End If

    End Function

    ''' <summary>
    ''' Sends focus back to the level field after the origin account is chosen and always reports
    ''' success.
    ''' </summary>
    Private Function LostFocus_glfCboOrigemConta() As Boolean

        subVoltaCampo(Me.glfMskCdNivelContabil)

        LostFocus_glfCboOrigemConta = True

    End Function

    ''' <summary>
    ''' Returns the cheque form description for the given code, or an empty string when no row
    ''' matches.
    ''' </summary>
    Private Function funProcuraFormularioCheque(parFormularioCheque As Short) As String
        Dim lRecordSetFinanceira As RecordSetFinanceira
        Dim lSQL As String

        lRecordSetFinanceira = New RecordSetFinanceira

        lSQL = "SELECT dsFormularioCheque FROM PPAFormularioCheque"
        lSQL = lSQL + " WHERE CdFormularioCheque =" & parFormularioCheque

        lRecordSetFinanceira.setSQL(lSQL, enuBancoFinanceira.enuPPA)

        If (lRecordSetFinanceira.Exec()) Then
            If Not lRecordSetFinanceira.EOF Then
                funProcuraFormularioCheque = CStr(lRecordSetFinanceira("dsFormularioCheque"))
            Else
                funProcuraFormularioCheque = ""
            End If
            lRecordSetFinanceira = Nothing
        End If

    End Function

    ''' <summary>
    ''' Validates the origin/destination code; the format, range and lookup depend on the UF and on
    ''' glbTipoInstituicao, and it returns True only when every check for that case passes.
    ''' </summary>
    Private Function LostFocus_glfmskOrigemDestino() As Boolean
        Dim rsUnidadeGestora As VBLibrary.DAORecordset
        Dim lDescricao As String

        lDescricao = ""

        LostFocus_glfmskOrigemDestino = False
        If supValidaCampo(Me.glfMskCdOrigemDestino) = False Then
            Exit Function
        End If

        ' Under UF "SC" the code is zero-padded to 2 digits when glbTipoInstituicao is 2 and to 4
        ' digits otherwise; other UFs except "PR" require a number and pad it to 4, so "7" becomes
        ' "0007".
        If glbUFPrefeitura = "SC" Then
            If glbTipoInstituicao = 2 Then
                Me.glfMskCdOrigemDestino.Text = VB6Methods.Format6(Val(Me.glfMskCdOrigemDestino.Text), "00", 0, 0)
            Else
                Me.glfMskCdOrigemDestino.Text = VB6Methods.Format6(Val(Me.glfMskCdOrigemDestino.Text), "0000", 0, 0)
            End If
        Else

            If (Not glbUFPrefeitura = "PR") Then
                If Not supNumericoPreenchido(Me.glfMskCdOrigemDestino, True) Then
                    Exit Function
                End If

                Me.glfMskCdOrigemDestino.Text = VB6Methods.Format6(Val(Me.glfMskCdOrigemDestino.Text), "0000", 0, 0)
            End If


        End If

        If glbUFPrefeitura = "SC" Then

            If glbTipoInstituicao = 2 Then 'Se for administração indireta
                If Val(Me.glfMskCdOrigemDestino.Text) = 0 Or Val(Me.glfMskCdOrigemDestino.Text) > 23 Then   ' Aceita códigos de 1 a 23 (Tabela 55 - Tipo da Unidade Gestora)
                    supSMsgBox("Tipo de especificação da Unidade Gestora inválido. Verifique a tabela 55 do Esfinge.", vbInformation)
                    subVoltaCampo(Me.glfMskCdOrigemDestino)
                    Exit Function
                End If
            Else
                ' Under UF "SC" outside indirect administration the code must exist as a
                ' cdUnidadeGestora in the movement database.
                glbSQL = "SELECT * FROM UnidadeGestora"           ' Montando instrução SQL.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(Me.glfMskCdOrigemDestino.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly_ReadOnly, glbPlataforma, rsUnidadeGestora) Then Exit Function
                If rsUnidadeGestora.EOF Then
                    supSMsgBox("Entidade Origem/Destino não cadastrada.", vbInformation)
                    rsUnidadeGestora.Close()
                    subVoltaCampo(Me.glfMskCdOrigemDestino)
                    Exit Function
                End If
                rsUnidadeGestora.Close()
            End If

        ElseIf glbTipoInstituicao = 1 Then

            lDescricao = funBuscaDescricaoOrigemDestino(Me.glfMskCdOrigemDestino.Text)
            If lDescricao = "" Then
                supSMsgBox("Entidade Origem/Destino não cadastrada.", vbExclamation)
                Me.glfMskCdOrigemDestino.Text = ""
                subVoltaCampo(Me.glfMskCdOrigemDestino)
                Exit Function
            Else
                Me.glfMskCdOrigemDestino.Description = lDescricao
            End If

        End If

        LostFocus_glfmskOrigemDestino = True
    End Function

    ''' <summary>
    ''' Returns the unit description whose TC_nrRegistro equals the given text, or an empty string
    ''' for a blank code, a failed query or no match. Because the match is on text, padding such as
    ''' "0007" must agree with the stored value.
    ''' </summary>
    Private Function funBuscaDescricaoOrigemDestino(ByVal parCodigoOrigemDestino As String) As String
        Dim rsUnidadeGestora As VBLibrary.DAORecordset
        funBuscaDescricaoOrigemDestino = ""
        If Not Trim(parCodigoOrigemDestino) = "" Then
            glbSQL = "SELECT dsUnidadeGestora FROM UnidadeGestora"           ' Montando instrução SQL.
            glbSQL = glbSQL & " WHERE TC_nrRegistro = " & funSQLAjustaString(parCodigoOrigemDestino)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supForwardOnly_ReadOnly, glbPlataforma, rsUnidadeGestora) Then Exit Function
            If rsUnidadeGestora.EOF Then
                rsUnidadeGestora.Close()
            Else
                funBuscaDescricaoOrigemDestino = rsUnidadeGestora("dsUnidadeGestora").Value
                rsUnidadeGestora.Close()
            End If
        End If
    End Function


    ''' <summary>
    ''' Accepts the description field only when it passes supValidaCampo and is filled.
    ''' </summary>
    Private Function LostFocus_mskDSConta() As Boolean

        LostFocus_mskDSConta = False
        If supValidaCampo(glfMskDSConta) = True Then
            If supCampoPreenchido(glfMskDSConta) Then
                LostFocus_mskDSConta = True
            End If
        End If

    End Function
End Class
