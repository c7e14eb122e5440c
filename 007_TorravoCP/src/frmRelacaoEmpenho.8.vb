' Form logic for a commitment-listing report: checking the month field against the final date,
' switching controls by report option, and building, running and printing the report query.
' Printing depends on dates parsed by supValidaData into locdtInicial and locdtFinal, which the
' month checks and the SQL builders also read, so the clear routine and the date fields must be
' valid before the month rules mean anything. The print routine opens snpRelatorio, and the
' group-break helpers read that shared recordset while printing. These helpers also share the
' locLinha buffer, the group keys and the running totals, so a group's total is printed and zeroed
' before its key is replaced.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VS = Microsoft.VisualBasic
Imports VSConstantes = Microsoft.VisualBasic.Constants
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

#Region "Leave do Mês"
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
        'Se o campo for válido e estiver preenchido
        If supValidaCampo(mskdtMes) Then
            If supCampoPreenchido(mskdtMes) Then
                ' Only values above 12 are rejected here; 0 or a blank-looking value falls through
                ' to the next check, where it is always below the final date's month and is
                ' rejected too.
                If Val(mskdtMes.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskdtMes)
                Else
                    'Se o mês for menor que o mês do dtFinal
                    If Val(mskdtMes.Text) < VB.Month(locdtFinal) Then
                        ' The month may not be earlier than the final date's month, e.g. final
                        ' date in June rejects 5 and accepts 6, 7 and up to 12.
                        supSMsgBox("M1604 - Mês Inválido!", MsgBoxStyle.Exclamation)
                        supVoltaCampo(mskdtMes)
                    Else
                        ' Only an accepted month gets its spelled-out name as the description.
                        mskdtMes.Description = VB.Trim(funMesExtenso(Val(mskdtMes.Text)))
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "optRelatorio - OptionButton"
    Private Sub optRelatorio_Click(ByRef Index As Short)
        ' Both check boxes are cleared on every option change, and the cancellation option is
        ' usable only with option 4.
        chkOrdemNumerica.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkAnulacaoInsuficiencia.Enabled = (Index = 4)
        chkAnulacaoInsuficiencia.Value = VBRUN.CheckBoxConstants.vbUnchecked
        ' Options 2, 4, 7 and 8 filter by movement period and lock numeric ordering; only option 7
        ' of these also needs the month field.
        If Index = 2 Or Index = 4 Or Index = 7 Or Index = 8 Then
            fraDados.Caption = "Período do Movimento"
            If Index = 7 Then
                mskdtMes.Visible = True
                SpndtMes.Visible = True
            Else
                mskdtMes.Visible = False
                SpndtMes.Visible = False
            End If
            chkOrdemNumerica.Enabled = False
        ElseIf Index = 1 Or Index = 3 Or Index = 5 Or Index = 6 Then
            fraDados.Caption = "Período de Emissão"
            If Index = 1 Then
                mskdtMes.Visible = False
                SpndtMes.Visible = False
                chkOrdemNumerica.Enabled = True
            Else
                mskdtMes.Visible = True
                SpndtMes.Visible = True
            End If
        End If
    End Sub

    Private Sub optRelatorio_Leave(ByRef Index As Short)
        ' Validates the option control at the given index when focus leaves it.
        supValidaCampo(optRelatorio(Index))
    End Sub
#End Region

