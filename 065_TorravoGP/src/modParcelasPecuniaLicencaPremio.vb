' Calculates and records the yearly instalments of a cash payout for service-time periods in
' HIST_TEMPO_SERVICO_PARCELA, and separately checks whether an employee stayed long enough in a
' function. subParcelasPecuniaTemMovto must run first: it loads the current competence rows into
' GlfPagamentoLicencaPecunia, keeps the calculation parameters in GlfParametrosCalculo, and seeds
' each row's payroll verb in arrayVerbaFicha. subParcelasPecuniaTrataVerba then takes one verb,
' matches it to a loaded row, caps its value by the band's annual limit, updates the current row
' and calls zzzsubParcelasPecuniaIncluiParcelas. That routine writes the following rows twelve
' months apart until the balance is used up. All queries are built in the shared glbSQL string and
' run against glbDatabaseEmpresaODBC.
Imports SULibrary
Imports VBLibrary

Module modParcelasPecuniaLicencaPremio
    ''' <summary>
    ''' Rows for the current competence, one per band, each carrying a nested container of its
    ''' band's instalment rules in ContainerParcelas; filled by subParcelasPecuniaTemMovto and read
    ''' and changed by subParcelasPecuniaTrataVerba.
    ''' </summary>
    Dim GlfPagamentoLicencaPecunia As SULibrary.clsContainer
    ''' <summary>
    ''' Calculation parameters passed to subParcelasPecuniaTemMovto; its date fields choose which
    ''' competence is loaded, updated and projected.
    ''' </summary>
    Dim GlfParametrosCalculo As SULibrary.clsContainer

    ''' <summary>
    ''' Returns PData when no movement check applies or the check passes, PData prefixed by the
    ''' fixed 99/99/9999 marker when the branch after the first check is taken, or the last day of
    ''' the month before the earliest qualifying function row when too few months were worked.
    ''' </summary>
    Public Function funVerificaMovimentoContrato(PMatricula, PContrato, PData, PcdFaixa, PdtInicioPeriodo, PdtInicioConcessao) As String
        Dim GlvDtInicio As String = ""
        Dim GlvDtFim As String = ""
        Dim GlcSituacaoContrato As New SULibrary.clsContainer
        Dim GlcMovimentoFuncao As New SULibrary.clsContainer
        Dim GlvDtCompetencia As String = ""
        Dim GlvFuncao As String = ""
        Dim GlnMesesTrabalhados As Short

        ' Reads the instalment history of one concession joined to its concession record and band,
        ' oldest competence first, so the first row gives the earliest competence and the band's
        ' required month count.
        glbSQL = "Select HISTORICOFAIXATEMPOCONCESSAO.inMovimentoFuncao, HIST_TEMPO_SERVICO_PARCELA.DT_COMPETENCIA, "
        glbSQL += " FaixaTempo.nrMesesMovimentoContrato "
        glbSQL += " from HIST_TEMPO_SERVICO_PARCELA "
        glbSQL += " inner Join HISTORICOFAIXATEMPOCONCESSAO "
        glbSQL += " ON HISTORICOFAIXATEMPOCONCESSAO.cdMatricula = HIST_TEMPO_SERVICO_PARCELA.CD_MATRICULA"
        glbSQL += " AND HISTORICOFAIXATEMPOCONCESSAO.sqContrato = HIST_TEMPO_SERVICO_PARCELA.SQ_CONTRATO"
        glbSQL += " AND HISTORICOFAIXATEMPOCONCESSAO.cdFaixa = HIST_TEMPO_SERVICO_PARCELA.CD_FAIXA"
        glbSQL += " AND HISTORICOFAIXATEMPOCONCESSAO.dtInicioPeriodo = HIST_TEMPO_SERVICO_PARCELA.DT_INICIO_PERIODO"
        glbSQL += " AND HISTORICOFAIXATEMPOCONCESSAO.dtInicioConcessao = HIST_TEMPO_SERVICO_PARCELA.DT_INICIO_CONCESSAO"
        glbSQL += " inner Join FaixaTempo on FaixaTempo.cdFaixa = HIST_TEMPO_SERVICO_PARCELA.CD_FAIXA"
        glbSQL += " where CD_MATRICULA =" & PMatricula
        glbSQL += "   and SQ_CONTRATO =" & PContrato
        glbSQL += "   and CD_FAIXA =" & PcdFaixa
        ' Dates are embedded as #mm/dd/yyyy# literals, the month-first form that this SQL dialect
        ' reads.
        glbSQL += "   and DT_INICIO_PERIODO =#" & VB6Methods.Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "   and DT_INICIO_CONCESSAO =#" & VB6Methods.Format6(PdtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += " order by DT_COMPETENCIA"
        GlcSituacaoContrato.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
        GlcSituacaoContrato.MoveFirst()
        If GlcSituacaoContrato.Count > 0 Then
            ' In VB the = binds tighter than And, so this tests the flag AND-ed with the result of
            ' "months = 0". A nonzero flag with a zero month requirement returns PData unchanged.
            If GlcSituacaoContrato.Fields("inMovimentoFuncao").AsInteger And GlcSituacaoContrato.Fields("nrMesesMovimentoContrato").AsInteger = 0 Then
                funVerificaMovimentoContrato = PData
                Exit Function
            Else
                ' The branch depends on the bitwise Not of the integer flag, not on a Boolean.
                If Not GlcSituacaoContrato.Fields("inMovimentoFuncao").AsInteger Then
                    funVerificaMovimentoContrato = "99/99/9999" & PData
                    Exit Function
                Else
                    ' The check window is one month long and starts nrMesesMovimentoContrato
                    ' months before the earliest competence. For example, a competence on the 1st
                    ' of a month with 24 required months gives a window from the 1st of that month
                    ' two years earlier to the last day of that month.
                    GlvDtCompetencia = VB6VariantMethods.DateAdd6("m", GlcSituacaoContrato.Fields("nrMesesMovimentoContrato").AsInteger * -1, CDate(GlcSituacaoContrato.Fields("DT_COMPETENCIA").AsDate))
                    GlvDtInicio = VB6Methods.Format6(GlvDtCompetencia, "mm/dd/yyyy", 0, 0)
                    ' The end is one month after the start minus one day, so the window covers
                    ' exactly one month.
                    GlvDtFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, GlvDtCompetencia)), "mm/dd/yyyy", 0, 0)
                    ' Loads the function movements of the contract, joined to their situation so
                    ' that inSubstitui is available.
                    glbSQL = "Select dtInicio, dtFim, cdFuncao, cdFuncaoCargo, inSubstitui from MovimentoFuncao"
                    glbSQL += " inner join SituacaoContrato"
                    glbSQL += " on SituacaoContrato.cdSituacaoContrato = MovimentoFuncao.cdSituacaoContrato"
                    glbSQL += " where cdMatricula =" & PMatricula
                    glbSQL += "   and sqContrato =" & PContrato
                    ' The four alternatives catch a movement that starts in the window, ends in
                    ' the window, is still open and began before the window ends, or spans the
                    ' whole window.
                    glbSQL += " and ((MovimentoFuncao.DtInicio Between #" & GlvDtInicio & "# and #" & GlvDtFim & "#)"
                    glbSQL += "   or (MovimentoFuncao.DtFim Between  #" & GlvDtInicio & "# and #" & GlvDtFim & "#)"
                    glbSQL += "   or (MovimentoFuncao.DtFim is null and MovimentoFuncao.DtInicio <= #" & GlvDtFim & "#)"
                    glbSQL += "   or (MovimentoFuncao.DtFim >=  #" & GlvDtInicio & "# and MovimentoFuncao.DtInicio <=  #" & GlvDtFim & "#))"
                    ' Rows come newest first, so the loop below walks backwards in time from the
                    ' latest movement.
                    glbSQL += " order by dtInicio desc "
                    GlcMovimentoFuncao.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
                    GlcMovimentoFuncao.MoveFirst()
                    ' The first row's two function codes, joined as text, form the key that later
                    ' rows are compared against.
                    If GlcMovimentoFuncao.Count > 0 Then
                        GlvFuncao = GlcMovimentoFuncao.Fields("").AsInteger & GlcMovimentoFuncao.Fields("cdFuncaoCargo").AsInteger
                    Else
                        ' With no rows the loop below never runs, and unless the required months
                        ' are zero or less, this value is what the function returns.
                        funVerificaMovimentoContrato = PData
                    End If
                    ' Adds up the months of consecutive rows with the same function key. It stops
                    ' at the first row whose key differs, unless that row is marked as a
                    ' substitution.
                    While GlcMovimentoFuncao.EOF = False
                        If GlvFuncao <> GlcMovimentoFuncao.Fields("").AsInteger & GlcMovimentoFuncao.Fields("cdFuncaoCargo").AsInteger AndAlso GlcMovimentoFuncao.Fields("inSubstitui").AsInteger = 0 Then
                            Exit While
                        End If
                        ' DateDiff counts month boundaries, so the +1 makes the count inclusive.
                        ' For example, a row from January to March counts 2 + 1 = 3 months.
                        GlnMesesTrabalhados += VB6VariantMethods.DateDiff6("m", GlcMovimentoFuncao.Fields("dtInicio").AsDate, GlcMovimentoFuncao.Fields("dtFim").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        GlcMovimentoFuncao.MoveNext()
                    End While
                    ' Enough accumulated months means the function requirement is met and the
                    ' original date stands.
                    If GlnMesesTrabalhados >= GlcSituacaoContrato.Fields("nrMesesMovimentoContrato").AsInteger Then
                        funVerificaMovimentoContrato = PData
                        Exit Function
                    Else
                        ' MovePrevious steps back from where the loop stopped, which is the oldest
                        ' row that was counted (or the last row when the loop reached EOF).
                        If GlcMovimentoFuncao.Count > 0 Then
                            GlcMovimentoFuncao.MovePrevious()
                            ' Builds the first day of that row's start month and subtracts one
                            ' day. A movement starting mid-May therefore yields the last day of
                            ' April.
                            funVerificaMovimentoContrato = VB6VariantMethods.DateAdd6("d", -1, "01/" & VB6Methods.Format6(GlcMovimentoFuncao.Fields("dtInicio").AsDate, "mm/yyyy", 0, 0))
                            Exit Function
                        End If
                    End If
                End If

            End If
        Else
            ' With no history row for the concession there is nothing to check, so the date passes
            ' through.
            funVerificaMovimentoContrato = PData
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Handles one payroll verb. It finds the loaded row whose band verb equals PVerba, picks the
    ''' first instalment rule that fits the verb's value, caps the value, stores amounts, hours and
    ''' balances on the row, saves it when it belongs to the current calculation date, and projects
    ''' the future instalments.
    ''' </summary>
    Public Sub subParcelasPecuniaTrataVerba(PVerba)
        Dim GlcFaixa As New SULibrary.clsContainer
        Dim GlnArtigo117() As String
        Dim GlvQtMensal As Double
        Dim GlnApt As Short
        Dim GlvVlValorHoraMensal As Double
        Dim objDB As New clsContainerDB
        ' Without a matching row the sub does nothing, so PVerba must be one of the cdVerbaFaixa
        ' values loaded by subParcelasPecuniaTemMovto.
        If GlfPagamentoLicencaPecunia.LocateWhere("cdVerbaFaixa =" & PVerba, True) Then

            ' dsVerbaHoraAula holds a comma-separated list of verb codes whose vlAuxiliar values
            ' are summed into the hour count.
            GlnArtigo117 = VB6Methods.Split6(GlfPagamentoLicencaPecunia.Fields("dsVerbaHoraAula").AsString, ",", -1, CompareMethod.Binary)
            ' Taken before the cap below, so VL_MONTANTE, VL_MENSAL and a defaulted VL_SALDO_ANT
            ' get the uncapped value.
            GlvVlValorHoraMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
            GlcFaixa = GlfPagamentoLicencaPecunia.Fields("ContainerParcelas").AsObject
            GlcFaixa.MoveFirst()
            ' Only the first matching rule is processed, because the sub exits inside the If.
            While GlcFaixa.EOF = False
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral <= GlcFaixa.Fields("VL_ATE").AsCurrency Or GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString = "U" Or GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString = "I" Then
                    ' Caps the verb value to the rule's VL_LIMITE. In the example above, a limit
                    ' of 1500 turns 3000 into a parcel of 1500.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral > GlcFaixa.Fields("VL_LIMITE").AsCurrency Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = GlcFaixa.Fields("VL_LIMITE").AsCurrency
                    End If
                    'pegar o valor das Horas. 

                    For GlnApt = 0 To VB6ArrayMethods.UBound6(GlnArtigo117, 1)
                        ' Each listed code is looked up through arrayVerbaApontador, so every code
                        ' in the list must have an entry there.
                        GlvQtMensal += arrayVerbaFicha(arrayVerbaApontador(GlnArtigo117(GlnApt)).Apontador).vlAuxiliar
                    Next
                    ' GlvQtMensal starts at zero on each call, so QtMensal holds only this call's
                    ' sum.
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = GlvQtMensal
                    If GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString <> "U" And GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString <> "I" Then
                        GlfPagamentoLicencaPecunia.Fields("VL_MONTANTE").AsCurrency = GlvVlValorHoraMensal
                        GlfPagamentoLicencaPecunia.Fields("NR_HORAS").AsCurrency = GlvQtMensal
                        GlfPagamentoLicencaPecunia.Fields("VL_MENSAL").AsCurrency = GlvVlValorHoraMensal
                    End If
                    If GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString = "U" Or GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString = "I" Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = GlfPagamentoLicencaPecunia.Fields("VL_PARCELA").AsCurrency
                    Else
                        GlfPagamentoLicencaPecunia.Fields("VL_PARCELA").AsCurrency = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral

                    End If
                    ' A row with no previous balance starts from the full uncapped amount.
                    If GlfPagamentoLicencaPecunia.Fields("VL_SALDO_ANT").AsCurrency = 0 Then
                        GlfPagamentoLicencaPecunia.Fields("VL_SALDO_ANT").AsCurrency = GlvVlValorHoraMensal
                    End If
                    If GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString <> "U" And GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString <> "I" Then
                        ' For example, a previous balance of 5000 and a parcel of 1500 leave a
                        ' balance of 3500.
                        GlfPagamentoLicencaPecunia.Fields("VL_SALDO").AsCurrency = GlfPagamentoLicencaPecunia.Fields("VL_SALDO_ANT").AsCurrency - GlfPagamentoLicencaPecunia.Fields("VL_PARCELA").AsCurrency
                    End If
                    If GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString <> "U" And GlfPagamentoLicencaPecunia.Fields("IN_SITUACAO").AsString <> "I" Then
                        ' When the amount changed since the previous competence, the previous
                        ' balance moves by the difference. VL_SALDO was already computed above, so
                        ' it does not include this adjustment.
                        If GlfPagamentoLicencaPecunia.Fields("VL_MONTANTE").AsCurrency <> GlfPagamentoLicencaPecunia.Fields("VL_MONTANTE_ANT").AsCurrency And GlfPagamentoLicencaPecunia.Fields("VL_MONTANTE_ANT").AsCurrency > 0 Then
                            GlfPagamentoLicencaPecunia.Fields("VL_SALDO_ANT").AsCurrency += GlfPagamentoLicencaPecunia.Fields("VL_MONTANTE").AsCurrency - GlfPagamentoLicencaPecunia.Fields("VL_MONTANTE_ANT").AsCurrency
                        End If
                    End If
                    ' The row is copied into a DB helper for HIST_TEMPO_SERVICO_PARCELA, and the
                    ' added ContainerParcelas and VL_SALDO_ANT are flagged as memory fields.
                    objDB.InicializarDB("HIST_TEMPO_SERVICO_PARCELA", glbDatabaseEmpresaODBC, 2)
                    objDB.Data.LoadFromContainer(GlfPagamentoLicencaPecunia, "", False)
                    objDB.Data.Fields("VL_SALDO_ANT").MemoryField = True
                    objDB.Data.Fields("ContainerParcelas").MemoryField = True
                    ' Only the row of the current calculation competence is updated, matched by
                    ' PKID. The two dates are compared as strings.
                    If GlfPagamentoLicencaPecunia.Fields("DT_COMPETENCIA").AsString = GlfParametrosCalculo.Fields("dtCalculoAtualPecuniaLicencaPremio").AsString Then

                        objDB.Servico = enumContainerDBServico.enuUpdate
                        objDB.CamposChave = "PKID"
                        objDB.Executar()
                    End If
                    ' A valid dtCalculoPecuniaLicencaPremio takes precedence over glcDataCalculo
                    ' as the date passed on.
                    If VB6Methods.IsDate6(GlfParametrosCalculo.Fields("dtCalculoPecuniaLicencaPremio").AsString) Then

                        zzzsubParcelasPecuniaIncluiParcelas(GlfParametrosCalculo.Fields("dtCalculoPecuniaLicencaPremio").AsString, CDbl(GlfPagamentoLicencaPecunia.Fields("VL_SALDO").AsCurrency), CDbl(GlcFaixa.Fields("VL_LIMITE").AsCurrency), CShort(GlcFaixa.Fields("QT_PARCELAS").AsCurrency), GlfPagamentoLicencaPecunia)
                    Else
                        zzzsubParcelasPecuniaIncluiParcelas(glcDataCalculo, CDbl(GlfPagamentoLicencaPecunia.Fields("VL_SALDO").AsCurrency), CDbl(GlcFaixa.Fields("VL_LIMITE").AsCurrency), CShort(GlcFaixa.Fields("QT_PARCELAS").AsCurrency), GlfPagamentoLicencaPecunia)
                    End If
                    ' Stops after the first matching rule, so later rules are never applied.
                    Exit Sub
                End If
                GlcFaixa.MoveNext()
            End While


        End If
    End Sub

    ''' <summary>
    ''' Loads the current-competence instalment rows of the employee in sncFuncionario, together
    ''' with previous-competence values and the parcel count. It attaches each band's instalment
    ''' rules and seeds the band verb entries with the row's hours. It must run before
    ''' subParcelasPecuniaTrataVerba.
    ''' </summary>
    Public Sub subParcelasPecuniaTemMovto(pParametros As SULibrary.clsContainer)
        ' The shared container is reset before the early exit, so a later
        ' subParcelasPecuniaTrataVerba finds no rows for an employee without instalments.
        ' GlfParametrosCalculo keeps what an earlier call stored.
        GlfPagamentoLicencaPecunia = New SULibrary.clsContainer
        If sncFuncionario("TemParcelaLicencaPecunia").Value = 0 Then
            Exit Sub
        End If
        GlfParametrosCalculo = pParametros
        GlfPagamentoLicencaPecunia = New SULibrary.clsContainer
        ' Selects the current row, its band, and correlated subqueries for the same concession.
        glbSQL = "Select HPATU.*, FaixaTempo.*,"
        glbSQL += " (Select top 1 VL_SALDO from HIST_TEMPO_SERVICO_PARCELA as HPANT "
        glbSQL += "  where HPANT.CD_MATRICULA = HPATU.CD_MATRICULA"
        glbSQL += "    and HPANT.SQ_CONTRATO = HPATU.SQ_CONTRATO"
        glbSQL += "    and HPANT.CD_FAIXA = HPATU.CD_FAIXA"
        glbSQL += "    and HPANT.DT_INICIO_PERIODO = HPATU.DT_INICIO_PERIODO"
        glbSQL += "    and HPANT.DT_INICIO_CONCESSAO = HPATU.DT_INICIO_CONCESSAO"
        ' The "previous" values come from the latest competence strictly before glcDataCalculo,
        ' even when the current row is chosen by dtCalculoPecuniaLicencaPremio.
        glbSQL += "    and HPANT.DT_COMPETENCIA <#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "    order by HPANT.DT_COMPETENCIA desc) as VL_SALDO_ANT, "

        glbSQL += " (Select top 1 IN_SITUACAO from HIST_TEMPO_SERVICO_PARCELA as HPANT "
        glbSQL += "  where HPANT.CD_MATRICULA = HPATU.CD_MATRICULA"
        glbSQL += "    and HPANT.SQ_CONTRATO = HPATU.SQ_CONTRATO"
        glbSQL += "    and HPANT.CD_FAIXA = HPATU.CD_FAIXA"
        glbSQL += "    and HPANT.DT_INICIO_PERIODO = HPATU.DT_INICIO_PERIODO"
        glbSQL += "    and HPANT.DT_INICIO_CONCESSAO = HPATU.DT_INICIO_CONCESSAO"
        glbSQL += "    and HPANT.DT_COMPETENCIA <#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "    order by HPANT.DT_COMPETENCIA desc) as IN_SITUACAO_ANT, "

        glbSQL += " (Select top 1 VL_MONTANTE from HIST_TEMPO_SERVICO_PARCELA as HPANT "
        glbSQL += "  where HPANT.CD_MATRICULA = HPATU.CD_MATRICULA"
        glbSQL += "    and HPANT.SQ_CONTRATO = HPATU.SQ_CONTRATO"
        glbSQL += "    and HPANT.CD_FAIXA = HPATU.CD_FAIXA"
        glbSQL += "    and HPANT.DT_INICIO_PERIODO = HPATU.DT_INICIO_PERIODO"
        glbSQL += "    and HPANT.DT_INICIO_CONCESSAO = HPATU.DT_INICIO_CONCESSAO"
        glbSQL += "    and HPANT.DT_COMPETENCIA <#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "    order by HPANT.DT_COMPETENCIA desc) as VL_MONTANTE_ANT, "
        ' Reads the concession start date back from the concession history, newest first.
        glbSQL += " (Select top 1 dtInicioConcessao from HistoricoFaixaTempoConcessao  "
        glbSQL += "  where HistoricoFaixaTempoConcessao.CDMATRICULA = HPATU.CD_MATRICULA"
        glbSQL += "    and HistoricoFaixaTempoConcessao.SQCONTRATO = HPATU.SQ_CONTRATO"
        glbSQL += "    and HistoricoFaixaTempoConcessao.CDFAIXA = HPATU.CD_FAIXA"
        glbSQL += "    and HistoricoFaixaTempoConcessao.DTINICIOPERIODO = HPATU.DT_INICIO_PERIODO"
        glbSQL += "    and HistoricoFaixaTempoConcessao.DTINICIOCONCESSAO = HPATU.DT_INICIO_CONCESSAO "
        glbSQL += "    order by DTINICIOCONCESSAO desc) as dtInicioConcessao, "

        ' NR_PARCELA counts the rows of the concession up to the parcel calculation date. Without
        ' a valid date it compares against a fixed sentinel date, so it counts only rows at
        ' exactly that date.
        glbSQL += " (Select coalesce(COUNT(1),0) from HIST_TEMPO_SERVICO_PARCELA as HPTOT "
        glbSQL += "  where HPTOT.CD_MATRICULA = HPATU.CD_MATRICULA"
        glbSQL += "    and HPTOT.SQ_CONTRATO = HPATU.SQ_CONTRATO"
        glbSQL += "    and HPTOT.CD_FAIXA = HPATU.CD_FAIXA"
        glbSQL += "    and HPTOT.DT_INICIO_PERIODO = HPATU.DT_INICIO_PERIODO"
        glbSQL += "    and HPTOT.DT_INICIO_CONCESSAO = HPATU.DT_INICIO_CONCESSAO"
        ' The parameter name is spelled dtCalculoParcelaPecuniaLicenaPremio, and it must match the
        ' field name in the parameters container.
        If VB6Methods.IsDate6(GlfParametrosCalculo.Fields("dtCalculoParcelaPecuniaLicenaPremio").AsString) Then
            glbSQL += "   and HPTOT.DT_COMPETENCIA <=#" & VB6Methods.Format6(GlfParametrosCalculo.Fields("dtCalculoParcelaPecuniaLicenaPremio").AsString, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL += "   and HPTOT.DT_COMPETENCIA =#01/01/1900#"
        End If
        glbSQL += "    ) as NR_PARCELA "

        glbSQL += " from HIST_TEMPO_SERVICO_PARCELA AS HPATU inner Join FaixaTempo on "
        glbSQL += " FaixaTempo.cdFaixa = HPATU.CD_FAIXA "
        ' Matricula and contract are concatenated unquoted, so they must be numeric.
        glbSQL += " where HPATU.CD_MATRICULA =" & sncFuncionario("cdMatricula").Value
        glbSQL += "   and HPATU.SQ_CONTRATO =" & sncFuncionario("sqContrato").Value
        ' The current row is the one at dtCalculoPecuniaLicencaPremio when that is a date,
        ' otherwise at glcDataCalculo.
        If VB6Methods.IsDate6(GlfParametrosCalculo.Fields("dtCalculoPecuniaLicencaPremio").AsString) Then
            glbSQL += "   and HPATU.DT_COMPETENCIA =#" & VB6Methods.Format6(GlfParametrosCalculo.Fields("dtCalculoPecuniaLicencaPremio").AsString, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL += "   and HPATU.DT_COMPETENCIA =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        End If

        GlfPagamentoLicencaPecunia.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
        ' The nested-container column is added after loading, so each row can carry its own rule
        ' set.
        GlfPagamentoLicencaPecunia.AddField("ContainerParcelas", SULibrary.enuContainerDataType.containerDAO)
        GlfPagamentoLicencaPecunia.MoveFirst()
        While GlfPagamentoLicencaPecunia.EOF = False
            ' A fresh container is created for every row, so rows do not share rule sets.
            GlfPagamentoLicencaPecunia.Fields("ContainerParcelas").AsObject = New SULibrary.clsContainer
            glbSQL = "Select * from FAIXA_TEMPO_PARCELA_ANUAL"
            glbSQL += " where CD_FAIXA = " & GlfPagamentoLicencaPecunia.Fields("CD_FAIXA").AsInteger
            GlfPagamentoLicencaPecunia.Fields("ContainerParcelas").AsObject.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC)

            ' The row's hours are written into the complement, auxiliary and full values of the
            ' band verb, which must already exist in arrayVerbaApontador.
            arrayVerbaFicha(arrayVerbaApontador(GlfPagamentoLicencaPecunia.Fields("cdVerbaFaixa").AsInteger).Apontador).vlComplemento.Value = GlfPagamentoLicencaPecunia.Fields("NR_HORAS").AsInteger
            arrayVerbaFicha(arrayVerbaApontador(GlfPagamentoLicencaPecunia.Fields("cdVerbaFaixa").AsInteger).Apontador).vlAuxiliar = GlfPagamentoLicencaPecunia.Fields("NR_HORAS").AsInteger
            arrayVerbaFicha(arrayVerbaApontador(GlfPagamentoLicencaPecunia.Fields("cdVerbaFaixa").AsInteger).Apontador).vlIntegral = GlfPagamentoLicencaPecunia.Fields("NR_HORAS").AsInteger
            ' Marks the verb as enabled for movement so it is processed in this calculation.
            arrayVerbaFicha(arrayVerbaApontador(GlfPagamentoLicencaPecunia.Fields("cdVerbaFaixa").AsInteger).Apontador).InHabilitadoMovto.Value = "S"

            GlfPagamentoLicencaPecunia.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Writes follow-up instalment rows for one concession, one per year after the current
    ''' competence. Each parcel is the smaller of the remaining balance and PVL_LIMTE, and writing
    ''' stops when the balance reaches zero. A row that already exists at a competence is updated
    ''' instead of duplicated.
    ''' </summary>
    Private Sub zzzsubParcelasPecuniaIncluiParcelas(PData As String, PVL_SALDO As Double, PVL_LIMTE As Double, PQT_PARCELAS As Short, PGlfPagamentoLicencaPecunia As SULibrary.clsContainer)
        Dim objDB As New clsContainerDB
        Dim objDBPrincipal As New clsContainerDB
        Dim GlcSomaParcelasComAberto As New clsContainerDB
        Dim GlnParcelaAtu As Short
        Dim GlvVlSaldoAtual As Double
        Dim GlvDtCompetencia As String = ""

        ' Counts the concession rows up to the current calculation date; that count is the
        ' starting parcel number.
        glbSQL = "Select CD_MATRICULA FROM HIST_TEMPO_SERVICO_PARCELA"
        glbSQL += " where CD_MATRICULA =" & PGlfPagamentoLicencaPecunia.Fields("CD_MATRICULA").AsInteger
        glbSQL += "   and SQ_CONTRATO = " & PGlfPagamentoLicencaPecunia.Fields("SQ_CONTRATO").AsInteger
        glbSQL += "   and CD_FAIXA =" & PGlfPagamentoLicencaPecunia.Fields("CD_FAIXA").AsInteger
        glbSQL += "   and DT_INICIO_PERIODO = #" & VB6Methods.Format6(PGlfPagamentoLicencaPecunia.Fields("DT_INICIO_PERIODO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "   and DT_INICIO_CONCESSAO = #" & VB6Methods.Format6(PGlfPagamentoLicencaPecunia.Fields("DT_INICIO_CONCESSAO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "   and DT_COMPETENCIA <= #" & VB6Methods.Format6(GlfParametrosCalculo.Fields("dtCalculoAtualPecuniaLicencaPremio").AsString, "mm/dd/yyyy", 0, 0) & "#"
        GlcSomaParcelasComAberto.Data.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
        ' The first projected competence is twelve months after the current row's competence.
        GlvDtCompetencia = VB6VariantMethods.DateAdd6("m", 12, CDate(PGlfPagamentoLicencaPecunia.Fields("DT_COMPETENCIA").AsDate))
        ' The balance is read from the row, which subParcelasPecuniaTrataVerba has just set.
        GlvVlSaldoAtual = CDbl(PGlfPagamentoLicencaPecunia.Fields("VL_SALDO").AsCurrency)
        GlnParcelaAtu = GlcSomaParcelasComAberto.Data.Count
        ' The loop runs while parcels remain or the balance is positive. A zero or negative
        ' starting balance writes no rows.
        While (GlnParcelaAtu <= PQT_PARCELAS Or GlvVlSaldoAtual > 0)
            GlnParcelaAtu += 1
            If GlvVlSaldoAtual > 0 Then
                objDB.InicializarDB("HIST_TEMPO_SERVICO_PARCELA", glbDatabaseEmpresaODBC, 2)


                objDB.Data.Fields("CD_MATRICULA").AsInteger = PGlfPagamentoLicencaPecunia.Fields("CD_MATRICULA").AsInteger
                objDB.Data.Fields("SQ_CONTRATO").AsInteger = PGlfPagamentoLicencaPecunia.Fields("SQ_CONTRATO").AsInteger
                objDB.Data.Fields("CD_FAIXA").AsInteger = PGlfPagamentoLicencaPecunia.Fields("CD_FAIXA").AsInteger
                objDB.Data.Fields("DT_INICIO_PERIODO").AsDate = PGlfPagamentoLicencaPecunia.Fields("DT_INICIO_PERIODO").AsDate
                objDB.Data.Fields("DT_INICIO_CONCESSAO").AsDate = PGlfPagamentoLicencaPecunia.Fields("DT_INICIO_CONCESSAO").AsDate

                ' Each new row takes the pending competence, and the next one is advanced another
                ' twelve months.
                objDB.Data.Fields("DT_COMPETENCIA").AsDate = CDate(GlvDtCompetencia)
                GlvDtCompetencia = VB6VariantMethods.DateAdd6("m", 12, objDB.Data.Fields("DT_COMPETENCIA").AsDate)
                objDB.Data.Fields("VL_MENSAL").AsCurrency = PGlfPagamentoLicencaPecunia.Fields("VL_MENSAL").AsCurrency
                objDB.Data.Fields("VL_MONTANTE").AsCurrency = PGlfPagamentoLicencaPecunia.Fields("VL_MONTANTE").AsCurrency
                objDB.Data.Fields("NR_HORAS").AsCurrency = PGlfPagamentoLicencaPecunia.Fields("NR_HORAS").AsCurrency
                objDB.Data.Fields("NR_DIAS_ABONO").AsCurrency = PGlfPagamentoLicencaPecunia.Fields("NR_DIAS_ABONO").AsCurrency
                ' For example, a balance of 2500 with a limit of 1000 produces parcels of 1000,
                ' 1000 and 500, with balances of 1500, 500 and 0, in the three following years.
                If GlvVlSaldoAtual < PVL_LIMTE Then
                    objDB.Data.Fields("VL_PARCELA").AsCurrency = GlvVlSaldoAtual
                Else
                    objDB.Data.Fields("VL_PARCELA").AsCurrency = PVL_LIMTE
                End If

                ' Flooring at zero guarantees the exit test below can end the loop.
                GlvVlSaldoAtual -= CDbl(objDB.Data.Fields("VL_PARCELA").AsCurrency)
                If GlvVlSaldoAtual < 0 Then
                    GlvVlSaldoAtual = 0
                End If
                objDB.Data.Fields("VL_SALDO").AsCurrency = GlvVlSaldoAtual

                objDB.Data.Fields("PKID").MemoryField = True
                ' Projected rows are marked with situation S.
                objDB.Data.Fields("IN_SITUACAO").AsString = "S"
                ' Checks whether a row already exists at this concession and competence, to choose
                ' between insert and update.
                glbSQL = "Select CD_MATRICULA FROM HIST_TEMPO_SERVICO_PARCELA"
                glbSQL += " where CD_MATRICULA =" & PGlfPagamentoLicencaPecunia.Fields("CD_MATRICULA").AsInteger
                glbSQL += "   and SQ_CONTRATO = " & PGlfPagamentoLicencaPecunia.Fields("SQ_CONTRATO").AsInteger
                glbSQL += "   and CD_FAIXA =" & PGlfPagamentoLicencaPecunia.Fields("CD_FAIXA").AsInteger
                glbSQL += "   and DT_INICIO_PERIODO = #" & VB6Methods.Format6(PGlfPagamentoLicencaPecunia.Fields("DT_INICIO_PERIODO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL += "   and DT_INICIO_CONCESSAO = #" & VB6Methods.Format6(PGlfPagamentoLicencaPecunia.Fields("DT_INICIO_CONCESSAO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL += "   and DT_COMPETENCIA = #" & VB6Methods.Format6(objDB.Data.Fields("DT_COMPETENCIA").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                objDBPrincipal.Data.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
                ' An existing row is updated through the full natural key, because the new row has
                ' no PKID.
                If objDBPrincipal.Data.Count = 0 Then
                    objDB.Servico = enumContainerDBServico.enuinsert
                Else
                    objDB.CamposChave = "CD_MATRICULA,SQ_CONTRATO,CD_FAIXA,DT_INICIO_PERIODO,DT_INICIO_CONCESSAO,DT_COMPETENCIA"
                    objDB.Servico = enumContainerDBServico.enuUpdate

                End If

                objDB.Executar()

                ' Fresh helpers each iteration keep one row's fields and service settings from
                ' leaking into the next.
                objDBPrincipal = New clsContainerDB
                objDB = New clsContainerDB

            End If
            ' A balance of zero ends the projection even when the parcel count is not reached.
            If GlvVlSaldoAtual = 0 Then
                Exit While
            End If
        End While
    End Sub

End Module
