' Loads the employee's fixed-movement rows for the current calculation and folds them into the
' in-memory verba table arrayVerbaFicha. MovtoTemFixo builds one SQL text. Its first SELECT reads
' MovimentoFixo, or MovimentoFixo_Historico when the licence-premium parcel option is on and the
' calculation date is before glbDtRef. UNION ALL joins MovimentoMultiploVinculo rows mapped onto
' the same columns, and a customization hook may replace the whole text before the forward-only
' recordset snpWork is opened. Each row passes a chain of filters, gets a value and a day count
' for the point period, and updates its verba's values, quantities and flags, copying them to its
' origin verba when one is set. Nearly everything it reads and writes is module-level state
' (sncFuncionario, glcPeriodoPontoDe/Ate, glcUltimoDiaMes, glcValorAux and the verba arrays), so
' that state must be loaded before the call.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

    'I---------------------------------------I
    '   Sub de GpAchaMovtoeApontaVerbasFixa
    'I---------------------------------------I
    Sub MovtoTemFixo(ByVal PTipoCalculo As Short, ByVal PHabilitaProcesso As String, Optional ByVal PVerba As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed, Optional ByVal ehCalculoRetroativo As Boolean = False, Optional usarFaixasSalariaisParametrizadas As Boolean = False, Optional ByVal verbasSalarioCalcular As List(Of Global.GP.Dominio.ParametrizacaoVerbasSalario) = Nothing)

        ' Added to vlMovimentoAT both when testing whether the month amount is zero and when
        ' accumulating vlIntegral for prorated rows; as a local Double it starts at 0 on every
        ' call.
        Dim vlAnterior_ParcelaMovFixo As Double

        ' Must run before any use of PVerba: the IsMissing6 test on the query and the Is Missing6
        ' tests in the loop decide whether the work is limited to one verba or covers all of them.
        VB6VariantMethods.FixOptionalParameter6(PVerba)
        ' Calculation type 2 makes the routine do nothing at all; no query is built and no verba
        ' is touched.
        If GlcTipoCalculo <> 2 Then
            ' Text in yyyy/mm form compares in calendar order, so the middle test holds when the
            ' calculation month is earlier than locGlcDataCalculo's month. Otherwise the work runs
            ' only for type 10 or when the employee's TemMovFix is nonzero (Not applies after the
            ' = comparison).
            If GlcTipoCalculo = 10 OrElse VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) < VB6Methods.Format6(locGlcDataCalculo, "yyyy/mm", 0, 0) OrElse Not sncFuncionario("TemMovFix").value = 0 Then

                'ATENCAO: PODE SER EXECUTADA MAIS DE UMA VEZ EM UM MESMO CALCULO PARA UMA VERBA ESPECIFICA CASO SEJA LANCADA RETROATIVIDADE!
                'VETOR PARA IDENTIFICAR SE JÁ FOI FEITO O MOVIMENTO FIXO NO MÊS PARA AUMENTOS, PROMOCOES E GERAIS DA EMPRESA
                ReDim arrayMesmaVerbaNaCompetencia(0)

                ' c is the per-row variable-formula flag: 0 for ordinary rows and -1 for rows
                ' whose value goes through FormulaFaixaSalarial. It is mixed with Booleans through
                ' bitwise And, Or and Not, which gives the intended result only because it holds
                ' just 0 or -1. vlMovimentoAT is the row's amount for the days it covers.
                Dim c As Short, vlMovimentoAT As Double
                ' Start and end of the query window, taken from the ficha competence. Once the SQL
                ' is built, both variables are reused for each row to hold that row's own start
                ' and end inside the point period.
                Dim locDtInicioValidade As String = locDtCompetFichaDe
                Dim locDtFinalValidade As String = locDtCompetFichaAte
                ' Start date of the value chosen for the row: dtInicioSimulado when the simulated
                ' value is used, dtInicioValidade otherwise.
                Dim locDtInicioValidadeMovto As String = ""
                ' nCont_MFAT counts the days the row covers in the month, capped at
                ' glcUltimoDiaMes. LocMesOperAT is added to it when QtMensal is set.
                Dim nCont_MFAT As Short, LocMesOperAT As Short
                ' Filled by the customization hook when it supplies replacement SQL; stays empty
                ' otherwise.
                Dim locStringfnSQL As String = ""
                ' Passed to the customization hook so it can tell which source table the first
                ' SELECT reads.
                Dim nomeRotina As String = ""

                ' AsInteger is joined to the Boolean date test by bitwise And. Any nonzero flag
                ' And True (-1) is nonzero, so the history branch is taken when the flag is set
                ' and the calculation date is before glbDtRef.
                If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger And (VB6Methods.Format6(glcDataCalculo, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0)) Then
                    '>> OPERACAO ESPECIFICA PARA BUSCAR INFO.DO HISTORICO DO MOVIMENTO FIXO
                    glbSQL = "Select 'MovimentoFixo' as Tabela,"
                    ' Both branches must list the same columns in the same order. The
                    ' MovimentoMultiploVinculo SELECT appended later is joined by UNION ALL, which
                    ' matches columns by position, not by name.
                    glbSQL = glbSQL & " CdMatricula,"
                    glbSQL = glbSQL & " SqContrato,"
                    glbSQL = glbSQL & " CdVerba,"
                    glbSQL = glbSQL & " DsComplemento,"
                    glbSQL = glbSQL & " TpCalculo,"
                    glbSQL = glbSQL & " DtInicioMovto,"
                    ' dtInicioSimulado and vlSimulado replace the real start and value when
                    ' locPSimulado is on and vlSimulado is positive.
                    glbSQL = glbSQL & " dtInicioSimulado,"
                    glbSQL = glbSQL & " DtInicioValidade,"
                    glbSQL = glbSQL & " DtFinalValidade,"
                    glbSQL = glbSQL & " VlMovimento,"
                    glbSQL = glbSQL & " vlSimulado,"
                    glbSQL = glbSQL & " vlAnterior,"
                    ' NrOcorrencia and nrOcorrido drive three things: the remaining-parcel filter,
                    ' the expiry check and the n/N text written to vlComplemento.
                    glbSQL = glbSQL & " NrOcorrencia,"
                    glbSQL = glbSQL & " nrOcorrido,"
                    ' InSuspenso is more than a yes/no flag. The loop branches on 'F', 'I', 'A',
                    ' 'B', 'V' and 'E', while 'S' rows are dropped by the WHERE clause.
                    glbSQL = glbSQL & " InSuspenso,"
                    ' inVlIntegralProp selects how the value reaches vlIntegral: 0 adds the full
                    ' glcValorAux, -1 adds the day-prorated amount.
                    glbSQL = glbSQL & " inVlIntegralProp,"
                    ' in13Slr, inFerias, inIncidencia and inRescisao are compared with True near
                    ' the end of the loop to decide inHabilitadoProcesso for calculation types 6,
                    ' 3 and 1.
                    glbSQL = glbSQL & " in13Slr,"
                    glbSQL = glbSQL & " inFerias,"
                    glbSQL = glbSQL & " inIncidencia,"
                    glbSQL = glbSQL & " inRescisao,"
                    glbSQL = glbSQL & " nrCPF"
                    glbSQL = glbSQL & " ,Coalesce( "
                    glbSQL = glbSQL & " ("
                    ' Correlated count of suspended history rows for the same matricula, contract,
                    ' verba and movement start. The expiry check lets a parcel run that many
                    ' months past its nominal end before rejecting it.
                    glbSQL = glbSQL & "   Select count(*) as contador from MOVIMENTOFIXO_Historico MFH where mfh.CdMatricula = MOVIMENTOFIXO.cdmatricula"
                    glbSQL = glbSQL & "   and mfh.SqContrato = MOVIMENTOFIXO.SqContrato and mfh.DtInicioMovto  = MOVIMENTOFIXO.DtInicioMovto  and mfh.cdverba = MOVIMENTOFIXO.CdVerba"
                    glbSQL = glbSQL & "   and  mfh.InSuspenso = 'S'"
                    ' Coalesce turns a missing count into 0, so the month comparisons in the loop
                    ' always get a number.
                    glbSQL = glbSQL & " ),0) as nrMesesSuspensao"
                    glbSQL = glbSQL & " From MovimentoFixo_Historico"
                    ' History rows are picked by exact competence, with the calculation date
                    ' written as a #mm/dd/yyyy# literal, so only rows of that month are read.
                    glbSQL = glbSQL & " where dtCompetencia =" & "#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    ' The parenthesis opened here is closed by the contract filter appended after
                    ' the If, which both branches share.
                    glbSQL = glbSQL & " and (CdMatricula=" & sncFuncionario("cdMatricula").value

                    nomeRotina = "MovtoTemFixo: MovimentoFixo_Historico"
                Else

                    '>> OPERACAO NORMAL DO PROCESSO DE CALCULO!!!
                    glbSQL = "Select 'MovimentoFixo' as Tabela,"
                    ' Same column list as the history branch. A column added to one SELECT must be
                    ' added to the other and to the multiple-link SELECT at the same position.
                    glbSQL = glbSQL & " CdMatricula,"
                    glbSQL = glbSQL & " SqContrato,"
                    glbSQL = glbSQL & " CdVerba,"
                    glbSQL = glbSQL & " DsComplemento,"
                    glbSQL = glbSQL & " TpCalculo,"
                    glbSQL = glbSQL & " DtInicioMovto,"
                    glbSQL = glbSQL & " dtInicioSimulado,"
                    glbSQL = glbSQL & " DtInicioValidade,"
                    glbSQL = glbSQL & " DtFinalValidade,"
                    glbSQL = glbSQL & " VlMovimento,"
                    glbSQL = glbSQL & " vlSimulado,"
                    glbSQL = glbSQL & " vlAnterior,"
                    glbSQL = glbSQL & " NrOcorrencia,"
                    glbSQL = glbSQL & " nrOcorrido,"
                    glbSQL = glbSQL & " InSuspenso,"
                    glbSQL = glbSQL & " inVlIntegralProp,"
                    glbSQL = glbSQL & " in13Slr,"
                    glbSQL = glbSQL & " inFerias,"
                    glbSQL = glbSQL & " inIncidencia,"
                    glbSQL = glbSQL & " inRescisao,"
                    glbSQL = glbSQL & " nrCPF"
                    glbSQL = glbSQL & " ,Coalesce( "
                    glbSQL = glbSQL & " ("
                    ' Even when current rows are read, suspended months are counted from the
                    ' history table, so past suspensions still extend the parcel limit.
                    glbSQL = glbSQL & "   Select count(*) as contador from MOVIMENTOFIXO_Historico MFH where mfh.CdMatricula = MOVIMENTOFIXO.cdmatricula"
                    glbSQL = glbSQL & "   and mfh.SqContrato = MOVIMENTOFIXO.SqContrato and mfh.DtInicioMovto  = MOVIMENTOFIXO.DtInicioMovto  and mfh.cdverba = MOVIMENTOFIXO.CdVerba"
                    glbSQL = glbSQL & "   and  mfh.InSuspenso = 'S'"
                    glbSQL = glbSQL & " ),0) as nrMesesSuspensao"

                    ' Current rows are not filtered by competence; the validity-overlap test
                    ' appended below selects those active in the window.
                    glbSQL = glbSQL & " From MovimentoFixo"
                    glbSQL = glbSQL & " Where (CdMatricula=" & sncFuncionario("cdMatricula").value

                    nomeRotina = "MovtoTemFixo: MovimentoFixo"
                End If

                ' Closes the matricula/contract group opened in either branch. The filters that
                ' follow belong only to the first SELECT.
                glbSQL = glbSQL & "    and SqContrato=" & sncFuncionario("Sqcontrato").value & ")"
                ' When a specific verba was passed, only that code is read from the fixed-movement
                ' source. The multiple-link SELECT has no such filter and still returns all its
                ' rows.
                If Not VB6VariantMethods.IsMissing6(PVerba) Then
                    glbSQL = glbSQL & "    and cdVerba = " & PVerba
                End If
                ' Fixed-movement rows must match the requested calculation type. Multiple-link
                ' rows get a computed TpCalculo instead and are not filtered on it.
                glbSQL = glbSQL & " and (TpCalculo=" & PTipoCalculo & ")"
                ' Interval overlap test: a row qualifies when it starts on or before the window
                ' end and ends on or after the window start. A row spanning the whole window is
                ' included, and so is one that touches it on a single day.
                glbSQL = glbSQL & " and (DtInicioValidade <= #" & locDtFinalValidade & "#"
                glbSQL = glbSQL & " and  DtFinalValidade >= #" & locDtInicioValidade & "#)"
                ' Suspended rows are excluded here, so the loop never sees InSuspenso 'S'.
                glbSQL = glbSQL & " and (InSuspenso <> 'S')"
                ' Rows whose parcels are used up are excluded: nrOcorrido 4 with nrOcorrencia 5
                ' passes, 5 of 5 does not.
                glbSQL = glbSQL & " and (nrOcorrido < nrOcorrencia)"


                '#1  MOVIMENTO MULTIPLO VINCULO COM AS ERROS
                glbSQL = glbSQL & " UNION ALL "
                ' Second half of the union. Multiple-link remuneration rows are renamed column by
                ' column to the fixed-movement layout so the loop can treat both sources alike;
                ' the Tabela column tells them apart.
                glbSQL = glbSQL & "Select 'MovimentoMultiploVinculo' as Tabela,"
                glbSQL = glbSQL & " CD_MATRICULA as CdMatricula,"
                glbSQL = glbSQL & " SQ_CONTRATO as SqContrato,"
                ' Must yield the CdVerba column with its trailing comma, because the next column
                ' is DsComplemento. The expression used depends on whether the employee's cdCI is
                ' positive.
                glbSQL = glbSQL & MontarQueryMovimentoMultiploVinculo(sncFuncionario("cdCI").value > 0)
                ' An empty complement means the loop keeps the n/N parcel text built from the
                ' counts.
                glbSQL = glbSQL & " '' as DsComplemento,"
                ' Computed calculation type: 9 for the two listed codes, 7 for every other code.
                glbSQL = glbSQL & " CASE WHEN CD_VERBA = 1039 then 9 WHEN CD_VERBA = 1474 then 9 ELSE 7 END as TpCalculo,"
                glbSQL = glbSQL & " DT_INICIO as DtInicioMovto,"
                glbSQL = glbSQL & " NULL as dtInicioSimulado,"
                ' The link start serves as both movement start and validity start, so the loop's
                ' start-date logic treats these rows like fixed movements.
                glbSQL = glbSQL & " DT_INICIO as DtInicioValidade,"
                glbSQL = glbSQL & " DT_TERMINO as DtFinalValidade,"
                glbSQL = glbSQL & " VL_REMUNERACAO as VlMovimento,"
                glbSQL = glbSQL & " NULL as vlSimulado,"
                glbSQL = glbSQL & " VL_REMUNERACAO as vlAnterior,"
                ' Number of calendar months spanned, counted inclusively. A row from some day in
                ' month M to a day in month M+3 gives DATEDIFF 3, plus 1, so 4 parcels.
                glbSQL = glbSQL & " DATEDIFF(month, DT_INICIO, DT_TERMINO) + 1  as NrOcorrencia,"
                ' Months elapsed from the row start to the window start. With the start in M and
                ' the window in M+2 this is 2, so the example above later shows 3/4.
                glbSQL = glbSQL & " DATEDIFF(month, DT_INICIO, #" & locDtInicioValidade & "#) as nrOcorrido,"
                glbSQL = glbSQL & " 'N' as InSuspenso,"
                ' With -1, the loop's Not test gives 0, so these rows take the prorated
                ' accumulation branch.
                glbSQL = glbSQL & " -1 as inVlIntegralProp,"    'Habilita todo VALOR para o movimento no mês
                glbSQL = glbSQL & " 0 as in13Slr,"
                glbSQL = glbSQL & " 0 as inFerias,"
                ' An incidence of 0 means these rows never pass the incidence tests. Wherever
                ' enabling depends on incidence, they end up with inHabilitadoProcesso 'N'.
                glbSQL = glbSQL & " 0 as inIncidencia,"
                glbSQL = glbSQL & " -1 as inRescisao,"
                glbSQL = glbSQL & " NULL as nrCPF"
                ' Zero suspension months, so the expiry check allows these rows no extra months.
                glbSQL = glbSQL & " , 0 as nrMesesSuspensao"

                glbSQL = glbSQL & " From MovimentoMultiploVinculo "
                glbSQL = glbSQL & " Where "
                ' An employee with other contracts gets all of the person's matriculas from
                ' RetornaStringMatriculasdaPessoaMultiContrato, so multiple-link rows of every
                ' contract feed this calculation. Otherwise only the current matricula and
                ' contract match.
                If sncFuncionario("TemOutrosContratos").value > 0 Then
                    glbSQL = glbSQL & " ( "
                    glbSQL = glbSQL & RetornaStringMatriculasdaPessoaMultiContrato(sncFuncionario("cdPessoa").value, LocNomeTabelaValida, GlcTipoCalculo)
                    glbSQL = glbSQL & " ) "
                Else
                    glbSQL = glbSQL & " (CD_MATRICULA=" & sncFuncionario("cdMatricula").value
                    glbSQL = glbSQL & " and SQ_CONTRATO=" & sncFuncionario("Sqcontrato").value & ")"
                End If

                ' Same overlap rule as for fixed movements, applied to DT_INICIO and DT_TERMINO.
                glbSQL = glbSQL & " and ( DT_INICIO <= #" & locDtFinalValidade & "#"
                glbSQL = glbSQL & " and DT_TERMINO >= #" & locDtInicioValidade & "#)"
                'FIM #1

                If glbGPCustomizacao.Calculo_SelecaoMovimento(nomeRotina, PTipoCalculo, "", VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0), sncFuncionario("cdMatricula").value, "1", LocNomeTabelaValida, glbSQL, locStringfnSQL) Then
                    ' The hook may return True with an empty string, in which case the built SQL
                    ' is kept. Only non-empty text replaces it, and it replaces it entirely.
                    If locStringfnSQL <> "" Then
                        glbSQL = locStringfnSQL
                    End If
                End If

                ' The recordset is forward-only and read-only, so each row is visited once in the
                ' order returned. The block runs when the function returns True (-1), because Not
                ' -1 is 0.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsForwardOnlyReadOnly, glbPlataforma, snpWork)) = 0 Then
                    ' Months counted for anniversary rows marked 'B', used to prorate their yearly
                    ' value.
                    Dim intDiferencaMeses As Short
                    ' Last day of the admission month for 'B' rows, or the dismissal date when it
                    ' falls in that month.
                    Dim varDtCompeticao As String = ""
                    ' Computed once per call and passed unchanged to
                    ' montarEstruturaVerbaNaMesmaCompetencia for each accepted row.
                    Dim varVerificarVerbasDuplicadas() As Integer = verificarVerbasDuplicadas()

                    ' Every exit from a row, including each early skip, must reach ProximoRegistro
                    ' so that MoveNext runs. A path that bypassed it would loop forever on the
                    ' same row.
                    While snpWork.EOF = False
                        'START VERBAS RETROATIVO 11921
                        If ehCalculoRetroativo = True AndAlso verbasSalarioCalcular IsNot Nothing Then
                            ' In a retroactive run with a parameter list, verbas listed with
                            ' CalcularDiferenca False are left out. Verbas absent from the list
                            ' are still processed.
                            If verbasSalarioCalcular.Any(Function(N) N.CodVerba = snpWork("cdVerba").value And N.CalcularDiferenca = False) Then
                                GoTo ProximoRegistro
                            End If
                        End If
                        'END VERBAS RETROATIVO 11921

                        If (PHabilitaProcesso <> "S" And PTipoCalculo = 9) Then
                            'DESCARTA AS VERBAS DE PENSAO ALIMENTICIA!
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaPensao = -1 Then
                                ' The verba code must exist in arrayVerbaApontador. Every lookup
                                ' in the loop goes through its Apontador into arrayVerbaFicha, or
                                ' through ApontadorVerbaSequencia into arrayVerbaSequencia.
                                GoTo ProximoRegistro
                            End If
                        End If

                        'I-------------------------------------------------------------------I
                        'I SUB-ROTINA DE MOVTO AUMENTO SALARIAL -> TRATAMENTO DESTA SITUACAO I
                        '  EXECUTAR O BLOCO DE MOVTOS AUMENTO SALARIAL APENAS PARA O OPTION
                        '  CALCULO DO FOLHA MENSAL!!!!!!!!!
                        '  IDENTIFICAR O DADO ALTERNATIVO EM VETOR QUE INDICARA SE O MOV.FIXO JÁ FOI
                        '  EXECUTADO PARA EVITAR REPETIÇÃO EM MAIS DE 1 OPÇÃO DE CALCULO
                        'F-------------------------------------------------------------------F
                        If ehCalculoRetroativo = True And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "F" And InStr(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").value).ApontadorVerbaSequencia).dsFormula, "FS") = 0 Then
                            ' The restore happens only when no single verba was requested and
                            ' vlMensalAnterior is positive; otherwise the row is simply passed
                            ' over.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensalAnterior > 0 And PVerba Is VB6VariantMethods.Missing6 Then '(faixas salariais)
                                'SE A VERBA JÁ FOI PROCESSADA NO MÊS PARA OPT=2,4 E TAL => ASSUME VL.ANTERIOR COMO CALCULO FINAL
                                If usarFaixasSalariaisParametrizadas = False Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensalAnterior
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensalAnterior
                                    ' Marking the verba 'I' makes later rows for it stop at the
                                    ' calendar-index gate, because that gate rejects verbas
                                    ' already marked 'I'.
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "I"
                                End If
                            End If
                        Else
                            '  *Habilita Suspensão dos Movtos Fixos qd IR por Férias Não For Lançado na Ficha Corrente!
                            c = 0
                            ' c becomes -1 only for verbas whose reference type is 'V'. That
                            ' happens when the row's inSuspenso is 'F', or when it is not 'I' and
                            ' the verba formula contains 'FS'.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpReferencia.value = "V" Then
                                If snpWork("inSuspenso").value = "F" Then '(False) quando tem mesmo valor na formula 1 e 12 meses no caso de ir
                                    c = -1
                                Else
                                    '(Vale/Transporte Tipo VC.Acumula Com Diurno em FS) Não Habilita Este Adiantamento!
                                    If snpWork("inSuspenso").value <> "I" Then
                                        ' InStr returns 0 when 'FS' is absent, so only formulas
                                        ' that name a salary band set c here.
                                        If InStr(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").value).ApontadorVerbaSequencia).dsFormula, "FS") > 0 Then
                                            c = -1
                                        End If
                                    End If
                                End If
                            End If

                            '>> Se a formula de 1 e 12 meses tem valor identico quando esta validando as verbas para dissidio desconsidera menos as parcela passiveis
                            If (PVerba Is VB6VariantMethods.Missing6 And ehCalculoRetroativo And Not usarFaixasSalariaisParametrizadas And c) Then
                                ' c is 0 or -1, so the bitwise And with the three Booleans is
                                ' nonzero only when all four hold. Such rows are skipped: no
                                ' single verba requested, a retroactive run, no parametrised
                                ' bands, and a variable-formula row.
                                GoTo ProximoRegistro
                            End If

                            'I Verificar a Saida de Movtos do IR s/13.Slr.
                            If GlcTipoCalculo = 10 Then
                                ' Multiple-link rows are exempt from the type 10 filter below.
                                If snpWork("Tabela").value = "MovimentoMultiploVinculo" Then
                                Else
                                    ' With no single verba requested and the verba not marked 'S'
                                    ' for complementary payroll, there are two cases. Under option
                                    ' 2, a variable-formula row gets its vlIntegral zeroed (unless
                                    ' already 'I') and goes on. Under option 3, or when calendar
                                    ' hours exist outside a retroactive run, only category 'P' or
                                    ' 'V', or 'F' in a retroactive run, may continue.
                                    If VB6VariantMethods.IsMissing6(PVerba) Then
                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inTpProcessoFolCompl.value <> "S" Then
                                            ' Bitwise And of c with the Boolean comparison; true
                                            ' only for c = -1 together with option 2.
                                            If c And GlcOpcaoCalculo = 2 Then
                                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value <> "I" Then
                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = 0.0
                                                End If
                                            Else
                                                If GlcOpcaoCalculo = 3 Or (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 > 0 And ehCalculoRetroativo = False) Then
                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "P" Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "V" Then
                                                    Else
                                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "F" And ehCalculoRetroativo = True Then
                                                        Else
                                                            GoTo ProximoRegistro
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            'F Verificar a Saida de Movtos do IR s/13.Slr.
                            'i---------------------------------------------I
                            '  verificar se a parcela de movimento fixo ainda existe
                            'i---------------------------------------------F
                            If snpWork("nrOcorrencia").value < 200 Then
                                ' Expiry check: the nominal end is dtInicioValidade plus
                                ' nrOcorrencia months. With start month M and 3 parcels the end is
                                ' M+3, so a calculation in M+5 is 2 months past it. The row is
                                ' then rejected when nrMesesSuspensao is 0 or 1 and kept when it
                                ' is 2 or more.
                                If VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", snpWork("nrOcorrencia").value, snpWork("dtInicioValidade").value), "yyyy/mm", 0, 0) And VB6VariantMethods.DateDiff6("M", VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", snpWork("nrOcorrencia").value, snpWork("dtInicioValidade").value), "yyyy/mm", 0, 0), VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > snpWork("nrMesesSuspensao").value Then
                                    ' Written to file number 1, which the caller must already have
                                    ' open; the row is then skipped.
                                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").value) & "/" & VB6Methods.Str6(sncFuncionario("Sqcontrato").value) & " Movto Fixo " & snpWork("cdVerba").value & " Vencido pelo Nro.Parcelas => REJEITADO")
                                    GoTo ProximoRegistro
                                End If
                                ' Only a warning: a final validity date beyond the nominal parcel
                                ' end is logged, but the row still proceeds.
                                If VB6Methods.Format6(snpWork("DtFinalValidade").value, "yyyy/mm", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", snpWork("nrOcorrencia").value, snpWork("dtInicioValidade").value), "yyyy/mm", 0, 0) And VB6VariantMethods.DateDiff6("M", VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", snpWork("nrOcorrencia").value, snpWork("dtInicioValidade").value), "yyyy/mm", 0, 0), VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > snpWork("nrMesesSuspensao").value Then
                                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").value) & "/" & VB6Methods.Str6(sncFuncionario("Sqcontrato").value) & " Movto Fixo " & snpWork("cdVerba").value & " com Data Fim Validade Incompativel com Nro.Parcelas")
                                End If
                            End If
                            'F-------------------------------------------------------------------F

                            'I----------------------------------------------------------I
                            '   IDENTIFICAR VERBA A SER BUSCADA NO MOVTO FIXO
                            'I----------------------------------------------------------I
                            locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).cdverbaOrigem
                            ' locVerbaOrigem and locVerbaDestino are module-level and overwritten
                            ' for each row. The origin verba receives a copy of this verba's
                            ' results at the end of the row.
                            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).cdverbaDestino
                            'F----------------------------------------------------------F

                            If snpWork("cdVerba").value = 1003 Or snpWork("cdVerba").value = 1280 Then
                                'NÃO TRATOU MOV.FIXO DO SLR.PROP., FER.PROP. => PAGAR SLR.PROP OU FERIAS PROPORCIONAIS?????...
                            Else

                                ' Rows for 1003 and 1280 fall through with no effect. Rows for
                                ' 1109, or whose origin is 1109, are only logged.
                                If snpWork("cdVerba").value = 1109 Or locVerbaOrigem = 1109 Then
                                    'Nao trata os movimentos fixos de importacao da Saldo 13Slr
                                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").value) & "/" & VB6Methods.Str6(sncFuncionario("Sqcontrato").value) & " Movto Fixo Saldo Slr.Ignorado => Lançar nas Verbas Provento")
                                ElseIf snpWork("cdVerba").value = 1005 Or snpWork("cdVerba").value = 1006 Then
                                    'Nao trata os movimentos fixos de Salario Familia 
                                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").value) & "/" & VB6Methods.Str6(sncFuncionario("Sqcontrato").value) & " Movto Saldo Negativo Ignorado, verba controlada pelo Sistema ")
                                ElseIf snpWork("cdVerba").value = arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).cdverbaDestino AndAlso (GlcTipoCalculo <> 8 And snpWork("tpCalculo").value = 8) Then
                                    '#d link nova verba de remun.compl. com 8 com destino na 1114
                                Else
                                    'I  TRATAMENTO FALTAS FERIAS =>  9415 'FALTAS DE FERIAS MES ANTERIOR/ATUAL'
                                    '  ESTA ROTINA DE CALCULO NAO TRATA MOVTO MENSAL SE A VERBA MOVTO VARIAVEL ESTIVER
                                    '  HABILITADA => ESTES MOVTOS SAO TRATADOS NA FICHA FINANCEIRA (ROT.ACERTO)
                                    modESCALA.i = Calendario_Index(1, 0, snpWork("cdVerba").value, 0, "")
                                    ' Calendario_Index is tried with category 1, then 3 through 8,
                                    ' stopping at the first positive index; the result stays in
                                    ' the shared modESCALA.i. The row goes on only when no
                                    ' category matches.
                                    If modESCALA.i <= 0 Then
                                        modESCALA.i = Calendario_Index(3, 0, snpWork("cdVerba").value, 0, "")
                                        If modESCALA.i <= 0 Then
                                            modESCALA.i = Calendario_Index(4, 0, snpWork("cdVerba").value, 0, "")
                                            If modESCALA.i <= 0 Then
                                                modESCALA.i = Calendario_Index(5, 0, snpWork("cdVerba").value, 0, "")
                                                If modESCALA.i <= 0 Then
                                                    modESCALA.i = Calendario_Index(6, 0, snpWork("cdVerba").value, 0, "")
                                                    If modESCALA.i <= 0 Then
                                                        modESCALA.i = Calendario_Index(7, 0, snpWork("cdVerba").value, 0, "")
                                                        If modESCALA.i <= 0 Then
                                                            modESCALA.i = Calendario_Index(8, 0, snpWork("cdVerba").value, 0, "")
                                                            ' Verbas already marked 'I', directly or through
                                                            ' their origin, have been handled and are passed
                                                            ' over silently.
                                                            If modESCALA.i <= 0 AndAlso Not (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "I" Or (locVerbaOrigem > 0 And arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).InHabilitadoMovto.value = "I")) Then

                                                                ' A 'B' verba with a positive vlIntegral, on the
                                                                ' verba itself or on its origin, is left untouched.
                                                                ' VB's And binds tighter than Or, so the two halves
                                                                ' are tested separately.
                                                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "B" And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral > 0 Or (locVerbaOrigem > 0 And arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).InHabilitadoMovto.value = "B" And arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlIntegral > 0) Then
                                                                Else

                                                                    ' Anniversary rows 'A' and 'B' are paid only when
                                                                    ' the calculation month is the birth month. They are
                                                                    ' not paid at all when admission falls inside the
                                                                    ' point period.
                                                                    If snpWork("inSuspenso").value = "A" Or snpWork("inSuspenso").value = "B" Then
                                                                        '  *Movimento Final/Inicial Aniversario Antiguidade=Sára do Mês Anterior/Entrada no Mês Posterior
                                                                        '  *Não Processa no Mês de Recisão!
                                                                        If Month(sncFuncionario("DtNascimento").value) <> Month(CDate(glcDataCalculo)) Then
                                                                            GoTo ProximoRegistro
                                                                        Else
                                                                            ' Dates formatted as yyyy/mm/dd compare correctly as
                                                                            ' strings; the many Format6 comparisons in this
                                                                            ' routine rely on that.
                                                                            If (VB6Methods.Format6(sncFuncionario("dtAdmissao").value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0)) And (VB6Methods.Format6(sncFuncionario("dtAdmissao").value, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0)) Then  'Admitido no Mês=Não Pagou MovtoFixo de Aniversário
                                                                                VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").value) & "/" & VB6Methods.Str6(sncFuncionario("Sqcontrato").value) & " Admitido no Mês => Não Pagou Movto Fixo de Aniversário (" & snpWork("cdVerba").value & ")")
                                                                                GoTo ProximoRegistro
                                                                            End If
                                                                        End If
                                                                    End If

                                                                    ' AndAlso binds tighter than OrElse, so any row
                                                                    ' other than 'V' passes. A 'V' row passes only in
                                                                    ' its admission-anniversary month, and not in the
                                                                    ' admission month itself.
                                                                    If Not snpWork("inSuspenso").value = "V" OrElse Month(sncFuncionario("dtAdmissao").value) = Month(CDate(glcDataCalculo)) AndAlso VB6Methods.Format6(sncFuncionario("dtAdmissao").value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then

                                                                        '  *Habilita Suspensão dos Movtos Fixos qd IR por Férias Não For Lançado na Ficha Corrente!
                                                                        If snpWork("inSuspenso").value = "I" Or snpWork("cdVerba").value = 1025 Then
                                                                            'Não trata suspensao para a verba do Salario Base do INSS
                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "I" Then
                                                                                ' The verba was already fixed as 'I' by an earlier
                                                                                ' row, so this row adds nothing.
                                                                                GoTo ProximoRegistro
                                                                            Else
                                                                                ' The simulated value is used only when locPSimulado
                                                                                ' is on and vlSimulado is positive; otherwise the
                                                                                ' real value and its own start date are taken. The
                                                                                ' same pair of choices repeats in every branch
                                                                                ' below.
                                                                                If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                    glcValorAux = snpWork("vlSimulado").value
                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                Else
                                                                                    glcValorAux = snpWork("vlMovimento").value
                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                End If
                                                                            End If
                                                                        Else
                                                                            ' Value-type verbas take the amount unchanged.
                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpReferencia.value = "V" Then
                                                                                If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                    glcValorAux = snpWork("vlSimulado").value
                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                Else
                                                                                    glcValorAux = snpWork("vlMovimento").value
                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                End If
                                                                            Else
                                                                                ' Hour-type verbas add the raw value to the numeric
                                                                                ' text of vlComplemento. glcValorAux gets
                                                                                ' ConverteHoraRelogioDecimal of it, truncated to two
                                                                                ' decimals unless the verba is a calendar verba.
                                                                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpReferencia.value = "H" Then
                                                                                    If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                        ' Val reads the leading number of the current text,
                                                                                        ' so an empty complement counts as 0.
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value = Val(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value) + snpWork("vlSimulado").value
                                                                                        glcValorAux = ConverteHoraRelogioDecimal(snpWork("vlSimulado").value, "H", snpWork("cdVerba").value)
                                                                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaCalendario = 0 Then
                                                                                            glcValorAux = TruncaDecimal(glcValorAux, 2)
                                                                                        End If
                                                                                        locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                    Else
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value = Val(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value) + snpWork("vlMovimento").value
                                                                                        glcValorAux = ConverteHoraRelogioDecimal(snpWork("vlMovimento").value, "H", snpWork("cdVerba").value)
                                                                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaCalendario = 0 Then
                                                                                            glcValorAux = TruncaDecimal(glcValorAux, 2)
                                                                                        End If
                                                                                        locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                    End If
                                                                                Else
                                                                                    ' Day-type calendar verbas multiply the amount by an
                                                                                    ' hours-per-day figure chosen by tpHoraCalendario 1
                                                                                    ' to 4. For example, 2 with glcHrsUnicoDiaEscala 8
                                                                                    ' gives 16. Day verbas that are not calendar verbas
                                                                                    ' keep the amount.
                                                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpReferencia.value = "D" Then
                                                                                        '  * Para Qnd o Adto.Salarial por Dia é Multiplicado pela Qtd.Dias Normais
                                                                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaCalendario = -1 Then
                                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).tpHoraCalendario = 1 Then
                                                                                                If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                                    glcValorAux = snpWork("vlSimulado").value * glcHrsUnicoDiaEscala

                                                                                                Else
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                                    glcValorAux = snpWork("vlMovimento").value * glcHrsUnicoDiaEscala
                                                                                                End If
                                                                                            End If

                                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).tpHoraCalendario = 2 Then
                                                                                                If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                                    glcValorAux = snpWork("vlSimulado").value * glcHrsUnicoNotEscala
                                                                                                Else
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                                    glcValorAux = snpWork("vlMovimento").value * glcHrsUnicoNotEscala
                                                                                                End If
                                                                                            End If

                                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).tpHoraCalendario = 3 Then
                                                                                                If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                                    glcValorAux = snpWork("vlSimulado").value * glcHrsUnicoDiaExced
                                                                                                Else
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                                    glcValorAux = snpWork("vlMovimento").value * glcHrsUnicoDiaExced
                                                                                                End If
                                                                                            End If

                                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).tpHoraCalendario = 4 Then
                                                                                                If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                                    glcValorAux = snpWork("vlSimulado").value * glcHrsUnicoNotExced
                                                                                                Else
                                                                                                    locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                                    glcValorAux = snpWork("vlMovimento").value * glcHrsUnicoNotExced
                                                                                                End If
                                                                                            End If
                                                                                        Else
                                                                                            If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                                locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                                glcValorAux = snpWork("vlSimulado").value
                                                                                            Else
                                                                                                locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                                glcValorAux = snpWork("vlMovimento").value
                                                                                            End If
                                                                                        End If
                                                                                    Else
                                                                                        ' Any other reference type also keeps the amount
                                                                                        ' unchanged.
                                                                                        If locPSimulado And (snpWork("vlSimulado").value > 0) Then
                                                                                            glcValorAux = snpWork("vlSimulado").value
                                                                                            locDtInicioValidadeMovto = snpWork("dtInicioSimulado").value
                                                                                        Else
                                                                                            glcValorAux = snpWork("vlMovimento").value
                                                                                            locDtInicioValidadeMovto = snpWork("dtInicioValidade").value
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                        'FIM

                                                                        '>> NORMALIZADA QTDIADE DO MES CONSIDERANDO A QTD.MESES DO MOVTO FIXO
                                                                        If snpWork("inSuspenso").value = "B" Then
                                                                            ' Builds the first day of the admission month as
                                                                            ' dd/mm/yyyy text. Adding one month and then
                                                                            ' subtracting one day gives the last day of that
                                                                            ' month.
                                                                            varDtCompeticao = "01/" & VB6Methods.Format6(sncFuncionario("dtAdmissao").value, "mm/yyyy", 0, 0)
                                                                            varDtCompeticao = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, varDtCompeticao))

                                                                            'quando a rescisao e na mesma competencia da admissao, considera a data de rescisao
                                                                            If VB6Methods.IsDate6(sncFuncionario("dtRescisao").value) Then
                                                                                ' When dismissal falls in the admission month, the
                                                                                ' span ends at the dismissal date instead.
                                                                                If (VB6Methods.Format6(sncFuncionario("dtRescisao").value, "yyyy/mm", 0, 0) = VB6Methods.Format6(sncFuncionario("dtAdmissao").value, "yyyy/mm", 0, 0)) Then
                                                                                    varDtCompeticao = sncFuncionario("dtRescisao").value
                                                                                End If
                                                                            End If

                                                                            ' Whole calendar months from admission to the
                                                                            ' calculation date.
                                                                            intDiferencaMeses = VB6VariantMethods.DateDiff6("m", sncFuncionario("dtAdmissao").value, glcDataCalculo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                                                            ' The admission month counts as a full month when
                                                                            ' more than 14 days of it fall after admission.
                                                                            ' Admitted on day 10 of a 31-day month gives 21
                                                                            ' days, adding 1.
                                                                            If VB6VariantMethods.DateDiff6("d", sncFuncionario("dtAdmissao").value, varDtCompeticao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 14 Then
                                                                                intDiferencaMeses = intDiferencaMeses + 1
                                                                            End If

                                                                            If intDiferencaMeses < 12 Then
                                                                                ' The yearly value is prorated by months: 1200 over
                                                                                ' 5 months gives 1200 / 12 × 5 = 500. From 12 months
                                                                                ' on, the full value is kept.
                                                                                glcValorAux = ((glcValorAux / 12) * intDiferencaMeses)
                                                                            End If
                                                                        End If

                                                                        ' From here the two validity variables describe the
                                                                        ' row inside the point period, not the query window.
                                                                        locDtInicioValidade = glcPeriodoPontoDe
                                                                        If VB6Methods.IsDate6(snpWork("dtInicioMovto").value) Then
                                                                            ' A movement start inside the period moves the start
                                                                            ' forward, except for 'E' rows, which always start
                                                                            ' at the period start.
                                                                            If snpWork("inSuspenso").value <> "E" And VB6Methods.Format6(snpWork("dtInicioMovto").value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Then
                                                                                locDtInicioValidade = snpWork("dtInicioMovto").value
                                                                            End If
                                                                        End If


                                                                        ' A value start that is not a date inherits the
                                                                        ' start just computed.
                                                                        If Not VB6Methods.IsDate6(locDtInicioValidadeMovto) Then
                                                                            locDtInicioValidadeMovto = locDtInicioValidade
                                                                        End If

                                                                        ' Starts before the period, and every 'E' row, are
                                                                        ' clamped to the first day of the period.
                                                                        If snpWork("inSuspenso").value = "E" Or VB6Methods.Format6(locDtInicioValidadeMovto, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Then
                                                                            locDtInicioValidadeMovto = glcPeriodoPontoDe
                                                                        End If

                                                                        ' A value that starts after the period ends covers
                                                                        ' no days, and the row is otherwise left alone.
                                                                        If VB6Methods.Format6(locDtInicioValidadeMovto, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) Then
                                                                            ' Together, these two tests set locDtInicioValidade
                                                                            ' to locDtInicioValidadeMovto whenever they differ,
                                                                            ' so both hold the same start from here on.
                                                                            If VB6Methods.Format6(locDtInicioValidade, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(locDtInicioValidadeMovto, "yyyy/mm/dd", 0, 0) Then
                                                                                locDtInicioValidade = locDtInicioValidadeMovto
                                                                            End If

                                                                            If VB6Methods.Format6(locDtInicioValidade, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locDtInicioValidadeMovto, "yyyy/mm/dd", 0, 0) Then
                                                                                locDtInicioValidade = locDtInicioValidadeMovto
                                                                            End If

                                                                            ' Default end: day glcUltimoDiaMes of the period's
                                                                            ' final month, as dd/mm/yyyy text passed to
                                                                            ' AchaDataValida.
                                                                            locDtFinalValidade = AchaDataValida(VB6Methods.Format6(glcUltimoDiaMes, "00", 0, 0) & "/" & VB6Methods.Format6(glcPeriodoPontoAte, "mm/yyyy", 0, 0))

                                                                            If VB6Methods.IsDate6(snpWork("DtFinalValidade").value) Then
                                                                                ' A row that ended before the period is skipped. One
                                                                                ' that ends inside it, and is not 'E', moves the end
                                                                                ' back to its own final date.
                                                                                If VB6Methods.Format6(snpWork("DtFinalValidade").value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Then
                                                                                    GoTo ProximoRegistro
                                                                                Else
                                                                                    If snpWork("inSuspenso").value <> "E" And VB6Methods.Format6(snpWork("DtFinalValidade").value, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) Then
                                                                                        locDtFinalValidade = snpWork("DtFinalValidade").value
                                                                                    End If
                                                                                End If
                                                                            End If

                                                                            'verba de pensao: so processa dentro do periodo de vigencia da pensao
                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).cdBeneficiario <= 0 OrElse Not VB6Methods.IsDate6(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).dtLimitePensao) OrElse VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).dtInicioPensao, "yyyymmdd", 0, 0) = "24991231" OrElse VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).dtInicioPensao, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) AndAlso VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).dtLimitePensao, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                                                                                ' Reached only when the pension window allows it: a
                                                                                ' non-pension verba, no limit date, a start equal to
                                                                                ' 24991231, or a calculation month from the pension
                                                                                ' start through its limit. A start after the end
                                                                                ' adds nothing.
                                                                                If VB6Methods.Format6(locDtInicioValidadeMovto, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(locDtFinalValidade, "yyyy/mm/dd", 0, 0) Then

                                                                                    LocMesOperAT = 0
                                                                                    ' Inclusive day count: from day 11 to day 30 gives
                                                                                    ' 19 + 1 = 20.
                                                                                    nCont_MFAT = VB6VariantMethods.DateDiff6("d", locDtInicioValidadeMovto, locDtFinalValidade, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                                                    ' When the end falls on the 28th or 29th of
                                                                                    ' February, the count is padded up to
                                                                                    ' glcUltimoDiaMes. With glcUltimoDiaMes 30, a full
                                                                                    ' 28-day February becomes 30.
                                                                                    If Month(CDate(locDtFinalValidade)) = 2 AndAlso Day(CDate(locDtFinalValidade)) >= 28 Then ' (fevereiro)
                                                                                        nCont_MFAT = nCont_MFAT + (glcUltimoDiaMes - Day(CDate(locDtFinalValidade)))
                                                                                    End If
                                                                                    ' Capped so the count never exceeds the month size,
                                                                                    ' whatever the date span.
                                                                                    If nCont_MFAT > glcUltimoDiaMes Then
                                                                                        nCont_MFAT = glcUltimoDiaMes
                                                                                    End If

                                                                                    If nCont_MFAT < glcUltimoDiaMes AndAlso ((VB6Methods.Format6(snpWork("dtInicioValidade").value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm", 0, 0)) And (VB6Methods.Format6(snpWork("dtInicioValidade").value, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm", 0, 0))) AndAlso (VB6Methods.Format6(snpWork("dtInicioMovto").value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(snpWork("dtInicioValidade").value, "yyyy/mm/dd", 0, 0)) Then
                                                                                        LocMesOperAT = VB6VariantMethods.DateDiff6("d", locDtInicioValidade, locDtFinalValidade, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                                                        If Month(CDate(locDtFinalValidade)) = 2 AndAlso Day(CDate(locDtFinalValidade)) >= 28 Then ' (fevereiro)
                                                                                            LocMesOperAT = LocMesOperAT + (glcUltimoDiaMes - Day(CDate(locDtFinalValidade)))
                                                                                        End If
                                                                                        If LocMesOperAT > glcUltimoDiaMes Then
                                                                                            LocMesOperAT = glcUltimoDiaMes
                                                                                        End If
                                                                                        LocMesOperAT = LocMesOperAT - nCont_MFAT
                                                                                    End If

                                                                                    'I-----------------------------------------------------------------I
                                                                                    '  Movto Mesma Verba do Aumento no Mês => Crédito/Débito
                                                                                    'I-----------------------------------------------------------------I
                                                                                    vlMovimentoAT = 0
                                                                                    ' With no days covered, vlMovimentoAT stays 0.
                                                                                    If nCont_MFAT > 0 Then
                                                                                        If c = -1 Then
                                                                                            'Verbas Variaveis
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = glcValorAux
                                                                                            ' The fields are cut from the formatted text of
                                                                                            ' glcValorAux around its comma, so Format6 must
                                                                                            ' produce a comma as decimal separator. For 10203.05
                                                                                            ' the text '10203,05' gives structure 1 (its first
                                                                                            ' character), content 203 (characters 2 to 5 read by
                                                                                            ' Val) and month reference 5 (after the comma).
                                                                                            locEstrutura_Formula_FS = CShort(Val(Mid(VB6Methods.Format6(glcValorAux, "00000.00", 0, 0), 1, InStr(VB6Methods.Format6(glcValorAux, "00000.00", 0, 0), ",") - 5)))
                                                                                            ' With a value such as 203.05, '00203,05' gives
                                                                                            ' structure 0. The structure then comes from the
                                                                                            ' four characters after 'FS' in the formula and,
                                                                                            ' failing that, from the employee's
                                                                                            ' cdEstruturaSalarial.
                                                                                            If locEstrutura_Formula_FS = 0 And InStr(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").value).ApontadorVerbaSequencia).dsFormula, "FS") > 0 Then
                                                                                                locEstrutura_Formula_FS = Mid(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").value).ApontadorVerbaSequencia).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(snpWork("cdVerba").value).ApontadorVerbaSequencia).dsFormula, "FS") + 2, 4)
                                                                                            End If
                                                                                            If locEstrutura_Formula_FS = 0 Then
                                                                                                locEstrutura_Formula_FS = sncFuncionario("cdEstruturaSalarial").value
                                                                                            End If
                                                                                            glcForm_cdConteudoAtual = CShort(Val(Mid(VB6Methods.Format6(glcValorAux, "0000.00", 0, 0), InStr(VB6Methods.Format6(glcValorAux, "0000.00", 0, 0), ",") - 4, InStr(VB6Methods.Format6(glcValorAux, "0000.00", 0, 0), ",") - 1)))
                                                                                            glcForm_inMesReferAtual = CShort(Val(Mid(VB6Methods.Format6(glcValorAux, "0.00", 0, 0), InStr(VB6Methods.Format6(glcValorAux, "0.00", 0, 0), ",") + 1)))
                                                                                            ' Called after the glcForm_ inputs are set; its
                                                                                            ' result is taken from glcForm_ValorEtapa.
                                                                                            FormulaFaixaSalarial(snpWork("cdVerba").value)
                                                                                            glcValorAux = glcForm_ValorEtapa
                                                                                            ' Reset so this row's formula result does not carry
                                                                                            ' over to the next row.
                                                                                            glcForm_ValorEtapa = 0
                                                                                        End If
                                                                                        vlMovimentoAT = glcValorAux
                                                                                        ' Not c is -1 only when c is 0, so only ordinary
                                                                                        ' rows are prorated by days: 3000 with 10 of 30 days
                                                                                        ' gives 1000. Variable-formula rows keep the full
                                                                                        ' formula result.
                                                                                        If Not c AndAlso nCont_MFAT <> glcUltimoDiaMes Then  'VERBAS VARIAVEIS
                                                                                            vlMovimentoAT = (vlMovimentoAT / glcUltimoDiaMes) * nCont_MFAT
                                                                                        End If
                                                                                    End If
                                                                                    LocMesOperAT = 0
                                                                                    'F-----------------------------------------------------------------F
                                                                                    '  Movto Mesma Verba do Aumento no Mês => Crédito/Débito
                                                                                    'F-----------------------------------------------------------------F

                                                                                    '>>> 28/02/2018
                                                                                    'preciso verificar se a verba esta no movimento mensal
                                                                                    If GlcTipoCalculo = 10 And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "F" And (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "P" Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "V" Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "D") Then
                                                                                        ' For type 10, a fixed verba of category 'P', 'V' or
                                                                                        ' 'D' restarts from zero, so the accumulation below
                                                                                        ' holds only this routine's value.
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = 0
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = 0

                                                                                    ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value = "M" Then
                                                                                        ' A verba marked 'M' is switched off and zeroed
                                                                                        ' before accumulation; the flag steps further down
                                                                                        ' may turn it back on.
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "N"
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = 0
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = 0

                                                                                    ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).cdFaixaTempo > 0 Then 'verba deve ser controlada pela opcao do calculo
                                                                                        'se verba estiver de acordo com tipo de movimto => segue rotina
                                                                                        'caso contrario => não entra em calculo
                                                                                        If snpWork("inSuspenso").value = "I" Then
                                                                                            ' Verbas with a time band are also switched off and
                                                                                            ' zeroed, both for 'I' rows and for rows with a
                                                                                            ' positive movement value. The flag steps below may
                                                                                            ' turn them back on.
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "N"
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = 0
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = 0

                                                                                        ElseIf snpWork("vlMovimento").value > 0 Then
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "N"
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = 0
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = 0
                                                                                        End If
                                                                                    End If

                                                                                    ' Quantities are set only for verbas not already 'S'
                                                                                    ' and not calendar verbas.
                                                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value <> "S" And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaCalendario <> -1 Then
                                                                                        ' Because c is 0 or -1, Or c sends every
                                                                                        ' variable-formula row into this branch. For 20 days
                                                                                        ' it sets qtIntegral to glcUltimoDiaMes and QtMensal
                                                                                        ' to 20 plus LocMesOperAT.
                                                                                        If vlAnterior_ParcelaMovFixo + vlMovimentoAT = 0 Or c Then
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).qtIntegral = glcUltimoDiaMes
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).QtMensal = nCont_MFAT + LocMesOperAT
                                                                                        ElseIf GlcTipoCalculo <> 10 Then
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).qtIntegral = 0
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).QtMensal = 0
                                                                                        End If
                                                                                    End If

                                                                                    ' Not on the selected value: 0 gives -1 and takes
                                                                                    ' this branch, while -1 gives 0 and takes the Else
                                                                                    ' branch.
                                                                                    If Not snpWork("inVlIntegralProp").value Then
                                                                                        '#d tratamento parcela com meses abrangendo mais de um mês.
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral += glcValorAux
                                                                                        ' The full value accumulates in vlIntegral with
                                                                                        ' vlMensal zeroed and day counts set.
                                                                                        ' inOpcoesVerba(1) is -1 here and 0 in the Else
                                                                                        ' branch.
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensal = 0
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).qtIntegral = glcUltimoDiaMes
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).QtMensal = nCont_MFAT + LocMesOperAT
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inOpcoesVerba(1) = -1
                                                                                    Else
                                                                                        ' Because += is used, several rows for the same
                                                                                        ' verba in one call add up in vlIntegral.
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral += vlAnterior_ParcelaMovFixo + vlMovimentoAT
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensal = 0
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inOpcoesVerba(1) = 0
                                                                                    End If

                                                                                    ' With expired-vacation processing on in type 3, the
                                                                                    ' verba is marked 'S' and an 'M' verba becomes 'F'.
                                                                                    If GlfProcessaFeriasVencidasResc And GlcTipoCalculo = 3 Then
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "S"
                                                                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value = "M" Then
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value = "F"
                                                                                        End If

                                                                                    End If

                                                                                    ' Receives the duplicate list computed before the
                                                                                    ' loop together with this row's value and day
                                                                                    ' counts.
                                                                                    montarEstruturaVerbaNaMesmaCompetencia(varVerificarVerbasDuplicadas, snpWork("cdVerba").value, glcValorAux, nCont_MFAT, glcUltimoDiaMes)

                                                                                    ' For the four listed codes, vlAuxiliar accumulates
                                                                                    ' the row's raw value. Hour verbas add
                                                                                    ' ConverteHoraDecimalRelogio of the whole vlIntegral
                                                                                    ' so far, and all others copy vlIntegral.
                                                                                    If snpWork("cdVerba").value = 1039 Or snpWork("cdVerba").value = 1042 Or snpWork("cdVerba").value = 1474 Or snpWork("cdVerba").value = 1475 Then
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar += glcValorAux
                                                                                    ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpReferencia.value = "H" Then
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar += ConverteHoraDecimalRelogio(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral, "H", snpWork("cdVerba").value)
                                                                                    Else
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral
                                                                                    End If



                                                                                    ' The parcel text shows the current parcel:
                                                                                    ' NrOcorrido 2 with nrOcorrencia 5 writes '3/5'.
                                                                                    ' Since + binds before &, the addition is numeric. A
                                                                                    ' count of 0, or of 999 and above, writes nothing.
                                                                                    If snpWork("nrOcorrencia").value > 0 And snpWork("nrOcorrencia").value < 999 Then
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value = snpWork("NrOcorrido").value + 1 & "/" & snpWork("nrOcorrencia").value
                                                                                    End If
                                                                                    ' A non-empty DsComplemento replaces the parcel
                                                                                    ' text. Multiple-link rows select an empty string,
                                                                                    ' so they keep it.
                                                                                    If Not IsNull(snpWork("DsComplemento").value) AndAlso snpWork("DsComplemento").value <> "" Then
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value = snpWork("DsComplemento").value
                                                                                    End If
                                                                                    ' Final flags: 'I' rows and verba 1025 end as
                                                                                    ' 'I'/'F'. A verba left 'N' becomes 'F'/'F', and so
                                                                                    ' does a 'B' verba unless inMovtoVarNormal is 'V'.
                                                                                    If snpWork("inSuspenso").value = "I" Or snpWork("cdVerba").value = 1025 Then
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "I"
                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value = "F"
                                                                                    Else
                                                                                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "N" Then
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value = "F"
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "F"
                                                                                        Else
                                                                                            If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "B" And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value <> "V" Then
                                                                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inMovtoVarNormal.value = "F"
                                                                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "F"
                                                                                            End If
                                                                                        End If
                                                                                    End If

                                                                                    ' The row's incidence flag is copied to the verba
                                                                                    ' whatever the branch taken above.
                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inIncidenciaSemPagto = snpWork("inIncidencia").value

                                                                                    ' A process flag of 'R' is never changed here.
                                                                                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value <> "R" Then
                                                                                        ' With process enabling on, the verba is enabled,
                                                                                        ' then switched off when the row has no incidence
                                                                                        ' and either applies. For type 6: the row is marked
                                                                                        ' in13Slr or the pension type is 3. For type 3: it
                                                                                        ' is marked inFerias or the pension type is 2.
                                                                                        If PHabilitaProcesso = "S" Then
                                                                                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "S"
                                                                                            If GlcTipoCalculo = 6 Then
                                                                                                If snpWork("in13Slr").value = True Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaPensao = 3 Then
                                                                                                    If snpWork("inIncidencia").value <> True Then
                                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                                    End If
                                                                                                End If
                                                                                            ElseIf GlcTipoCalculo = 3 Then
                                                                                                If snpWork("inFerias").value = True Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inVerbaPensao = 2 Then
                                                                                                    If snpWork("inIncidencia").value <> True Then
                                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                                    End If

                                                                                                End If
                                                                                            End If
                                                                                        Else
                                                                                            ' Without process enabling, type 1 keeps rows marked
                                                                                            ' inRescisao, disabling them unless they have
                                                                                            ' incidence, and wipes and skips all other rows.
                                                                                            ' Other types enable the verba exactly when
                                                                                            ' inIncidencia is True.
                                                                                            If GlcTipoCalculo = 1 Then
                                                                                                If snpWork("inRescisao").value = True Then
                                                                                                    If snpWork("inIncidencia").value = True Then
                                                                                                    Else
                                                                                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                                    End If
                                                                                                Else
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value = "N"
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral = 0.0
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensal = 0.0
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar = 0.0
                                                                                                    ' This skip also bypasses the proportionality
                                                                                                    ' adjustments and the copy to the origin verba
                                                                                                    ' below.
                                                                                                    GoTo ProximoRegistro
                                                                                                End If
                                                                                            Else
                                                                                                If snpWork("inIncidencia").value = True Then '(True) ==> Incidencia pode ser = 1, True. resc_ou_adto13
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "S"
                                                                                                Else
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "N"
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If

                                                                                    'I------------------------------------------------------------------------I
                                                                                    'I CÁLCULO PROPORCIONAL MANUAL                                          I
                                                                                    'I  - APOSENTADORIA/INVALIDEZ,ACID.TRABALHO,AFAST.DOENCA,LIC.MATERNIDADE I
                                                                                    'I  - SUSPENSAO CONTRATO                                                I
                                                                                    'I  => CALCULO PELA UNIDADE DE DIAS MES P/NÃO PAGAR PARTE DO SAL.PROP   I
                                                                                    'I  => CALCULO PELOS DIAS DE FERIAS P/NÃO PAGAR PARTE DAS FER.PROP     I
                                                                                    'I------------------------------------------------------------------------I
                                                                                    If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 AndAlso arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).TpCategoria.value = "P" AndAlso (Mid(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value, 3, 1) = "N" And InStr(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcionalAfastamento, "-1") = 0) Then
                                                                                        'se verba nao tem resultado de jornada e eh salario e nao calcula 
                                                                                        'proporcional e nao eh calculo proporcional pelo afastamento => 
                                                                                        'proporcional a 1 dia de afastamento
                                                                                        glcHrsAfastRemunerado = 1
                                                                                    End If
                                                                                    '  `set proporcional` dos movimentos fixo e historico de faixa salarial 
                                                                                    '   no mes de demissao proporcional a dissidio
                                                                                    If VB6Methods.IsDate6(locdtFimConcessao) Then
                                                                                        ' YYYYMMDD text compares in date order. When the
                                                                                        ' concession end precedes the row start, the fifth
                                                                                        ' flag of inProporcional changes from 'S' to 'N'.
                                                                                        ' Left(…, 4) & 'N' drops anything after the fifth
                                                                                        ' character: 'SSSSS' becomes 'SSSSN'.
                                                                                        If VB6Methods.Format6(locdtFimConcessao, "YYYYMMDD", 0, 0) < VB6Methods.Format6(snpWork("dtInicioValidade").value, "YYYYMMDD", 0, 0) Then
                                                                                            If Mid(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value, 5, 1) = "S" Then
                                                                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value = Left(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value, 4) & "N"
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    'Tarefa 12471
                                                                                    'Proporcionalizacao do Pagamento das Verbas do Movimento Fixo de Ferias
                                                                                    If sncFuncionario("TemMovAfast").value = 1 AndAlso VB6Methods.IsDate6(sncFuncionario("dtFimMovAfast").value) Then
                                                                                        ' Same pattern on the third flag, keeping the first
                                                                                        ' two and last two characters: 'SSSSS' becomes
                                                                                        ' 'SSNSS'. This relies on a five-character string.
                                                                                        If VB6Methods.Format6(sncFuncionario("dtFimMovAfast").value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(snpWork("dtInicioValidade").value, "YYYYMMDD", 0, 0) Then
                                                                                            If Mid(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value, 3, 1) = "S" Then
                                                                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value = Left(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value, 2) + "N" + Right(arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inProporcional.value, 2)
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    'transporta a proporcionalidade das verbas de movimento fixo para as verbas resultado
                                                                                    'de senario faixas salarias
                                                                                    If locVerbaOrigem <> Nothing Then
                                                                                        ' Requires a nonzero origin, since comparing a
                                                                                        ' numeric field with Nothing compares it with 0. The
                                                                                        ' copy runs when the origin is not disabled, or is
                                                                                        ' not a calendar verba.
                                                                                        If (arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inHabilitadoProcesso.value <> "N" OrElse arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inVerbaCalendario <> -1) Then

                                                                                            ' An 'R' origin passes 'R' to this verba before the
                                                                                            ' copy.
                                                                                            If arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inHabilitadoProcesso.value = "R" Then
                                                                                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value = "R"
                                                                                            End If
                                                                                            ' Quantities and all value fields, including
                                                                                            ' vlIntegralC and vlIntegralD, overwrite the
                                                                                            ' origin's, so the origin shows this verba's result.
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).qtIntegral
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).QtMensal
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegral
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegralC
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlIntegralD
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlMensal
                                                                                            arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlAuxiliar
                                                                                            ' For origin 1109 only values are copied; its
                                                                                            ' complement and flags keep what they had.
                                                                                            If locVerbaOrigem <> 1109 Then
                                                                                                arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).vlComplemento.value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).vlComplemento.value
                                                                                                arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).InHabilitadoMovto.value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).InHabilitadoMovto.value
                                                                                                ' Origin 1119 is disabled for processing but still
                                                                                                ' marked to be written to the ficha. Any other
                                                                                                ' origin mirrors this verba's process and ficha
                                                                                                ' flags.
                                                                                                If locVerbaOrigem = 1119 Then
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inHabilitadoProcesso.value = "N"
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inGravaFicha.value = "S"
                                                                                                Else
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inHabilitadoProcesso.value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inHabilitadoProcesso.value
                                                                                                    arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inGravaFicha.value = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").value).Apontador).inGravaFicha.value
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If

                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
' Common target of every skip in the loop, and the point every processed row falls through to.
ProximoRegistro:
                        snpWork.MoveNext()
                    End While
                    ' The recordset is closed only when it was opened. When opening fails, no row
                    ' is read and no verba is changed.
                    snpWork.Close()
                End If
            End If
        End If
    End Sub 'MovtoTemFixo

End Module