#Region "Código da rotina de Imprime"
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locSQLEspecifico As String = ""

        ' Reset before every run so each printout starts with a fresh first-page state.
        glfPrimeiraPagina = True

        ' Each check parses the field into locdtInicial or locdtFinal; on failure focus returns to
        ' the bad field and nothing is queried.
        If Not supValidaData(mskdtInicial, locdtInicial) Then
            supVoltaCampo(mskdtInicial)
            Exit Sub
        End If
        If Not supValidaData(mskdtFinal, locdtFinal) Then
            supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        '| RTC - 55418
        If Not String.IsNullOrWhiteSpace(mskdtInicial.Text) AndAlso Not String.IsNullOrWhiteSpace(mskdtFinal.Text) Then
            ' The day difference from initial to final date is negative only when the final date
            ' is earlier, e.g. 10th to 5th of the same month gives -5, which clears the final date
            ' and stops.
            If VBLibrary.VB6VariantMethods.DateDiff6("d", mskdtInicial.Text, mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("A data final não pode ser menor que data inicial!", MsgBoxStyle.Exclamation)
                mskdtFinal.Text = ""
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
        End If

        ' Options 3, 5, 6 and 7 filter by month, so an empty month field ends the run silently.
        If optRelatorio(3).Value OrElse optRelatorio(5).Value OrElse optRelatorio(6).Value OrElse optRelatorio(7).Value Then
            If Not supCampoPreenchido(mskdtMes) Then Exit Sub
        End If

        glbFuncao = Me.Caption
        ' The logged service text carries both period dates in day/month/year form, joined by a
        ' hyphen.
        glbServico = "Relatório: data " & VBLibrary.VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & "-" & VBLibrary.VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)

        ' The query is not run when the consultation log entry cannot be written.
        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then Exit Sub

        ' Loads print settings for the report code set in the clear routine (57).
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Grouping by the peculiar characteristic is turned on only when that filter field has a
        ' value, and it drives the group breaks while printing.
        PorCaracteristicaPeculiar = (glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.CaracteristicaPeculiar, True) <> "")

        If optRelatorio(7).Value = True Then
            ' Option 7 adds a liquidated-but-unpaid selection; the builder also writes glbSQL,
            ' which the next line overwrites.
            locSQLEspecifico = funMontaSqlPrincipalLiquidadoNaoPago()
        End If

        glbSQL = funMontaSqlPrincipal(locSQLEspecifico)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub

        ' When the main query returns nothing and no issue year was given, a second query is tried
        ' on the same recordset variable.
        If snpRelatorio.EOF Then
            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.AnoEmissao, True) = "" Then
                snpRelatorio.Close()
                glbSQL = funMontaSqlSecundario()
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The emptiness check runs again after the possible retry, so the message appears only
        ' when both queries came back empty.
        If snpRelatorio.EOF Then
            supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
        Else
            ImprimeRelatorio()
        End If

        ' Closed on both paths, after printing or after the no-records message.
        snpRelatorio.Close()

        supVoltaCampo(mskcdUG)
    End Sub
#End Region

#Region "Código da rotina de Limpa"
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Clearing the remembered day and month means no record matches them until printing sets
        ' them again.
        locDia = 0
        locMes = 0

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Limpando as datas pelo exercício vigente
        mskdtInicial.Text = "01/01/" & glbExercicio
        ' Each later default is applied only if both dates validate; an invalid exercise year or
        ' movement date leaves the rest of the form as it was.
        If supValidaData(mskdtInicial, locdtInicial) Then
            mskdtFinal.Text = VBLibrary.VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
            If supValidaData(mskdtFinal, locdtFinal) Then
                ' The default month is the movement date's month, which is never earlier than the
                ' final date's month because both come from that same date.
                mskdtMes.Text = VB.Month(VariaveisGlobais.glbDtMovimento)
                mskdtMes.Description = funMesExtenso(VB.Month(VariaveisGlobais.glbDtMovimento))

                locTipoEmpenho = ""
                locTipoRelatorio = ""
                chkAgruparContrapartidaFonte.Enabled = False
                chkAgruparContrapartidaFonte.Value = VBRUN.CheckBoxConstants.vbUnchecked

                chkListaItens.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkOrdemNumerica.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkAnulacaoInsuficiencia.Enabled = False
                chkAnulacaoInsuficiencia.Value = VBRUN.CheckBoxConstants.vbUnchecked

                ' 9999 selects the creation unit; any other permission value is itself used as the
                ' unit, padded to four digits, e.g. 5 becomes "0005".
                If glbPermissaoUG = 9999 Then
                    mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                    mskcdUG.Description = glbdsUGCriacao
                Else
                    mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                    mskcdUG.Description = glbdsPermissaoUG
                End If

                clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
                ' Loads the unit-group record for the code just placed in the field.
                clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

                PorCodigoAplicacao = 0
                PorContrapartidaFonte = 0
                PorCaracteristicaPeculiar = False

                ' Report code and title read later by the print routine's configuration step.
                loccdRelatorio = 57
                locdsTitulo1 = "Relação de Empenhos"

                chkAgruparContrapartidaFonte.Value = VBRUN.CheckBoxConstants.vbUnchecked
                sbbButtonBar.ButtonEnabled("Imprime") = True
                optRelatorio(1).Value = True
                locIndice = 8

                ' The filter may not exist yet, so it is cleared only when present.
                If glfFiltro IsNot Nothing Then glfFiltro.subClear()

                glfUltimaUGConsultada = -1
                supVoltaCampo(mskcdUG)
            End If
        End If
    End Sub
