' Registers and processes time-of-service bands ("faixas de tempo") for the contract in the
' current sncFuncionario row. With a positive band code it first clamps the ByRef dates to the
' band's validity and inserts a MovimentoFaixaTempo row if none exists for that start date. It
' then loads the matching movements (one band, or every band active in the calculation month when
' the code is zero) and processes each row in turn. For each row it may update the stored end
' dates, then either generates periods through zzzGeraPeriodos or counts them through
' zzzContaPeriodos. Depending on inRetorno it may run a progression routine. Outside a monthly
' rollover it writes the period totals into the arrayVerbaFicha entry of the band's verba. The
' glf* globals carry counts and dates between this method and the routines it calls, and the ByRef
' date parameters are rewritten and returned to the caller.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.CalculoFolha
Imports GP.CalculoFolhaOld
Imports GP.Calculo.Widget
Imports GP.DAO
Imports GP.Base
Imports GP.Controles

Partial Public Class clsHistoricoTSApuracao
    
    '''<summary>
    ''' Cria historico de tempo de serviço para as faixas de tempo
    ''' </summary>
    Public Sub AtualizaHistoricoFaixaTempo(PcdFaixaTempo As Short, ByRef PdtInicioMovto As String, ByRef PdtFimApuracao As String, ByRef PdtFimMovto As String, PViradaMensal As Object, PnrPeriodosAnteriorGP As Short)
        Dim vlDataSQL As String
        ' One-character flags: lcStrAjuste holds the separator put before the second SET clause,
        ' and lcIn_Update becomes "S" once any SET clause is added.
        Dim lcStrAjuste As New VB6FixedString(1)
        Dim lcIn_Update As New VB6FixedString(1)
        ' -1 means periods are generated for the row; 0 (general mode) means existing periods are
        ' only counted.
        Dim lcIn_Cria As Short
        Dim lcCdFaixaTempo As String = ""
        Dim lcDataCalculo As String = ""

        ' Kept globally; after periods are generated, a positive value ends the row's processing
        ' before progression and the ficha step.
        glfFxaTpo_Geral = PcdFaixaTempo

        '=== Cria Tempo de Serviço para Faixas de Tempo ===
        If PcdFaixaTempo > 0 Then

            'Consulta Faixa de Tempo a ser criada
            vlDataSQL = "SELECT * From FaixaTempo "
            vlDataSQL = vlDataSQL & " WHERE cdFaixa = " & PcdFaixaTempo
            ' A failed query makes the whole method return silently, with nothing inserted or
            ' generated.
            If (Not supConsultaSQL(vlDataSQL, 512, glbDatabaseEmpresaODBC, snfFaixaTempo)) Then Exit Sub

            ' An unknown band code ends the method with the recordset closed.
            If snfFaixaTempo.EOF Then
                snfFaixaTempo.Close()
                Exit Sub
            End If

            'Redefage PdtInicioMovto e PdtFimApuracao
            If IsDate6(snfFaixaTempo("dtFimFaixa").Value) Then
                ' The band's end is checked against the end of apuração when one is given,
                ' otherwise against the current calculation competence.
                If IsDate6(PdtFimApuracao) Then
                    lcDataCalculo = PdtFimApuracao
                Else
                    lcDataCalculo = modComum.glcDataCalculo
                End If
                ' Comparison is by "yyyy/mm" strings, so text order equals month order. A band
                ' ending in May is rejected for a June reference, while a band ending in the same
                ' month as the reference passes.
                If Format6(snfFaixaTempo("dtFimFaixa").Value, "yyyy/mm") < Format6(lcDataCalculo, "yyyy/mm") Then
                    MsgBox6("Geração Invalida para Faixa Tempo com Fim Validade (" & Format6(snfFaixaTempo("dtFimFaixa").Value, "dd/mm/yyyy") & ") menor que Data de Fim da Apuração ou Competência Atual (" & Format6(lcDataCalculo, "dd/mm/yyyy") & ")")
                    snfFaixaTempo.Close()
                    Exit Sub
                End If
            End If

            ' Clamps the movement start so it is never before the band start; a start in March for
            ' a band beginning in May becomes the band's start. A missing start takes the band
            ' start.
            If IsDate6(PdtInicioMovto) Then
                If Format6(PdtInicioMovto, "yyyy/mm/dd") < Format6(snfFaixaTempo("dtInicioFaixa").Value, "yyyy/mm/dd") Then 'Verifica se a data de inicio de movimento é menor que a data de inclusão da faixa
                    PdtInicioMovto = snfFaixaTempo("dtInicioFaixa").Value 'A data de inicio é a do inicio da faixa

                End If
            Else
                PdtInicioMovto = snfFaixaTempo("dtInicioFaixa").Value 'A data de inicio é a do inicio da faixa
            End If

            ' Clamps the end of apuração to the band end. With no apuração end given, the band end
            ' is used, or an empty value (open-ended) when the band has no end.
            If IsDate6(PdtFimApuracao) Then
                If IsDate6(snfFaixaTempo("dtFimFaixa").Value) Then
                    If Format6(PdtFimApuracao, "yyyy/mm/dd") > Format6(snfFaixaTempo("dtFimFaixa").Value, "yyyy/mm/dd") Then 'Verifica se a data de fim da apuração é maior que a data de fim da faixa
                        PdtFimApuracao = snfFaixaTempo("dtFimFaixa").Value 'A data de fim da apuração é a do fim da faixa
                    End If
                End If
            Else
                If IsDate6(snfFaixaTempo("dtFimFaixa").Value) Then
                    PdtFimApuracao = snfFaixaTempo("dtFimFaixa").Value 'A data de fim da apuração é a do fim da faixa
                Else
                    PdtFimApuracao = ""
                End If
            End If

            ' Pushes the movement end forward so it is never earlier than the end of apuração.
            If IsDate6(PdtFimMovto) And IsDate6(PdtFimApuracao) Then
                If Format6(PdtFimApuracao, "yyyy/mm/dd") > Format6(PdtFimMovto, "yyyy/mm/dd") Then
                    PdtFimMovto = PdtFimApuracao
                End If
            End If
            snfFaixaTempo.Close()

            'Consulta Tabela de apoio
            vlDataSQL = "SELECT FaixaTempo.*, MovimentoFaixaTempo.dtInicioMovto, "
            vlDataSQL = vlDataSQL & " MovimentoFaixaTempo.dtFimMovto, MovimentoFaixaTempo.dtFimApuracao "
            vlDataSQL = vlDataSQL & " FROM MovimentoFaixaTempo, FaixaTempo "
            ' Values are concatenated straight into the SQL; date literals use "mm/dd/yyyy".
            vlDataSQL = vlDataSQL & " WHERE ((MovimentoFaixaTempo.cdMatricula =" & sncFuncionario("cdMatricula").Value
            vlDataSQL = vlDataSQL & " AND MovimentoFaixaTempo.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
            vlDataSQL = vlDataSQL & " AND MovimentoFaixaTempo.cdFaixa =" & PcdFaixaTempo
            vlDataSQL = vlDataSQL & " AND MovimentoFaixaTempo.dtInicioMovto = '" & Format6(PdtInicioMovto, "mm/dd/yyyy") & "')"
            vlDataSQL = vlDataSQL & " AND FaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa"

            ' Looks for a movement with the same contract, band and start date, so a repeated call
            ' does not insert a duplicate.
            If (Not supConsultaSQL(vlDataSQL, 512, glbDatabaseEmpresaODBC, snfMovimentoFaixaTempo)) Then Exit Sub

            '=== Inclui Movimento Faixa Tempo
            If snfMovimentoFaixaTempo.EOF Then
                ' Missing end dates are stored as Null; nrPeriodosAnteriorGP is stored on the new
                ' row and read back later as glfNrPeriodosAnteriorGP.
                vlDataSQL = "INSERT INTO MovimentoFaixaTempo ("
                vlDataSQL = vlDataSQL & "cdMatricula, "
                vlDataSQL = vlDataSQL & "sqContrato, "
                vlDataSQL = vlDataSQL & "cdFaixa, "
                vlDataSQL = vlDataSQL & "dtInicioMovto, "
                vlDataSQL = vlDataSQL & "dtFimApuracao, "
                vlDataSQL = vlDataSQL & "dtFimMovto, "
                vlDataSQL = vlDataSQL & "nrPeriodosAnteriorGP)"
                vlDataSQL = vlDataSQL & "VALUES ("
                vlDataSQL = vlDataSQL & sncFuncionario("cdMatricula").Value
                vlDataSQL = vlDataSQL & ", " & sncFuncionario("Sqcontrato").Value
                vlDataSQL = vlDataSQL & ", " & PcdFaixaTempo
                vlDataSQL = vlDataSQL & ", '" & Format6(PdtInicioMovto, "mm/dd/yyyy") & "'"
                If IsDate6(PdtFimApuracao) Then
                    vlDataSQL = vlDataSQL & ", '" & Format6(PdtFimApuracao, "mm/dd/yyyy") & "'"
                Else
                    vlDataSQL = vlDataSQL & ", Null"
                End If
                If IsDate6(PdtFimMovto) Then
                    vlDataSQL = vlDataSQL & ", '" & Format6(PdtFimMovto, "mm/dd/yyyy") & "'"
                Else
                    vlDataSQL = vlDataSQL & ", Null"
                End If
                vlDataSQL = vlDataSQL & "," & PnrPeriodosAnteriorGP
                vlDataSQL = vlDataSQL & ")"
                ' An insert failure ends the method before any periods are generated.
                If (Not supExecutaSQL(vlDataSQL, 512, glbDatabaseEmpresaODBC)) Then
                    snfMovimentoFaixaTempo.Close()
                    Exit Sub
                End If
            End If
            snfMovimentoFaixaTempo.Close()
        End If


        '=== Gera Periodos para Faixas de Tempo ===
        vlDataSQL = "SELECT FaixaTempo.*, MovimentoFaixaTempo.dtInicioMovto, MovimentoFaixaTempo.dtFimMovto, MovimentoFaixaTempo.dtFimApuracao, nrPeriodosAnteriorGP"
        ' IN_IMPORTADO is -1 when any history row of this band for the contract is flagged
        ' imported, otherwise 0 via coalesce.
        vlDataSQL = vlDataSQL & ", coalesce((Select top 1 IN_IMPORTADO FROM HistoricoFaixaTempo "
        vlDataSQL = vlDataSQL & " WHERE HistoricoFaixaTempo.cdMatricula = MovimentoFaixaTempo.cdMatricula"
        vlDataSQL = vlDataSQL & " AND HistoricoFaixaTempo.sqContrato = MovimentoFaixaTempo.sqContrato"
        vlDataSQL = vlDataSQL & " AND HistoricoFaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa"
        vlDataSQL = vlDataSQL & " AND HistoricoFaixaTempo.IN_IMPORTADO = -1),0) as IN_IMPORTADO,"
        ' dtFimUltimoPeriodoComLicenca is the latest period end among history periods that have a
        ' matching concession row (same contract, band and period start). It is null when none
        ' exists and is passed to zzzGeraPeriodos.
        vlDataSQL = vlDataSQL & " coalesce((Select max(dtFimPeriodo) FROM HistoricoFaixaTempo, HISTORICOFAIXATEMPOCONCESSAO  "
        vlDataSQL = vlDataSQL & " WHERE HistoricoFaixaTempo.cdMatricula = MovimentoFaixaTempo.cdMatricula"
        vlDataSQL = vlDataSQL & " AND HistoricoFaixaTempo.sqContrato = MovimentoFaixaTempo.sqContrato"
        vlDataSQL = vlDataSQL & " AND HistoricoFaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa"
        vlDataSQL = vlDataSQL & " AND HISTORICOFAIXATEMPOCONCESSAO.cdMatricula = HistoricoFaixaTempo.cdMatricula"
        vlDataSQL = vlDataSQL & " And HISTORICOFAIXATEMPOCONCESSAO.sqContrato = HistoricoFaixaTempo.sqContrato"
        vlDataSQL = vlDataSQL & " And HISTORICOFAIXATEMPOCONCESSAO.cdFaixa = HistoricoFaixaTempo.cdFaixa"
        vlDataSQL = vlDataSQL & " And HISTORICOFAIXATEMPOCONCESSAO.dtInicioPeriodo = HistoricoFaixaTempo.dtInicioPeriodo"
        vlDataSQL = vlDataSQL & "),null) as dtFimUltimoPeriodoComLicenca"
        vlDataSQL = vlDataSQL & " FROM FaixaTempo, MovimentoFaixaTempo  "
        vlDataSQL = vlDataSQL & " WHERE (MovimentoFaixaTempo.cdMatricula =" & sncFuncionario("cdMatricula").Value
        vlDataSQL = vlDataSQL & " AND MovimentoFaixaTempo.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
        ' For a specific band it loads every movement starting on or after the clamped start.
        ' Otherwise it loads movements active in the calculation month: those starting no later
        ' than one month after glcDataCalculo minus one day (the month's last day when
        ' glcDataCalculo is a 1st) and not yet ended before glcDataCalculo.
        If PcdFaixaTempo > 0 Then
            vlDataSQL = vlDataSQL & " AND MovimentoFaixaTempo.cdFaixa =" & PcdFaixaTempo
            vlDataSQL = vlDataSQL & " AND (MovimentoFaixaTempo.dtInicioMovto >= '" & Format6(PdtInicioMovto, "mm/dd/yyyy") & "')"
        Else
            vlDataSQL = vlDataSQL & " AND (MovimentoFaixaTempo.dtInicioMovto <= '" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy") & "')"
            vlDataSQL = vlDataSQL & " AND (MovimentoFaixaTempo.dtFimMovto is NULL "
            vlDataSQL = vlDataSQL & "   OR MovimentoFaixaTempo.dtFimMovto >= '" & Format6(glcDataCalculo, "mm/dd/yyyy") & "')"
        End If
        vlDataSQL = vlDataSQL & " AND FaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa"
        ' Rows of the same verba come together in start order, so a later movement of that verba
        ' overwrites the ficha values written by an earlier one.
        vlDataSQL = vlDataSQL & " ORDER BY cdVerbaFaixa, dtInicioMovto"
        
        If (Not supConsultaSQL(vlDataSQL, 512, glbDatabaseEmpresaODBC, snfMovimentoFaixaTempo)) Then Exit Sub

        If snfMovimentoFaixaTempo.EOF Then
            snfMovimentoFaixaTempo.Close()
            Exit Sub
        End If

        Do While Not snfMovimentoFaixaTempo.EOF

            ' "0" marks general mode; with Option Strict Off the string is compared numerically in
            ' the test below.
            lcCdFaixaTempo = "0"
            If PcdFaixaTempo > 0 Then lcCdFaixaTempo = PcdFaixaTempo

            ' Movements that ended before the calculation date are skipped entirely.
            If IsDate6(snfMovimentoFaixaTempo("dtFimMovto").Value) Then
                If Format6(snfMovimentoFaixaTempo("dtFimMovto").Value, "yyyy/mm/dd") < Format6(glcDataCalculo, "yyyy/mm/dd") Then
                    GoTo Loop_snfMovimentoFaixaTempo
                End If
            End If

            lcIn_Cria = -1

            '=== Atualiza Movimento ===

            If lcCdFaixaTempo > 0 Then

                lcIn_Update.Value = " "

                vlDataSQL = "UPDATE MovimentoFaixaTempo SET "

                lcStrAjuste.Value = " "
                If IsDate6(PdtFimApuracao) Then
                    If IsDate6(snfMovimentoFaixaTempo("dtFimApuracao").Value) Then
                        If Format6(snfMovimentoFaixaTempo("dtFimApuracao").Value, "yyyy/mm/dd") < Format6(PdtFimApuracao, "yyyy/mm/dd") Then GoTo Loop_snfMovimentoFaixaTempo
                        vlDataSQL = vlDataSQL & "dtFimApuracao= '" & Format6(PdtFimApuracao, "mm/dd/yyyy") & "'"
                        lcStrAjuste.Value = ","
                        lcIn_Update.Value = "S"
                    Else
                        vlDataSQL = vlDataSQL & "dtFimApuracao= '" & Format6(PdtFimApuracao, "mm/dd/yyyy") & "'"
                        lcStrAjuste.Value = ","
                        lcIn_Update.Value = "S"
                    End If
                End If

                If IsDate6(PdtFimMovto) Then
                    If IsDate6(snfMovimentoFaixaTempo("dtFimMovto").Value) Then
                        If Format6(snfMovimentoFaixaTempo("dtFimMovto").Value, "yyyy/mm/dd") < Format6(PdtFimMovto, "yyyy/mm/dd") Then GoTo Loop_snfMovimentoFaixaTempo
                        ' The separator is "," only when the dtFimApuracao clause was added just
                        ' before; otherwise it is a blank.
                        vlDataSQL = vlDataSQL & lcStrAjuste.Value
                        vlDataSQL = vlDataSQL & "dtFimMovto= '" & Format6(PdtFimMovto, "mm/dd/yyyy") & "'"
                        lcIn_Update.Value = "S"
                    Else
                        vlDataSQL = vlDataSQL & lcStrAjuste.Value
                        vlDataSQL = vlDataSQL & "dtFimMovto= '" & Format6(PdtFimMovto, "mm/dd/yyyy") & "'"
                        lcIn_Update.Value = "S"
                    End If
                End If

                'Atualiza Movimento
                If lcIn_Update.Value = "S" Then
                    ' Matches the exact movement of this row through its own start date.
                    vlDataSQL = vlDataSQL & " WHERE (cdMatricula =" & sncFuncionario("cdMatricula").Value & " AND sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                    vlDataSQL = vlDataSQL & " AND cdFaixa =" & lcCdFaixaTempo
                    vlDataSQL = vlDataSQL & " AND dtInicioMovto = '" & Format6(snfMovimentoFaixaTempo("dtInicioMovto").Value, "mm/dd/yyyy") & "'"
                    If (Not supExecutaSQL(vlDataSQL, 512, glbDatabaseEmpresaODBC)) Then
                        snfMovimentoFaixaTempo.Close()
                        Exit Sub
                    End If
                End If
            Else
                ' In general mode a row is processed only when the employee's dtAltFxaTpo falls in
                ' the calculation month and inRetorno is "F" or "C". Its periods are then only
                ' counted, not generated.
                If IsDate6(sncFuncionario("dtAltFxaTpo").Value) Then
                    If Format6(sncFuncionario("dtAltFxaTpo").Value, "yyyy/mm") = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm") Then
                    Else
                        GoTo Loop_snfMovimentoFaixaTempo
                    End If
                Else
                    GoTo Loop_snfMovimentoFaixaTempo
                End If
                'Se não houve nova faixa de tempo ou Progressao não cria Periodos
                If (snfMovimentoFaixaTempo("inRetorno").Value = "F") Or (snfMovimentoFaixaTempo("inRetorno").Value = "C") Then
                Else
                    GoTo Loop_snfMovimentoFaixaTempo
                End If
                lcIn_Cria = 0
            End If

            ' Reset per row, so a row for which the called routines set nothing contributes zero
            ' new periods and no payment start.
            glfNrPeriodoAcumulado = 0
            glfNrPeriodoNovo = 0
            glfDtInicioPgtoFxTpo = ""

            ' In general mode the band code comes from the row itself.
            If lcCdFaixaTempo = "0" Then lcCdFaixaTempo = snfMovimentoFaixaTempo("cdFaixa").Value
            glfNrPeriodosAnteriorGP = snfMovimentoFaixaTempo("nrPeriodosAnteriorGP").Value

            'Gera perídos Faixa de Tempo
            If lcIn_Cria <> 0 Then

                ' Overwrites the ByRef dates with the row's values, so the caller receives those
                ' of the last row processed. The end of apuração falls back to the movement end,
                ' then to empty.
                PdtInicioMovto = snfMovimentoFaixaTempo("dtInicioMovto").Value
                If IsDate6(snfMovimentoFaixaTempo("dtFimApuracao").Value) Then
                    PdtFimApuracao = snfMovimentoFaixaTempo("dtFimApuracao").Value
                ElseIf IsDate6(snfMovimentoFaixaTempo("dtFimMovto").Value) Then
                    PdtFimApuracao = snfMovimentoFaixaTempo("dtFimMovto").Value
                Else
                    PdtFimApuracao = ""
                End If

                zzzGeraPeriodos(lcCdFaixaTempo, PdtInicioMovto, PdtFimApuracao, snfMovimentoFaixaTempo("dtFimUltimoPeriodoComLicenca").Value)

                ' Specific-band processing stops here, skipping progression and the ficha update.
                If glfFxaTpo_Geral > 0 Then GoTo Loop_snfMovimentoFaixaTempo

                ' Dispatch on inRetorno: "P" does nothing, "C" runs cargo progression, "F" runs
                ' function progression, and "V" runs verba-value progression with pcProgressao.
                ' Each runs only with new periods and a valid payment start, and a zero result
                ' skips the ficha step for the row.
                If (snfMovimentoFaixaTempo("inRetorno").Value = "P") Then
                ElseIf (snfMovimentoFaixaTempo("inRetorno").Value = "C") Then
                    If (glfNrPeriodoNovo > 0) And IsDate6(glfDtInicioPgtoFxTpo) Then
                        If zzzProgressaoFaixaCargo(glfNrPeriodoNovo, CDate(glfDtInicioPgtoFxTpo)) <> 0 Then
                        Else
                            GoTo Loop_snfMovimentoFaixaTempo
                        End If
                    Else
                    End If
                ElseIf (snfMovimentoFaixaTempo("inRetorno").Value = "F") Then
                    If (glfNrPeriodoNovo > 0) And IsDate6(glfDtInicioPgtoFxTpo) Then
                        If zzzProgressaoFaixaFuncao(glfNrPeriodoNovo, CDate(glfDtInicioPgtoFxTpo)) <> 0 Then
                        Else
                            GoTo Loop_snfMovimentoFaixaTempo
                        End If
                    Else
                    End If
                ElseIf (snfMovimentoFaixaTempo("inRetorno").Value) = "V" Then
                    If (glfNrPeriodoNovo > 0) And IsDate6(glfDtInicioPgtoFxTpo) Then
                        If zzzProgressaoValorVerba(snfMovimentoFaixaTempo("cdVerbaFaixa").Value, snfMovimentoFaixaTempo("pcProgressao").Value, CDate(glfDtInicioPgtoFxTpo)) <> 0 Then
                        Else
                            GoTo Loop_snfMovimentoFaixaTempo
                        End If
                    Else
                    End If
                Else
                End If

            Else
                ' General mode: existing periods are counted instead of generated.
                zzzContaPeriodos(lcCdFaixaTempo)

            End If

            '=== Envia Periodos para Ficha ===
            If Not CBool(PViradaMensal) Then
                If (glfNrPeriodoNovo + glfNrPeriodoAcumulado + glfNrPeriodosAnteriorGP) > 0 Then
                    ' Criterion "P" prorates new periods by the days left after the payment start
                    ' within the ponto period; a payment start after glcPeriodoPontoAte removes
                    ' them.
                    If snfMovimentoFaixaTempo("inCriterioPagtoNovo").Value = "P" Then
                        If (glfNrPeriodoNovo > 0) And IsDate6(glfDtInicioPgtoFxTpo) Then
                            If Format6(glfDtInicioPgtoFxTpo, "yyyy/mm/dd") > Format6(glcPeriodoPontoAte, "yyyy/mm/dd") Then
                                glfNrPeriodoNovo = 0
                            Else
                                ' K is the number of days from glcPeriodoPontoDe to the
                                ' payment-start day placed in the calculation month, plus one,
                                ' capped at the month's last day. The remaining days are
                                ' glcUltimoDiaMes - K + 1. For a 30-day month, ponto from day 1
                                ' and payment on day 11: K = 11, 20 days remain, and 1 new period
                                ' becomes (1/30)*20 before TruncaDecimal with 4 decimals.
                                K = DateDiff6("d", glcPeriodoPontoDe, Format6(Day(CDate(glfDtInicioPgtoFxTpo)) & "/" & Format6(glcDataCalculo, "mm/yyyy"), "dd/mm/yyyy")) + 1
                                If K > glcUltimoDiaMes Then K = glcUltimoDiaMes
                                K = glcUltimoDiaMes - K + 1
                                glfNrPeriodoNovo = TruncaDecimal((glfNrPeriodoNovo / glcUltimoDiaMes) * K, 4)
                            End If
                        Else
                        End If
                    End If
                    'Habilita Faixa uma Unica Vez
                    If ((glfNrPeriodoNovo + glfNrPeriodoAcumulado + glfNrPeriodosAnteriorGP) >= snfMovimentoFaixaTempo("nrPeriodosAntPagamento").Value) Then

                        'Zera Verba para evitar que seja somado o seu valor com o do possível pagamento pela integral
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).QtMensal = 0

                        'zera nrPeriodosAcumulado e considere 1 periodo ja concluido
                        If snfMovimentoFaixaTempo("inFormaPagamento").Value <> 3 Then
                            If Format6(glfDtInicioPgtoFxTpo, "mm/yyyy") = Format6(glcDataCalculo, "mm/yyyy") Then 'Considera somente no mes corrente
                                If snfMovimentoFaixaTempo("inFormaPagamento").Value = 1 Then 'Se for Integral
                                    glfNrPeriodoNovo = 0
                                    glfNrPeriodoAcumulado = 1
                                End If
                            Else
                                glfNrPeriodoNovo = 0
                                glfNrPeriodoAcumulado = 0
                            End If
                        End If

                        ' The total period count goes to both vlIntegral and vlAuxiliar; the entry
                        ' is marked "S" for the process and "F" for the movement, tagged with the
                        ' band code.
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).vlIntegral = glfNrPeriodoNovo + glfNrPeriodoAcumulado + glfNrPeriodosAnteriorGP
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).vlMensal = 0
                        'A inclusao da verba ocorre aqui
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).vlAuxiliar = glfNrPeriodoNovo + glfNrPeriodoAcumulado + glfNrPeriodosAnteriorGP
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).cdFaixaTempo = snfMovimentoFaixaTempo("cdFaixa").Value
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).inHabilitadoProcesso.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snfMovimentoFaixaTempo("cdVerbaFaixa").Value).Apontador).InHabilitadoMovto.Value = "F"
                    End If
                End If
            End If
' Target of every skip; each path ends by advancing to the next movement row.
Loop_snfMovimentoFaixaTempo:
            snfMovimentoFaixaTempo.MoveNext()
        Loop
        ' The recordset is closed here after the loop; the early exits above close it themselves.
        snfMovimentoFaixaTempo.Close()

    End Sub

End Class
