' Runs the payments-by-expense report form: it checks the budget unit when focus leaves it, resets
' every filter to its "all" value, builds and runs the report query, and routes extra toolbar
' buttons. The Clear handler writes the sentinel values (99999, 99, all-nines masks, twelve nines)
' that the Print handler later compares against to decide which WHERE filters to append. Printing
' may first create a per-user view of expense groupings. It then fills snpRelatorio from
' Movimento, hands off to ImprimeRelatorio, drops the view and resets the form. Shared state
' passes through globals such as glbSQL, glbFuncao and glbServico and through form fields such as
' locdtInicial, locdtFinal and loccdRelatorio.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Checks the unit only after the organ is filled, because both the permission check and the
    ''' description lookup need the organ and unit pair.
    ''' </summary>
    Private Sub mskcdUnidadeOrcamentaria_Leave() Handles mskcdUnidadeOrcamentaria.Leave

        If supCampoPreenchido(mskcdOrgao) Then
            ' Val turns the masked text into a plain number, so "0012" becomes 12 and the numeric
            ' comparisons below work.
            mskcdUnidadeOrcamentaria.Text = Val(mskcdUnidadeOrcamentaria.Text)

            If supValidaCampo(mskcdUnidadeOrcamentaria) Then
                If supCampoPreenchido(mskcdUnidadeOrcamentaria) Then
                    ' A denied organ/unit pair sends focus back to the unit field and skips the
                    ' lookup.
                    If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidadeOrcamentaria.Text)) Then
                        supVoltaCampo(mskcdUnidadeOrcamentaria)
                    Else
                        ' A unit made only of nines, as wide as glbTamMascaraUnidade, means "all
                        ' units". With width 3 that is 999. From 2008 on, when departments are in
                        ' use, the department is then forced to its own all-nines value and
                        ' locked.
                        If Val(mskcdUnidadeOrcamentaria.Text) = Val(VB6Methods.String6(glbTamMascaraUnidade, "9")) Then
                            mskcdUnidadeOrcamentaria.Description = "Todas"
                            If glbUsaDepartamento And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                                mskcdDepartamento.Text = Val(VB6Methods.String6(glbTamMascaraDepartamento, "9"))
                                mskcdDepartamento.Description = "Todos"
                                mskcdDepartamento.Enabled = False
                            End If
                        Else
                            ' An empty description from the lookup means the unit does not exist.
                            ' Focus goes back and the sub exits before the department field can be
                            ' enabled.
                            mskcdUnidadeOrcamentaria.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidadeOrcamentaria.Text), Val(mskcdUG.Text), False)
                            If Trim(mskcdUnidadeOrcamentaria.Description) = "" Then
                                supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                                supVoltaCampo(mskcdUnidadeOrcamentaria)
                                Exit Sub
                            End If
                            ' The department field is enabled only once a specific, existing unit
                            ' has been accepted.
                            If glbUsaDepartamento And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                                mskcdDepartamento.Enabled = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Print handler: validates the inputs, logs the query, optionally builds the grouping view,
    ''' then either delegates to SubCarregarMovtoDetalharRetencaodaLiquidacao or builds the query
    ''' here. Both paths run whatever glbSQL holds into snpRelatorio.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' A blank UG falls back to the creation UG before anything else runs.
        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        ' The date fields are validated together with locdtInicial and locdtFinal, which are the
        ' values formatted into the SQL date range below.
        If Not supValidaData(mskdtInicial, locdtInicial) Then
            supVoltaCampo(mskdtInicial)
            Exit Sub
        End If

        If Not supValidaData(mskdtFinal, locdtFinal) Then
            supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdDespesa) Then
            supVoltaCampo(mskcdDespesa)
            Exit Sub
        End If

        ' The log text records the caption, the date range and the expense code. The report runs
        ' only when funIncluiLogConsulta returns True.
        glbFuncao = Me.Caption
        glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & _
                     "-" & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0) & "código " & mskcdDespesa.Text

        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

            ' Loads the settings for the report code in loccdRelatorio, which the Clear handler
            ' sets to 55.
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)

            ' Print is disabled and the hourglass shown while the query and printing run. Each
            ' early exit below restores the pointer.
            sbbButtonBar.ButtonEnabled("Imprime") = False
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbChecked Then
                ' Drops any earlier copy of the per-user view so the CREATE VIEW below does not
                ' clash. The return value is discarded, so a view that does not exist does not
                ' stop the flow. The name carries glbCdUsuario so different users get separate
                ' views.
                glbSQL = "DROP VIEW QueryAgrupamentosDespesa" & CStr(glbCdUsuario)
                Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma)

                ' First branch: every expense paired with each 'S' grouping, leaving out expenses
                ' listed under any 'N' grouping. Second branch: the explicit members of 'N'
                ' groupings with their stored IdDespesa. IdDespesa 2 marks a code found in
                ' DespesaSecundaria for the same unit gestora, and 1 marks any other code.
                glbSQL = "CREATE VIEW QueryAgrupamentosDespesa" & CStr(glbCdUsuario) & " AS "
                glbSQL = glbSQL & " SELECT Despesa.cdDespesa , RelAgrupamentoDespesa.idAgrupamento, RelAgrupamentoDespesa.cdAgrupamento , RelAgrupamentoDespesa.DSAgrupamento "
                glbSQL = glbSQL & " , ( CASE WHEN EXISTS ( SELECT cdDespesaSecundaria FROM DespesaSecundaria  "
                glbSQL = glbSQL & "                      WHERE cdDespesaSecundaria = Despesa.cdDespesa AND DespesaSecundaria.cdUnidadeGestora = Despesa.cdUnidadeGestora) THEN 2 ELSE 1 END ) AS IdDespesa"
                glbSQL = glbSQL & " FROM Despesa , RelAgrupamentoDespesa  "
                glbSQL = glbSQL & " WHERE NOT Despesa.cdDespesa IN ( SELECT RelDespesaAgrupada.cdDespesa  "
                glbSQL = glbSQL & "              FROM RelAgrupamentoDespesa , RelDespesaAgrupada "
                glbSQL = glbSQL & "              WHERE idAgrupamento = 'N' "
                glbSQL = glbSQL & "              AND RelDespesaAgrupada.cdAgrupamento = RelAgrupamentoDespesa.cdAgrupamento ) "
                glbSQL = glbSQL & "AND idAgrupamento = 'S'"
                glbSQL = glbSQL & " UNION ALL "
                glbSQL = glbSQL & " SELECT RelDespesaAgrupada.cdDespesa ,RelAgrupamentoDespesa.idAgrupamento, RelAgrupamentoDespesa.cdAgrupamento , RelAgrupamentoDespesa.DSAgrupamento, RelDespesaAgrupada.IdDespesa "
                glbSQL = glbSQL & " FROM RelAgrupamentoDespesa "
                glbSQL = glbSQL & " INNER JOIN RelDespesaAgrupada ON RelDespesaAgrupada.cdAgrupamento = RelAgrupamentoDespesa.cdAgrupamento "
                glbSQL = glbSQL & " WHERE idAgrupamento = 'N' "

                ' If the view cannot be created, the report is abandoned with the pointer
                ' restored.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If


            ' Option 1 builds its query in a separate method. Every other option uses the query
            ' assembled below.
            If optMovimentacoes(1).Value Then
                SubCarregarMovtoDetalharRetencaodaLiquidacao()
            Else
                glbSQL = "SELECT dtMovimento, cdOrgao, cdUnidade,cdRetencao"
                If glbUsaDepartamento Then
                    glbSQL = glbSQL & " , cdDepartamento "
                End If
                glbSQL = glbSQL & " , cdFuncao, cdPrograma, cdSubprograma,"
                If ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " AgrupamentoDespesa.cdAgrupamento, AgrupamentoDespesa.dsAgrupamento,  "
                End If
                glbSQL = glbSQL & " cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade,"

                glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3,"
                glbSQL = glbSQL & " cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6,"
                glbSQL = glbSQL & " cdCategoriaNivel7, cdCategoriaNivel8,"

                glbSQL = glbSQL & " Movimento.cdDespesa, Movimento.cdDespesaSecundaria,"
                ' Codigo is the effective expense: the secondary code when it is positive,
                ' otherwise the primary. With cdDespesa 310 and secondary 12, Codigo is 12. With
                ' secondary 0, Codigo is 310.
                glbSQL = glbSQL & " IIF(Movimento.cdDespesaSecundaria > 0, Movimento.cdDespesaSecundaria, Movimento.cdDespesa) AS Codigo,"

                glbSQL = glbSQL & " dtAnoEmissao, nrEmpenho, idEmpenho,"
                glbSQL = glbSQL & " nrSequenciaSubempenho, cdFornecedor, cdTipoMovimento, vlMovimento,"
                glbSQL = glbSQL & " Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM Movimento, QueryDespesaDespesaSecundaria"
                If ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " ,QueryAgrupamentosDespesa" & CStr(glbCdUsuario) & " AS AgrupamentoDespesa "
                End If
                ' Dates go into the SQL as #mm/dd/yyyy# literals. A 5 March start becomes
                ' #03/05/…#, whatever order the form shows.
                glbSQL = glbSQL & " WHERE dtMovimento Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"

                If ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbChecked Then
                    ' Joins each movement to its grouping row, matching the secondary code when
                    ' the view marks the code as secondary (IdDespesa 2) and the primary code
                    ' otherwise.
                    glbSQL = glbSQL & " AND AgrupamentoDespesa.cdDespesa = CASE WHEN AgrupamentoDespesa.IdDespesa = 2 THEN Movimento.cdDespesaSecundaria ELSE Movimento.cdDespesa END"

                    ' Text other than 99999 means one specific grouping was chosen, so the query
                    ' is limited to it.
                    If mskcdAgrupamentoDespesa.Text <> "99999" Then
                        glbSQL = glbSQL & " AND AgrupamentoDespesa.cdAgrupamento = " & Val(mskcdAgrupamentoDespesa.Text)

                        If Not supCreateRecordset("SELECT idagrupamento FROM relAgrupamentoDespesa WHERE cdAgrupamento = " & Val(mskcdAgrupamentoDespesa.Text), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForward, glbPlataforma, snpAgrupamentoDespesa) Then
                            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                            Return
                        End If

                        ' For an 'S' grouping, which the view pairs with almost every expense,
                        ' this subquery also removes movements in the same period whose effective
                        ' code belongs to any 'N' grouping.
                        If snpAgrupamentoDespesa("idAgrupamento").Value = "S" Then
                            glbSQL = glbSQL & " AND CASE "
                            glbSQL = glbSQL & "       WHEN Movimento.cdDespesaSecundaria > 0 THEN Movimento.cdDespesaSecundaria "
                            glbSQL = glbSQL & "             ELSE Movimento.cdDespesa "
                            glbSQL = glbSQL & " END NOT IN (SELECT DISTINCT CASE "
                            glbSQL = glbSQL & "                                   WHEN Movimento.cdDespesaSecundaria > 0 THEN Movimento.cdDespesaSecundaria "
                            glbSQL = glbSQL & "                                   ELSE Movimento.cdDespesa "
                            glbSQL = glbSQL & "                                 END As Codigo "
                            glbSQL = glbSQL & "                 FROM   movimento, "
                            glbSQL = glbSQL & "                        QueryAgrupamentosDespesa" & CStr(glbCdUsuario) & " AS AgrupamentoDespesa, "
                            glbSQL = glbSQL & "                        RelAgrupamentoDespesa "
                            glbSQL = glbSQL & "                 WHERE  AgrupamentoDespesa.cdDespesa = CASE "
                            glbSQL = glbSQL & "                                                         WHEN AgrupamentoDespesa.IdDespesa = 2 THEN movimento.cdDespesaSecundaria "
                            glbSQL = glbSQL & "                                                         ELSE Movimento.cdDespesa "
                            glbSQL = glbSQL & "                                                       End "
                            glbSQL = glbSQL & "                        AND RelAgrupamentoDespesa.cdAgrupamento = AgrupamentoDespesa.cdAgrupamento "
                            glbSQL = glbSQL & "                        AND dtMovimento Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & "                        AND RelAgrupamentoDespesa.idAgrupamento = 'N') "
                        End If
                    End If

                End If

                ' Types 445 and 446 always qualify. Types 472 and 473 qualify only with an expense
                ' code, an emission year and a commitment number greater than the string '000000'.
                glbSQL = glbSQL & " AND ((cdTipoMovimento = 445 or cdTipoMovimento = 446) Or (cdTipoMovimento = 472 OR cdTipoMovimento = 473"
                glbSQL = glbSQL & " AND Movimento.cdDespesa > 0 AND dtAnoEmissao > 0 AND nrEmpenho > '000000'))"

                ' Together, these two lines join Movimento to QueryDespesaDespesaSecundaria on the
                ' secondary code when it is positive, and on the primary code otherwise. A
                ' mismatch yields 2, so the row is dropped. With secondary 12, only query rows
                ' with cdDespesa 12 survive.
                glbSQL = glbSQL & " AND 1 = iif(Movimento.cdDespesaSecundaria > 0, iif(Movimento.cdDespesaSecundaria = QueryDespesaDespesaSecundaria.cdDespesa,1, 2), 1)"
                glbSQL = glbSQL & " AND 1 = iif(Movimento.cdDespesaSecundaria = 0, iif(Movimento.cdDespesa = QueryDespesaDespesaSecundaria.cdDespesa,1, 2), 1)"


                ' 99999 means all expenses. locSecundaria chooses whether the typed code is
                ' matched against the secondary or the primary column.
                If Val(mskcdDespesa.Text) <> 99999 Then
                    If locSecundaria Then
                        glbSQL = glbSQL & " AND Movimento.cdDespesaSecundaria = " & Val(mskcdDespesa.Text)
                    Else
                        glbSQL = glbSQL & " AND Movimento.cdDespesa = " & Val(mskcdDespesa.Text)
                    End If
                End If

                ' 99 means all organs.
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdOrgao = " & Val(mskcdOrgao.Text)
                End If
                glbSQL = glbSQL + " AND Movimento.cdUnidadeGestora = QueryDespesaDespesaSecundaria.cdUnidadeGestora "
                ' When the UG group is not consolidated, the query is limited to the group's UG
                ' list, which the Clear handler loads through clsGrupoUnidadeGestora.
                If (Not clsGrupoUnidadeGestora.Consolidado) Then
                    glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                glbSQL = glbSQL & " AND vlMovimento <> 0 "

                ' Twelve nines means every category. Otherwise each level with a nonzero value
                ' adds an equality filter, and levels left at zero add nothing. Level 8 is never
                ' filtered here.
                If Val(mskCdCatEconomica.Text) <> 999999999999 Then
                    If locCategoriaNivel1 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & locCategoriaNivel1
                    End If
                    If locCategoriaNivel2 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & locCategoriaNivel2
                    End If
                    If locCategoriaNivel3 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & locCategoriaNivel3
                    End If
                    If locCategoriaNivel4 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & locCategoriaNivel4
                    End If
                    If locCategoriaNivel5 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & locCategoriaNivel5
                    End If
                    If locCategoriaNivel6 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & locCategoriaNivel6
                    End If
                    If locCategoriaNivel7 Then
                        glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & locCategoriaNivel7
                    End If
                End If

                ' Same all-nines rule as the Leave handler: only a specific unit adds a filter.
                If Val(mskcdUnidadeOrcamentaria.Text) <> Val(VB6Methods.String6(glbTamMascaraUnidade, "9")) Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidadeOrcamentaria.Text)
                End If

                ' The department filter applies only when departments are in use and the value is
                ' not its all-nines sentinel.
                If glbUsaDepartamento Then
                    If Val(mskcdDepartamento.Text) <> Val(VB6Methods.String6(glbTamMascaraDepartamento, "9")) Then
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If

                ' Option 0 keeps only movements without retention and excludes system histories
                ' 455/456. Option 3 keeps only those histories with a positive retention. Any
                ' other option adds neither filter.
                If optMovimentacoes(0).Value = True Then
                    glbSQL = glbSQL & " AND Movimento.cdHistoricoSistema NOT IN (455,456)"
                    glbSQL = glbSQL & " AND Movimento.cdRetencao = 0 "
                ElseIf optMovimentacoes(3).Value = True Then
                    glbSQL = glbSQL & " AND Movimento.cdHistoricoSistema in(455,456) And Movimento.cdRetencao > 0"
                End If


                ' Sorts by grouping first when grouping is on, then by the budget hierarchy and
                ' categories, then by the effective expense code, the date and the commitment
                ' number.
                glbSQL = glbSQL & " ORDER BY "
                If ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " AgrupamentoDespesa.cdAgrupamento, "
                End If
                glbSQL = glbSQL & " cdOrgao, cdUnidade"
                If glbUsaDepartamento Then
                    glbSQL = glbSQL & " , cdDepartamento "
                End If
                glbSQL = glbSQL & " , cdFuncao, cdPrograma, cdSubprograma,"
                glbSQL = glbSQL & " cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade,"

                glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3,"
                glbSQL = glbSQL & " cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6,"
                glbSQL = glbSQL & " cdCategoriaNivel7, cdCategoriaNivel8,"

                glbSQL = glbSQL & " IIF(Movimento.cdDespesaSecundaria > 0, Movimento.cdDespesaSecundaria, Movimento.cdDespesa),"
                glbSQL = glbSQL & " dtMovimento, nrEmpenho"

            End If


            ' Opens the forward-only recordset that ImprimeRelatorio reads.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForward, glbPlataforma, snpRelatorio) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty result only shows a message. Nothing is printed.
            If snpRelatorio.EOF Then
                supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
            Else
                ImprimeRelatorio()
            End If

            ' The view is dropped even when grouping was not selected. As above, the result is
            ' ignored.
            glbSQL = "DROP VIEW QueryAgrupamentosDespesa" & CStr(glbCdUsuario)
            supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma)

            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            snpRelatorio.Close()
            ' The form is reset after every run that got this far, whether or not anything was
            ' printed.
            supLimpaForm(Me)

        End If

    End Sub

    ''' <summary>
    ''' Clear handler: puts every filter back to its "all" sentinel, which is exactly what the Print
    ''' handler compares against.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        optMovimentacoes(0).Value = True
        mskdtInicial.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
        mskdtFinal.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
        mskcdDespesa.Text = "99999"
        lbldsDespesa.Caption = "99999-Todas Despesas"

        mskcdOrgao.Enabled = True
        mskcdOrgao.Text = "99"
        lbldsOrgao.Caption = "99-Todos Órgãos"

        ' Expense groupings, the unit field and the department field take part only from 2008 on.
        ' They start as "all" and locked.
        If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
            fraDespesasAgrupadas.Enabled = True
            ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbUnchecked
            mskcdAgrupamentoDespesa.Text = "99999"
            mskcdAgrupamentoDespesa.Description = "99999 - Todas"
            mskcdAgrupamentoDespesa.Enabled = False

            mskcdUnidadeOrcamentaria.Text = Val(VB6Methods.String6(glbTamMascaraUnidade, "9"))
            mskcdUnidadeOrcamentaria.Description = VB6Methods.String6(glbTamMascaraUnidade, "9") & " - Todas"
            mskcdUnidadeOrcamentaria.Enabled = False

            If glbUsaDepartamento Then
                mskcdDepartamento.Text = Val(VB6Methods.String6(glbTamMascaraDepartamento, "9"))
                mskcdDepartamento.Description = VB6Methods.String6(glbTamMascaraDepartamento, "9") & " - Todos"
                mskcdDepartamento.Enabled = False
            End If
        End If

        ' Permission 9999 means the user is not tied to one UG, so the creation UG is shown.
        ' Otherwise the user's own UG is used.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' CInt turns the zero-padded text ("0001") back into 1 before loading the UG group that
        ' the Print handler checks for consolidation.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        mskCdCatEconomica.Text = "999999999999"
        lblDsCatEconomica.Caption = "999999999999 - Todas"

        mskcdDespesa.Enabled = True

        If Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
            OptListar(0).Value = True
        Else
            OptListar(0).Value = False
        End If

        ' These report settings are read by the Print handler: the code 55 selects the report
        ' configuration.
        loccdRelatorio = 55
        locdsTitulo1 = "Pagamentos p/ Despesa"
        locdsTitulo2 = ""

        sbbButtonBar.ButtonEnabled("Imprime") = True

        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Routes the extra toolbar buttons to their click handlers. Any exception is shown as a
    ''' translated error message instead of escaping the event.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                Case "Tabela"
                    cmdTabela_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
