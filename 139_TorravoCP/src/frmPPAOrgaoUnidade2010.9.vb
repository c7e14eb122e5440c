' Maintains organ, unit and department records of the PPAOrgaoUnidade table for a chosen change
' date. Leaving the unit field starts the flow: after validation it runs subProcessarUnidade,
' which shows or hides fields for the level entered, then asks funCarregarDados to fill the form
' from the row matching organ, unit, department and date, and finally reads the exclusive-organ
' flag. funCarregarDados works out the level from which codes are zero. When no row exists, it can
' offer to copy the latest earlier change by calling itself for that date. The form fields
' glfOperacao (0 after reset, 1 row found, 2 no row) and glfUtilizaDepartamento decide which
' fields and buttons are enabled, and subLimpaTudo puts both back to the starting state.
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VBRUN

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    '*****************************************************************************
    '* Nome.....: funCarregarDados                                               *
    '* Objetivo.: Carrega os dados do SGU em questão                             *
    '* Entrada..: pardtAlteracao
    '*            parCdOrgao - Código do órgão (cdOrgao                          *
    '*            parcdUnidade (cdOrgao - valor padrão 0)                        *
    '*            parcdDepto (cdOrgao - valor padrão 0)                          *
    '*            parSolicitarImportacao (valor padrão .t.)                      *
    '*            parControlarBotoes (valor padrão .t.)                          *
    '*****************************************************************************
    Private Function funCarregarDados(pardtAlteracao As Date, parCdOrgao As Short, _
                                      Optional parcdUnidade As Short = 0, _
                                      Optional parcdDepto As Short = 0, _
                                      Optional parSolicitarImportacao As Boolean = True, _
                                      Optional parControlarBotoes As Boolean = True) As Boolean

        ' snf receives the row whose organ, unit, department and change date match the parameters.
        Dim snf As DAORecordset
        Dim strDsCampoAtuacao As String
        Dim strDsLegislacao As String
        Dim dtDataAnterior As Date
        ' Records the level once: 1 is an organ (unit 0), 2 is a unit (department 0), 3 is a
        ' department. Later branches test this value instead of the parameters again.
        Dim intControleEntrada As Short

        strDsCampoAtuacao = ""
        strDsLegislacao = ""
        ' The result starts as False, so a path that leaves early without setting it reports
        ' failure, and subProcessarUnidade then returns focus to the unit field.
        funCarregarDados = False

        'Verificar se o registro a carregar é um órgão, unidade ou departamento
        If parcdUnidade = 0 Then
            intControleEntrada = 1
            mskDsOrgao.Caption = "Descrição do Órgão:"
        ElseIf parcdDepto = 0 Then
            intControleEntrada = 2
            mskDsOrgao.Caption = "Descrição da Unidade:"
        Else
            intControleEntrada = 3
            ' When a department code is already typed, the text in mskDsOrgao is the unit's
            ' description, so it moves to the unit field's Description and the box is cleared for
            ' the department's own text.
            If Val(mskcdDepartamento.Text) > 0 Then
                If mskDsOrgao.Text <> "" Then
                    mskcdUnidade.Description = mskDsOrgao.Text
                End If
                mskDsOrgao.Text = ""
            Else
                mskcdUnidade.Description = ""
            End If
            ' MostraComponente gets the control's tab index and height, and it is called only
            ' while the control is still hidden, so it runs once per hidden-to-visible change
            ' rather than on every load.
            If Not mskDsCampoAtuacao.Visible Then MostraComponente(mskDsCampoAtuacao.TabIndex, CShort(mskDsCampoAtuacao.Height))
            mskDsCampoAtuacao.Visible = True
            If Not mskDsLegislacao.Visible Then MostraComponente(mskDsLegislacao.TabIndex, CShort(mskDsLegislacao.Height))
            mskDsLegislacao.Visible = True
            mskDsOrgao.Caption = "Descrição:"
        End If

        'Selecionar o registro do SGU
        glbSQL = "SELECT * FROM PPAOrgaoUnidade "

        'Atribuir o cdChavePrimaria
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"

        'Código do órgão
        glbSQL = glbSQL & " AND cdOrgao = " & Val(parCdOrgao)
        'Código da unidade
        glbSQL = glbSQL & " AND cdUnidade = " & Val(parcdUnidade)
        'Código do depto
        glbSQL = glbSQL & " AND cdDepartamento = " & Val(parcdDepto)
        'dtAlteracao
        glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(pardtAlteracao)

        ' The form is filled only when supCreateRecordset returns a negative value; otherwise the
        ' function returns False and leaves the fields as they are. The keys go into the SQL
        ' through Val, e.g. organ 2, unit 5, no department gives "cdOrgao = 2 AND cdUnidade = 5
        ' AND cdDepartamento = 0".
        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBasePA, _
                              glbDataBasePAODBC, _
                              TipoRecordset.dbOpenDynaset, glbPlataforma, snf) < 0 Then

            If snf.EOF Then
                ' A value of 2 marks that no row exists for this date; subProcessarUnidade later
                ' enables Grava for any nonzero value but Exclui only for 1.
                glfOperacao = 2
                'Limpar os campos
                If parcdUnidade = 0 Then
                    mskDsOrgao.Text = ""
                    mskcdUnidade.Text = ""
                    mskcdDepartamento.Text = ""
                ElseIf parcdDepto = 0 Then
                    mskDsOrgao.Text = ""
                    mskDsCampoAtuacao.Text = ""
                    mskDsLegislacao.Text = ""
                Else
                    mskDsOrgao.Text = ""
                End If

                ' The two flags tell funVerificaDataAnterior whether this is an organ-level lookup
                ' and whether the department field is empty.
                dtDataAnterior = funVerificaDataAnterior(pardtAlteracao, Val(parcdUnidade) = 0, (Val(mskcdDepartamento.Text) = 0))
                ' A date later than #12/30/1899# that differs from the requested one means an
                ' earlier change exists that can be copied.
                If dtDataAnterior > #12/30/1899# And dtDataAnterior <> pardtAlteracao Then
                    'Verifica se existe dados na última vigência, da decisão de importar dados existentes
                    If parSolicitarImportacao = True Then
                        If supFMsgBox("O sistema irá carregar os dados existentes referentes a última alteração, efetuada em " & dtDataAnterior & "." & vbCrLf & vbCrLf & _
                                      "Deseja continuar?", _
                                      vbYesNo + vbQuestion, 0) = vbYes Then

                            ' The nested call passes False for both prompting and button control,
                            ' so it cannot ask again and recursion stops after one level; its
                            ' result becomes this call's result. If the user answers No, the Exit
                            ' Function below returns False.
                            funCarregarDados = funCarregarDados(dtDataAnterior, parCdOrgao, parcdUnidade, parcdDepto, False, False)
                            pnlDados.Enabled = True
                            ' After importing, an organ keeps unit and department locked, a unit
                            ' locks only the department and tabs on, and a department just tabs
                            ' on.
                            If intControleEntrada = 1 Then
                                mskcdUnidade.Enabled = False
                                mskcdDepartamento.Enabled = False
                            ElseIf intControleEntrada = 2 Then
                                mskcdDepartamento.Enabled = False
                                SendKeys("{TAB}", False)
                            Else
                                SendKeys("{TAB}", False)
                            End If
                        End If
                        Exit Function
                    End If

                    'Habilita o campo unidade
                    If intControleEntrada = 1 Then
                        ' Reached when an earlier change exists but no prompt was requested. An
                        ' organ opens the unit field, and a unit opens the department field only
                        ' when departments are used. Control then falls through to the close
                        ' below, which returns True.
                        mskcdUnidade.Enabled = True
                        mskcdDepartamento.Enabled = False
                        supVoltaCampo(mskcdUnidade)
                    ElseIf intControleEntrada = 2 Then
                        mskcdDepartamento.Enabled = glfUtilizaDepartamento
                        If mskcdDepartamento.Enabled = True Then
                            supVoltaCampo((mskcdUnidade))
                        Else
                            SendKeys("{TAB}", False)
                        End If
                    End If
                Else
                    'Desabilita os campos unidade e departamento
                    If intControleEntrada = 1 Then
                        ' With no earlier change to copy, the blank form is accepted as a new
                        ' record, the lower-level codes are locked and the result is True.
                        mskcdUnidade.Enabled = False
                        mskcdDepartamento.Enabled = False
                    ElseIf intControleEntrada = 2 Then
                        mskcdDepartamento.Enabled = False
                    End If
                    funCarregarDados = True
                    Exit Function
                End If

            Else
                ' A value of 1 marks an existing row, which later enables both Grava and Exclui.
                glfOperacao = 1
                'Carregar os dados
                mskCNPJ.Text = CStr(snf("nrCNPJ").Value)

                ' The three level branches read mostly the same columns. The organ branch fills
                ' the organ's Description and reopens the unit field, while the unit and
                ' department branches fill campo de atuação and legislação.
                If intControleEntrada = 1 Then

                    'Zerar o cd da Unidade
                    mskcdUnidade.Text = ""

                    'Carregar a Situação da Classificação
                    Call sugPosicionaCombo(cboSituacaoClassificacao, CInt(snf("idSituacao").Value))

                    'Carregar Unidade Gestora
                    mskcdUnidadeGestora.Text = CStr(snf("cdUnidadeGestora").Value)
                    'Para carregar a Descrição da Unidade Gestora
                    Call mskcdUnidadeGestora_Leave()

                    'Descrição Código TCE
                    If mskcdTipoUnidadeAdm.Visible = True Then
                        ' Only the visible TCE control is filled: cdTipoUnidadeAdm_TC plus its
                        ' looked-up description, or else cdTCE for the executing entity.
                        mskcdTipoUnidadeAdm.Text = snf("cdTipoUnidadeAdm_TC").Value
                        mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()
                    ElseIf mskEntidadeExecutoraTCE.Visible = True Then
                        mskEntidadeExecutoraTCE.Text = snf("cdTCE").Value
                    End If

                    'Carregar Tipo de Unidade Orçamentária
                    'verificação para aceitar Nulo
                    Call subCarregaTipoUnidadeOrcamentaria(CShort(If(IsNull(snf("idUnidOrcam").Value), 0, snf("idUnidOrcam").Value)))

                    'Carregar a Descrição do Órgão
                    mskcdOrgao.Description = CStr(snf("dsOrgaoUnidade").Value)
                    mskcdUnidade.Enabled = True

                ElseIf intControleEntrada = 2 Then
                    'Carregar os Campos Descrição da Unidade, Campo de Atuação e Legislação
                    strDsCampoAtuacao = "" & snf("dsCampoAtuacao").Value
                    ' Concatenating with "" in the line above turns a null column into an empty
                    ' string before it reaches the text box.
                    mskDsCampoAtuacao.Text = strDsCampoAtuacao

                    strDsLegislacao = "" & snf("dsLegislacao").Value
                    mskDsLegislacao.Text = strDsLegislacao

                    'Carregar a Unidade Gestora
                    mskcdUnidadeGestora.Text = CStr(snf("cdUnidadeGestora").Value)

                    'Carregar a Situação da Classificação
                    Call sugPosicionaCombo(cboSituacaoClassificacao, CInt(snf("idSituacao").Value))

                    ' For units and departments, the Unidade Gestora description is loaded through
                    ' subUnidadeGestoraLostFocus(False) instead of the Leave handler used for
                    ' organs.
                    Call subUnidadeGestoraLostFocus(False)

                    'verificação para aceitar Nulo
                    Call subCarregaTipoUnidadeOrcamentaria(CShort(If(IsNull(snf("idUnidOrcam").Value), 0, snf("idUnidOrcam").Value)))

                    'Descrição Código TCE
                    If mskcdTipoUnidadeAdm.Visible = True Then
                        mskcdTipoUnidadeAdm.Text = snf("cdTipoUnidadeAdm_TC").Value
                        mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()
                    ElseIf mskEntidadeExecutoraTCE.Visible = True Then
                        mskEntidadeExecutoraTCE.Text = snf("cdTCE").Value
                    End If

                Else    'Departamento
                    'Carregar os Campos Descrição da Unidade, Campo de Atuação e Legislação
                    strDsCampoAtuacao = "" & snf("dsCampoAtuacao").Value
                    mskDsCampoAtuacao.Text = strDsCampoAtuacao

                    strDsLegislacao = "" & snf("dsLegislacao").Value
                    mskDsLegislacao.Text = strDsLegislacao

                    'Carregar a Situação da Classificação
                    Call sugPosicionaCombo(cboSituacaoClassificacao, CInt(snf("idSituacao").Value))

                    'Carregar a Unidade Gestora
                    mskcdUnidadeGestora.Text = CStr(snf("cdUnidadeGestora").Value)
                    Call subUnidadeGestoraLostFocus(False)

                    'Carregar Tipo de Unidade Orçamentária
                    'verificação para aceitar Nulo
                    Call subCarregaTipoUnidadeOrcamentaria(CShort(If(IsNull(snf("idUnidOrcam").Value), 0, snf("idUnidOrcam").Value)))

                    'Descrição Código TCE
                    If mskcdTipoUnidadeAdm.Visible = True Then
                        mskcdTipoUnidadeAdm.Text = snf("cdTipoUnidadeAdm_TC").Value
                        mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()
                    ElseIf mskEntidadeExecutoraTCE.Visible = True Then
                        mskEntidadeExecutoraTCE.Text = snf("cdTCE").Value
                    End If

                End If

                ' Every level gets dsOrgaoUnidade in the description box, after its own fields.
                mskDsOrgao.Text = snf("dsOrgaoUnidade").Value
            End If

            snf.Close()
            ' Reached after loading a found row, or after opening the next code field when an
            ' earlier change exists without prompting; both report success.
            funCarregarDados = True
        End If

    End Function

    ''' <summary>
    ''' Runs after a valid unit code is entered. It sets field visibility for the level, loads the
    ''' data, then decides whether a department must be entered before the data panel opens.
    ''' </summary>
    Private Sub subProcessarUnidade()


        ' A unit the user may not access sends focus back to the unit field before anything is
        ' loaded.
        If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
            supVoltaCampo(mskcdUnidade)
            Exit Sub
        End If

        ' A blank unit becomes "0" so the rest treats it as organ level, e.g. organ 3 with a blank
        ' unit loads the organ-3 row.
        mskcdUnidade.Text = If(Trim(mskcdUnidade.Text) = "", "0", mskcdUnidade.Text)

        'Verificar se é para ou não carregar a Descrição do Órgão e Descrição da Unidade
        If Val(mskcdUnidade.Text) = 0 Then
            ' Organ level: the data panel opens at once, unit and department are closed, and the
            ' two unit-only text fields are hidden through EscondeComponente only if they are
            ' visible.
            pnlDados.Enabled = True
            mskcdUnidade.Enabled = False
            If glfUtilizaDepartamento = True Then
                mskcdDepartamento.Clear()
                mskcdDepartamento.Enabled = False
            End If
            If mskDsCampoAtuacao.Visible Then EscondeComponente(mskDsCampoAtuacao.TabIndex, CShort(mskDsCampoAtuacao.Height))
            mskDsCampoAtuacao.Visible = False
            If mskDsLegislacao.Visible Then EscondeComponente(mskDsLegislacao.TabIndex, CShort(mskDsLegislacao.Height))
            mskDsLegislacao.Visible = False
        Else
            If Not mskDsCampoAtuacao.Visible Then MostraComponente(mskDsCampoAtuacao.TabIndex, CShort(mskDsCampoAtuacao.Height))
            mskDsCampoAtuacao.Visible = True
            If Not mskDsLegislacao.Visible Then MostraComponente(mskDsLegislacao.TabIndex, CShort(mskDsLegislacao.Height))
            mskDsLegislacao.Visible = True
        End If

        'para resolver problema com unidade do tabela Orgão Unidade onde gera descrição nula 
        If mskDsOrgao.Text <> "" Then mskcdOrgao.Description = mskDsOrgao.Text

        ' The import prompt is requested for an organ, or for a unit when departments are not
        ' used. For example, unit 5 with departments in use passes False and loads without asking.
        If funCarregarDados(CDate(mskdtAlteracao.Text), CShort(Val(mskcdOrgao.Text)), CShort(Val(mskcdUnidade.Text)), CShort(Val(mskcdDepartamento.Text)), Val(mskcdUnidade.Text) = 0 Or (Val(mskcdUnidade.Text) > 0 And Not glfUtilizaDepartamento), True) = False Then
            subVoltaCampo(mskcdUnidade)
            Exit Sub
        End If

        If glfUtilizaDepartamento Then
            If Val(mskcdUnidade.Text) > 0 Then

                'Verifica a existência da unidade na configuração inicial
                glbSQL = "SELECT * FROM PPAOrgaoUnidade"

                'Atribuir o cdChavePrimaria e a Versão.
                glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
                ' nrVersao = 0 selects the base configuration rows for this organ and unit,
                ' regardless of change date.
                glbSQL = glbSQL & " AND nrVersao = 0"

                'Atribuir o código do Órgão e da Unidade.
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, _
                    TipoRecordset.dbOpenDynaset, glbPlataforma, snfOrgaoUnidade) Then Exit Sub

                ' With no base row for the unit, the department is fixed at "0" and the data panel
                ' opens. Otherwise the panel stays closed until a department code is entered.
                If snfOrgaoUnidade.EOF() Then
                    mskcdDepartamento.Enabled = False
                    mskcdDepartamento.Text = "0"
                    pnlDados.Enabled = True
                    Call subBuscarFoco()
                Else
                    mskcdDepartamento.Enabled = True
                    pnlDados.Enabled = False
                End If

                snfOrgaoUnidade.Close()
            Else
                mskcdUnidade.Enabled = False
                mskcdDepartamento.Enabled = False
                pnlDados.Enabled = True
                Call subBuscarFoco()
            End If
        Else
            mskDsCampoAtuacao.Enabled = True
            mskDsLegislacao.Enabled = True
            pnlDados.Enabled = True
            Call subBuscarFoco()
        End If

        If Not glfUtilizaDepartamento Then
            ' Without departments, the unit is final here, so funHabilitaUGOrcaAprovado adjusts
            ' the form and focus moves into the data.
            Call funHabilitaUGOrcaAprovado()
            Call subBuscarFoco()
        End If


        'Para pegar o código da Entidade Executora TCE
        If glbUFPrefeitura = "SP" Then
            ' For SP, the TCE executing entity is recalculated from organ, unit and change date,
            ' replacing the value funCarregarDados loaded; an empty unit passes 0.
            mskEntidadeExecutoraTCE.Text = CStr(funBuscaEntidadeExecutoraTCEPPA(0, 0, CShort(mskcdOrgao.Text), CShort(If(mskcdUnidade.Text = "", 0, mskcdUnidade.Text)), 0, False, -1, CDate(mskdtAlteracao.Text)))
        End If

        'Inibir
        mskcdUnidade.Enabled = False

        'Controla a habilitação dos botões da ButtonBar
        If mskcdDepartamento.Enabled = False Or mskcdDepartamento.Visible = False Then
            ' Buttons are set only when no department entry is pending. Grava needs any nonzero
            ' glfOperacao, and Exclui only an existing row, so a new record can be saved but not
            ' deleted.
            sbbButtonBar.ButtonEnabled("Grava") = glfOperacao <> 0
            sbbButtonBar.ButtonEnabled("Exclui") = glfOperacao = 1
        End If

        'Carregar a Descrição do Órgão caso venha em branco
        If mskcdOrgao.Description = "" Then
            ' When the organ still has no description, subBuscaDescricaoAnoAnterior supplies one
            ' for unit 0 and department 0.
            mskcdOrgao.Description = subBuscaDescricaoAnoAnterior(CShort(Val(mskcdOrgao.Text)), 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' The unit field's exit handler runs the processing only when the unit is valid and the organ
    ''' is filled, then sets the exclusive-organ checkbox.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave
        Dim rst As DAORecordset

        If supValidaCampo(mskcdUnidade) = False Then Exit Sub

        If Not supCampoPreenchido(mskcdOrgao) Then Exit Sub

        subProcessarUnidade()

        If mskcdUnidade.Text <> "" And mskcdOrgao.Text <> "" Then
            ' TOP 1 with no date filter takes the first row for the organ and unit. "N" unchecks
            ' the box, any other value checks it, and with no row the box keeps its state.
            glbSQL = "SELECT TOP 1 ehOrgaoExclusivo FROM PPAOrgaoUnidade "
            glbSQL = glbSQL & " WHERE cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) < 0 Then
                If Not rst.EOF Then
                    CheckOrgaoExclusivo.Value = If(rst("EHORGAOEXCLUSIVO").Value = "N", VBRUN.CheckBoxConstants.vbUnchecked, VBRUN.CheckBoxConstants.vbChecked)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The description is checked on exit; invalid input leaves the handler before anything is
    ''' written.
    ''' </summary>
    Private Sub mskDsOrgao_Leave() Handles mskDsOrgao.Leave


        If Not supValidaCampo(mskDsOrgao) Then _
            Exit Sub

        If supCampoPreenchido(mskDsOrgao) Then

            mskDsOrgao.Text = mskDsOrgao.Text

        End If

    End Sub

    ''' <summary>
    ''' Returns the form to its starting state, where only the change date and its search button are
    ''' enabled. The department field is hidden, glfUtilizaDepartamento is cleared and glfOperacao
    ''' goes back to 0, so Grava and Exclui stay off until a record is loaded.
    ''' </summary>
    Private Sub subLimpaTudo()

        mskdtAlteracao.Enabled = True
        cmdBuscaDatas.Enabled = True
        mskcdOrgao.Enabled = False
        mskcdOrgao.Text = ""
        mskcdOrgao.Description = ""
        mskcdUnidade.Text = ""
        mskcdUnidade.Description = ""
        mskcdUnidade.Enabled = False
        mskcdUnidadeGestora.Enabled = True
        mskcdUnidadeGestora.Clear()
        mskcdUnidadeGestora.Description = ""
        mskcdDepartamento.Enabled = False
        mskcdDepartamento.Clear()
        mskcdDepartamento.Visible = False
        glfUtilizaDepartamento = False
        mskDsOrgao.Text = ""
        mskDsCampoAtuacao.Text = ""
        mskDsLegislacao.Text = ""
        mskEntidadeExecutoraTCE.Text = ""
        pnlDados.Enabled = False
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        mskdtAlteracao.SetFocus()

        glfOperacao = 0

    End Sub

    '''<summary>
    ''' Enviar Log para Servidor Remoto
    ''' </summary>
    Private Sub SubEnviarLogRemoto()
        ' A new clsGeraLogRemoto is created for each call and set to Nothing afterwards, so the
        ' form keeps no state between log sends.
        Dim objClsGeraLogRemoto As New GARMETIX.Financeira.Aplicacao.clsGeraLogRemoto
        objClsGeraLogRemoto.GeraLogRemotoClassificacaoInstitucionalTodasVigencias()
        objClsGeraLogRemoto = Nothing
    End Sub

End Class