#End Region

#Region "Código da rotina de OutrosEventos"
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Only "Configura" is handled; any other event name is ignored.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            ' Any error from the configuration handler is shown as a translated message.
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try
    End Sub
#End Region

#Region "Mês dos SpinsButton"

#Region "Click do SpndtMes pra baixo"
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Values above 12 are clamped to 12; values from 2 to 12 go down by one; 1 or less stays
        ' unchanged.
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            'Se o mês for igual ao menor valor
            If Val(mskdtMes.Text) = VB.Month(locdtFinal) Then
                ' Stepping below the final date's month is blocked, e.g. final date in June keeps
                ' 6 and shows this warning, while 7 steps to 6.
                supSMsgBox("Mês Inválido!", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ' Assigning the number writes its text form into the field.
                mskdtMes.Text = Val(mskdtMes.Text) - 1
            End If
        End If
        ' Skipped on the blocked path, so the description is refreshed only after a change or
        ' clamp.
        mskdtMes.Description = VB.Trim(funMesExtenso(Val(mskdtMes.Text)))
    End Sub
#End Region

#Region "Click do SpndtMes pra cima"
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Increments up to 12 with no lower-bound check, since going up never drops below the
        ' final date's month.
        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If
        mskdtMes.Description = VB.Trim(funMesExtenso(Val(mskdtMes.Text)))
    End Sub
#End Region

#End Region

#Region "Quebra agrupamento Especial"
    Private Sub subQuebraPorAgrupamentoEspecial()
        Dim locQuebrou As Boolean = False

        If PorContrapartidaFonte Then
            ' A break occurs when the current record's group key differs from the stored one; the
            ' contra-fund key is tested first.
            locQuebrou = (locContrapartidaFonte <> Val(snpRelatorio("cdContraFonteRecurso").Value))
        End If
        If (Not locQuebrou) And PorCaracteristicaPeculiar Then
            ' The characteristic key is compared only when no contra-fund break has already been
            ' found.
            locQuebrou = (locCaracteristicaPeculiar <> Val(snpRelatorio("cdTCE").Value))
        End If

        If locQuebrou Then
            ' A total line is printed only for a non-zero accumulator, so a group summing to zero
            ' gets none.
            If locvlContrapartidaFonte <> 0 Then TotalizaContrapartidaFonte()
            If locvlCaracteristicaPeculiar <> 0 Then TotalizaCaracteristicaPeculiar()

            ' At end of data only the pending totals are printed; the separator and new headings
            ' need a current record.
            If Not snpRelatorio.EOF Then
                supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")

                If PorContrapartidaFonte Then
                    ' The new keys and zeroed totals are stored before the headings print, because
                    ' the heading routines read these stored keys.
                    locContrapartidaFonte = Val(snpRelatorio("cdContraFonteRecurso").Value)
                    locvlContrapartidaFonte = 0
                End If
                If PorCaracteristicaPeculiar Then
                    locCaracteristicaPeculiar = Val(snpRelatorio("cdTCE").Value)
                    locvlCaracteristicaPeculiar = 0
                End If

                If glbSaltouPagina Then
                    ' After a page jump a form feed is emitted and the page and date headings are
                    ' reprinted.
                    supImprimeLinha(Chr(12), "")

                    ImprimeCabecalho()
                    ImprimeDataEmissao()
                Else
                    ' Fewer than 5 lines left starts a new page instead of fitting the group
                    ' heading at the bottom.
                    If glbLinhasRestantes < 5 Then
                        supNovaPagina()
                        ImprimeCabecalho()
                    Else
                        supImprimeLinha(locLinha, "")
                        If PorContrapartidaFonte Then ImprimeContrapartidaFonte()
                        If PorCaracteristicaPeculiar Then ImprimeCaracteristicaPeculiar()

                        If glbSaltouPagina Then ImprimeCabecalho()
                    End If

                    If locDia = VB.Day(snpRelatorio("DataMovto").Value) And locMes = VB.Month(snpRelatorio("DataMovto").Value) Then
                        ' The date heading is repeated only when the record's day and month match
                        ' the remembered ones.
                        ImprimeDataEmissao()
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "Verifica Quebra agrupamento Especial"
    Private Function funVerificaQuebraPorAgrupamentoEspecial() As Boolean
        Dim locQuebrou As Boolean = False

        '-- contrapartida x fonte
        If PorContrapartidaFonte Then
            ' Same break test as the printing routine, but with no output and no state change, so
            ' callers can test before committing to a break.
            locQuebrou = (locContrapartidaFonte <> Val(snpRelatorio("cdContraFonteRecurso").Value))
        End If

        '-- caracteristica peculiar
        If (Not locQuebrou) And PorCaracteristicaPeculiar Then
            locQuebrou = (locCaracteristicaPeculiar <> Val(snpRelatorio("cdTCE").Value))
        End If

        funVerificaQuebraPorAgrupamentoEspecial = locQuebrou
    End Function
#End Region

#Region "Imprime Contrapartida x Fonte"
    Private Sub ImprimeContrapartidaFonte()
        If PorContrapartidaFonte Then
            supMontaLinha(locLinha, "Contrapartida da Fonte.....: ", 29, "E", 1)
            ' 999999 prints "Sem Contrapartida"; -1 prints only the label; any other code prints
            ' right-aligned in 5 columns at column 32 with its description cut to 60 characters at
            ' column 38.
            If Val(locContrapartidaFonte) = 999999 Then
                supMontaLinha(locLinha, "Sem Contrapartida", 26, "E", 32)
            ElseIf locContrapartidaFonte <> -1 Then
                supMontaLinha(locLinha, Val(locContrapartidaFonte), 5, "D", 32)
                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(Val(locContrapartidaFonte), False, False, 0, ""), 1, 60), 60, "E", 38)
            End If
            supImprimeLinha(locLinha, "")

            supImprimeLinha("", "")
            ' Printing the heading and blank line may jump the page, so the page and date headings
            ' are restored for the group's first detail line.
            If glbSaltouPagina Then
                ImprimeCabecalho()
                If locDia = VB.Day(snpRelatorio("DataMovto").Value) And locMes = VB.Month(snpRelatorio("DataMovto").Value) Then
                    ImprimeDataEmissao()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Totaliza Contrapartida x Fonte"
    Private Sub TotalizaContrapartidaFonte()
        ' Numeric ordering under option 1 uses a wider layout, so the amount goes to column 107
        ' instead of 85.
        If optRelatorio(1).Value And chkOrdemNumerica.Value = VBRUN.CheckBoxConstants.vbChecked Then
            supMontaLinha(locLinha, "Total da Contrapartida da Fonte .:", 35, "E", 40)
            ' The format groups thousands and keeps two decimals, e.g. 1234.5 prints as 1,234.50.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlContrapartidaFonte, "####,###,###,##0.00", 0, 0), 19, "D", 107)
            supImprimeLinha(locLinha, "")
        Else
            supMontaLinha(locLinha, "Total da Contrapartida da Fonte .:", 35, "E", 40)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlContrapartidaFonte, "####,###,###,##0.00", 0, 0), 19, "D", 85)
            supImprimeLinha(locLinha, "")
        End If

        ' Zeroed after printing so a later total does not repeat this group's amount.
        locvlContrapartidaFonte = 0
    End Sub
