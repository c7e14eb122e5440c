' Checks whether an institutional classification of the current PPA version (an órgão, a unidade
' or a departamento) can be removed, resets the screen, adapts the visible fields to the state in
' glbUFPrefeitura, and opens a lookup for departments. funVerificaOrgaoUnidade builds each query
' in the shared glbSQL string and reads snapshot recordsets from the PA database, refusing removal
' when dependent rows exist. Form_Activate uses the glfPrimeiraVez flag so its one-time setup runs
' only on the first activation. The department lookup passes its parameters through the shared
' glbItemSelect string and reads the chosen code back from it.
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    'Flag utilizada no Form_Activate

    Private Function funVerificaOrgaoUnidade() As Boolean

        ' One recordset variable is reused for the four dependent-table queries, and it is closed
        ' after each query that finds no rows, before the next query opens it again.
        Dim rsPPAPrograma As VBLibrary.DAORecordset

        ' Starts as False, so every early exit and every jump to sair reports that the removal is
        ' not allowed.
        funVerificaOrgaoUnidade = False

        ' An empty unidade gestora stops the check: the unit's Leave handling runs again and focus
        ' returns to the field before the function exits.
        If mskcdUnidadeGestora.Text = "" Then

            SULibrary.modSULIB.supSMsgBox("Campo com conteúdo obrigatório!", VBLibrary.VB6MsgBoxStyle.vbExclamation)
            mskCdUnidade_Leave()
            SULibrary.modSULIB.supVoltaCampo(mskcdUnidadeGestora)
            Exit Function
        End If


        ' Every filter takes Val of the masked text, so empty or non-numeric text becomes 0; for
        ' example, an empty department field gives "cdDepartamento = 0", which matches the
        ' unit-level row. Rows whose idOperacao is 'E' are ignored by every dependent-table query.
        SULibrary.modSULIB.glbSQL = "SELECT * FROM PPAPrograma"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idOperacao <> 'E'"

        ' If the recordset cannot be created, the function exits at once with False and shows no
        ' message of its own.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, rsPPAPrograma) Then Exit Function

        ' Any single matching program is enough to block removal; the jump to sair keeps the
        ' result False.
        If Not rsPPAPrograma.EOF Then

            SULibrary.modSULIB.supSMsgBox("Não é possível excluir Classificação Institucional pois há Programas cadastrados.", VBLibrary.VB6MsgBoxStyle.vbExclamation)
            GoTo sair
        End If

        rsPPAPrograma.Close()

        ' Same key filter, now on PPADefinicaoProjAtividade; rows found here are reported as
        ' Metas.
        SULibrary.modSULIB.glbSQL = "SELECT * FROM PPADefinicaoProjAtividade"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idOperacao <> 'E'"

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, rsPPAPrograma) Then Exit Function

        If Not rsPPAPrograma.EOF Then

            SULibrary.modSULIB.supSMsgBox("Não é possível excluir Classificação Institucional pois há Metas cadastradas.", VBLibrary.VB6MsgBoxStyle.vbExclamation)
            GoTo sair
        End If

        rsPPAPrograma.Close()

        ' Same key filter on PPADefinicaoProjAtividadeItens, whose rows are reported as values of
        ' Metas.
        SULibrary.modSULIB.glbSQL = "SELECT * FROM PPADefinicaoProjAtividadeItens"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idOperacao <> 'E'"

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, rsPPAPrograma) Then Exit Function

        If Not rsPPAPrograma.EOF Then

            SULibrary.modSULIB.supSMsgBox("Não é possível excluir Classificação Institucional pois há Valores de Metas cadastrados.", VBLibrary.VB6MsgBoxStyle.vbExclamation)
            GoTo sair
        End If

        rsPPAPrograma.Close()

        ' Last dependent table checked with the same key; any row found here also blocks removal.
        SULibrary.modSULIB.glbSQL = "SELECT * FROM PPAValor "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idOperacao <> 'E'"

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, rsPPAPrograma) Then Exit Function

        If Not rsPPAPrograma.EOF Then

            SULibrary.modSULIB.supSMsgBox("Não é possível excluir Classificação Institucional pois há Metas cadastrados.", VBLibrary.VB6MsgBoxStyle.vbExclamation)
            GoTo sair
        End If

        rsPPAPrograma.Close()

        'Trata se tem sub nível cadastrado 
        If Val(mskcdDepartamento.Text) > 0 Then

            ' Department level: the department's own row must still exist. This query has no
            ' idOperacao filter, so a row marked 'E' still counts as present.
            SULibrary.modSULIB.glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)

            ' snfOrgaoUnidade is a recordset held by the form, not a local variable; each branch
            ' closes it on both outcomes.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, snfOrgaoUnidade) Then Exit Function

            ' No row means the department disappeared after it was loaded, so the check fails with
            ' a message naming another user.
            If snfOrgaoUnidade.EOF Then
                snfOrgaoUnidade.Close()
                SULibrary.modSULIB.supSMsgBox("M1305 - Departamento, não encontrado! Os mesmos foram excluídos por outro usuário.", VBLibrary.VB6MsgBoxStyle.vbExclamation)
                GoTo sair
            Else
                snfOrgaoUnidade.Close()
            End If

        ElseIf Val(mskcdUnidade.Text) > 0 Then 'Trata se tem sub nível cadastrado 

            ' Unit level (department is 0): any row under the same órgão and unidade with a
            ' nonzero department counts as a sub-level that must be removed first.
            SULibrary.modSULIB.glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdDepartamento <> 0 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idOperacao <> 'E'"

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, snfOrgaoUnidade) Then Exit Function

            If Not snfOrgaoUnidade.EOF Then
                snfOrgaoUnidade.Close()
                SULibrary.modSULIB.supSMsgBox("M1304 - Unidade Orçamentária com subníveis cadastrados, exclua antes os subníveis! ", VBLibrary.VB6MsgBoxStyle.vbExclamation)
                GoTo sair
            Else
                snfOrgaoUnidade.Close()
            End If

        Else

            ' Órgão level (unit and department both 0): any row with cdUnidade greater than 0
            ' under the órgão blocks removal.
            SULibrary.modSULIB.glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE cdChavePrimaria = " & modConstantesGerais.glbDadosPPA.cdPPA
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidade > 0"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idOperacao <> 'E'"

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.tpRSSnapShot, SULibrary.modSUSQL.glbPlataforma, snfOrgaoUnidade) Then Exit Function

            If Not snfOrgaoUnidade.EOF Then
                snfOrgaoUnidade.Close()
                SULibrary.modSULIB.supSMsgBox("M1304 - Órgão com Unidades Orçamentárias cadastradas, exclua antes as Unidades Orçamentárias! ", VBLibrary.VB6MsgBoxStyle.vbExclamation)
                GoTo sair
            Else
                snfOrgaoUnidade.Close()
            End If

        End If

        ' Reached only after every dependent table and the hierarchy check found nothing blocking.
        funVerificaOrgaoUnidade = True

