' Maintains PPA organ and unit records for one change date, keyed by the organ, unit and
' department codes typed into the form. Form_Load sets up the form from the current PPA parameters
' and the municipality's state. mskCdOrgao_Leave hands a typed organ to subProcessarOrgao, which
' loads the record and opens the data panel. sbbButtonBar_Limpa steps the entry back one key level
' at a time. funVerificaDataAnterior finds the latest earlier change date, and
' subBuscaDescricaoAnoAnterior uses it to read the description saved on that date.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Works out how far the key entry has got from which code fields are filled, then clears only
    ''' the deepest filled level and returns focus to it. Pressing it again moves up one more level,
    ''' until only the date field is open.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Resetting the operation to zero here means that whatever loads next decides again
            ' whether the record is new or existing.
            glfOperacao = 0
            ' With no organ, the whole key is reset and the user goes back to choosing the change
            ' date.
            If mskcdOrgao.Text = "" Then
                mskcdUnidadeGestora.Description = ""
                mskcdUnidadeGestora.Clear()
                mskcdOrgao.Enabled = False
                mskcdUnidade.Enabled = False
                mskcdDepartamento.Enabled = False
                mskcdDepartamento.Clear()
                mskcdUnidadeGestora.Enabled = False
                ' Each Visible test guards the helper call, so the helper runs only when the field
                ' really changes state.
                If mskDsCampoAtuacao.Visible Then
                    EscondeComponente(mskDsCampoAtuacao.TabIndex, mskDsCampoAtuacao.Height)
                End If
                mskDsCampoAtuacao.Visible = False
                If mskDsLegislacao.Visible Then
                    EscondeComponente(mskDsLegislacao.TabIndex, mskDsLegislacao.Height)
                End If
                mskDsLegislacao.Visible = False
                mskdtAlteracao.Enabled = True
                mskdtAlteracao.Clear()
                mskdtAlteracao.SetFocus()
                cmdBuscaDatas.Enabled = True
            ElseIf mskcdUnidade.Text = "" Then
                mskcdOrgao.Text = ""
                mskcdOrgao.Description = ""
                mskcdUnidadeGestora.Description = ""
                mskcdUnidadeGestora.Clear()
                mskcdOrgao.Enabled = True
                mskcdUnidade.Enabled = False
                mskcdDepartamento.Enabled = False
                mskcdUnidadeGestora.Enabled = False
                If mskDsCampoAtuacao.Visible Then
                    EscondeComponente(mskDsCampoAtuacao.TabIndex, mskDsCampoAtuacao.Height)
                End If
                mskDsCampoAtuacao.Visible = False
                If mskDsLegislacao.Visible Then
                    EscondeComponente(mskDsLegislacao.TabIndex, mskDsLegislacao.Height)
                End If
                mskDsLegislacao.Visible = False
                mskDsOrgao.Caption = "Descrição:"

                supVoltaCampo(mskcdOrgao)
            ElseIf mskcdDepartamento.Text = "" Then
                mskcdUnidade.Text = ""
                mskcdUnidade.Description = ""
                mskcdUnidadeGestora.Description = ""
                mskcdUnidadeGestora.Clear()
                mskcdUnidade.Enabled = True
                mskcdDepartamento.Enabled = False
                mskcdUnidadeGestora.Enabled = False
                If Not mskDsCampoAtuacao.Visible Then
                    MostraComponente(mskDsCampoAtuacao.TabIndex, mskDsCampoAtuacao.Height)
                End If
                mskDsCampoAtuacao.Visible = True
                If Not mskDsLegislacao.Visible Then
                    MostraComponente(mskDsLegislacao.TabIndex, mskDsLegislacao.Height)
                End If
                mskDsLegislacao.Visible = True
                If mskDsCampoAtuacao.Visible Then
                    EscondeComponente(mskDsCampoAtuacao.TabIndex, mskDsCampoAtuacao.Height)
                End If
                mskDsCampoAtuacao.Visible = False
                If mskDsLegislacao.Visible Then
                    EscondeComponente(mskDsLegislacao.TabIndex, mskDsLegislacao.Height)
                End If
                mskDsLegislacao.Visible = False
                mskDsOrgao.Caption = "Descrição:"

                supVoltaCampo(mskcdUnidade)
            ElseIf mskcdDepartamento.Text = " " Then
                mskcdUnidadeGestora.Clear()
                mskcdUnidadeGestora.Description = ""
                mskcdDepartamento.Enabled = True
                mskcdUnidadeGestora.Enabled = True
                mskDsOrgao.Caption = "Descrição:"

                supVoltaCampo(mskcdDepartamento)
            Else
                mskcdUnidadeGestora.Enabled = True
                mskcdUnidadeGestora.Clear()
                mskcdUnidadeGestora.Description = ""
                mskcdDepartamento.Enabled = True
                mskcdDepartamento.Clear()
                If Not mskDsCampoAtuacao.Visible Then
                    MostraComponente(mskDsCampoAtuacao.TabIndex, mskDsCampoAtuacao.Height)
                End If
                mskDsCampoAtuacao.Visible = True
                If Not mskDsLegislacao.Visible Then
                    MostraComponente(mskDsLegislacao.TabIndex, mskDsLegislacao.Height)
                End If
                mskDsLegislacao.Visible = True

                supVoltaCampo(mskcdDepartamento)
            End If

            ' All branches end here: saving and deleting stay off until a record is loaded again,
            ' the data fields are emptied, and the panel is locked.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskDsOrgao.Text = ""
            mskDsCampoAtuacao.Text = ""
            mskDsLegislacao.Text = ""
            mskEntidadeExecutoraTCE.Text = ""
            ' Index 0 is the first item added in Form_Load, "01".
            cbotpUnidOrcam.ListIndex = 0
            mskCNPJ.Text = ""
            mskcdTipoUnidadeAdm.Text = ""
            mskcdTipoUnidadeAdm.Description = ""

            sugPosicionaCombo(cboSituacaoClassificacao, 0)

            sbbButtonBar.ButtonEnabled("Imprime") = True

            pnlDados.Enabled = False
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form once: the report layout, button permissions, the transfer service for the
    ''' current state and year, and which optional fields this municipality uses.
    ''' </summary>
    Private Sub Form_Load()
        Dim AnoExercicio As Integer
        subPoeHelpContexIdObjetos(Me)

        funParametrosRelatorio("ORcetil", 688, 126, "I", "Relação Cad.de Orgão Unidade do PPA", "<@                                           @><@                                                         @>      Folha: " & ChrW(14) & "#### ", "<@                                                   @>", " ")

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        Me.glfServicoTransfFinanc = New clsServicoTransfFinanc()
        Me.glfServicoTransfFinanc.Inicializa(glbUFPrefeitura, glbUsaAudesp, glbExercicio)
        glfPrimeiraVez = True

        If glbUFPrefeitura = "SP" Then
            mskEntidadeExecutoraTCE.Visible = True
        End If
        ' The year used to read the PPA parameters is the PPA code in the PPA module, the LDO
        ' reference year in the LDO module, and otherwise the year of the movement date.
        If glbModuloPPA Then
            AnoExercicio = glbDadosPPA.cdPPA
        ElseIf glbModuloLDO Then
            AnoExercicio = glbDadosLDO.DtAnoReferencia

        Else
            AnoExercicio = Year(VariaveisGlobais.glbDtMovimento)
        End If


        ' The department field starts hidden and is shown only when the current PPA parameters ask
        ' for it.
        mskcdDepartamento.Visible = False

        If glbUFPrefeitura = "SC" Then
            Call EscondeComponente(mskcdDepartamento.TabIndex, mskcdDepartamento.Height)
        End If

        Dim rsParametrosPPA As DAORecordset
        ' If the current parameters cannot be read, none of the setup below runs, so both combos
        ' stay empty.
        If funBuscaParametrosPPAVigente(AnoExercicio, rsParametrosPPA) Then
            If Not rsParametrosPPA.EOF Then
                ' The department caption comes from the parameter's short name, trimmed, with a
                ' colon added.
                If rsParametrosPPA("IdUsaDepartamento").Value = "S" Then
                    mskcdDepartamento.Visible = True
                    mskcdDepartamento.Caption = Trim(rsParametrosPPA("dsDeptoReduzido").Value) & ":"
                End If
            End If
            rsParametrosPPA.Close()

            'Popula o combo tipo de unidade orçamentária:
            cbotpUnidOrcam.AddItem("01 - Prefeitura Municipal", -1)
            cbotpUnidOrcam.AddItem("02 - Câmara Municipal", -1)
            cbotpUnidOrcam.AddItem("03 - Secretaria da Educação", -1)
            cbotpUnidOrcam.AddItem("04 - Secretaria da Saúde", -1)
            cbotpUnidOrcam.AddItem("05 - RPPS (exceto Autarquia)", -1)
            cbotpUnidOrcam.AddItem("06 - Autarquia (exceto RPPS)", -1)
            cbotpUnidOrcam.AddItem("07 - Autarquia/Fund (RPPS)", -1)
            cbotpUnidOrcam.AddItem("08 - Fundação (exceto RPPS)", -1)
            cbotpUnidOrcam.AddItem("09 - Empresa Estatal Dependente", -1)
            cbotpUnidOrcam.AddItem("10 - Empresa Estatal Não Dependente", -1)
            cbotpUnidOrcam.AddItem("11 - Consórcio", -1)
            cbotpUnidOrcam.AddItem("12 - Outras", -1)

            cbotpUnidOrcam.ListIndex = 0

            ' Both state-specific fields start hidden; only the MG, CE, PA and SP branches below
            ' show one again, which also undoes the SP visibility set earlier.
            mskcdTipoUnidadeAdm.Visible = False
            mskEntidadeExecutoraTCE.Visible = False

            Call EscondeComponente(mskDsLegislacao.TabIndex, mskDsLegislacao.Height)
            Call EscondeComponente(mskDsCampoAtuacao.TabIndex, mskDsCampoAtuacao.Height)

            If glbUFPrefeitura = "MG" Then
                mskcdTipoUnidadeAdm.Visible = True
                mskcdTipoUnidadeAdm.Caption = "Órgão do SIACE:"
            ElseIf glbUFPrefeitura = "CE" Then
                mskcdTipoUnidadeAdm.Visible = True
                mskcdTipoUnidadeAdm.Caption = "Tipo Unidade Administrativa:"
            ElseIf glbUFPrefeitura = "PA" Then 'Pará
                mskEntidadeExecutoraTCE.Visible = True
                mskEntidadeExecutoraTCE.Caption = "Código do TCM:"
                mskEntidadeExecutoraTCE.Mask = "#######"
                mskEntidadeExecutoraTCE.Width = 855
                mskEntidadeExecutoraTCE.MaxLength = 7
            ElseIf glbUFPrefeitura = "SP" Then
                mskEntidadeExecutoraTCE.Caption = "Código da Entidade TCE:"
                mskEntidadeExecutoraTCE.Visible = True
                mskEntidadeExecutoraTCE.Enabled = True
            Else
                mskEntidadeExecutoraTCE.Enabled = False
            End If
            funAbreBancoDadosSQL_LOA(0, 0)
            ' The exclusive-organ flag is offered only on SQL Server and only when the transfer
            ' service works by organ; otherwise its space is hidden.
            If fugRetornaTipoBaseDados() = enuTipoBaseDados.SQLServer And Me.glfServicoTransfFinanc.UtilizaOrgao() Then ' o campo ehOrgaoExclusivo é utilizado apenas no TorravoSQL
                Me.CheckOrgaoExclusivo.Visible = True
            Else
                Me.CheckOrgaoExclusivo.Visible = False
                Call EscondeComponente(Me.CheckOrgaoExclusivo.TabIndex, Me.CheckOrgaoExclusivo.Height)
            End If

            ' Item 0 is "Ativada", so the Limpa handler's reset to position 0 means an active
            ' classification.
            Call sugInsereRegistroCombo(Me.cboSituacaoClassificacao, "Ativada", 0)
            Call sugInsereRegistroCombo(Me.cboSituacaoClassificacao, "Desativada", 1)
        End If

    End Sub

    Private Sub EscondeComponente(ByVal parIndex As Short, ByVal parHeight As Short)
    End Sub

    Private Sub MostraComponente(ByVal parIndex As Short, ByVal parHeight As Short)
    End Sub

    ''' <summary>
    ''' Returns the latest change date before pardtAlteracao for the key on the form, or
    ''' pardtAlteracao itself when no earlier row exists or the maximum is null. If the recordset
    ''' cannot be created, nothing is assigned and the Date default is returned.
    ''' </summary>
    Private Function funVerificaDataAnterior(ByVal pardtAlteracao As Date, Optional ByVal parApenasOrgao As Boolean = False, Optional ByVal parApenasUnidade As Boolean = False) As Date
        Dim rsDatas As DAORecordset
        ' Declaring the SQL text locally keeps this query from overwriting the shared glbSQL used
        ' by the other methods.
        Dim glbSQL As String

        glbSQL = "SELECT MAX(dtAlteracao) dtAlteracao FROM PPAOrgaoUnidade "

        'Somente entra se for "especial" > 0 (cdChavePrimaria e nrVersao):
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & " AND nrVersao = 0"

        'Monta a cláusula WHERE com data de Alteração anterior:
        glbSQL = glbSQL & " AND cdOrgao = " & CStr(Val(Me.mskcdOrgao.Text))
        ' The flags match parent levels, because a parent row stores zero in its child codes. For
        ' example, organ "02" with parApenasOrgao gives cdOrgao = 2 AND cdUnidade = 0.
        If parApenasOrgao Then
            glbSQL = glbSQL & " AND cdUnidade = " & 0
        Else
            glbSQL = glbSQL & " AND cdUnidade = " & CStr(Val(Me.mskcdUnidade.Text))
        End If
        If parApenasUnidade Then
            glbSQL = glbSQL & " AND cdDepartamento = " & 0
        Else
            glbSQL = glbSQL & " AND cdDepartamento = " & CStr(Val(Me.mskcdDepartamento.Text))
        End If
        ' The less-than test leaves out the row for the current date, so only earlier versions are
        ' compared.
        glbSQL = glbSQL & " AND dtAlteracao < " & supRetornaDataSQL(CStr(pardtAlteracao))

        ' The block runs only when Not applied to the call's result equals zero, which is the case
        ' when the call returns True.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpConsulta, glbPlataforma, rsDatas)) = 0 Then
            If rsDatas.EOF Then
                funVerificaDataAnterior = pardtAlteracao
            Else
                If IsNull(rsDatas("dtAlteracao").Value) = False Then
                    funVerificaDataAnterior = CDate(rsDatas("dtAlteracao").Value)
                Else
                    funVerificaDataAnterior = pardtAlteracao
                End If
            End If
            rsDatas.Close()
        End If
    End Function

    ''' <summary>
    ''' Checks and loads the organ. On any refusal, focus goes back to the organ field and nothing
    ''' is locked.
    ''' </summary>
    Private Sub subProcessarOrgao()


        ' Organ code 99 is refused before any permission check or load.
        If Val(mskcdOrgao.Text) = 99 Then
            supVoltaCampo(mskcdOrgao)

            supSMsgBox("M2661 - Código não pode ser 99!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        mskcdOrgao.Text = mskcdOrgao.Text

        If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
            Call supVoltaCampo(mskcdOrgao)
            Exit Sub
        End If

        ' The load uses the codes as typed; Val turns an empty unit or department into 0.
        If Not funCarregarDados( _
            CDate(mskdtAlteracao.Text), Val(mskcdOrgao.Text), _
            Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), _
            False, True) Then
            Call subVoltaCampo(mskcdOrgao)
            Exit Sub
        End If


        mskcdOrgao.Enabled = False
        cmdBuscaDatas.Enabled = False

        ' The data panel and buttons are opened here only when the unit field is still disabled
        ' after the load.
        If mskcdUnidade.Enabled = False Then
            pnlDados.Enabled = True

            ' An operation of 1 turns on both Save and Delete, 2 turns on only Save, and 0 leaves
            ' both off.
            sbbButtonBar.ButtonEnabled("Grava") = (glfOperacao <> 0)
            sbbButtonBar.ButtonEnabled("Exclui") = (glfOperacao = 1)

            Call subBuscarFoco()
        End If

    End Sub

    ''' <summary>
    ''' Moves focus to the first usable field in a fixed order: department, classification status,
    ''' managing unit, TCE code, unit type, then CNPJ.
    ''' </summary>
    Private Sub subBuscarFoco()
        If (mskcdDepartamento.Visible And mskcdDepartamento.Enabled) Then
            supVoltaCampo(mskcdDepartamento)
        ElseIf cboSituacaoClassificacao.Enabled Then
            supVoltaCampo(cboSituacaoClassificacao)
        ElseIf mskcdUnidadeGestora.Enabled Then
            supVoltaCampo(mskcdUnidadeGestora)
        ElseIf (mskEntidadeExecutoraTCE.Enabled And mskEntidadeExecutoraTCE.Visible) Then
            supVoltaCampo(mskEntidadeExecutoraTCE)
        ElseIf (mskcdTipoUnidadeAdm.Enabled And mskcdTipoUnidadeAdm.Visible) Then
            supVoltaCampo(mskcdTipoUnidadeAdm)
        ElseIf mskCNPJ.Enabled Then
            supVoltaCampo(mskCNPJ)
        End If

    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        Dim rsOrgaoUnidade As DAORecordset
        ' Leaving for the date-search button skips processing, so the user can pick a date without
        ' triggering a load.
        If supValidaCampo(mskcdOrgao) AndAlso Me.ActiveControl6 IsNot cmdBuscaDatas Then
            If supCampoPreenchido(mskcdOrgao) Then
                Call subProcessarOrgao()
                ' The exclusive-organ flag is read only once both organ and unit are filled, from
                ' the first matching row regardless of date.
                If mskcdUnidade.Text <> "" And mskcdOrgao.Text <> "" Then
                    glbSQL = "SELECT TOP 1 ehOrgaoExclusivo FROM PPAOrgaoUnidade "
                    glbSQL = glbSQL & " WHERE cdOrgao = " & CStr(Val(mskcdOrgao.Text))
                    glbSQL = glbSQL & "   AND cdUnidade = " & CStr(Val(mskcdUnidade.Text))

                    If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpConsulta, glbPlataforma, rsOrgaoUnidade)) = 0 Then
                        If Not rsOrgaoUnidade.EOF Then
                            ' Only "N" clears the box; any other stored value checks it. If no row
                            ' is found, the box keeps its last state.
                            Me.CheckOrgaoExclusivo.Value = If(rsOrgaoUnidade("EHORGAOEXCLUSIVO").Value = "N", VBRUN.CheckBoxConstants.vbUnchecked, VBRUN.CheckBoxConstants.vbChecked)
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the description saved at the previous change date for the given key, or an empty
    ''' string when no row exists for that date.
    ''' </summary>
    Private Function subBuscaDescricaoAnoAnterior(ByVal parCdOrgao As Short, _
                                                  ByVal parcdUnidade As Short, _
                                                  ByVal parcdDepto As Short) As String
        Dim dataAnterior As Date
        Dim datRetorno As Date

        dataAnterior = CDate(mskdtAlteracao.Text)
        ' A zero unit asks for the organ-level row and a zero department for the unit-level row.
        ' The organ and the non-zero codes still come from the form fields, not from the
        ' parameters.
        datRetorno = funVerificaDataAnterior( _
            dataAnterior, _
            parcdUnidade = 0, _
            parcdDepto = 0)

        ' If no earlier date exists, datRetorno equals the current date, so the description comes
        ' from the current date's row.
        subBuscaDescricaoAnoAnterior = ""
        glbSQL = "SELECT dsOrgaoUnidade FROM " & "PPAOrgaoUnidade "
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & " AND cdOrgao = " & CStr(Val(parCdOrgao))
        glbSQL = glbSQL & " AND cdUnidade = " & CStr(Val(parcdUnidade))
        glbSQL = glbSQL & " AND cdDepartamento = " & CStr(Val(parcdDepto))
        glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(CStr(datRetorno))
        Dim Rst As DAORecordset
        ' This lookup does not filter by nrVersao, unlike the date search above, so any version at
        ' that date can match.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpConsulta, glbPlataforma, Rst)) = 0 Then
            If Not Rst.EOF Then
                subBuscaDescricaoAnoAnterior = Rst("dsOrgaoUnidade").Value
            End If
            Rst.Close()
        End If

    End Function

End Class