#End Region

#Region "Imprime Característica Peculiar"
    Private Sub ImprimeCaracteristicaPeculiar()

        If PorCaracteristicaPeculiar Then
            supMontaLinha(locLinha, "Característica Peculiar....: ", 29, "E", 1)
            ' Code 0 prints "Não se Aplica"; other codes print their description, cut to 60
            ' characters, at column 32.
            If locCaracteristicaPeculiar = 0 Then
                supMontaLinha(locLinha, "Não se Aplica", 26, "E", 32)
            Else
                supMontaLinha(locLinha, Mid(funBuscaCaracteristicaPeculiar(Val(locCaracteristicaPeculiar)), 1, 60), 60, "E", 32)
            End If
            supImprimeLinha(locLinha, "")

            supImprimeLinha("", "")
            If glbSaltouPagina Then
                ImprimeCabecalho()
                If locDia = VB.Day(snpRelatorio("DataMovto").Value) And locMes = VB.Month(snpRelatorio("DataMovto").Value) Then
                    ImprimeDataEmissao()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Totaliza Contrapartida x Característica Peculiar"
    Private Sub TotalizaCaracteristicaPeculiar()
        ' Same column rule as the contra-fund total: 107 under option 1 with numeric ordering,
        ' otherwise 85.
        If optRelatorio(1).Value AndAlso chkOrdemNumerica.Value = VBRUN.CheckBoxConstants.vbChecked Then
            supMontaLinha(locLinha, $"Total da Característica Peculiar - {locCaracteristicaPeculiar} :", 40, "E", 34)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlCaracteristicaPeculiar, "####,###,###,##0.00", 0, 0), 19, "D", 107)
            supImprimeLinha(locLinha, "")
        Else
            supMontaLinha(locLinha, $"Total da Característica Peculiar - {locCaracteristicaPeculiar} :", 40, "E", 34)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locvlCaracteristicaPeculiar, "####,###,###,##0.00", 0, 0), 19, "D", 85)
            supImprimeLinha(locLinha, "")
        End If

        locvlCaracteristicaPeculiar = 0

    End Sub