sair:

    End Function

    ''' <summary>
    ''' Returns the screen to its entry state: key fields are enabled and emptied, the descriptive
    ''' fields are cleared, Desfaz is hidden and Insere, Altera and Extingue are disabled until a
    ''' key is entered again, and focus goes back to the órgão field.
    ''' </summary>
    Private Sub subLimpaTudo()

        mskcdOrgao.Enabled = True

        mskcdOrgao.Text = ""
        mskcdOrgao.Description = ""

        mskcdUnidade.Text = ""
        mskcdUnidade.Description = ""
        mskcdUnidade.Enabled = True
        mskcdUnidadeGestora.Enabled = True
        mskcdUnidadeGestora.Clear()
        mskcdUnidadeGestora.Description = ""

        mskcdDepartamento.Enabled = True
        mskcdDepartamento.Clear()

        lblOperacao.Caption = ""

        mskDsOrgao.Text = ""
        mskDsCampoAtuacao.Text = ""
        mskDsLegislacao.Text = ""
        mskEntidadeExecutoraTCE.Text = ""

        sbbButtonBar.ButtonVisible("Desfaz") = False
        sbbButtonBar.ButtonEnabled("Insere") = False
        sbbButtonBar.ButtonEnabled("Altera") = False
        sbbButtonBar.ButtonEnabled("Extingue") = False

        SULibrary.modSULIB.supVoltaCampo(mskcdOrgao)
    End Sub

    Private Sub cbotpUnidOrcam_Change() Handles cbotpUnidOrcam.Change
        glbGenericas.CompletaComboBox(cbotpUnidOrcam)
    End Sub

    ''' <summary>
    ''' Validation of the combo runs when focus leaves it, not on every change.
    ''' </summary>
    Private Sub cbotpUnidOrcam_Leave() Handles cbotpUnidOrcam.Leave

        SULibrary.modSULIB.supValidaCampo(cbotpUnidOrcam)

    End Sub

    ''' <summary>
    ''' All state-specific controls are hidden first and placed at fixed coordinates, so each
    ''' activation starts from the same layout before the state rules below reveal some of them.
    ''' </summary>
    Private Sub Form_Activate()

        mskcdTipoUnidadeAdm.Visible = False
        lblUnidadeAdministrativa.Visible = False
        lblUnidadeAdministrativa.Left = 120
        lblUnidadeAdministrativa.Top = 1725
        mskcdTipoUnidadeAdm.Left = 2280
        mskcdTipoUnidadeAdm.Top = 1680
        lblEntidadeExecutoraTCE.Visible = False
        mskEntidadeExecutoraTCE.Visible = False

        'CONTROLE DE VISÃO DE INTERFACE POR UF
        If (modConstantesGerais.glbUFPrefeitura = "MG") Then
            lblUnidadeAdministrativa.Visible = True
            mskcdTipoUnidadeAdm.Visible = True
            lblUnidadeAdministrativa.Caption = "Órgão do SIACE:"
        ElseIf (modConstantesGerais.glbUFPrefeitura = "CE") Then
            lblUnidadeAdministrativa.Caption = "Tipo Unidade Administrativa:"
            mskcdTipoUnidadeAdm.Visible = True
            lblUnidadeAdministrativa.Visible = True

        ElseIf (modConstantesGerais.glbUFPrefeitura = "PA") Then

            lblEntidadeExecutoraTCE.Visible = True
            mskEntidadeExecutoraTCE.Visible = True

            lblEntidadeExecutoraTCE.Caption = "Código do TCM:"
            mskEntidadeExecutoraTCE.Mask = "#######"
            mskEntidadeExecutoraTCE.Width = 855
            mskEntidadeExecutoraTCE.MaxLength = 7

        ElseIf (modConstantesGerais.glbUFPrefeitura = "SP") Then

            lblEntidadeExecutoraTCE.Visible = True
            mskEntidadeExecutoraTCE.Visible = True
            mskEntidadeExecutoraTCE.Enabled = True
        Else

            ' Any state not listed keeps the TCE field hidden and also disables it.
            mskEntidadeExecutoraTCE.Enabled = False
        End If


        ' In the LOA module, the first activation stops the print button from triggering field
        ' validation, runs the version Leave logic and focuses the órgão field.
        ' subUtilizaDepartamento runs on every activation.
        If modConstantesGerais.glbModuloLOA Then

            If glfPrimeiraVez Then

                sbbButtonBar.Buttons("Imprime").CausesValidation = False 'Ao clicar em imprimir não valida os campos da tela.

                mskNrVersao_Leave()

                SULibrary.modSULIB.supVoltaCampo(mskcdOrgao)

                glfPrimeiraVez = False

            End If

            'UTILIZAR DEPARTAMENTO CxLOA  
            subUtilizaDepartamento()

        Else
            ' Outside LOA, the form is cleared only on the first activation, so returning to the
            ' form keeps what was typed.
            If glfPrimeiraVez Then
                glfPrimeiraVez = False

                SULibrary.modSULIB.supLimpaForm(Me)
            End If
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' On Error Resume Next lets the form unload even if closing the LOA database raises an
        ' error.
        On Error Resume Next
        modFuncoesGerais.funFechaBancoDadosSQL_LOA()

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        Dim strNomeTabela As String
        Dim lngAuxPalavraProcurada As Integer

        ' The department lookup is filtered by unit, so a unit code of 0 or an empty unit stops it
        ' and sends focus to the unit field.
        If Val(mskcdUnidade.Text) = 0 Then

            SULibrary.modSULIB.supSMsgBox("M1301 - Informe o código da Unidade!", VBLibrary.VB6MsgBoxStyle.vbExclamation)
            SULibrary.modSULIB.supVoltaCampo(mskcdUnidade)

            Exit Sub

        End If

        'Definir a tabela

        lngAuxPalavraProcurada = InStr(mskcdDepartamento.Caption, ":") - 1
        ' The lookup key is the caption text before its first colon, followed by the PPA code,
        ' órgão, unit, start date and version, all joined by '@'. For example, caption
        ' "Departamento:" gives InStr 13, minus 1 = 12, and Left(12) = "Departamento". The caption
        ' must contain a colon, because otherwise the length is -1.
        SULibrary.modSULIB.glbItemSelect = Strings.Left(mskcdDepartamento.Caption, lngAuxPalavraProcurada) & "@" & modConstantesGerais.glbDadosPPA.cdPPA & "@" & mskcdOrgao.Text & "@" & mskcdUnidade.Text & "@" & modConstantesGerais.glbDadosPPA.DataInicial & "@" & mskNrVersao.Text

        strNomeTabela = "PPADepartamento"
        ' After the lookup, an empty glbItemSelect is treated as no selection, and the field keeps
        ' its value.
        modConsultaTabela.funConsultaTabela(strNomeTabela, True)

        If SULibrary.modSULIB.glbItemSelect <> "" Then

            ' The chosen code is copied before glbItemSelect is reset to Null6, so a later lookup
            ' cannot pick up this value. The department's Leave logic then loads its data, and the
            ' TAB key moves focus on.
            mskcdDepartamento.Text = SULibrary.modSULIB.glbItemSelect
            mskDsOrgao.Caption = "Descrição:"
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6

            mskcdDepartamento_Leave()

            modRotinas.SendKeys("{TAB}", False)

        End If

    End Sub


End Class
