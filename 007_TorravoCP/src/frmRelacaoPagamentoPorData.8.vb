' Validates the filter fields of a payment-by-date report form and fills in their descriptions:
' bank ledger account, expense nature, organ/unit/department, destination and project/activity,
' funding source and application, function, subfunction and managing unit. Each ButtonClick
' handler opens a lookup. The lookup's filter goes out, and its result comes back, through shared
' globals such as glbWhere, glbSQL and glbItemSelect. The handler then copies the result into the
' field, clears glbItemSelect and sends Tab so the field's Leave handler runs. Leave handlers
' either set the field's Description or call supVoltaCampo to send focus back. Codes such as 99,
' 999, 9999 and 99999 act as "all" values that skip the database lookup and often fill in or
' disable the dependent fields.
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dados.CP.RelacaoPagamentoPorData
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports Microsoft.Office.Interop

Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary.modSUSQL


Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

#Region "Variaveis"

#End Region

#Region "Codificação"

#Region "Contas"


    ''' <summary>
    ''' Builds the account filter for the lookup. The candidate accounts are the ones in four plan
    ''' groups as of 31 December of the current year for the managing unit typed in mskcdUG. The
    ''' list is then narrowed to the creation unit and to accounts linked either to unit 9999 or to
    ''' the typed unit. The result is handed to the lookup form through glbWhere.
    ''' </summary>
    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick

        '--------------------------------------------------------------
        'Objetivo: Usado para selecionar o Código da Conta.

        '---------------------------------------------------------------

        '-- Variaveis .

        Dim strWhereAux As String

        '------------------------------------------------------------
        'Faz consulta.
        strWhereAux = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.gapRestoAPagarExercicioAnterior, enuCodigoGruposAssuntoPlano.gapDespesasExercicioAnterior, enuCodigoGruposAssuntoPlano.gapDespesasExercicio, enuCodigoGruposAssuntoPlano.gapSaldoDotacaoDisponivel), CDate6("31/12/" & glbExercicio), mskcdUG.Text, 0, "-1", "A", "", True)

        '--- Aqui foi deixado somente os codigo que interessam, para que nao seja buscado todos os codigos
        glbWhere = " ContaContabil.cdContaContabil IN( " & strWhereAux & ") "
        ' Val turns empty or non-numeric text into 0, so the SQL stays well formed even when a
        ' field is blank.
        glbWhere = glbWhere & " AND ContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        glbWhere = glbWhere & " AND (ContaContabil.cdUGVinculada = 9999 OR ContaContabil.cdUGVinculada = " & Val(mskcdUG.Text) & ")"

        ' The form is shown modally, so the lines below run only after the user closes the lookup
        ' and glbItemSelect has been set or left empty.
        frmArgumentosBanco.Show(1, Nothing)

        ' An empty glbItemSelect means nothing was chosen. Otherwise the value is copied and
        ' glbItemSelect is reset so a later lookup cannot pick up a stale result. The Tab moves
        ' focus on, which fires mskcdBanco_Leave to validate the new code.
        If glbItemSelect <> "" Then
            mskcdBanco.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validates the typed account code: existence, not synthetic, membership in the allowed
    ''' groups. It then shows its name, adding a deactivated marker when that applies.
    ''' </summary>
    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave

        Dim ContaBanco As New clsContainer
        Dim WhereAux As String
        Dim GruposAux As Object

        ' Uses the same four groups as the lookup button, so an account chosen from the list also
        ' passes the group check further down.
        GruposAux = Array6(enuCodigoGruposAssuntoPlano.gapRestoAPagarExercicioAnterior, enuCodigoGruposAssuntoPlano.gapDespesasExercicioAnterior, enuCodigoGruposAssuntoPlano.gapDespesasExercicio, enuCodigoGruposAssuntoPlano.gapSaldoDotacaoDisponivel)

        If supValidaCampo(mskcdBanco) Then

            If supCampoPreenchido(mskcdBanco) Then

                ' Code 99999 means every account; no lookup is done and only the description is
                ' set.
                If Val(mskcdBanco.Text) = 99999 Then
                    mskcdBanco.Description = "Todas"
                Else

                    WhereAux = "PCO.cdContaContabil = " & Val(mskcdBanco.Text)

                    ' Se for UG consolidado, não faz a pesquisa no AND com o Questry
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        ' The text of inGrupoUnidadeGestora is used directly as the IN operand, so
                        ' it must already be a parenthesised list. The closing "))" closes both
                        ' the OR group and the outer AND group opened here.
                        WhereAux = WhereAux & " AND (cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        WhereAux = WhereAux & " OR (cdUGVinculada = 9999"
                        WhereAux = WhereAux & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
                    End If

                    ' Loads the requested columns into ContaBanco for the account as it stands on
                    ' 31 December of the current year, filtered by WhereAux.
                    Call sugCarregaCamposPlano("dsConta, idTipoConta, cdNivelContabil, idSituacao", CDate6("31/12/" & glbExercicio), WhereAux, ContaBanco, False, False, False)

                    ' No row means the account does not exist under these filters. The description
                    ' is cleared so no stale name stays on screen.
                    If ContaBanco.EOF Then
                        mskcdBanco.Description = ""
                        supSMsgBox("M2218 - Conta Contábil não cadastrada!", vbExclamation)
                        supVoltaCampo(mskcdBanco)
                    Else
                        ' Accounts whose idTipoConta is "S" are rejected.
                        If ContaBanco.FieldByName("idTipoConta").AsString = "S" Then
                            supSMsgBox("M2219 - Conta Contábil não pode ser Sintética!", vbExclamation)
                            supVoltaCampo(mskcdBanco)
                        Else

                            'Vê se conta pertence ao grupo das contas de dá saldo
                            '-----------------------------------------------------------
                            If fugMensagemContaNaoPertenceGrupo(GruposAux, CDate6("31/12/" & glbExercicio), Val(mskcdUG.Text), Val(mskcdBanco.Text), True, "A") Then
                                ' When the group check returns True, focus goes back to the field
                                ' and its Description is left unchanged.
                                supVoltaCampo(mskcdBanco)
                            Else
                                ' Example: a row with idSituacao = 1 shows its dsConta followed by
                                ' " (DESATIVADA)". Any other value shows dsConta alone.
                                mskcdBanco.Description = ContaBanco.FieldByName("dsConta").AsString & If(ContaBanco.FieldByName("idSituacao").AsInteger = 1, " (DESATIVADA)", "")
                            End If

                            '-----------------------------------------------------------
                        End If
                    End If
                    ' Releases the container once the checks are done. It is only used inside this
                    ' branch.
                    ContaBanco = Nothing

                End If
            End If
        End If
    End Sub


#End Region

#Region "Multimais"

#Region "Challenge"

    ''' <summary>
    ''' Opens a single-selection expense-nature lookup with an effective date of 1 January of the
    ''' current year. Consultar(0) returns True only when a record was chosen. The chosen code is
    ''' stored without its mask, trimmed to the level in glfNivelRetorno. Any runtime error jumps to
    ''' Erro and is shown as a translated message.
    ''' </summary>
    Private Sub mskCdCatEconomica_ButtonClick() Handles mskCdCatEconomica.ButtonClick

        '-------------------------------------------------------------------------
        'Objetivo: Traz código da despesa para o campo mskCdCatEconomica.


        On Error GoTo Erro

        Dim objFields As New clsConsulta

        objFields.Tipo = enuTipoConsulta.NaturezaDespesa
        objFields.DataVigencia = "01/01/" & glbExercicio
        objFields.SelecaoMultipla = False

        If objFields.Consultar(0) Then

            mskCdCatEconomica.Text = supTiraMascara(objFields.Registros.FieldByName("cdNaturezaDespesa").AsString, glfNivelRetorno)

            ' The value comes from objFields.Registros rather than glbItemSelect, but the global
            ' is still cleared so other handlers that test it do not see a leftover value.
            glbItemSelect = Null6

            SendKeys("{TAB}", False)

        End If

        objFields = Nothing
        Exit Sub

Erro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)

    End Sub

    ''' <summary>
    ''' Strips the mask on entry so the user edits plain digits. The Leave handler puts the mask
    ''' back.
    ''' </summary>
    Private Sub mskcdCatEconomica_Enter() Handles mskCdCatEconomica.Enter
        '---------------------------------------------------------------------------------------
        ' Rotina para tirar mascara quando o campo recebe o foco.
        '---------------------------------------------------------------------------------------

        mskCdCatEconomica.Text = supTiraMascara(mskCdCatEconomica.Text, glfNivelRetorno)

    End Sub

    Private Sub mskcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles mskCdCatEconomica.KeyPress

        '---------------------------------------------------------------------------
        'Rotina para tirar mascara quando o campo esta com foco.
        'Cancela tudo que for diferente de numeros e backspace.
        '---------------------------------------------------------------------------

        mskCdCatEconomica.Text = supTiraMascara(mskCdCatEconomica.Text, glfNivelRetorno)

        ' Only digits and Backspace (8) are allowed; any other key is cancelled by setting
        ' KeyAscii to 0. Example: '5' (53) passes, 'a' (97) is discarded.
        If (KeyAscii < Asc("0") Or KeyAscii > Asc("9")) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If

        ' Stops further digits once the text is as long as the unmasked expense mask. When some
        ' text is selected, typing can still overwrite it, and Backspace is always allowed.
        If Len(Trim(mskCdCatEconomica.Text)) = Len(supTiraMascara(glbMascaraDespesa, glfNivelRetorno)) And mskCdCatEconomica.TextBox.SelLength = 0 And KeyAscii <> 8 Then
            KeyAscii = 0
        End If

    End Sub


    ''' <summary>
    ''' Returns True only when the field text equals glfTodasNaturezaDespesa exactly. Otherwise the
    ''' function's default value, False, is returned.
    ''' </summary>
    Private Function funTodasNaturezaDespesa() As Boolean

        If mskCdCatEconomica.Text = glfTodasNaturezaDespesa Then
            funTodasNaturezaDespesa = True
        End If

    End Function


    Private Sub mskCdCatEconomica_Leave() Handles mskCdCatEconomica.Leave
        '---------------------------------------------------------------------------
        'Rotina da leave do campo mskCatEconomica.
        'Pega dsCatEconomica para o txtdsCatEconomica.
        '---------------------------------------------------------------------------

        If supValidaCampo(mskCdCatEconomica) AndAlso supNumericoPreenchido(mskCdCatEconomica, False) Then

            ' Re-applies the mask first, so the "all" comparison and the description lookup both
            ' work on the masked form of the code.
            mskCdCatEconomica.Text = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaDespesa, mskCdCatEconomica.Text, True, "")

            If funTodasNaturezaDespesa() Then
                mskCdCatEconomica.Description = "Todas"
            Else

                ' An empty description from the lookup means the code is not registered.
                mskCdCatEconomica.Description = fugRetornadsCatNaturezaDespesa(mskCdCatEconomica.Text, "")
                If mskCdCatEconomica.Description = "" Then
                    supSMsgBox("M1031 - Natureza da Despesa não cadastrada.", vbExclamation)
                    supVoltaCampo(mskCdCatEconomica)
                End If

            End If

        End If

    End Sub


