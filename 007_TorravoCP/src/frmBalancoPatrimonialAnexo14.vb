' Drives a form that gathers the options for a balance-sheet report (Anexo 14) and prints it. It
' checks the user's inputs as each field is left, then in sbbButtonBar_Imprime builds several data
' containers through the modAnexo14 builders and passes them with report variables to a
' clsRelatorioDesenvolvimento. Form_Load must run before printing: it decides whether the prior
' exercise used the PCASP plan, fixes the start date and caches the deepest account level.
' sbbButtonBar_Limpa resets every option to its defaults. Many steps share module-level globals
' such as glbSQL, glbSnapShot and glbExercicio with the library helpers, so each query helper's
' result must be read before the next query runs.
Imports SUControls
Imports SULibrary
Imports SULibrary.clsRelatorioDesenvolvimento
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.modAnexo14
Imports VBLibrary.VBRUN.CheckBoxConstants

Partial Public Class frmBalancoPatrimonialAnexo14

    ''' <summary>
    ''' Holds the management-unit group typed in mskcdUG; mskcdUG_Leave validates through it,
    ''' sbbButtonBar_Limpa reloads it, and printing reads its inGrupoUnidadeGestora.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Nonzero when December was chosen and fugExercicioEncerradoUG reports the exercise closed for
    ''' the unit; printing then sends month 14 instead of 13.
    ''' </summary>
    Private locidEncerramento As Short
    ''' <summary>
    ''' Report code handed to the report factory, signer publishing and the configuration form;
    ''' sbbButtonBar_Limpa sets it to 179.
    ''' </summary>
    Private loccdRelatorio As Short
    ''' <summary>
    ''' Set by funInicializa_AnoAnterior; sbbButtonBar_Limpa reads it to allow the prior-exercise
    ''' column only when both exercises use PCASP.
    ''' </summary>
    Private glfUsaPCASP_AnoAnterior As Boolean

    ''' <summary>
    ''' Month code sent to the report and the builders: the actual month, 13 for December, or 14 for
    ''' a closed December.
    ''' </summary>
    Dim glfMes As Short
    Dim glfGrupoUg As String = ""
    Dim glfDescricaoMes As String = ""
    Dim glfDescricaoTotalizador As String = ""
    Dim glfDescricaoTitulo As String = ""
    ''' <summary>
    ''' Deepest account level, cached once in Form_Load and used by SpnNrNivel_UpClick as an upper
    ''' bound.
    ''' </summary>
    Dim glfnrUltimoNivel As Short

    ''' <summary>
    ''' Sets glfUsaPCASP_AnoAnterior by first checking that DIRETORIOBASES lists the previous
    ''' exercise, then reading idPlanoPadrao from that year's CPC Parametros. If the previous year
    ''' is not listed, the flag is False.
    ''' </summary>
    Private Function funInicializa_AnoAnterior() As Object
        Dim rsDiretorioBases As VBLibrary.DAORecordset = Nothing
        glbSQL = "SELECT dtExercicio FROM DIRETORIOBASES"
        glbSQL = glbSQL & " WHERE DTEXERCICIO = " & glbExercicio - 1
        ' The branch runs when supCreateRecordset reports success, i.e. its negated result equals
        ' zero.
        If (Not supCreateRecordset(glbSQL, tpNormal, glbDataBasePA, glbDataBasePAODBC, tpPadrao, glbPlataforma, rsDiretorioBases)) = 0 Then
            If Not rsDiretorioBases.EOF Then
                ' Closed here because the same variable is reused for the next recordset.
                rsDiretorioBases.Close()
                ' Takes the two-digit year from the exercise, e.g. 2025 gives "25".
                Dim dtAnoAnterior As Short = CShort(Mid(CStr(glbExercicio), 3, 2))
                ' Rewrites every "25" in the SQL prefix as "24", for example, so the name points
                ' at the previous year's databases, then appends the CPC Parametros table.
                glbSQL = Replace(glbPrefixoSql, CStr(dtAnoAnterior), CStr(dtAnoAnterior - 1), 1, -1, CompareMethod.Binary) & "CPC.dbo.Parametros"
                If (Not supCreateRecordset(glbSQL, tpReadCommited, glbDatabaseMvto, glbDatabaseMvtoODBC, tpPadrao, glbPlataforma, rsDiretorioBases)) <> 0 Then
                    supSMsgBox("Não foi possível efetuar a conexão com as bases do exercício de " & glbExercicio - 1 & ".", vbExclamation)
                    GoTo Sair
                End If
                If Not rsDiretorioBases.EOF Then
                    ' A plan-standard id of 3 is what marks the prior exercise as using PCASP.
                    glfUsaPCASP_AnoAnterior = (rsDiretorioBases("idPlanoPadrao").Value = 3)
                End If
            Else
                glfUsaPCASP_AnoAnterior = False
            End If
            rsDiretorioBases.Close()
        End If