#End Region

#Region "funBuscaCaracteristicaPeculiar"
    Private Function funBuscaCaracteristicaPeculiar(ByVal parCaracteristicaPeculiar As Integer) As String
        ' Only passes the code to the shared description lookup.
        Return FugObterDescricaoCaracteristicaPeculiar(parCaracteristicaPeculiar)
    End Function
#End Region

#Region "funMontaSqlPrincipalLiquidadoNaoPago"
    Private Function funMontaSqlPrincipalLiquidadoNaoPago() As String
        ' Each result row is the unit code concatenated with the commitment number as text, one
        ' row per commitment after grouping.
        glbSQL = "SELECT CONVERT(VARCHAR,Empenho.cdUnidadeGestora) + CONVERT(VARCHAR,Empenho.nrEmpenho) "
        glbSQL = glbSQL & " FROM Movimento INNER JOIN Empenho"
        glbSQL = glbSQL & " ON Empenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho "
        ' Limited to movements of issue year locAnoMvto with idEmpenho 1 and a sequence of zero or
        ' more.
        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto
        glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
        glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho >= 0"
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.TipoEmpenho, True) <> "" Then
            glbSQL = glbSQL & " AND cdTipoEmpenho IN (" & glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.TipoEmpenho, True) & ")"
        End If
        ' A commitment qualifies only if it has at least one movement of type 440 or 443 dated in
        ' the report period, matched on unit, year, number, sequence and idEmpenho.
        glbSQL = glbSQL & " AND EXISTS (SELECT 1 FROM Movimento MovimentoLiquidacao"
        glbSQL = glbSQL & "                       WHERE  ( MovimentoLiquidacao.cdtipomovimento = 443"
        glbSQL = glbSQL & "                             OR MovimentoLiquidacao.cdtipomovimento = 440 )"
        ' The dates are written month-first between # delimiters inside the SQL text.
        glbSQL = glbSQL & "                            AND MovimentoLiquidacao.dtmovimento BETWEEN #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "                            AND MovimentoLiquidacao.cdunidadegestora = Movimento.cdunidadegestora"
        glbSQL = glbSQL & "                            AND MovimentoLiquidacao.dtanoemissao = Movimento.dtanoemissao"
        glbSQL = glbSQL & "                            AND MovimentoLiquidacao.nrempenho = Movimento.nrempenho"
        glbSQL = glbSQL & "                            AND MovimentoLiquidacao.nrsequenciasubempenho = Movimento.nrsequenciasubempenho"
        glbSQL = glbSQL & "                            AND MovimentoLiquidacao.idempenho = Movimento.idempenho)"
        glbSQL = glbSQL & " GROUP BY Empenho.cdUnidadeGestora, Empenho.nrEmpenho"
        ' The balance counts only movements in months up to the selected month: types 440, 442,
        ' 443 and 828 minus 441, 444 and 825, less types 445 and 453 minus 446 and 454; a row is
        ' kept only when this is positive, e.g. 1000 minus 400 leaves 600 and is kept, while 1000
        ' minus 1000 is dropped.
        glbSQL = glbSQL & " HAVING Sum(iif((cdTipoMovimento in (440,442,443,828)) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento in (441,444,825)) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0))"
        glbSQL = glbSQL & " - Sum(iif((cdTipoMovimento = 445 or cdTipoMovimento = 453) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento = 446 or cdTipoMovimento = 454) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0)) > 0 "
        funMontaSqlPrincipalLiquidadoNaoPago = glbSQL
    End Function
#End Region

End Class