#End Region

#Region "Orgao Unidade Departamento"


    ''' <summary>
    ''' Opens the department lookup only when a unit has been entered. glbWhere starts with AND
    ''' because it is added on to the lookup's own condition.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        '--------------------------------------------------------------------------
        'Objetivo: Consultar o departamento de acordo com Orgão/Unidade selecionados.
        '--------------------------------------------------------------------------

        If supCampoPreenchido(mskcdUnidade) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskcdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskcdUnidade.Text)

            funConsultaTabela("Departamento", True)

            If glbItemSelect <> "" Then

                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = Null6

                SendKeys("{TAB}", False)

            End If
        End If

    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        '-------------------------------------------------------------------
        'Critica a leave do departamento.
        '-------------------------------------------------------------------

        If supValidaCampo(mskcdDepartamento) Then

            If supCampoPreenchido(mskcdOrgao) AndAlso supCampoPreenchido(mskcdDepartamento) Then

                ' The "all departments" code depends on the department mask size: 2 gives 99, 3
                ' gives 999, anything else gives 9999. When the organ is 99 (all), the department
                ' must be that code. The message uses the department label's caption with its last
                ' character removed.
                If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, Len(lblmskDepartamento.Caption) - 1) & " deve ser " & If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", vbExclamation)
                    supVoltaCampo(mskcdDepartamento)
                    Exit Sub
                End If

                ' The "all" code skips the lookup. Any other code is searched by organ, unit,
                ' department and managing unit.
                If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    mskcdDepartamento.Description = "Todas"
                Else
                    mskcdDepartamento.Description = funBuscaDepartamento(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), CInt(mskcdUG.Text), False)
                    If mskcdDepartamento.Description = "" Then
                        supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, Len(lblmskDepartamento.Caption) - 1) & " não cadastrada!", vbExclamation)
                        supVoltaCampo(mskcdDepartamento)
                        Exit Sub
                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Validates the destination digit and sets its label. When glbPortaria42 is 2, an empty or
    ''' zero value is accepted and labelled as special operations. 99 selects all and locks the
    ''' project field at 9999. Values above 9 send focus back with no message.
    ''' </summary>
    Private Sub mskcdDestino_Leave() Handles mskcdDestino.Leave

        '----------------------------------------------------------------------------------
        'Rotina para criticar leave
        '----------------------------------------------------------------------------------
        If supValidaCampo(mskcdDestino) Then

            If glbPortaria42 = 2 OrElse supCampoPreenchido(mskcdDestino) Then

                If glbPortaria42 = 2 And Val(mskcdDestino.Text) = 0 Then

                    ' Val of an empty field is 0, so a blank destination is stored as "0".
                    mskcdDestino.Text = Val(mskcdDestino.Text)

                    lbldsDestino.Caption = "Operações Especiais"

                Else
                    If Val(mskcdDestino.Text) = 99 Then

                        ' With every destination selected, the project/activity field is disabled
                        ' and forced to its own "all" value.
                        mskcdProjAtividade.Enabled = False

                        lbldsDestino.Caption = "99 - Todos"

                        mskcdProjAtividade.Text = "9999"

                        mskcdProjAtividade.Description = "9999 - Todos"

                    Else

                        mskcdProjAtividade.Enabled = True

                        If Val(mskcdDestino.Text) > 9 Then
                            supVoltaCampo(mskcdDestino)
                            Exit Sub
                        End If

                        ' The comparison is on the text, so only the single characters "1", "3",
                        ' "5", "7" and "9" are labelled Projeto. Example: "7" gives Projeto, while
                        ' "4" or "0" give Atividade.
                        If mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then

                            lbldsDestino.Caption = "Projeto"

                        Else

                            lbldsDestino.Caption = "Atividade"

                        End If

                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Fonte Recurso"

    ''' <summary>
    ''' Opens the funding-source lookup. The result returns through glbItemSelect, and the Tab
    ''' triggers the Leave validation.
    ''' </summary>
    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick

        '--------------------------------------------------------------------------
        'Objetivo: Consultar a fonte de recurso, para inclusão no campo texto
        '--------------------------------------------------------------------------

        funConsultaTabela("FonteRecurso", True)

        If glbItemSelect <> "" Then

            mskcdFonteRecurso.Text = glbItemSelect
            glbItemSelect = Null6

            SendKeys("{TAB}", False)

        End If

    End Sub


    ''' <summary>
    ''' Validates the funding source and sets up the application field depending on whether
    ''' applications are in use.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave
        '---------------------------------------------------------------------------------------
        '- Objetivo: Critica do campo Numero Fonte Recurso
        '---------------------------------------------------------------------------------------

        If supValidaCampo(mskcdFonteRecurso) Then

            ' For a specific source, the description comes from funBuscaFonteRecurso. An empty
            ' result sends focus back with no message from this handler.
            If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso Then

                mskcdFonteRecurso.Description = funBuscaFonteRecurso(Val(mskcdFonteRecurso.Text), True, False, 0, "")

                If mskcdFonteRecurso.Description = "" Then
                    supVoltaCampo(mskcdFonteRecurso)
                    Exit Sub
                End If

                ' When glbidUtilizaAplicacao is non-zero, the application field is reset to "all"
                ' and enabled. Focus then moves to it so it is filled next. Otherwise the field
                ' stays disabled.
                If glbidUtilizaAplicacao <> 0 Then
                    mskcdAplicacao.Text = glfTodosCodigoAplicacao
                    mskcdAplicacao.Description = "Todos"
                    mskcdAplicacao.Enabled = True
                Else
                    mskcdAplicacao.Enabled = False
                End If
                If mskcdAplicacao.Enabled Then
                    supVoltaCampo(mskcdAplicacao)
                    Exit Sub
                End If

            Else

                ' The "all" branch rewrites the source text to the sentinel and forces the
                ' application field to "all" as well, disabled.
                mskcdFonteRecurso.Text = glfTodasFonteRecurso
                mskcdFonteRecurso.Description = glfTodasFonteRecurso & " - Todas"
                mskcdAplicacao.Text = glfTodosCodigoAplicacao
                mskcdAplicacao.Description = "Todos"
                mskcdAplicacao.Enabled = False

            End If

        End If

    End Sub

#End Region

#Region "mskcdDespesa"

    ''' <summary>
    ''' Opens the function lookup and returns the chosen code through glbItemSelect.
    ''' </summary>
    Private Sub MskCdFuncao_ButtonClick() Handles mskcdFuncao.ButtonClick

        '--------------------------------------------------------------------------
        'Objetivo: Consultar a funcao, para inclusão no campo texto
        '--------------------------------------------------------------------------

        funConsultaTabela("Funcao", True)

        If glbItemSelect <> "" Then
            mskcdFuncao.Text = glbItemSelect
            glbItemSelect = Null6

            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' An empty function becomes 99 (all). If the user typed 99, the handler exits and the existing
    ''' description is kept. Other codes get their description from funBuscaFuncao, with no
    ''' not-found check here.
    ''' </summary>
    Private Sub mskcdFuncao_Leave() Handles mskcdFuncao.Leave
        '---------------------------------------------------------------------------------------
        '- Objetivo: Critica do campo Funcao
        '---------------------------------------------------------------------------------------

        If supValidaCampo(mskcdFuncao) Then

            If mskcdFuncao.Text = "" Then
                mskcdFuncao.Text = "99"
                mskcdFuncao.Description = "99-Todas"
            Else
                If mskcdFuncao.Text = "99" Then
                    Exit Sub
                Else
                    mskcdFuncao.Description = funBuscaFuncao(Val(mskcdFuncao.Text), False)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the organ lookup and returns the chosen code through glbItemSelect.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        '--------------------------------------------------------------------------
        'Objetivo: Consultar o Orgao, para inclusão no campo texto
        '--------------------------------------------------------------------------

        funConsultaTabela("Orgao", True)

        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            glbItemSelect = Null6

            SendKeys("{TAB}", False)
        End If


    End Sub


    ''' <summary>
    ''' Re-enables unit and, when departments are used, department. Either may have been disabled
    ''' when the organ was previously set to 99.
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
        '---------------------------------------------------------------------------------------
        '- Objetivo: Habilita campos Unidade e Departamento
        '---------------------------------------------------------------------------------------

        mskcdUnidade.Enabled = True

        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Checks access to the organ first. Organ 99 sets the unit to its "all" value (99 for a
    ''' 2-digit mask, otherwise 999) and disables the fields after it. When departments are in use,
    ''' it also forces the department to its "all" code and disables it.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        '---------------------------------------------------------------------------------------
        '- Objetivo: Critica do campo OrgaoUnidade
        '---------------------------------------------------------------------------------------

        If supValidaCampo(mskcdOrgao) Then

            If supCampoPreenchido(mskcdOrgao) Then
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                Else

                    If mskcdOrgao.Text = "99" Then
                        mskcdOrgao.Description = "Todos"
                        mskcdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                        mskcdUnidade.Description = "Todas"
                        sugDesabilitaDepois(mskcdUnidade)

                        If glbUsaDepartamento = True Then
                            mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                            mskcdDepartamento.Description = "Todas"
                            mskcdDepartamento.Enabled = False
                        End If
                    Else
                        ' The organ alone is looked up, passing unit 0 and 9999 as the remaining
                        ' arguments. An empty result clears the text and sends focus back.
                        mskcdOrgao.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), 0, 9999, False)
                        If mskcdOrgao.Description = "" Then
                            supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                            mskcdOrgao.Text = ""
                            supVoltaCampo(mskcdOrgao)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares the globals read by sugConsultaTabela: connection, title, table, columns, widths,
    ''' return column and SQL. It then runs the project/activity lookup for the current destination.
    ''' It works only when a destination is filled, or when glbPortaria42 is 2.
    ''' </summary>
    Private Sub mskcdProjAtividade_ButtonClick() Handles mskcdProjAtividade.ButtonClick

        '-----------------------------------------------------------------------------------
        '-Objetivo: Criar botão de consulta e se não existir opção, digitar
        '-----------------------------------------------------------------------------------
        If glbPortaria42 = 2 OrElse supCampoPreenchido(mskcdDestino) Then

            ' On any platform other than Access, the ODBC connect string is used with no database
            ' name. On Access, the movement database file is named instead.
            If glbPlataforma <> ENUM_PLATAFORMA.ACCESS Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbNomeDatabase = glbNomeDataBaseMvto
                glbConnect = ""
            End If

            If glbPortaria42 = 2 Then
                glbTituloConsulta = "Projeto/Atividade/Operações Especiais"
            Else
                glbTituloConsulta = "Projeto/Atividade"
            End If

            glbNomeTabela = "ProjetoAtividade"

            glbCampo = "@cdProjetoAtividade dsProjetoAtividade"
            glbNomeColunas = "[Código] [Nome]"

            glbTamanhoColunas = "7 80"

            glbRetorno = "cdProjetoAtividade"

            glbSQL = "SELECT cdDestino,cdProjetoAtividade,cdSubprojetoSubAtividade,dsProjetoAtividade"
            glbSQL = glbSQL & " FROM ProjetoAtividade WHERE cdDestino = " & Val(mskcdDestino.Text)
            ' Only top-level rows are listed (cdSubProjetoSubatividade = 0), sorted by code.
            glbSQL = glbSQL & " AND cdSubProjetoSubatividade = " & 0 & " ORDER BY cdProjetoAtividade"

            sugConsultaTabela(glbSQL)

            ' After the lookup, glbNomeDatabase is set back to CPC.MDB in glbCaminhoDiretorio on
            ' every platform, so later lookups start from that database.
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"

            If glbItemSelect <> "" Then
                mskcdProjAtividade.Text = glbItemSelect
                glbItemSelect = Null6

                SendKeys("{TAB}", False)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Validates a specific project/activity against the current destination. 9999 (all) and an
    ''' empty field skip the lookup.
    ''' </summary>
    Private Sub mskcdProjAtividade_Leave() Handles mskcdProjAtividade.Leave
        '-----------------------------------------------------------------------------------
        '-Objetivo: Critica campo PorjetoAtividade
        '-----------------------------------------------------------------------------------

        If supValidaCampo(mskcdProjAtividade) Then
            If supCampoPreenchido(mskcdProjAtividade) Then
                If Val(mskcdProjAtividade.Text) <> 9999 Then
                    mskcdProjAtividade.Description = funBuscaProjetoAtiv(Val(mskcdDestino.Text), Val(mskcdProjAtividade.Text), 0, False)

                    If mskcdProjAtividade.Description = "" Then
                        supSMsgBox("M1503 - Projeto/Atividade não cadastrado!", vbExclamation)
                        supVoltaCampo(mskcdProjAtividade)
                        Exit Sub
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Subfunction selection queries the "Programa" table and returns the code through
    ''' glbItemSelect.
    ''' </summary>
    Private Sub mskcdSubfuncao_ButtonClick() Handles mskcdSubfuncao.ButtonClick

        '--------------------------------------------------------------------------
        'Objetivo: Consultar o subfuncao, para inclusão no campo texto
        '--------------------------------------------------------------------------

        funConsultaTabela("Programa", True)

        If glbItemSelect <> "" Then
            mskcdSubfuncao.Text = glbItemSelect
            glbItemSelect = Null6

            SendKeys("{TAB}", False)

        End If

    End Sub

    ''' <summary>
    ''' An empty subfunction becomes 999 (all). A typed 999 exits and keeps the current description.
    ''' Other codes get their description from funBuscaPrograma.
    ''' </summary>
    Private Sub mskcdSubfuncao_Leave() Handles mskcdSubfuncao.Leave
        '---------------------------------------------------------------------------------------
        '- Objetivo: Critica do campo Subfuncao
        '---------------------------------------------------------------------------------------

        If supValidaCampo(mskcdSubfuncao) Then

            If mskcdSubfuncao.Text = "" Then
                mskcdSubfuncao.Text = "999"
                mskcdSubfuncao.Description = "Todas"

            Else
                If mskcdSubfuncao.Text = "999" Then
                    Exit Sub
                Else
                    mskcdSubfuncao.Description = funBuscaPrograma(Val(mskcdSubfuncao.Text), False, False)
                End If

            End If

        End If

    End Sub

#End Region


#Region "Unidade Gestora"

    ''' <summary>
    ''' The lookup and the filling of mskcdUG are handed entirely to clsGrupoUnidadeGestora.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        '--------------------------------------------------------------------------
        'Objetivo: Consultar a Unidade Gestora e seu grupo para inclusão no campo texto
        '--------------------------------------------------------------------------

        '----- Busca grupo da Unidade Gestora
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    ''' <summary>
    ''' After the group check passes, this sets locidFormaContabilizacao and then locCdUG, which the
    ''' rest of the class can read. Last, it enforces the user's unit permission.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        '--------------------------------------------------------------------------
        'Objetivo: Validar o leave do Grupo
        '--------------------------------------------------------------------------

        '----- Critica o grupo da Unidade Gestora
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' Codes below 9000 are read from UnidadeGestora. Codes of 9000 and above skip the
            ' table and take accounting form 1.
            If Val(mskcdUG.Text) < 9000 Then

                '-- Verifica a Forma de Contabilização da Unidade Gestora somente se não for grupo.
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)

                ' If the recordset cannot be created, the handler exits. locidFormaContabilizacao
                ' and locCdUG then keep whatever values they had before.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpUnidadeGestora) Then
                    Exit Sub
                End If

                If snpUnidadeGestora.EOF Then
                    'Unidade Gestora não cadastrada
                    supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                    snpUnidadeGestora.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub

                Else
                    ' The row's idFormaContabilizacao decides, in the next step, which unit goes
                    ' into locCdUG.
                    locidFormaContabilizacao = snpUnidadeGestora("idFormaContabilizacao").Value
                End If
                snpUnidadeGestora.Close()

            Else
                locidFormaContabilizacao = 1
            End If

            ' A federal institution whose accounting form is ContabilizaPrestacaoContas uses the
            ' creation unit. Every other case uses the typed unit. Example: typed 15, creation
            ' unit 1, federal with that form gives locCdUG = 1; otherwise locCdUG = 15.
            If glbTipoInstituicao = ENUM_TIPO_INSTITUICAO.FEDERAL And locidFormaContabilizacao = enuFormaContabilizacao.ContabilizaPrestacaoContas Then
                locCdUG = Val(glbCdUgCriacao)
            Else
                locCdUG = Val(mskcdUG.Text)
            End If

            '----- Se não tiver permissão zera a UG e passa o foco para ela
            If glbPermissaoUG <> 9999 Then '--- Não houve permissão para todas
                ' A glbPermissaoUG of 9999 allows every unit. Otherwise the typed code must match
                ' it. Example: permission 12 with 15 typed shows the message and sends focus back.
                If Val(mskcdUG.Text) <> glbPermissaoUG Then '--- A UG digitada é diferente da permitida
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If

        End If

    End Sub

#End Region

#End Region

#End Region

#Region "Novo Layout"

#End Region

End Class