Sair:
    End Function


    ''' <summary>
    ''' Turns the superavit/deficit grouping options on or off with the checkbox. When it is
    ''' checked, Fonte de Recurso is preselected and the Aplicação options open only if the entity
    ''' uses an application code. When it is unchecked, every option is cleared, so
    ''' funTipoAgrupamento would return 0.
    ''' </summary>
    Private Sub chkSuperavitDeficitFinanceiro_Click() Handles chkSuperavitDeficitFinanceiro.Click
        Try
            If chkSuperavitDeficitFinanceiro.Value = vbChecked Then
                optAplicacao.Enabled = (glbidUtilizaAplicacao <> 0)
                optAplicacaoGrupo.Enabled = (glbidUtilizaAplicacao <> 0)
                optFonteRecurso.Enabled = True
                optFonteRecursoGrupo.Enabled = True
                optFonteRecurso.Value = True
            Else
                optAplicacao.Enabled = False
                optAplicacaoGrupo.Enabled = False
                optFonteRecurso.Enabled = False
                optFonteRecursoGrupo.Enabled = False

                optFonteRecurso.Value = False
                optFonteRecursoGrupo.Value = False
                optAplicacao.Value = False
                optAplicacaoGrupo.Value = False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' When unfolding is switched off, the level goes back to the minimum of 3 and the level editor
    ''' and spinner are locked.
    ''' </summary>
    Private Sub chkUtilizaDesdobramento_Click() Handles chkUtilizaDesdobramento.Click
        Try
            If chkUtilizaDesdobramento.Value = vbChecked Then
                msknrNivel.Enabled = True
                SpnNrNivel.Enabled = True
                Exit Sub
            End If
            msknrNivel.Text = "3"
            msknrNivel.Enabled = False
            SpnNrNivel.Enabled = False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared calendar as a modal dialog next to the final-date field. glbDtCalendario is
    ''' seeded with the movement date and read back after the dialog closes; it is copied into the
    ''' field only if it still holds a valid date.
    ''' </summary>
    Private Sub mskdtMesFinal_ButtonClick() Handles mskdtMesFinal.ButtonClick
        glbDtCalendario = VariaveisGlobais.glbDtMovimento
        ' The fixed offsets place the calendar just below and to the right of the field, in form
        ' coordinates.
        glbTopCalendario = CInt(mskdtMesFinal.Top + Me.Top + 1260)
        glbLeftCalendario = CInt(mskdtMesFinal.Left + mskdtMesFinal.Width + Me.Left + 270)
        ' Pulls the calendar 2655 units back to the left when the computed left position passes
        ' the screen value it is compared with.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)
        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtMesFinal.Text = CStr(glbDtCalendario)
        End If
    End Sub

    ''' <summary>
    ''' The final date must fall in the movement date's year and must not come before the initial
    ''' date.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        If supValidaCampo(mskdtMesFinal) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                If Year(CDate(mskdtMesFinal.Text)) <> Year(VariaveisGlobais.glbDtMovimento) Then
                    supSMsgBox("Ano Inválido!", vbInformation)
                    supVoltaCampo(mskdtMesFinal)
                ElseIf VBLibrary.VB6Methods.CDate6(mskdtMesFinal.Text) > #12/30/1899# Then
                    ' A negative day difference means the final date comes before the initial
                    ' date; e.g. initial 01/01 and final 31/12 of the previous day count gives a
                    ' negative value and is rejected.
                    If VBLibrary.VB6VariantMethods.DateDiff6("d", mskdtMesInicial.Text, mskdtMesFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("Data Final menor que Data Inicial.", vbExclamation)
                        supVoltaCampo(mskdtMesFinal)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the unfolding level between 3 and the deepest allowed level. Each limit check calls
    ''' funRetornaUltimoNivel again, which re-runs its queries every time.
    ''' </summary>
    Private Sub msknrNivel_Leave() Handles msknrNivel.Leave
        Try
            If supValidaCampo(msknrNivel) = False Then Exit Sub
            If supCampoPreenchido(msknrNivel) = False Then Exit Sub
            If Val(msknrNivel.Text) < 3 Then
                supSMsgBox("O relatório deve ser desdobrado até pelo menos o 3º nível.", vbExclamation)
                msknrNivel.Text = "3"
                supVoltaCampo(msknrNivel)
            ElseIf CInt(chkContasRedutoras.Value) And funExisteContaReduzida() And CDbl(msknrNivel.Text) > funRetornaUltimoNivel() Then
                supSMsgBox("Permitido desdobrar até o " & funRetornaUltimoNivel() & "º nível contábil, obedecendo o nível da conta reduzida.", vbInformation)
                msknrNivel.Text = CStr(funRetornaUltimoNivel())
            ElseIf Val(msknrNivel.Text) > funRetornaUltimoNivel() Then
                supSMsgBox("O nível de desdobramento informado é maior que o último nível da máscara da conta contábil.", vbExclamation)
                msknrNivel.Text = CStr(funRetornaUltimoNivel())
                supVoltaCampo(msknrNivel)
            End If
            Exit Sub
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the deepest level of the account-plan version in force on 1 January of the exercise,
    ''' or 0 if no row is found. When reducer accounts are checked, a second query overwrites
    ''' glbSnapShot and the result becomes the level taken from the first returned row. That level
    ''' is the shallowest level of an account used as a reduced account.
    ''' </summary>
    Private Function funRetornaUltimoNivel() As Short
        If (Not supCreateRecordset("SELECT TOP 1 nrNivel" & _
                "  FROM PPAPlanoContaNivel, PPAPlanoContaVigencia" & _
                " WHERE PPAPlanoContaNivel.idPlanoContaVigencia = PPAPlanoContaVigencia.idPlanoContaVigencia" & _
                "   AND PPAPlanoContaVigencia.dtReferencia = (SELECT MAX(dtReferencia) FROM PPAPlanoContaVigencia Referencia WHERE Referencia.dtReferencia <= " & funSQLAjustaData("01/01/" & CStr(glbExercicio)) & ")" & _
                " ORDER BY nrNivel DESC", tpNormal, glbDataBasePA, glbDataBasePAODBC, tpPadrao, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                funRetornaUltimoNivel = CShort(glbSnapShot("NrNivel").Value)
            End If
            If Me.chkContasRedutoras.Value = vbChecked Then
                ' Runs one subquery per account that has a reduced account, returning that reduced
                ' account's minimum level; only the first returned row is read below.
                If (Not supCreateRecordset("SELECT (SELECT MIN(nrNivel) AS nrNivel FROM DATAVIEW_CONTA_CONTABIL DCCR " & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppaplanocontanivel PN " & " ON DCCR.idPlanoContaNivel = pn.idPlanoContaNivel" & " WHERE DCCR.CDCONTACONTABIL = DATAVIEW_CONTA_CONTABIL.CDCONTAREDUZIDA) nrNivel " & " FROM DATAVIEW_CONTA_CONTABIL " & " WHERE cdContaReduzida > 0", tpNormal, glbDatabaseMvto, glbDatabaseMvtoODBC, tpPadrao, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        funRetornaUltimoNivel = CShort(glbSnapShot("NrNivel").Value)
                    End If
                Else
                    Exit Function
                End If
            End If
            ' Closes whichever snapshot the last successful query left in glbSnapShot.
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Choosing the application-code group without any group registered shows a message and falls
    ''' back to the single application option. The message wording depends on whether the entity
    ''' uses application codes or the fund-source detail.
    ''' </summary>
    Private Sub optAplicacaoGrupo_Click() Handles optAplicacaoGrupo.Click
        If Not funExisteGrupoCodigoAplicacao() Then
            supSMsgBox(If(glbidUtilizaAplicacao = enuidAplicacao.CodigoAplicacao, "Grupo de Código de Aplicação", "Grupo do Detalhamento da Fonte de Recursos") & " não cadastrado." & vbNewLine & "Opção não permitida. ", vbExclamation)
            optAplicacao.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Same guard for fund-source groups: with none registered, selection reverts to single fund
    ''' source.
    ''' </summary>
    Private Sub optFonteRecursoGrupo_Click() Handles optFonteRecursoGrupo.Click
        If Not funExisteGrupoFonteRecurso() Then
            supSMsgBox("Grupo da Fonte de Recursos não cadastrado. " & vbNewLine & "Opção não permitida. ", vbExclamation)
            optFonteRecurso.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Dispatches the extra toolbar buttons by their caption text, so the captions must match these
    ''' strings exactly.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                Case "Relatório de Ativos/Passivos Financeiros e Permanentes"
                    CPGeral.frmRelRazaoContas.Show(0, Nothing)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the shared report globals and loads this form's report code into glbcdRelatorio
    ''' before opening the configuration dialog modally. Title numbers 80 and 88 are passed through
    ''' unchanged, and the period is limited to monthly selection fixed to start in January.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbnrTitulo1 = 80
        glbnrTitulo2 = 88
        Dim frm As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalInicioFixoJaneiro
        supAbreFormModal(frm, "", True)
        supVoltaCampo(mskdtMesFinal)
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Prints the report once every required field is filled and the monthly closing allows it. It
    ''' builds the current-year container, merges prior-year balances into it when a prior-year
    ''' column is chosen, drops zero rows if requested, and adds the compensation, superavit and
    ''' totals containers before showing the report. A failure after On Error jumps to the message,
    ''' and the form is cleared at Sair.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim dConsideraDataInicio As Date
        Dim dConsideraDataAte As Date
        Dim rpt As clsRelatorioDesenvolvimento
        Dim parAssinante As String = ""
        Dim sCondicao As String = ""
        Dim conBalancoPatrimonial As New clsContainer
        Dim conAnoAnterior As New clsContainer
        Dim conAtosPotenciais As New clsContainer
        Dim conTotais As New clsContainer
        Dim ConQuadroSuperavit As clsContainer

        If supCampoPreenchido(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                If supCampoPreenchido(msknrNivel) Then
                    If supCampoPreenchido(mskNrPaginaInicial) Then
                        ' With reducer accounts on, a level deeper than the reduced-account level
                        ' stops printing and sends the user back to the level field.
                        If chkContasRedutoras.Value = vbChecked Then
                            If CDbl(msknrNivel.Text) > funRetornaUltimoNivel() Then
                                supSMsgBox("Permitido desdobrar até o " & funRetornaUltimoNivel() & "º nível contábil, obedecendo o nível da conta reduzida.", vbInformation)
                                msknrNivel.Text = CStr(funRetornaUltimoNivel())
                                supVoltaCampo(msknrNivel)
                                Exit Sub
                            End If
                        End If
                        Dim parcdUG As Short = CShort(Val(mskcdUG.Text))
                        Dim parMesFechamento As Short = Month(CDate(mskdtMesFinal.Text))
                        Dim parExecutarEncerramento As Boolean = False
                        Dim parMsg As String = ""
                        ' The closing check uses the month of the final date; if it refuses,
                        ' nothing is logged or printed.
                        If fugEncerramentoMensalPodeEmitirRelatorio(parcdUG, parMesFechamento, parExecutarEncerramento, parMsg, False, False) Then

                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                            glbFuncao = Me.Caption
                            glbServico = "Relatório: mês " & Month(CDate(mskdtMesInicial.Text))
                            ' Every print is logged first; if logging fails, the cursor is
                            ' restored and printing stops.
                            If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            locidEncerramento = 0
                            ' Only a December start month checks whether the exercise is closed
                            ' for the unit, which selects month code 14 below.
                            If Val(Month(CDate(mskdtMesInicial.Text))) = 12 Then
                                locidEncerramento = CShort(fugExercicioEncerradoUG(Val(mskcdUG.Text), ""))
                            End If

                            ' Disables Imprime for the run; sbbButtonBar_Limpa turns it back on.
                            sbbButtonBar.ButtonEnabled("Imprime") = False

                            On Error GoTo Trata_Erro_Imp

                            ' Publishes the report signers for the unit; the returned string is
                            ' reused as the report parameters before display.
                            parAssinante = fugPublicaTB(parAssinante, glbExercicio, 4, 6, 13, dConsideraDataInicio, dConsideraDataAte, CShort(Val(mskcdUG.Text)))
                            rpt = fugCreateDevReport(loccdRelatorio, "cpre368.mrt", mskcdUG.Text, mskdtMesInicial.Text, mskdtMesFinal.Text, "", enuOrientacao.Retrato, False, 0, 0, #12/30/1899#)
                            ' If the signers cannot be attached, printing stops before any data is
                            ' built.
                            If Not FugPublicarAssinantesRelatorio(rpt, loccdRelatorio, CShort(Val(mskcdUG.Text)), parAssinante) Then
                                Exit Sub
                            End If

                            rpt.ConfiguraVariavel("cdUG", mskcdUG.Text)
                            rpt.ConfiguraVariavel("dsUG", VBLibrary.VB6Methods.Format6(mskcdUG.Text, "#0000", 0, 0) & " - " & mskcdUG.Description)
                            glfGrupoUg = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            ' Wraps the group list in parentheses when it has none, e.g. 1,2
                            ' becomes (1,2), so it can be used as a list in the report's SQL.
                            glfGrupoUg = If(InStr(1, glfGrupoUg, "(") <> 0, glfGrupoUg, "(" & glfGrupoUg & ")")
                            rpt.ConfiguraVariavel("inUG", glfGrupoUg)
                            rpt.ConfiguraVariavel("dtExercicio", glbExercicio)
                            ' Month-code rule: a closed December sends 14, an open December sends
                            ' 13, and any other month sends its number, e.g. March sends 3. glfMes
                            ' keeps the same code for the builders.
                            If locidEncerramento <> 0 Then
                                rpt.ConfiguraVariavel("dtMes", "14")
                                glfMes = 14
                            ElseIf Val(Month(CDate(mskdtMesInicial.Text))) = 12 Then
                                rpt.ConfiguraVariavel("dtMes", "13")
                                glfMes = 13
                            Else
                                rpt.ConfiguraVariavel("dtMes", Month(CDate(mskdtMesInicial.Text)))
                                glfMes = CShort(Month(CDate(mskdtMesInicial.Text)))
                            End If
                            rpt.ConfiguraVariavel("chkMilhar", chkMilhares.Value)
                            rpt.ConfiguraVariavel("ListaContaSemSaldo", chkContasSemSaldo.Value)
                            rpt.ConfiguraVariavel("chkListaAtributoSuperavitFinanceiro", chkAtributoSuperavitFinanceiro.Value)
                            rpt.ConfiguraVariavel("idEncerramento", Val(locidEncerramento))
                            rpt.ConfiguraVariavel("dsPeriodo", fugRetornaDescricaoPeriodo(CDate(mskdtMesInicial.Text), CDate(mskdtMesFinal.Text)))
                            rpt.ConfiguraVariavel("nrPaginaInicial", mskNrPaginaInicial.Text)
                            rpt.ConfiguraVariavel("PrefixoPPA", glbPrefixoPPA & "PPA")

                            rpt.ConfiguraVariavel("CdNivelResultado", fugObterNivelResultado_Patrimonial())

                            ' Sets the LIKE pattern for the superavit account, quoted for SQL; the
                            ' account prefix differs between the PCASP and non-PCASP plans.
                            If glbUsaPCASP Then
                                rpt.ConfiguraVariavel("CdNivelSuperavits", "'" & "2.3.7.1.1.01." & "%" & "'")
                            Else
                                rpt.ConfiguraVariavel("CdNivelSuperavits", "'" & "2.4.3.1.1.01." & "%" & "'")
                            End If

                            If chkConsideraMovIntraOFSS.Value = vbChecked Then
                                rpt.ConfiguraVariavel("ConsideraMovIntraOFSS", "1")
                            Else
                                rpt.ConfiguraVariavel("ConsideraMovIntraOFSS", "0")
                            End If

                            ' The prior-exercise column is listed unless optNaoListar is chosen.
                            If optNaoListar.Value Then
                                rpt.ConfiguraVariavel("ListarExercicioAnterior", "0")
                            Else
                                rpt.ConfiguraVariavel("ListarExercicioAnterior", "1")
                            End If

                            If optListarMovAnual.Value Then
                                rpt.ConfiguraVariavel("ConsideraMovAnualAnterior", "1")
                            Else
                                rpt.ConfiguraVariavel("ConsideraMovAnualAnterior", "0")
                            End If

                            rpt.ConfiguraVariavel("ListaAtivoPassivo", CStr(chkListaAtivoPassivo.Value))
                            rpt.ConfiguraVariavel("ListaContaCompensacao", CStr(chkListaContaCompensacao.Value))

                            rpt.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                            ' Builds the current-exercise rows from this year's CPE database; the
                            ' True/False after the name marks current versus prior year.
                            conBalancoPatrimonial = funAnexo14MontaSQL_Patrimonial(glbPrefixoSql & "CPE" & glbExercicio,
                                                                                   False,
                                                                                   Month(CDate(mskdtMesInicial.Text)),
                                                                                   Month(CDate(mskdtMesInicial.Text)),
                                                                                   mskcdUG.Text,
                                                                                   optListarMovAnual.Value,
                                                                                   chkConsideraMovIntraOFSS.Value = vbChecked,
                                                                                   chkContasRedutoras.Value = vbChecked,
                                                                                   msknrNivel.Text,
                                                                                   fugObterNivelResultado_Patrimonial(),
                                                                                   glfGrupoUg,
                                                                                   CDate(mskdtMesFinal.Text),
                                                                                   False,
                                                                                   chkAtributoSuperavitFinanceiro.Value = vbChecked)
                            ' Either prior-year option merges last year's balances into the
                            ' current container, matched by accounting level and, if requested, by
                            ' superavit attribute.
                            If optListarMovAnual.Value OrElse optListarMovPeriodo.Value Then
                                ' Derives the previous year's CPE database name from the prefix.
                                ' For a prefix ending in "25_", the last three characters are
                                ' dropped, "25" becomes 24, and "_CPE" plus the previous exercise
                                ' year is appended.
                                glbSQL = Strings.Left(glbPrefixoSql, VBLibrary.VB6Methods.Len6(glbPrefixoSql) - 3) & Strings.Left(Strings.Right(glbPrefixoSql, 3), 2) - 1 & "_CPE" & CStr(glbExercicio - 1)
                                ' The prior year is read with this year's month code, so a closed
                                ' December (14) is compared with the same code last year.
                                Dim parMesMovimento As Short = glfMes
                                conAnoAnterior = funAnexo14MontaSQL_Patrimonial(glbSQL, True,
                                                                                Month(CDate(mskdtMesInicial.Text)),
                                                                                parMesMovimento,
                                                                                mskcdUG.Text,
                                                                                optListarMovAnual.Value,
                                                                                chkConsideraMovIntraOFSS.Value = vbChecked,
                                                                                chkContasRedutoras.Value = vbChecked,
                                                                                msknrNivel.Text,
                                                                                fugObterNivelResultado_Patrimonial(),
                                                                                glfGrupoUg,
                                                                                CDate(mskdtMesFinal.Text),
                                                                                False,
                                                                                chkAtributoSuperavitFinanceiro.Value = vbChecked)
                                conAnoAnterior.MoveFirst()
                                conBalancoPatrimonial.MoveFirst()
                                ' For each prior-year row, the matching current row receives the
                                ' prior balances. If there is no match, a new row is inserted with
                                ' the prior identifiers, a current balance of zero, and the extra
                                ' prior balance equal to the prior balance.
                                Do While Not conAnoAnterior.EOF
                                    sCondicao = " cdNivelContabil = '" & conAnoAnterior.FieldByName("cdNivelContabil").AsString & "'"
                                    If chkAtributoSuperavitFinanceiro.Value = vbChecked Then
                                        sCondicao = sCondicao & " AND idSuperavitFinanceiro = '" & conAnoAnterior.FieldByName("idSuperavitFinanceiro").AsString & "'"
                                    End If
                                    If conBalancoPatrimonial.LocateWhere(sCondicao, True) Then
                                        conBalancoPatrimonial.FieldByName("vlSaldoAnterior").AsCurrency = conAnoAnterior.FieldByName("vlSaldoAnterior").AsCurrency
                                        conBalancoPatrimonial.FieldByName("vlSaldoAnteriorExtra").AsCurrency = conAnoAnterior.FieldByName("vlSaldoAnteriorExtra").AsCurrency
                                    Else
                                        conBalancoPatrimonial.Insert()
                                        conBalancoPatrimonial.FieldByName("Linha").AsString = conAnoAnterior.FieldByName("Linha").AsString
                                        conBalancoPatrimonial.FieldByName("cdNivelContabil").AsString = conAnoAnterior.FieldByName("cdNivelContabil").AsString
                                        conBalancoPatrimonial.FieldByName("nrNivel").AsString = conAnoAnterior.FieldByName("nrNivel").AsString
                                        conBalancoPatrimonial.FieldByName("cdNivel1").AsString = conAnoAnterior.FieldByName("cdNivel1").AsString
                                        conBalancoPatrimonial.FieldByName("cdNivel2").AsString = conAnoAnterior.FieldByName("cdNivel2").AsString
                                        conBalancoPatrimonial.FieldByName("dsContaContabil").AsString = conAnoAnterior.FieldByName("dsContaContabil").AsString
                                        If chkAtributoSuperavitFinanceiro.Value = vbChecked Then
                                            conBalancoPatrimonial.FieldByName("idSuperavitFinanceiro").AsString = conAnoAnterior.FieldByName("idSuperavitFinanceiro").AsString
                                        End If
                                        conBalancoPatrimonial.FieldByName("vlSaldoAnterior").AsCurrency = conAnoAnterior.FieldByName("vlSaldoAnterior").AsCurrency
                                        conBalancoPatrimonial.FieldByName("vlSaldoAnteriorExtra").AsCurrency = conBalancoPatrimonial.FieldByName("vlSaldoAnterior").AsCurrency
                                        conBalancoPatrimonial.FieldByName("vlSaldoAtual").AsCurrency = 0
                                    End If
                                    conAnoAnterior.MoveNext()
                                    ' Rewinds after each row so the next LocateWhere starts
                                    ' searching from the first row.
                                    conBalancoPatrimonial.MoveFirst()
                                Loop
                                ' Sorting by accounting level puts inserted rows back into account
                                ' order for the report.
                                conBalancoPatrimonial.OrderBy("cdNivelContabil")
                            End If
                            ' When accounts without balance are excluded, rows with both prior and
                            ' current balance at zero are deleted. There is no MoveNext after a
                            ' delete, so the cursor stays on the row that followed, and an emptied
                            ' container ends the loop.
                            If chkContasSemSaldo.Value = vbUnchecked Then
                                conBalancoPatrimonial.MoveFirst()
                                Do While Not conBalancoPatrimonial.EOF
                                    If conBalancoPatrimonial.FieldByName("vlSaldoAnterior").AsCurrency = 0 And conBalancoPatrimonial.FieldByName("vlSaldoAtual").AsCurrency = 0 Then
                                        conBalancoPatrimonial.Delete()
                                        If conBalancoPatrimonial.Count = 0 Then
                                            Exit Do
                                        End If
                                    Else
                                        conBalancoPatrimonial.MoveNext()
                                    End If
                                Loop
                            End If

                            conBalancoPatrimonial.Name = "Patrimonial_xml"
                            rpt.AdicionaContainer("Connection_xml", conBalancoPatrimonial)

                            ' Compensation accounts (atos potenciais) are built for the same unit,
                            ' month code, group and final date only when they are listed.
                            If chkListaContaCompensacao.Value = vbChecked Then
                                conAtosPotenciais = funAnexo14MontaSQL_AtosPotenciais(mskcdUG.Text, glfMes, glfGrupoUg, CDate(Me.mskdtMesFinal.Text))
                                conAtosPotenciais.Name = "Atos_XML"
                                rpt.AdicionaContainer("AtosPontencias", conAtosPotenciais)
                            End If

                            ' funTipoAgrupamento must run before dsTotal and dsTitulo are set,
                            ' because it is what fills glfDescricaoTotalizador and
                            ' glfDescricaoTitulo.
                            If chkSuperavitDeficitFinanceiro.Value Then
                                ConQuadroSuperavit = funAnexo14MontaSQL_SuperavitDeficitFinanceiro(mskcdUG.Text,
                                                                                                  CDate(mskdtMesFinal.Text),
                                                                                                  funTipoAgrupamento(),
                                                                                                  glfGrupoUg)
                                rpt.ConfiguraVariavel("nmBancoCPC", glbPrefixoSql & "CPC")
                                rpt.ConfiguraVariavel("dsTotal", glfDescricaoTotalizador)
                                rpt.ConfiguraVariavel("dsTitulo", glfDescricaoTitulo)
                                ConQuadroSuperavit.Name = "QuadroSuperavitDeficitFinanceiro_XML"
                                ConQuadroSuperavit.MoveFirst()
                                rpt.AdicionaContainer("QuadroSuperavitDeficitFinanceiro", ConQuadroSuperavit)
                            End If

                            ' Totals are always built, whatever the listing options, and use the
                            ' same month code and prior-year choices as the detail rows.
                            conTotais = funAnexo14Monta_Totais(mskcdUG.Text, glfGrupoUg, glfMes, CDate(mskdtMesFinal.Text), optListarMovAnual.Value, optListarMovPeriodo.Value, (chkConsideraMovIntraOFSS.Value = vbChecked))
                            conTotais.Name = "Totais_xml"
                            rpt.AdicionaContainer("Totais_xml", conTotais)


                            dConsideraDataInicio = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio)
                            dConsideraDataAte = CDate(mskdtMesFinal.Text)

                            rpt.Parametros = parAssinante
                            rpt.MostraRelatorio()

                            ' Empties the containers once the report has been shown.
                            conBalancoPatrimonial.DeleteAll()
                            conAtosPotenciais.DeleteAll()
                            conTotais.DeleteAll()

                            GoTo Sair
Trata_Erro_Imp:
                            supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
Sair:
                            supLimpaForm(Me)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores every option to its defaults, sets the report code to 179 and re-enables Imprime.
    ''' glfUsaPCASP_AnoAnterior must already be set, because it decides whether prior-year options
    ''' stay available.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        loccdRelatorio = 179
        mskNrPaginaInicial.Text = "1"
        msknrNivel.Text = "3"
        chkMilhares.Value = vbUnchecked

        chkContasSemSaldo.Value = vbUnchecked

        optListarMovAnual.Value = True
        ' The prior-year column is allowed only when PCASP is in use both this year and last year;
        ' otherwise it is forced off and both listing options are locked.
        If Not (glbUsaPCASP And glfUsaPCASP_AnoAnterior) Then
            optNaoListar.Value = True
            optNaoListar.ToolTipText = "A coluna Exercício Anterior somente é apresentada se o PCASP foi utilizado no ano anterior."
            optListarMovAnual.Enabled = False
            optListarMovPeriodo.Enabled = False
        Else
            optNaoListar.ToolTipText = "Não lista a coluna Exercício Anterior"
        End If

        chkConsideraMovIntraOFSS.Value = vbChecked
        chkContasRedutoras.Value = vbUnchecked
        chkAtributoSuperavitFinanceiro.Value = vbUnchecked
        chkListaAtivoPassivo.Value = vbChecked
        chkListaContaCompensacao.Value = vbChecked

        chkUtilizaDesdobramento.Value = vbUnchecked
        msknrNivel.Enabled = False
        SpnNrNivel.Enabled = False

        mskdtMesFinal.Text = ""

        ' The checkbox click handler is called here, the options are then disabled and cleared,
        ' and the handler runs again at the end. That last call leaves the options enabled with
        ' Fonte de Recurso selected.
        chkSuperavitDeficitFinanceiro.Value = vbChecked
        chkSuperavitDeficitFinanceiro_Click()

        optAplicacao.Enabled = False
        optAplicacaoGrupo.Enabled = False
        optFonteRecurso.Enabled = False
        optFonteRecursoGrupo.Enabled = False

        optAplicacao.Value = False
        optAplicacaoGrupo.Value = False
        optFonteRecurso.Value = False
        optFonteRecursoGrupo.Value = False

        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' Sets the start field to the movement month, and subAjustaDescricaoMes builds the month
        ' description from it.
        mskdtMesInicial.Text = CStr(Month(VariaveisGlobais.glbDtMovimento))
        subAjustaDescricaoMes()

        ' A permission of 9999 lets the user pick any unit, so the default is the creation unit.
        ' Any other value locks the default to the user's permitted unit.
        If (glbPermissaoUG = 9999) Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loads the group record for the default unit so inGrupoUnidadeGestora is ready before
        ' printing.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        supVoltaCampo(mskcdUG)

        Call chkSuperavitDeficitFinanceiro_Click()
    End Sub

    ''' <summary>
    ''' Adjusts captions and layout to the entity's application-code setting, then runs the one-time
    ''' setup. The prior-year PCASP check, the fixed start date and the cached deepest level all run
    ''' here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        Me.Tag = "#LIMPAR#"

        Select Case glbidUtilizaAplicacao
            Case enuidAplicacao.CodigoAplicacao
                optAplicacao.Caption = "Código de &Aplicação"
                optAplicacaoGrupo.Caption = "&Grupo de Código de Aplicação"
            Case enuidAplicacao.DetalhamentoFonteRecursos
                optAplicacao.Caption = "Det&alhamento da Fonte de Recursos"
                optAplicacaoGrupo.Caption = "&Grupo do Detalhamento da Fonte de Recursos"
            ' With no application code, the application options are hidden, and the frame and the
            ' controls below it are moved up to close the gap.
            Case enuidAplicacao.Nenhum

                fraAgrupamento.Height = 800

                fraExercicioAnterior.Top = 5600
                FraNivelContabil.Top = 6400
                Frame3D2.Top = 6400

                optAplicacao.Visible = False
                optAplicacaoGrupo.Visible = False
                Me.Height -= 250
        End Select

        ' Must run before sbbButtonBar_Limpa reads glfUsaPCASP_AnoAnterior.
        Call funInicializa_AnoAnterior()
        DefineDataInicial()

        ' Cached while reducer accounts are still unchecked, so this holds the plan mask's deepest
        ' level.
        glfnrUltimoNivel = funRetornaUltimoNivel()

        chkSuperavitDeficitFinanceiro_Click()

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' The #LIMPAR# tag set in Form_Load makes the first paint clear the form once; the tag is
        ' then emptied so later paints do nothing.
        If Me.Tag = "#LIMPAR#" Then
            supLimpaForm(Me)
            Me.Tag = ""
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' After the group passes validation, a user whose permission is not 9999 may use only their
    ''' own unit.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If glbPermissaoUG <> 9999 Then
                If (Val(mskcdUG.Text) <> glbPermissaoUG) Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave
        If supValidaCampo(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesInicial) Then
                ' The initial date must fall in the movement date's year.
                If Year(CDate(mskdtMesInicial.Text)) <> Year(VariaveisGlobais.glbDtMovimento) Then
                    supSMsgBox("Ano Inválido!", vbInformation)
                    supVoltaCampo(mskdtMesInicial)
                ElseIf Year(CDate(mskdtMesInicial.Text)) = "01/01/" & Year(VBLibrary.VB6Support.DoubleToDate6(glbExercicio)) Then
                    supSMsgBox("Data Inicial Inválida!", vbInformation)
                    supVoltaCampo(mskdtMesInicial)
                End If
            End If
        End If
    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        If supValidaCampo(mskNrPaginaInicial) Then
            supCampoPreenchido(mskNrPaginaInicial)
        End If
    End Sub

    ''' <summary>
    ''' Builds the written month description: December gives a period from month 1 to 12, and other
    ''' months use the month and the numeric value of the field text.
    ''' </summary>
    Private Sub subAjustaDescricaoMes()
        If Val(Month(CDate(mskdtMesInicial.Text))) = 12 Then
            glfDescricaoMes = funPeriodoExtenso(1, CShort(Val(Month(CDate(mskdtMesInicial.Text)))), "de")
        Else
            glfDescricaoMes = funPeriodoExtenso(CShort(Val(Month(CDate(mskdtMesInicial.Text)))), CShort(Val(mskdtMesInicial.Text)), "de")
        End If
    End Sub

    ''' <summary>
    ''' The spinner never goes below level 3.
    ''' </summary>
    Private Sub SpnNrNivel_DownClick() Handles SpnNrNivel.DownClick
        If Val(msknrNivel.Text) > 3 Then
            msknrNivel.Text = CStr(Val(msknrNivel.Text) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Goes up only while the level is below both the cached mask depth and the current limit. If
    ''' the reduced-account limit is lower, the second check clamps to it. E.g. cached 7, limit 5,
    ''' level 5: no increment, then the message and the level is set to 5.
    ''' </summary>
    Private Sub SpnNrNivel_UpClick() Handles SpnNrNivel.UpClick
        If Val(msknrNivel.Text) < glfnrUltimoNivel And Val(msknrNivel.Text) < funRetornaUltimoNivel() Then
            msknrNivel.Text = CStr(Val(msknrNivel.Text) + 1)
        End If


        If Val(msknrNivel.Text) < glfnrUltimoNivel And Val(msknrNivel.Text) >= funRetornaUltimoNivel() Then
            supSMsgBox("Permitido desdobrar até o " & funRetornaUltimoNivel() & "º nível contábil, obedecendo o nível da conta reduzida.", vbInformation)
            msknrNivel.Text = CStr(funRetornaUltimoNivel())
        End If
    End Sub

    ''' <summary>
    ''' The start is fixed at 1 January of the exercise and cannot be edited.
    ''' </summary>
    Private Sub DefineDataInicial()
        mskdtMesInicial.Text = "01/01/" & glbExercicio
        mskdtMesInicial.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True only when at least one fund-source group exists. If the query call reports
    ''' failure, control falls into the message block and the result stays False.
    ''' </summary>
    Private Function funExisteGrupoFonteRecurso() As Boolean
        Dim rsExisteGrupoFonteRecurso As VBLibrary.DAORecordset = Nothing
        On Error GoTo Trata_Erro
        If supConsultaSQL("SELECT TOP 1 1 FROM QueryGrupoFonteRecurso", tpNormal, glbDatabaseMvtoODBC, rsExisteGrupoFonteRecurso) Then
            funExisteGrupoFonteRecurso = Not rsExisteGrupoFonteRecurso.EOF
            Exit Function
        End If
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Function

    ''' <summary>
    ''' Same existence test for application-code groups, with the same False-plus-message outcome on
    ''' failure.
    ''' </summary>
    Private Function funExisteGrupoCodigoAplicacao() As Boolean
        Dim rsExisteGrupoCodigoAplicacao As VBLibrary.DAORecordset = Nothing
        On Error GoTo Trata_Erro
        If supConsultaSQL("SELECT TOP 1 1 FROM GrupoCodigoAplicacao", tpNormal, glbDatabaseMvtoODBC, rsExisteGrupoCodigoAplicacao) Then
            funExisteGrupoCodigoAplicacao = Not rsExisteGrupoCodigoAplicacao.EOF
            Exit Function
        End If
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Function

    ''' <summary>
    ''' Maps the selected option to a grouping code: 1 fund source, 2 fund-source group, 3
    ''' application, 4 application group, or 0 when none is selected. As a side effect it sets the
    ''' title and total captions; a glbidUtilizaAplicacao of 2 switches the application captions to
    ''' fund-source-detail wording.
    ''' </summary>
    Private Function funTipoAgrupamento() As Short
        If optFonteRecurso.Value Then
            funTipoAgrupamento = 1
            glfDescricaoTotalizador = "Total das Fontes de Recursos:"
            glfDescricaoTitulo = "Fontes de Recursos"
        ElseIf optFonteRecursoGrupo.Value Then
            funTipoAgrupamento = 2
            glfDescricaoTotalizador = "Total dos Grupos de Fontes de Recursos:"
            glfDescricaoTitulo = "Grupos de Fontes de Recursos"
        ElseIf optAplicacao.Value Then
            funTipoAgrupamento = 3
            glfDescricaoTotalizador = "Total dos Códigos de Aplicações:"
            glfDescricaoTitulo = "Códigos de Aplicações"
            If glbidUtilizaAplicacao = 2 Then
                glfDescricaoTotalizador = "Total dos Detalhamentos das Fontes de Recursos:"
                glfDescricaoTitulo = "Detalhamento das Fontes de Recursos"
            End If
        ElseIf optAplicacaoGrupo.Value Then
            funTipoAgrupamento = 4
            glfDescricaoTotalizador = "Total dos Grupos de Códigos de Aplicações:"
            glfDescricaoTitulo = "Grupos de Códigos de Aplicações"
            If glbidUtilizaAplicacao = 2 Then
                glfDescricaoTotalizador = "Total dos Grupos de Detalhamentos das Fontes de Recursos"
                glfDescricaoTitulo = "Grupos de Detalhamentos das Fontes de Recursos"
            End If
        End If
    End Function

    ''' <summary>
    ''' Reports whether any account has a reduced account; if the query call fails, it returns
    ''' False.
    ''' </summary>
    Private Function funExisteContaReduzida() As Boolean
        If (Not supCreateRecordset("SELECT TOP 1 1 FROM DATAVIEW_CONTA_CONTABIL WHERE cdContaReduzida > 0", tpNormal, glbDatabaseMvto, glbDatabaseMvtoODBC, tpPadrao, glbPlataforma)) = 0 Then
            funExisteContaReduzida = Not glbSnapShot.EOF
            glbSnapShot.Close()
        End If
    End Function
End Class
