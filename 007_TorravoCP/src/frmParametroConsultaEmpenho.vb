' Parameter dialog for empenho searches of five kinds: Empenho, Subempenho, Restos, Subempenho
' Restos and Empenho Extra. A caller runs AbrirTela, which stores an extra SQL condition and sets
' lblServico's caption, and that caption then drives everything else. lblServico_Change lays out
' the fields and shows the form modally, and Form_Paint hides fields that do not apply to the
' kind. The Leave handlers check each code against lookups and access rules. sbbButtonBar_Consulta
' turns the fields into SQL text and column settings in shared globals, calls the generic grid
' lookup and unloads the form. Lookup buttons exchange the chosen code through glbItemSelect and
' glbWhere, which the handlers reset after reading.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class frmParametroConsultaEmpenho

    Dim locidFormaContabilizacao As Short

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
        AddHandler mskCdCredor.ButtonClick, AddressOf mskCdCredor_ButtonClick
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles Me.Load

        ' Holds the caller's help context ID so it can be handed back after this form has set its
        ' own help IDs.
        Dim lidContextHelpCorrente As Short

        ' The shared glbContextIDFuncao is swapped to a per-entry-system value only while
        ' subPoeHelpContexIdObjetos runs, then restored. Without the restore the calling form
        ' would keep this form's ID. For an entry system other than the three listed, the current
        ' ID is used unchanged.
        lidContextHelpCorrente = glbContextIDFuncao
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbContextIDFuncao = 3097
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbContextIDFuncao = 1097
        ElseIf SISTEMA_ENTRADA = "IAcetil" Then
            glbContextIDFuncao = 4097
        End If

        Call subPoeHelpContexIdObjetos(Me)

        glbContextIDFuncao = lidContextHelpCorrente

        ' The unit mask width follows the configured unit code size: 2 gives two positions ("#0"),
        ' 3 gives three ("##0"), and any other size falls back to four positions.
        If glbTamMascaraUnidade = 2 Then
            mskCdUnidade.Mask = "#0"
        ElseIf glbTamMascaraUnidade = 3 Then
            mskCdUnidade.Mask = "##0"
        Else
            mskCdUnidade.Mask = "###0"
        End If

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

    End Sub

    ''' <summary>
    ''' Runs on every repaint, so these visibility and caption settings are reapplied whenever the
    ''' form redraws. They depend only on lblServico's caption, which must already be set. Restos
    ''' kinds hide the despesa field and its description. Empenho and Subempenho hide the year and
    ''' its spinner. Empenho Extra relabels the despesa field as an account and gives it a help ID
    ''' chosen by entry system.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        If lblServico.Caption = "Restos" Or lblServico.Caption = "Subempenho Restos" Then

            mskCdDespesa.Visible = False
            lbldsContaDespesa.Visible = False

        End If

        If lblServico.Caption = "Empenho" Or lblServico.Caption = "Subempenho" Then

            mskAnoEmpenho.Visible = False
            spnAnoEmpenho.Visible = False

        End If

        If lblServico.Caption = "Empenho Extra" Then

            mskCdDespesa.Caption = "Conta:"

            If SISTEMA_ENTRADA = "CPcetil" Then
                mskCdDespesa.HelpContextID = 309715
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                mskCdDespesa.HelpContextID = 109715
            ElseIf SISTEMA_ENTRADA = "IAcetil" Then
                mskCdDespesa.HelpContextID = 409715
            End If

        End If

    End Sub

    ''' <summary>
    ''' Entry point for callers. It keeps parCondicaoSQL for sbbButtonBar_Consulta to append, then
    ''' sets the kind caption on the form instance reached through CPGeral. The caption is the only
    ''' record of the kind, and every other handler compares it to these exact literals, so a new
    ''' caption text must be added to all of those comparisons. An enum value outside the five cases
    ''' leaves the caption untouched.
    ''' </summary>
    Public Sub AbrirTela(parTipoEmpenho As TipoEmpenhoEnum, parCondicaoSQL As String)
        glfCondicaoSQL = parCondicaoSQL
        Select Case parTipoEmpenho
            Case TipoEmpenhoEnum.Empenho
                CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Empenho"
            Case TipoEmpenhoEnum.Subempenho
                CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Subempenho"
            Case TipoEmpenhoEnum.Restos
                CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Restos"
            Case TipoEmpenhoEnum.SubempenhoRestos
                CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Subempenho Restos"
            Case TipoEmpenhoEnum.Extra
                CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Empenho Extra"
        End Select
    End Sub

    ''' <summary>
    ''' Lays out the fields for the kind just set and then opens the form. The moves are relative to
    ''' the current Top values, so they assume the designer layout and a single caption change per
    ''' instance.
    ''' </summary>
    Private Sub lblServico_Change() Handles lblServico.Change

        ' When object of expense is in use and the kind is not Extra, its field is shown.
        ' Otherwise the year row moves up 720, which is two of the 360 row steps used below, to
        ' close the gap left by the hidden field.
        If (glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa And lblServico.Caption <> "Empenho Extra") Then
            mskCdObjetoDespesa.Visible = True
        Else
            mskAnoEmpenho.Top = mskAnoEmpenho.Top - 720
            spnAnoEmpenho.Top = spnAnoEmpenho.Top - 720
        End If

        ' Restos kinds place fields at absolute offsets from the unit field, which overrides the
        ' shift above. With the unit at Top U, the object goes to U+360 and the year to U+720.
        ' When object of expense is not used, the year ends at U+360 and takes the object's row.
        If lblServico.Caption = "Restos" Or lblServico.Caption = "Subempenho Restos" Then

            mskCdObjetoDespesa.Top = mskCdUnidade.Top + 360
            mskAnoEmpenho.Top = mskCdUnidade.Top + 720
            spnAnoEmpenho.Top = mskCdUnidade.Top + 720

            If glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuNaoUsaObjetoDespesa Then

                mskAnoEmpenho.Top = mskAnoEmpenho.Top - 360
                spnAnoEmpenho.Top = spnAnoEmpenho.Top - 360

            End If

        End If

        ' Extra documents have no orgao or unit, so both are hidden. The account field moves up
        ' two rows into their space, and the year is placed one row below it, replacing the
        ' earlier shift.
        If lblServico.Caption = "Empenho Extra" Then

            Caption = "Argumentos para Pesquisa de Documento Extraorçamentário"

            mskCdOrgao.Visible = False
            mskCdUnidade.Visible = False
            mskCdDespesa.Top = mskCdDespesa.Top - 720
            lbldsContaDespesa.Top = lbldsContaDespesa.Top - 720
            mskAnoEmpenho.Top = mskCdDespesa.Top + 360
            spnAnoEmpenho.Top = mskCdDespesa.Top + 360

        End If

        ' Show with 1 opens the form modally, so the caller of AbrirTela waits here until the form
        ' is closed; sbbButtonBar_Consulta closes it by unloading.
        Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' With Y as the year of glbDtMovimento, a year from Y-10 to Y is accepted. For example, Y-11
    ''' or Y+1 shows M1601 and sends focus back to the field. An empty year is allowed and adds no
    ''' year filter to the search.
    ''' </summary>
    Private Sub mskAnoEmpenho_Leave() Handles mskAnoEmpenho.Leave

        If supValidaCampo(mskAnoEmpenho) Then

            If mskAnoEmpenho.Text <> "" Then
                If Val(mskAnoEmpenho.Text) < Year(VariaveisGlobais.glbDtMovimento) - 10 Or Val(mskAnoEmpenho.Text) > Year(VariaveisGlobais.glbDtMovimento) Then
                    supSMsgBox("M1601 - Ano Inválido.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskAnoEmpenho)
                End If
            End If
        End If

    End Sub

    Private Sub mskCdCredor_Leave() Handles mskCdCredor.Leave

        mskCdCredor.Text = mskCdCredor.Text

        If supValidaCampo(mskCdCredor) Then

            If mskCdCredor.Text = "" Then

                mskCdCredor.Description = ""

            ElseIf mskCdCredor.Text = "99" Then

                mskCdCredor.Description = "Todos"

            Else

                mskCdCredor.Description = funBuscaFornecedor(CInt(mskCdCredor.Text), glbcdUGArgumento, True)

                If mskCdCredor.Description = "" Then

                    supVoltaCampo(mskCdCredor)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' For Extra documents this button picks an account straight from the chart of accounts; for
    ''' other kinds it opens the despesa search dialog. Either way the choice comes back in
    ''' glbItemSelect and is written to the field. A TAB then moves focus on, which runs
    ''' mskcdDespesa_Leave to check the choice.
    ''' </summary>
    Private Sub mskcdDespesa_ButtonClick() Handles mskCdDespesa.ButtonClick

        Dim rdo As New SULibrary.clsContainer
        Dim lplano As New clsPlanoCtaSellenorAssunto
        Dim lidVigencia As Integer
        Dim lcdContaContabilGrupo As String = ""

        If lblServico.Caption = "Empenho Extra" Then

            ' The chart version in force on 1 January of glbExercicio decides which accounts
            ' belong to the extra group below.
            lidVigencia = fugBuscaVigenciaPlanoConta(VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio))

            lplano.Inicializar(lidVigencia, "", "", "", "", #12/30/1899#)

            ' Returns the codes of the extra-account group as a comma-separated list for the two
            ' IN clauses in the query.
            lcdContaContabilGrupo = lplano.funRetornaContas(enuCodigoGruposAssuntoPlano.PlanoContaExtra, ",", #12/30/1899#)

            ' An empty list becomes "0" so the query never contains "in ()", which would not be
            ' valid SQL.
            If Trim(lcdContaContabilGrupo) = "" Then

                lcdContaContabilGrupo = "0"

            End If

            ' Matches analytic ('A') accounts from the list within the argument UG. It also
            ' matches synthetic ('S') accounts that have a child in PPAHierarquiaPlanoConta
            ' passing the same analytic, list and UG test. Only the first row of rdo is read
            ' afterwards.
            Call subBuscaPlano("((PPAOCOR.cdContaContabil in (" & lcdContaContabilGrupo & ")" & " AND idTipoConta = 'A'" & " AND cdUnidadeGestora = " & CStr(Val(glbcdUGArgumento)) & ")" &
                                " OR (PPAOcor.idTipoConta = 'S'" &
                                "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC" &
                                "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And cc.cdContaContabil = DD.cdContaContabil" &
                                "                   AND cc.cdContaContabil in (" & lcdContaContabilGrupo & ")" &
                                "                         AND idTipoConta = 'A'" &
                                "                         AND cdUnidadeGestora = " & CStr(Val(glbcdUGArgumento)) & ")))",
                                VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio), rdo, #12/30/1899#, False, True, False, False)

            ' Cleared first so that an empty result leaves the field unchanged below.
            glbItemSelect = ""

            If Not rdo.EOF Then

                glbItemSelect = rdo.FieldByName("cdContaContabil").AsString

            End If

            rdo = Nothing
            lplano = Nothing

        Else

            ' These globals place the despesa search dialog just below and to the right of the
            ' field. Past the limit tested next, it is moved 2655 back to the left.
            glbTopCalendario = mskCdDespesa.Top + Top + 315
            glbLeftCalendario = mskCdDespesa.Left + mskCdDespesa.Width + 1660

            If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then

                glbLeftCalendario = glbLeftCalendario - 2655

            End If

            ' glbWhere carries the UG restriction into the despesa search dialog. It is cleared at
            ' the end of this handler so later lookups do not inherit it.
            glbWhere = " AND DespesaSecundaria.cdUnidadeGestora = " & CInt(glbcdUGArgumento) & " "

            Dim FormParametro As New frmParametroConsultaDespesa

            ' The dialog gets the Tag "Todas" and is shown modally, so this handler resumes only
            ' after the dialog closes.
            FormParametro.Tag = "Todas"

            FormParametro.Show(1, Nothing)

        End If

        ' A selection is copied into the field, and glbItemSelect is reset so the next lookup does
        ' not see a stale code. A TAB then moves focus off the field, which runs its Leave
        ' validation.
        If glbItemSelect <> "" Then

            mskCdDespesa.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)

        End If

        glbWhere = ""

    End Sub

    ''' <summary>
    ''' Checks the despesa or account code according to the kind. Empty text clears both
    ''' descriptions, and "99" means all despesas, which requires glbAcessaUnicoOrgao = 99. Every
    ''' rejection shows a message, returns focus with supVoltaCampo and leaves with Exit Sub, so
    ''' later checks do not run.
    ''' </summary>
    Private Sub mskcdDespesa_Leave() Handles mskCdDespesa.Leave

        Dim lrdo As VBLibrary.DAORecordset
        Dim lcdOrgao As Short
        Dim lcdUnidade As Short

        If supValidaCampo(mskCdDespesa) Then

            If mskCdDespesa.Text = "" Then

                mskCdDespesa.Description = ""
                lbldsContaDespesa.Caption = ""

            ElseIf mskCdDespesa.Text = "99" Then

                If glbAcessaUnicoOrgao = 99 Then

                    mskCdDespesa.Description = "Todos"

                Else

                    Call supSMsgBox("M1122 - Usuário sem permissão de acesso a" & " todas as Despesas.", vbExclamation + vbOKOnly)

                    supVoltaCampo(mskCdDespesa)

                End If

            Else

                ' Extra documents take an account code, which must pass three checks in order: the
                ' account exists, it belongs to the extra-account group, and it is not synthetic
                ' ('S'). The description is blanked on the last two failures so that a rejected
                ' account is not shown with a name.
                If lblServico.Caption = "Empenho Extra" Then

                    mskCdDespesa.Description = funBuscaContaContabil(CInt(Val(mskCdDespesa.Text)), 9999, False, #12/30/1899#, False)

                    If Trim(mskCdDespesa.Description) = "" Then

                        supSMsgBox("Conta Contábil não cadastrada.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskCdDespesa)

                        Exit Sub

                    End If

                    If Not fugVerificaGrupoAssunto(mskCdDespesa.Text, enuCodigoGruposAssuntoPlano.PlanoContaExtra, #12/30/1899#) Then

                        supSMsgBox("Conta Contábil não pertence ao Grupo de Contas Extras.", vbExclamation + vbOKOnly)
                        mskCdDespesa.Description = ""
                        supVoltaCampo(mskCdDespesa)
                        Exit Sub

                    End If

                    If fugRetornaTipoConta(CInt(mskCdDespesa.Text), #12/30/1899#) = "S" Then

                        supSMsgBox("Conta Contábil não pode ser Sintética.", vbExclamation + vbOKOnly)
                        mskCdDespesa.Description = ""
                        supVoltaCampo(mskCdDespesa)
                        Exit Sub

                    End If

                Else

                    ' For the other kinds the code is a despesa read from
                    ' DATAVIEW_DESPESA_DESPESASECUNDARIA within the argument UG. The row supplies
                    ' the orgao and unit for the access check, the nature description shown in
                    ' lbldsContaDespesa, and the programa de trabalho shown as the field
                    ' description.
                    glbSQL = "Select cdOrgao, cdUnidade, dsNaturezaDespesa, cdNaturezaDespesa, cdProgramaTrabalho "
                    glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = " & CStr(Val(mskCdDespesa.Text))
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CInt(glbcdUGArgumento) & " "

                    ' If the recordset cannot be created, this handler shows no message and the
                    ' field keeps its text. Each early exit below closes lrdo before leaving.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.sulSnapshot, glbPlataforma, lrdo) Then
                        If lrdo.EOF Then
                            lrdo.Close()
                            supSMsgBox("M1100 - Despesa não cadastrada.", vbExclamation + vbOKOnly)

                            supVoltaCampo(mskCdDespesa)

                            Exit Sub
                        Else

                            lcdOrgao = lrdo![cdOrgao].Value
                            lcdUnidade = lrdo![cdUnidade].Value

                            ' The user must have access to the despesa's own orgao and unit, so a
                            ' despesa that exists is still refused when its orgao is outside the
                            ' user's access.
                            If Not funVerificaAcessoOrgao(lcdOrgao, lcdUnidade) Then

                                supSMsgBox("M1114 - Usuário sem permissão de acesso à" & " Despesa.", vbExclamation + vbOKOnly)
                                lrdo.Close()

                                supVoltaCampo(mskCdDespesa)

                                Exit Sub

                            End If

                            lbldsContaDespesa.Caption = lrdo![dsNaturezaDespesa].Value

                            ' An empty nature description counts as a missing nature of expense
                            ' and rejects the despesa.
                            If lbldsContaDespesa.Caption = "" Then

                                supSMsgBox("M1031 - Natureza da Despesa não cadastrada.", vbExclamation + vbOKOnly)
                                lrdo.Close()

                                supVoltaCampo(mskCdDespesa)

                                Exit Sub

                            End If

                            mskCdDespesa.Description = lrdo![cdProgramaTrabalho].Value
                            lrdo.Close()
                        End If
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Generic table lookup on ObjetoDespesa. The chosen code arrives in glbItemSelect, and the TAB
    ''' runs mskCdObjetoDespesa_Leave on it.
    ''' </summary>
    Private Sub mskCdObjetoDespesa_ButtonClick() Handles mskCdObjetoDespesa.ButtonClick

        Dim lNomeTabela As String = "ObjetoDespesa"

        Call funConsultaTabela(lNomeTabela, True)

        If glbItemSelect <> "" Then

            mskCdObjetoDespesa.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)

        End If

    End Sub

    Private Sub mskCdObjetoDespesa_Leave() Handles mskCdObjetoDespesa.Leave

        mskCdObjetoDespesa.Text = mskCdObjetoDespesa.Text

        If supValidaCampo(mskCdObjetoDespesa) Then

            If mskCdObjetoDespesa.Text = "" Then

                mskCdObjetoDespesa.Description = ""

            ElseIf Val(mskCdObjetoDespesa.Text) = 999999 Then

                mskCdObjetoDespesa.Description = "Todos"

            Else

                mskCdObjetoDespesa.Description = funBuscaObjetoDespesa(CInt(mskCdObjetoDespesa.Text), True)

                If mskCdObjetoDespesa.Description = "" Then

                    supVoltaCampo(mskCdObjetoDespesa)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Generic table lookup on Orgao. The chosen code comes back in glbItemSelect, and the TAB runs
    ''' mskCdOrgao_Leave on it.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick

        Dim lNomeTabela As String = "Orgao"

        Call funConsultaTabela(lNomeTabela, True)

        If glbItemSelect <> "" Then

            mskCdOrgao.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)

        End If

    End Sub

    ''' <summary>
    ''' "99" or "999" selects all orgaos, which is allowed only when glbAcessaUnicoOrgao is 99. It
    ''' also sets the unit to "99"/"Todas", so mskCdUnidade_Leave's rule that orgao 99 needs unit 99
    ''' holds. Focus then skips the unit and goes to the first visible of despesa, object and year,
    ''' or to the button bar if none is visible.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave

        If supValidaCampo(mskCdOrgao) Then

            mskCdOrgao.Text = mskCdOrgao.Text

            If mskCdOrgao.Text = "" Then

                mskCdOrgao.Description = ""

            ElseIf mskCdOrgao.Text = "99" Or mskCdOrgao.Text = "999" Then

                If glbAcessaUnicoOrgao = 99 Then

                    mskCdOrgao.Description = "Todos"
                    mskCdUnidade.Text = "99"
                    mskCdUnidade.Description = "Todas"

                    If mskCdDespesa.Visible = True Then

                        supVoltaCampo(mskCdDespesa)

                    ElseIf mskCdObjetoDespesa.Visible = True Then

                        supVoltaCampo(mskCdObjetoDespesa)

                    ElseIf mskAnoEmpenho.Visible = True Then

                        supVoltaCampo(mskAnoEmpenho)

                    Else

                        supVoltaCampo(sbbButtonBar)

                    End If

                Else

                    Call supSMsgBox("M1320 - Usuário sem permissão de acesso a todos os Orgãos.", vbExclamation + vbOKOnly)

                    supVoltaCampo(mskCdOrgao)

                End If

            Else

                'Verifica se o órgão é negado para o usuário com acesso a todas as contas
                'Acesso negado a todos os órgãos
                If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then

                    ' A denied orgao only returns focus; this handler shows no message of its own.
                    supVoltaCampo(mskCdOrgao)

                    Exit Sub

                End If

                ' A specific orgao is looked up with unit 0, and an empty description means the
                ' orgao is not registered.
                mskCdOrgao.Description = funBuscaOrgaoUnidade(CInt(mskCdOrgao.Text), 0, 9999, False)

                If mskCdOrgao.Description = "" Then

                    Call supSMsgBox("M1300 - Órgão não cadastrado.", vbExclamation + vbOKOnly)

                    supVoltaCampo(mskCdOrgao)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The unit lookup needs an orgao, whose text goes to funConsultaTabela through glbWhere;
    ''' without an orgao the button does nothing. Afterwards glbNomeDatabase is set to the entry
    ''' system's database file and glbWhere is cleared. For an entry system not listed here,
    ''' glbNomeDatabase is left as it is.
    ''' </summary>
    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick

        Dim lNomeTabela As String = "Unidade"

        If supCampoPreenchido(mskCdOrgao) Then

            glbWhere = mskCdOrgao.Text

            Call funConsultaTabela(lNomeTabela, True)

            If glbItemSelect <> "" Then

                mskCdUnidade.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)

            End If

            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"

            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"

            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"

            End If

            glbWhere = ""

        End If

    End Sub

    ''' <summary>
    ''' The checks run in a fixed order, and the first match wins: both fields empty, a unit without
    ''' an orgao (focus goes to the orgao), an empty unit, orgao "99" with any unit other than "99",
    ''' unit "99" or "999" (which needs glbAcessaUnicaUnidade = 99), and then a specific unit. For
    ''' example, orgao "99" with unit "999" is refused with M1213 before the all-units test is
    ''' reached.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave

        mskCdUnidade.Text = mskCdUnidade.Text

        If supValidaCampo(mskCdUnidade) Then

            If mskCdOrgao.Text = "" And mskCdUnidade.Text = "" Then

                mskCdUnidade.Description = ""

            ElseIf mskCdOrgao.Text = "" And mskCdUnidade.Text <> "" Then

                Call supSMsgBox("M1306 - Órgão deve ser preenchido.", vbExclamation + vbOKOnly)

                supVoltaCampo(mskCdOrgao)

            ElseIf mskCdUnidade.Text = "" Then

                mskCdUnidade.Description = ""

            ElseIf mskCdOrgao.Text = "99" And mskCdUnidade.Text <> "99" Then

                Call supSMsgBox("M1213 - Unidade deve ser 99.", vbExclamation + vbOKOnly)

                supVoltaCampo(mskCdUnidade)

            ElseIf mskCdUnidade.Text = "99" Or mskCdUnidade.Text = "999" Then

                If glbAcessaUnicaUnidade = 99 Then

                    mskCdUnidade.Description = "Todas"

                Else

                    Call supSMsgBox("M1316 - Usuário sem acesso a todas as Unidades.", vbExclamation + vbOKOnly)

                    supVoltaCampo(mskCdUnidade)

                End If

            Else

                'Verifica se a unidade é negada para o usuário com acesso a todas as contas
                'Acesso negado a todas as unidades
                If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then

                    ' A denied unit only returns focus, with no message from this handler.
                    supVoltaCampo(mskCdUnidade)

                    Exit Sub

                End If

                ' A unit whose value is zero, such as "0" or "00", counts as no unit. Its text and
                ' description are cleared, and the search will not filter by unit.
                If Val(mskCdUnidade.Text) = 0 Then

                    mskCdUnidade.Text = ""
                    mskCdUnidade.Description = ""

                Else

                    ' Looked up as the orgao and unit pair, and an empty description means that
                    ' pair is not registered.
                    mskCdUnidade.Description = funBuscaOrgaoUnidade(CInt(Val(mskCdOrgao.Text)), CInt(Val(mskCdUnidade.Text)), 9999, False)

                    If mskCdUnidade.Description = "" Then

                        Call supSMsgBox("M1302 - Unidade não cadastrada.", vbExclamation + vbOKOnly)

                        supVoltaCampo(mskCdUnidade)

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the search for the current kind in shared globals and hands it to supConsultaTabela2.
    ''' glbCampo, glbNomeColunas and glbTamanhoColunas describe the grid columns, glbRetorno names
    ''' the key fields returned on selection, and glbSQL holds the query. The query is assembled in
    ''' this order: select list, FROM and joins, the origin-specific filters chosen by lblOrigem,
    ''' the field filters, the caller's condition, and ORDER BY.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        glbWhere = ""

        If mskCdOrgao.Text <> "" And mskCdUnidade.Text <> "" Then

            ' Refreshes the unit description from the current orgao and unit before searching.
            mskCdUnidade.Description = funBuscaOrgaoUnidade(CInt(Val(mskCdOrgao.Text)), CInt(Val(mskCdUnidade.Text)), 9999, False)

        End If

        ' Platform 1 uses the movement database by name. Any other value uses the ODBC connection
        ' string and no database name.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        glbTituloConsulta = "Empenho"
        glbNomeTabela = "Empenho"

        If lblServico.Caption = "Empenho Extra" Then

            ' In every branch the three column strings run in parallel, one entry per column. Here
            ' there are 6 fields, 6 headers and 6 widths; Subempenho Restos has 7 of each,
            ' Subempenho has 8 and the default has 7. Adding a column means adding to all three
            ' strings.
            glbCampo = "EmpenhoExtra.dtAnoEmissao @EmpenhoExtra.nrEmpenho nrProcessoCompra cdFornecedor cdContaContabil vlEmpenhado"
            glbNomeColunas = "[Ano] [Empenho] [Proc.Compra] [Credor] [Conta Extra] [Valor]"
            glbTamanhoColunas = "5 9 12 6 10 18"

        ElseIf lblServico.Caption = "Restos" Then

            glbCampo = "Empenho.dtAnoEmissao @Empenho.nrEmpenho nrProcessoCompra cdFornecedor cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[Ano] [Empenho] [Proc.Compra] [Credor] [Obj.Desp.] [Valor]"
            glbTamanhoColunas = "5 9 12 6 9 15"

        ElseIf lblServico.Caption = "Subempenho Restos" Then

            glbCampo = "Subempenho.dtAnoEmissao @Subempenho.nrEmpenho Subempenho.nrSequenciaSubempenho nrProcessoCompra cdFornecedor cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[Ano] [Empenho] [Sub.] [Proc.Compra] [Credor] [O.Desp.] [Valor]"
            glbTamanhoColunas = "5 9 4 12 6 9 15"

        ElseIf lblServico.Caption = "Subempenho" Then

            glbCampo = "@Subempenho.nrEmpenho Subempenho.nrSequenciaSubempenho nrProcessoCompra cdFornecedor Empenho.cdDespesa Empenho.cdDespesaSecundaria cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[Empenho] [Sub.] [Proc.Compra] [Credor] [Despesa] [Despesa Sec.] [O.Desp.] [Valor]"
            glbTamanhoColunas = "9 4 12 6 9 12 9 15"

        Else

            glbCampo = "@Empenho.nrEmpenho nrProcessoCompra cdFornecedor Empenho.cdDespesa Empenho.cdDespesaSecundaria cdObjetoDespesa vlEmpenhado"

            ' In the default Empenho case, the value column is headed "Empenhado" when the origin
            ' is a payment or a payment reversal, and "Valor" otherwise.
            If lblOrigem.Caption = "Pagamento" Or lblOrigem.Caption = "Estorno Pagamento" Then

                glbNomeColunas = "[Empenho] [Proc.Compra] [Credor] [Despesa] [Despesa Sec.] [Obj.Desp.] [Empenhado]"

            Else

                glbNomeColunas = "[Empenho] [Proc.Compra] [Credor] [Despesa] [Despesa Sec.] [Obj.Desp.] [Valor]"

            End If

            glbTamanhoColunas = "9 12 6 9 12 9 18"

        End If

        ' The returned fields always include the empenho number. Subempenho kinds add the
        ' subempenho sequence, and Restos, Subempenho Restos and Extra add the issue year.
        If lblServico.Caption = "Subempenho" Then

            glbRetorno = "nrEmpenho nrSequenciaSubempenho"

        ElseIf lblServico.Caption = "Subempenho Restos" Then

            glbRetorno = "nrEmpenho nrSequenciaSubempenho dtAnoEmissao"

        ElseIf lblServico.Caption = "Empenho Extra" Or lblServico.Caption = "Restos" Then

            glbRetorno = "nrEmpenho dtAnoEmissao"

        Else

            glbRetorno = "nrEmpenho"

        End If

        'Monta SQL de consulta na tabela de Empenho
        If lblServico.Caption = "Empenho Extra" Then

            ' Extra documents are read from EmpenhoExtra, with their amounts in
            ' ValoresEmpenhoExtra.
            glbSQL = "SELECT EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, nrProcessoCompra, cdContaContabil, cdFornecedor, vlEmpenhado "

        ElseIf lblServico.Caption = "Restos" Then

            glbSQL = "SELECT Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdFornecedor, cdOrgaoRestos, cdUnidadeRestos, vlEmpenhado "

        ElseIf lblServico.Caption = "Subempenho Restos" Then

            glbSQL = "SELECT Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdFornecedor, cdOrgaoRestos, cdUnidadeRestos, vlEmpenhado "

        ElseIf lblServico.Caption = "Subempenho" Then

            glbSQL = "SELECT Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdFornecedor, Empenho.cdDespesa,Empenho.cdDespesaSecundaria, cdOrgao, cdUnidade, vlEmpenhado "

        Else

            glbSQL = "SELECT Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdObjetoDespesa,"
            glbSQL = glbSQL & "cdFornecedor, Empenho.cdDespesa,Empenho.cdDespesaSecundaria, cdOrgao, cdUnidade, vlEmpenhado "

        End If

        If lblServico.Caption = "Empenho Extra" Then

            ' The header and amounts are joined on year, number and UG, and both tables are
            ' restricted to the argument UG.
            glbSQL = glbSQL & "FROM EmpenhoExtra, ValoresEmpenhoExtra "
            glbSQL = glbSQL & "WHERE EmpenhoExtra.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
            glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
            glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = ValoresEmpenhoExtra.cdUnidadeGestora"
            glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND ValoresEmpenhoExtra.cdUnidadeGestora = " & CInt(glbcdUGArgumento)

            ' For OB emission the document needs an open balance, vlEmpenhado − vlAnulado >
            ' vlPago. vlEmpenhado must also exceed the vlEmpenho already in DATAVIEW_ItensChequeOB
            ' items with idEmpenho 2 and a status other than 3 or 4; COALESCE makes that sum 0
            ' when there are no items. For example, empenhado 1000, anulado 0 and pago 200 is
            ' excluded when the items total 1000 and kept when they total 600.
            If lblOrigem.Caption = "EmissaoOBE" Then

                glbSQL = glbSQL & " AND vlEmpenhado - vlAnulado > vlPago"
                glbSQL = glbSQL & " AND vlEmpenhado > (SELECT COALESCE(SUM(vlEmpenho), 0) FROM DATAVIEW_ItensChequeOB ITENSCHEQUEBORDERO "
                glbSQL = glbSQL & " WHERE EmpenhoExtra.nrEmpenho = ITENSCHEQUEBORDERO.nrEmpenho"
                glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = ITENSCHEQUEBORDERO.cdUnidadeGestora"
                glbSQL = glbSQL & " AND EmpenhoExtra.dtAnoEmissao = ITENSCHEQUEBORDERO.dtAnoEmissao"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idStatusOBE <> 3 AND ITENSCHEQUEBORDERO.idStatusOBE <> 4"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idEmpenho = 2)"

            End If

        ElseIf lblServico.Caption = "Restos" Then

            ' Restos reads the empenho's own values (sequence 0 in ValoresEmpenho) and keeps only
            ' empenhos issued before the year of glbDtMovimento.
            glbSQL = glbSQL & "FROM Empenho, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)

            ' Here the balance test uses vlLiquidado, counting items with idEmpenho 1 and sequence
            ' 0. For example, liquidated 500, paid 100 and items totalling 300 qualifies, because
            ' 500 > 100 and 500 > 300; items totalling 500 would exclude it.
            If lblOrigem.Caption = "EmissaoOBE" Then

                glbSQL = glbSQL & " AND vlLiquidado > vlPago"
                glbSQL = glbSQL & " AND vlLiquidado > (SELECT COALESCE(SUM(vlEmpenho), 0) FROM DATAVIEW_ItensChequeOB ITENSCHEQUEBORDERO "
                glbSQL = glbSQL & " WHERE Empenho.nrEmpenho = ITENSCHEQUEBORDERO.nrEmpenho"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ITENSCHEQUEBORDERO.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ITENSCHEQUEBORDERO.dtAnoEmissao"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.nrSequenciaSubempenho = 0"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idStatusOBE <> 3 AND ITENSCHEQUEBORDERO.idStatusOBE <> 4"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idEmpenho = 1)"

            End If

        ElseIf lblServico.Caption = "Subempenho Restos" Then

            ' Subempenho joins ValoresEmpenho on its own sequence, and Empenho joins
            ' ValoresEmpenho on year, number and UG. Only subempenhos issued before the movement
            ' year are kept.
            glbSQL = glbSQL & "FROM Subempenho, Empenho, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)

            ' Same OB test as Restos, but the item sum is matched on the subempenho's own
            ' sequence.
            If lblOrigem.Caption = "EmissaoOBE" Then

                glbSQL = glbSQL & " AND vlLiquidado > vlPago"
                glbSQL = glbSQL & " AND vlLiquidado > (SELECT COALESCE(SUM(vlEmpenho), 0) FROM DATAVIEW_ItensChequeOB ITENSCHEQUEBORDERO "
                glbSQL = glbSQL & " WHERE Empenho.nrEmpenho = ITENSCHEQUEBORDERO.nrEmpenho"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ITENSCHEQUEBORDERO.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ITENSCHEQUEBORDERO.dtAnoEmissao"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idEmpenho = 1"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idStatusOBE <> 3 AND ITENSCHEQUEBORDERO.idStatusOBE <> 4"
                glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ITENSCHEQUEBORDERO.nrSequenciaSubempenho)"

            End If

        ElseIf lblServico.Caption = "Subempenho" Then

            ' Subempenho also joins Despesa through the parent empenho's cdDespesa and UG, so only
            ' subempenhos whose empenho has a matching Despesa row are listed.
            glbSQL = glbSQL & "FROM Subempenho, Empenho, Despesa, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)

            ' Same OB test, with the item sum matched on the subempenho's sequence.
            If lblOrigem.Caption = "EmissaoOBE" Then

                glbSQL = glbSQL & " AND vlLiquidado > vlPago"
                glbSQL = glbSQL & " AND vlLiquidado > (SELECT COALESCE(SUM(vlEmpenho), 0) FROM DATAVIEW_ItensChequeOB ITENSCHEQUEBORDERO "
                glbSQL = glbSQL & " WHERE Empenho.nrEmpenho = ITENSCHEQUEBORDERO.nrEmpenho"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ITENSCHEQUEBORDERO.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ITENSCHEQUEBORDERO.dtAnoEmissao"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idEmpenho = 1"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idStatusOBE <> 3 AND ITENSCHEQUEBORDERO.idStatusOBE <> 4"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.nrSequenciaSubempenho = SubEmpenho.nrSequenciaSubempenho)"

            ElseIf lblOrigem.Caption = "Pagamento" Then

                ' For payment, a row qualifies when liquidated exceeds paid. Because AND binds
                ' tighter than OR, it also qualifies when it is fully paid and a liquidation
                ' movement exists whose vlMovimento equals the summed retentions for that
                ' liquidation plus its reversals in MovimentoEstorno. That movement must have no
                ' related movement of type 445 or 453 with zero value and retention 99999, unless
                ' that movement is itself followed by one of type 446 or 454.
                glbSQL = glbSQL & "  AND ((vlliquidado - vlpago > 0) OR "
                glbSQL = glbSQL & "       (vlliquidado = vlpago ) AND EXISTS "
                glbSQL = glbSQL & "       (SELECT 1 FROM Movimento,"
                glbSQL = glbSQL & "               (SELECT cdUnidadeGestora, nrSequenciaLiquidacao, idEmpenho, Sum(vlRetencao) as SomaRetencao"
                glbSQL = glbSQL & "                  FROM RetencaoEmpenho"
                glbSQL = glbSQL & "                 WHERE RetencaoEmpenho.idEmpenho = 1"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                glbSQL = glbSQL & "              GROUP BY cdUnidadeGestora, nrSequenciaLiquidacao, idEmpenho) RetencaoLiquidacao"
                glbSQL = glbSQL & "         WHERE RetencaoLiquidacao.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND RetencaoLiquidacao.nrSequenciaLiquidacao = Movimento.nrSequencia"
                glbSQL = glbSQL & "           AND RetencaoLiquidacao.idEmpenho = Movimento.idEmpenho"
                glbSQL = glbSQL & "           AND vlMovimento = SomaRetencao"
                glbSQL = glbSQL & "               + COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno"
                glbSQL = glbSQL & "                            Where Movimentoestorno.nrSequencia = Movimento.nrSequencia"
                glbSQL = glbSQL & "                              AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "                              AND Movimentoestorno.dtAno = Movimento.dtAnoEmissao),0)"
                glbSQL = glbSQL & "           AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & "           AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & "           AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & "           AND Movimento.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                glbSQL = glbSQL & "           AND NOT EXISTS"
                glbSQL = glbSQL & "              (SELECT 1 FROM Movimento B"
                glbSQL = glbSQL & "                Where B.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "                  AND B.nrSequenciaSistema = Movimento.nrSequencia"
                glbSQL = glbSQL & "                  AND B.idEmpenho = Movimento.idEmpenho"
                glbSQL = glbSQL & "                  AND cdTipoMovimento IN (445,453)"
                glbSQL = glbSQL & "                  AND vlMovimento = 0 AND cdRetencao = 99999"
                glbSQL = glbSQL & "                  AND NOT EXISTS (SELECT 1 FROM Movimento C"
                glbSQL = glbSQL & "                                   Where C.cdUnidadeGestora = B.cdUnidadeGestora"
                glbSQL = glbSQL & "                                     AND C.nrSequenciaSistema = B.nrSequencia"
                glbSQL = glbSQL & "                                     AND cdTipoMovimento IN (446,454)))"
                glbSQL = glbSQL & "      ))"

            ElseIf lblOrigem.Caption = "Estorno Pagamento" Then

                ' A payment reversal only lists rows that have something paid.
                glbSQL = glbSQL & " AND vlPago > 0"

            End If

        Else

            ' The default Empenho kind joins Despesa and uses only the empenho's own values,
            ' sequence 0, not those of its subempenhos.
            glbSQL = glbSQL & "FROM Empenho, Despesa, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & CInt(glbcdUGArgumento)

            ' Same OB test as Restos, counting items with idEmpenho 1 and sequence 0.
            If lblOrigem.Caption = "EmissaoOBE" Then

                glbSQL = glbSQL & " AND vlLiquidado > vlPago"
                glbSQL = glbSQL & " AND vlLiquidado > (SELECT COALESCE(SUM(vlEmpenho), 0) FROM DATAVIEW_ItensChequeOB ITENSCHEQUEBORDERO "
                glbSQL = glbSQL & " WHERE Empenho.nrEmpenho = ITENSCHEQUEBORDERO.nrEmpenho"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ITENSCHEQUEBORDERO.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ITENSCHEQUEBORDERO.dtAnoEmissao"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idEmpenho = 1"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.idStatusOBE <> 3 AND ITENSCHEQUEBORDERO.idStatusOBE <> 4"
                glbSQL = glbSQL & " AND ITENSCHEQUEBORDERO.nrSequenciaSubempenho = 0)"

            ElseIf lblOrigem.Caption = "Pagamento" Then

                ' Same payment test as for Subempenho, applied to the empenho's sequence-0 values.
                glbSQL = glbSQL & "  AND ((vlliquidado - vlpago > 0) OR "
                glbSQL = glbSQL & "       (vlliquidado = vlpago ) AND EXISTS "
                glbSQL = glbSQL & "       (SELECT 1 FROM Movimento,"
                glbSQL = glbSQL & "               (SELECT cdUnidadeGestora, nrSequenciaLiquidacao, idEmpenho, Sum(vlRetencao) as SomaRetencao"
                glbSQL = glbSQL & "                  FROM RetencaoEmpenho"
                glbSQL = glbSQL & "                 WHERE RetencaoEmpenho.idEmpenho = 1"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & "                   AND RetencaoEmpenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                glbSQL = glbSQL & "              GROUP BY cdUnidadeGestora, nrSequenciaLiquidacao, idEmpenho) RetencaoLiquidacao"
                glbSQL = glbSQL & "         WHERE RetencaoLiquidacao.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND RetencaoLiquidacao.nrSequenciaLiquidacao = Movimento.nrSequencia"
                glbSQL = glbSQL & "           AND RetencaoLiquidacao.idEmpenho = Movimento.idEmpenho"
                glbSQL = glbSQL & "           AND vlMovimento = SomaRetencao"
                glbSQL = glbSQL & "               + COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno"
                glbSQL = glbSQL & "                            Where Movimentoestorno.nrSequencia = Movimento.nrSequencia"
                glbSQL = glbSQL & "                              AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "                              AND Movimentoestorno.dtAno = Movimento.dtAnoEmissao),0)"
                glbSQL = glbSQL & "           AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & "           AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & "           AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & "           AND Movimento.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                glbSQL = glbSQL & "           AND NOT EXISTS"
                glbSQL = glbSQL & "              (SELECT 1 FROM Movimento B"
                glbSQL = glbSQL & "                Where B.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "                  AND B.nrSequenciaSistema = Movimento.nrSequencia"
                glbSQL = glbSQL & "                  AND B.idEmpenho = Movimento.idEmpenho"
                glbSQL = glbSQL & "                  AND cdTipoMovimento IN (445,453)"
                glbSQL = glbSQL & "                  AND vlMovimento = 0 AND cdRetencao = 99999"
                glbSQL = glbSQL & "                  AND NOT EXISTS (SELECT 1 FROM Movimento C"
                glbSQL = glbSQL & "                                   Where C.cdUnidadeGestora = B.cdUnidadeGestora"
                glbSQL = glbSQL & "                                     AND C.nrSequenciaSistema = B.nrSequencia"
                glbSQL = glbSQL & "                                     AND cdTipoMovimento IN (446,454)))"
                glbSQL = glbSQL & "      ))"

            ElseIf lblOrigem.Caption = "Estorno Pagamento" Then

                glbSQL = glbSQL & " AND vlPago > 0"

            End If

        End If

        ' The year filter is placed on the table that holds the issue year for the kind.
        If mskAnoEmpenho.Text <> "" Then

            If lblServico.Caption = "Empenho Extra" Then

                glbSQL = glbSQL & " AND EmpenhoExtra.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)

            ElseIf lblServico.Caption = "Restos" Then

                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)

            ElseIf lblServico.Caption = "Subempenho Restos" Then

                glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)

            ElseIf lblServico.Caption = "Subempenho" Then

                glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)

            Else

                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = " & Val(mskAnoEmpenho.Text)

            End If

        End If

        ' Orgao and unit filters use cdOrgaoRestos and cdUnidadeRestos for Restos kinds, and
        ' cdOrgao and cdUnidade otherwise. The orgao filter is skipped when the field is empty or
        ' "99", and the unit filter when it is empty, "99" or "999".
        If mskCdOrgao.Text <> "" AndAlso mskCdOrgao.Text <> "99" Then

            If lblServico.Caption = "Restos" Or lblServico.Caption = "Subempenho Restos" Then

                glbSQL = glbSQL & " AND cdOrgaoRestos = " & Val(mskCdOrgao.Text)

            Else

                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskCdOrgao.Text)

            End If

        End If

        If mskCdUnidade.Text <> "" AndAlso (mskCdUnidade.Text <> "99" And mskCdUnidade.Text <> "999") Then

            If lblServico.Caption = "Restos" Or lblServico.Caption = "Subempenho Restos" Then

                glbSQL = glbSQL & " AND cdUnidadeRestos = " & Val(mskCdUnidade.Text)

            Else

                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskCdUnidade.Text)

            End If

        End If

        ' No credor filter is added when the field is empty or exactly "99999".
        If mskCdCredor.Text <> "" AndAlso mskCdCredor.Text <> "99999" Then

            glbSQL = glbSQL & " AND cdFornecedor = " & Val(mskCdCredor.Text)

        End If

        ' For non-Extra kinds the code matches either the primary or the secondary despesa, and
        ' the parentheses keep the OR from escaping the other AND terms. For example, code 12
        ' finds empenhos where cdDespesa = 12 or cdDespesaSecundaria = 12.
        If mskCdDespesa.Text <> "" AndAlso mskCdDespesa.Text <> "99999" Then

            If lblServico.Caption = "Empenho Extra" Then

                glbSQL = glbSQL & " AND EmpenhoExtra.cdContaContabil = " & Val(mskCdDespesa.Text)

            Else

                glbSQL = glbSQL & " AND (Empenho.cdDespesa = " & Val(mskCdDespesa.Text)
                glbSQL = glbSQL & "      OR Empenho.cdDespesaSecundaria = " & Val(mskCdDespesa.Text) & ")"

            End If

        End If

        ' The object filter uses the same 999999 sentinel as mskCdObjetoDespesa_Leave.
        If mskCdObjetoDespesa.Text <> "" AndAlso Val(mskCdObjetoDespesa.Text) <> 999999 Then

            glbSQL = glbSQL & " AND cdObjetoDespesa = " & Val(mskCdObjetoDespesa.Text)

        End If

        ' The caller's condition from AbrirTela is appended as it stands, after all WHERE terms
        ' and before ORDER BY, so it must begin with a connector such as AND.
        If Not String.IsNullOrWhiteSpace(glfCondicaoSQL) Then
            glbSQL = glbSQL & " " & glfCondicaoSQL
        End If

        ' Each kind sorts by year, number (plus sequence for subempenhos), process and supplier,
        ' then by its own account, despesa or restos orgao and unit columns.
        If lblServico.Caption = "Empenho Extra" Then

            glbSQL = glbSQL & " ORDER BY EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "cdContaContabil"

        ElseIf lblServico.Caption = "Subempenho" Then

            glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "Empenho.cdDespesa"

        ElseIf lblServico.Caption = "Restos" Then

            glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "cdOrgaoRestos, cdUnidadeRestos"

        ElseIf lblServico.Caption = "Subempenho Restos" Then

            glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "cdOrgaoRestos, cdUnidadeRestos"

        Else

            glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "Empenho.cdDespesa"

        End If

        ' Empenho and Subempenho get a wider result grid.
        If lblServico.Caption = "Empenho" Or lblServico.Caption = "Subempenho" Then

            modSUFORMS.frmConsultaTabela.Width = 7900

        End If

        ' Runs the lookup with glbSQL, together with the column and return globals set above.
        Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        ' Resets glbNomeDatabase to the entry system's database file after the lookup, as
        ' mskCdUnidade_ButtonClick does.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"

        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"

        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"

        End If

        ' Unloading ends the modal Show in lblServico_Change, so control returns to the caller of
        ' AbrirTela.
        VBLibrary.VB6Methods.Unload6(Me)

    End Sub

    ''' <summary>
    ''' Clears every field and description, including the despesa nature label, and puts focus back
    ''' on the credor field. The kind caption and the caller's condition are kept.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskCdCredor.Text = ""
        mskCdCredor.Description = ""
        mskCdOrgao.Text = ""
        mskCdOrgao.Description = ""
        mskCdUnidade.Text = ""
        mskCdUnidade.Description = ""
        mskCdDespesa.Text = ""
        mskCdDespesa.Description = ""
        lbldsContaDespesa.Caption = ""
        mskCdObjetoDespesa.Text = ""
        mskCdObjetoDespesa.Description = ""
        mskAnoEmpenho.Text = ""

        supVoltaCampo(mskCdCredor)

    End Sub

    ''' <summary>
    ''' The down spinner stops at Y-10, where Y is the year of glbDtMovimento. An empty year has Val
    ''' 0, which is not above Y-10, so nothing happens.
    ''' </summary>
    Private Sub spnAnoEmpenho_DownClick() Handles spnAnoEmpenho.DownClick

        If Val(mskAnoEmpenho.Text) > Year(VariaveisGlobais.glbDtMovimento) - 10 Then

            mskAnoEmpenho.Text = Val(mskAnoEmpenho.Text) - 1

        End If

    End Sub

    ''' <summary>
    ''' With an empty year, the up spinner first writes Y-10 and then, because Y-10 &lt; Y,
    ''' increments it to Y-9. It never goes past Y, matching the range that mskAnoEmpenho_Leave
    ''' accepts.
    ''' </summary>
    Private Sub spnAnoEmpenho_UpClick() Handles spnAnoEmpenho.UpClick

        If mskAnoEmpenho.Text = "" Then

            mskAnoEmpenho.Text = Year(VariaveisGlobais.glbDtMovimento) - 10

        End If

        If Val(mskAnoEmpenho.Text) < Year(VariaveisGlobais.glbDtMovimento) Then

            mskAnoEmpenho.Text = Val(mskAnoEmpenho.Text) + 1

        End If

    End Sub
    ''' <summary>
    ''' Extra SQL condition set by AbrirTela and appended by sbbButtonBar_Consulta; when it is empty
    ''' or whitespace nothing is added.
    ''' </summary>
    Dim glfCondicaoSQL As String = ""

End Class
