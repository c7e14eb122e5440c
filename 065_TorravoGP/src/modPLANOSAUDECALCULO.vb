Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Module modPLANOSAUDECALCULO

    ''' <summary>
    ''' Entry point. All six ByRef outputs start at 0 and stay 0 when the operator has no
    ''' OPERADORACONVENIOVERBA row for the month, or when any query or the write batch fails,
    ''' because every failure exits before the closing summary query. The last-day arithmetic used
    ''' in the filters (add one month, subtract one day) gives the month's last day only when
    ''' pardtMesAno is the 1st. Dates are also compared with '=' against stored
    ''' dtMesAno/dtCompetencia, so pardtMesAno must be exactly the date stored there.
    ''' </summary>
    Public Sub sugCalculaFichaFinanceiraPlanodeSaude(parcdMatricula, parsqContrato, parcdOperadora, pardtMesAno, parValorBasePerc, ByRef parRetornoVerbaFuncionario, ByRef parRetornoValorFuncionario, ByRef parRetornoVerbaEmpresa, ByRef parRetornoValorEmpresa, ByRef parRetornoVerbaInscricao, ByRef parRetornoValorInscricao)
        Dim rstOperadora As DAORecordset
        Dim rstFuncionarioFichaFinanceira As DAORecordset
        ' Pricing-mode flag from the operator settings. It is read only when a settings row
        ' exists, and the calculation is skipped when none does.
        Dim vInMensalidadeValor As Short = 0
        ' Final batch: header DELETE and INSERT followed by the per-person statements. It stays
        ' empty when the helper returns nothing.
        Dim strSQLVolta As String
        Dim strSQLDelete As String = ""
        Dim strSQLInsert As String = ""
        Dim strSQLInsertBenef As String = ""
        Dim strSql As String

        ' Verba codes copied from the operator's month settings into the header INSERT. Declared
        ' Short, so the stored codes must fit that range.
        Dim vcdVerbaBaseFuncionario As Short
        Dim vcdVerbaDifBaseFuncionario As Short
        Dim vcdVerbaBaseFaixaPart As Short
        Dim vcdVerbaInscricaoFuncionario As Short

        ' Outputs are cleared first so every early Exit Sub leaves them at 0 rather than at the
        ' caller's values.
        strSQLVolta = ""
        parRetornoVerbaFuncionario = 0
        parRetornoValorFuncionario = 0
        parRetornoVerbaEmpresa = 0
        parRetornoValorEmpresa = 0
        parRetornoVerbaInscricao = 0
        parRetornoValorInscricao = 0

        '*******************************************************************************************************************
        '     08/02/2010 - Gravação das verbas vindas do plano de saúde para a ficha financeira
        '     LAYOUT DA FICHAFINANCEIRAPLANOSAUDE
        '                              cdMatricula [VbLongint]
        '                              sqContrato [VbInteger]
        '                              cdOperadora [VbLongInt]
        '                              dtMesAno [VbDate]
        '                              cdVerbaBaseEmpresa [VbLongInt]
        '                              cdVerbaBaseFuncionario [VbLongInt]
        '                              cdVerbaDifBaseFuncionario [VbLongInt]
        '                              cdVerbaBaseFaixaPart [VbLongInt]
        '                              cdVerbaInscricaoFuncionario [VbLongInt]
        '*******************************************************************************************************************

        glbSQL = "Select * from OPERADORACONVENIOVERBA"
        ' Operator settings for this exact month. A failed query ends the sub, and an empty result
        ' skips both the calculation and the summary.
        glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
        glbSQL = glbSQL & " AND dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        Else
            If Not glbSnapShot.EOF Then
                If Not glbSnapShot.EOF Then
                    ' These four codes go into the header INSERT below. cdVerbaBaseEmpresa is not
                    ' read here and is written as a literal 0.
                    vcdVerbaBaseFuncionario = glbSnapShot("cdVerbaBaseFuncionario").Value
                    vcdVerbaDifBaseFuncionario = glbSnapShot("cdVerbaDifBaseFuncionario").Value
                    vcdVerbaBaseFaixaPart = glbSnapShot("cdVerbaBaseFaixaPart").Value
                    vcdVerbaInscricaoFuncionario = glbSnapShot("cdVerbaInscricaoFuncionario").Value
                    vInMensalidadeValor = glbSnapShot("inMensalidadeValor").Value
                End If
                ' Closed before the following queries reuse glbSnapShot.
                glbSnapShot.Close()

                ' Checks whether any beneficiary row for this month has inGerado 'U'. The helpers
                ' in this module write 'S'. When a 'U' row exists, the sheet is not rebuilt and
                ' only expense installments are reloaded.
                glbSQL = "SELECT TOP 1 * FROM FichaFinanceiraPlanoSaudeBenef "
                glbSQL = glbSQL & " WHERE cdMatricula = " & parcdMatricula
                glbSQL = glbSQL & " AND sqContrato = " & parsqContrato
                glbSQL = glbSQL & " AND cdOperadora = " & parcdOperadora
                glbSQL = glbSQL & " AND dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                glbSQL = glbSQL & " AND inGerado = 'U' "

                ' rstFuncionarioFichaFinanceira is reused for the summary query at the end, after
                ' this existence check.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstFuncionarioFichaFinanceira) Then Exit Sub
                If Not rstFuncionarioFichaFinanceira.EOF Then 'Há benefícios para recálculo?

                    ' Only when the contract has at least one installment in
                    ' LancamentoDespesaParcela for this month, under any operator, is each active
                    ' person's expense data reloaded.
                    If FuncionarioTemDespesasPlanoSaudeEmAberto(parcdMatricula, parsqContrato, pardtMesAno) Then

                        '22/07/2010 - Verificar apenas na data em que a alteração cadastral ocorreu
                        '*****************************************************************************
                        strSql = "Select * from PlanoBeneficiarioDep "
                        strSql = strSql & " where "
                        strSql = strSql & " cdMatricula =  " & parcdMatricula
                        strSql = strSql & " and sqContrato =  " & parsqContrato
                        strSql = strSql & " and cdOperadora =  " & parcdOperadora
                        ' A person counts for the month when included on or before its last day
                        ' (03/01 gives 04/01 minus one day, 03/31). They must also either have no
                        ' end date, end on or after the month start, or have an expense
                        ' installment for this month. That installment's competency must lie
                        ' between the 1st of the inclusion month and the last day of the end
                        ' month, using 12/31/2999 when dtFim is null.
                        strSql = strSql & " and dtInclusao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, pardtMesAno)), "MM/DD/YYYY") & "#"
                        strSql = strSql & " and  (( dtFim IS NULL OR (dtFim >= #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#))"
                        strSql = strSql & " OR EXISTS(SELECT 1 FROM LancamentoDespesaParcela "
                        strSql = strSql & " WHERE cdMatricula = " & parcdMatricula
                        strSql = strSql & " and sqContrato = " & parsqContrato
                        strSql = strSql & " and dtCompetencia = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                        strSql = strSql & " AND dtCompetencia between"
                        strSql = strSql & " Cast(Cast(Month(dtInclusao) AS VARCHAR(2)) + '/01/' +  Cast (Year(dtInclusao) AS VARCHAR(4)) AS DATETIME)"
                        strSql = strSql & " and dateadd(day,-1,Cast(Cast(Month(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(2))"
                        strSql = strSql & " + '/01/' +  Cast (Year(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(4)) AS DATETIME))"
                        strSql = strSql & " AND nrDependente=PlanoBeneficiarioDep.nrDependente))"
                        ' Descending order puts the nrDependente 0 row last. The module treats
                        ' that row as the employee's own, since dependent counts use nrDependente
                        ' > 0.
                        strSql = strSql & " ORDER BY nrDependente DESC "
                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstOperadora) Then Exit Sub
                        Do While Not rstOperadora.EOF
                            ' The return value is discarded; the call is made for its side
                            ' effects. Installments flagged -1 are reset to 0, and each expense
                            ' group is appended to glfArrayDespesasPlanoSaude.
                            Call funCalculaValorDespesa(parcdOperadora, parcdMatricula, parsqContrato, pardtMesAno, rstOperadora("nrDependente").Value)
                            rstOperadora.MoveNext()
                        Loop
                    End If
                Else

                    '22/07/2010 - Verificar apenas na data em que a alteração cadastral ocorreu
                    '*****************************************************************************
                    strSql = "Select top 1 * from PlanoBeneficiarioDep "
                    strSql = strSql & " where "
                    strSql = strSql & " cdMatricula =  " & parcdMatricula
                    strSql = strSql & " and sqContrato =  " & parsqContrato
                    strSql = strSql & " and cdOperadora =  " & parcdOperadora
                    strSql = strSql & " and dtInclusao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, pardtMesAno)), "MM/DD/YYYY") & "#"
                    strSql = strSql & " and  ( dtFim IS NULL OR dtFim >= #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                    strSql = strSql & " OR EXISTS(SELECT 1 FROM LancamentoDespesaParcela "
                    strSql = strSql & " WHERE cdMatricula = " & parcdMatricula
                    strSql = strSql & " and sqContrato = " & parsqContrato
                    strSql = strSql & " and dtCompetencia = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                    strSql = strSql & " AND dtCompetencia between"
                    strSql = strSql & " Cast(Cast(Month(dtInclusao) AS VARCHAR(2)) + '/01/' +  Cast (Year(dtInclusao) AS VARCHAR(4)) AS DATETIME)"
                    strSql = strSql & " and dateadd(day,-1,Cast(Cast(Month(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(2))"
                    strSql = strSql & " + '/01/' +  Cast (Year(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(4)) AS DATETIME))"
                    strSql = strSql & " AND nrDependente=PlanoBeneficiarioDep.nrDependente))"
                    strSql = strSql & " ORDER BY nrDependente DESC "
                    If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstOperadora) Then Exit Sub
                    ' With at least one covered person, the month is rebuilt. The header DELETE
                    ' and INSERT are only assembled here and run later in one batch with the
                    ' per-person statements.
                    If Not rstOperadora.EOF Then
                        'FUNCIONARIO NAO POSSUI OS BENEFICIOS
                        strSQLDelete = "DELETE From FichaFinanceiraPlanoSaude"
                        strSQLDelete = strSQLDelete & " Where cdMatricula = " & parcdMatricula
                        strSQLDelete = strSQLDelete & " And sqContrato = " & parsqContrato
                        strSQLDelete = strSQLDelete & " And cdOperadora = " & parcdOperadora
                        ' Removes the existing header for this key so the INSERT below cannot
                        ' duplicate it. The trailing ';' lets all statements run as one batch.
                        strSQLDelete = strSQLDelete & " And dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#;"


                        strSQLInsert = strSQLInsert & "INSERT INTO FichaFinanceiraPlanoSaude ("
                        strSQLInsert = strSQLInsert & " cdMatricula, "
                        strSQLInsert = strSQLInsert & " sqContrato, "
                        strSQLInsert = strSQLInsert & " cdOperadora, "
                        strSQLInsert = strSQLInsert & " dtMesAno, "
                        strSQLInsert = strSQLInsert & " cdVerbaBaseEmpresa, "
                        strSQLInsert = strSQLInsert & " cdVerbaBaseFuncionario, "
                        strSQLInsert = strSQLInsert & " cdVerbaDifBaseFuncionario, "
                        strSQLInsert = strSQLInsert & " cdVerbaBaseFaixaPart, "
                        strSQLInsert = strSQLInsert & " cdVerbaInscricaoFuncionario"
                        strSQLInsert = strSQLInsert & " )"
                        strSQLInsert = strSQLInsert & " VALUES ("
                        strSQLInsert = strSQLInsert & parcdMatricula & ","
                        strSQLInsert = strSQLInsert & parsqContrato & ","
                        strSQLInsert = strSQLInsert & parcdOperadora & ","
                        strSQLInsert = strSQLInsert & "#" & Format6(pardtMesAno, "MM/DD/YYYY") & "#, "
                        ' The cdVerbaBaseEmpresa column always receives 0.
                        strSQLInsert = strSQLInsert & 0 & ","

                        ' These are the values read from the operator settings, or 0 (the default
                        ' of an unassigned Short) if the settings row was empty.
                        strSQLInsert = strSQLInsert & vcdVerbaBaseFuncionario & ","
                        strSQLInsert = strSQLInsert & vcdVerbaDifBaseFuncionario & ","
                        strSQLInsert = strSQLInsert & vcdVerbaBaseFaixaPart & ","
                        strSQLInsert = strSQLInsert & vcdVerbaInscricaoFuncionario & ")"

                        strSQLInsert = strSQLInsert & "; "

                        ' -1 selects fixed-fee pricing by age bracket; any other value selects
                        ' percentage pricing driven by parValorBasePerc. Either helper returns
                        ' per-person DELETE/INSERT text, or an empty string when there is nothing
                        ' to write.
                        If Val(vInMensalidadeValor) = -1 Then
                            Dim strSQLVolta2 As String = ""
                            strSQLVolta2 = funCalculaMensalidadeValor(parcdMatricula, parsqContrato, pardtMesAno, parcdOperadora)
                            If Trim(strSQLVolta2) <> "" Then
                                strSQLInsertBenef = strSQLInsertBenef & strSQLVolta2
                            End If
                        Else
                            Dim strSQLVolta2 As String = ""
                            strSQLVolta2 = funCalculaMensalidadePercentual(parcdMatricula, parsqContrato, pardtMesAno, parcdOperadora, parValorBasePerc)
                            If Trim(strSQLVolta2) <> "" Then
                                strSQLInsertBenef = strSQLInsertBenef & strSQLVolta2
                            End If
                        End If
                    End If

                    ' If the helper produced no statements, the header DELETE/INSERT is dropped
                    ' too, so an existing header row is left as it was.
                    If Trim(strSQLInsertBenef) <> "" Then
                        strSQLVolta = strSQLDelete & strSQLInsert & strSQLInsertBenef
                    Else
                        strSQLVolta = ""
                    End If


                    If strSQLVolta <> "" Then
                        ' Header and per-person rows are written in one transaction. If the batch
                        ' fails it is rolled back, and the sub exits before the summary, leaving
                        ' the outputs at 0.
                        supBeginTrans()
                        If Not supExecutaSQL(strSQLVolta, 0, glbDatabaseEmpresaODBC) Then
                            supRollback()
                            Exit Sub
                        End If
                        ' After a successful write, this month's installments still at 0 are
                        ' flagged -1. funCalculaValorDespesa resets exactly that state to 0 on the
                        ' next run. If this update fails, the sub exits before supCommitTrans and
                        ' before the summary.
                        glbSQL = "UPDATE LancamentoDespesaParcela SET inGerado = -1"
                        glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
                        glbSQL = glbSQL & " AND cdMatricula = " & parcdMatricula
                        glbSQL = glbSQL & " AND sqcontrato = " & parsqContrato
                        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                        glbSQL = glbSQL & " AND inGerado = 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                        ' The commit comes only after both the batch and the flag update succeed.
                        supCommitTrans()
                    End If


                End If

                ' The summary runs in both branches, and also when nothing was written, so it
                ' reports what is stored for the month. vlFuncionario includes vlINSS. Amounts are
                ' grouped by the header's three verba codes, and only the first group is read.
                glbSQL = "SELECT  SUM (FFPSB.vlFuncionario + FFPSB.vlINSS ) as vlFuncionario, FF.cdVerbaDifBaseFuncionario, FF.cdVerbaBaseFaixaPart, FF.cdVerbaInscricaoFuncionario,"
                glbSQL = glbSQL & " SUM (FFPSB.vlEmpresa) as vlEmpresa, SUM (FFPSB.vlInscricao) as vlInscricao"
                glbSQL = glbSQL & " FROM FichaFinanceiraPlanoSaudeBenef FFPSB "
                glbSQL = glbSQL & " inner join FichaFinanceiraPlanoSaude FF on  (FF.cdoperadora = FFPSB.cdoperadora"
                glbSQL = glbSQL & " and FF.cdMatricula = FFPSB.cdmatricula and FF.sqContrato = FFPSB.sqContrato and"
                glbSQL = glbSQL & " FF.dtMesAno = FFPSB.dtMesAno) "
                glbSQL = glbSQL & " WHERE FFPSB.cdMatricula = " & parcdMatricula
                glbSQL = glbSQL & " AND FFPSB.sqContrato = " & parsqContrato
                glbSQL = glbSQL & " AND FFPSB.cdOperadora = " & parcdOperadora
                glbSQL = glbSQL & " AND FFPSB.dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                glbSQL = glbSQL & " Group by cdVerbaDifBaseFuncionario, cdVerbaBaseFaixaPart, cdVerbaInscricaoFuncionario"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstFuncionarioFichaFinanceira) Then Exit Sub
                If Not rstFuncionarioFichaFinanceira.EOF Then
                    ' Employee amount is reported under cdVerbaDifBaseFuncionario, company under
                    ' cdVerbaBaseFaixaPart and enrollment fees under cdVerbaInscricaoFuncionario.
                    ' With no joined rows the outputs keep their initial 0.
                    parRetornoVerbaFuncionario = rstFuncionarioFichaFinanceira("cdVerbaDifBaseFuncionario").Value
                    parRetornoValorFuncionario = rstFuncionarioFichaFinanceira("vlFuncionario").Value
                    parRetornoVerbaEmpresa = rstFuncionarioFichaFinanceira("cdVerbaBaseFaixaPart").Value
                    parRetornoValorEmpresa = rstFuncionarioFichaFinanceira("vlEmpresa").Value
                    parRetornoVerbaInscricao = rstFuncionarioFichaFinanceira("cdVerbaInscricaoFuncionario").Value
                    parRetornoValorInscricao = rstFuncionarioFichaFinanceira("vlInscricao").Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fixed-fee pricing. For each person active in the month, it finds the plan fee for their age
    ''' bracket, works out company participation, prorates by covered days, applies the
    ''' GlcTipoCalculo rules and expense installments, and appends a DELETE plus INSERT for
    ''' FichaFinanceiraPlanoSaudeBenef. Returns the accumulated SQL, or an empty string when every
    ''' summed amount is zero or a query fails. It also updates each person's stored nrFaixaEtariaDe
    ''' immediately, separately from the text it returns.
    ''' </summary>
    Private Function funCalculaMensalidadeValor(ByVal parcdMatricula, ByVal parsqContrato, ByVal pardtMesAno, ByVal parcdOperadora) As String

        Dim rstPlanoBeneficiarioDEP As DAORecordset
        Dim rstOperadoraPlano As DAORecordset
        Dim vrstEstruturaSalararial As DAORecordset
        Dim rstFatorPlano As DAORecordset
        Dim strSql As String

        Dim strSQLPlano As String = ""
        Dim strSQLDelete As String = ""

        Dim vlINSS As Decimal
        Dim vlINSSSOS As Decimal
        ' empresa_partipaFaixa is the company percentage for the employee's own row. vlINSSSOS, as
        ' named, holds the company percentage for dependents (vlValorDependente).
        Dim empresa_partipaFaixa As Decimal
        Dim vInSOS As Short
        Dim vInProgressaoAutomaticaFaixaEtaria As Short

        ' Running totals over all persons, used only to decide at the end whether the SQL is
        ' returned.
        Dim voVlrEmpresa As Decimal
        Dim voVlrFuncionario As Decimal
        Dim voVlrInscricao As Decimal
        Dim voVlrINSS As Decimal
        Dim voVlrDespesa As Decimal
        Dim strSQLVolta2 As String = ""
        Dim intNrDepentes As Short
        Dim vnrFaixaEtariaDeDep As Short
        Dim vlDesesPla As Decimal
        Dim vlPercINSS As Decimal


        Dim ValorBase As Decimal
        Dim ValorFatura As Decimal
        Dim ValorFaixa As Decimal
        Dim valor_bruto As Decimal
        Dim vlPartempresa As Decimal
        Dim vlInscricao As Decimal
        Dim vlDespesa As Decimal
        ' Days charged out of a 30-day month.
        Dim Qtde_dias_proporcionalizar As Short
        Dim rstOperadoraConvenioVerba As DAORecordset
        ' Here vDiaProporcionalInscricao is the fixed 30-day base and vDiaProporcionalFaixa the
        ' uncovered days before inclusion. The percentage function uses these two names for
        ' different quantities.
        Dim vDiaProporcionalInscricao As Short
        Dim vDiaProporcionalFaixa As Short
        Dim vAux As Boolean
        Dim intPlanoSaude As Short

        voVlrFuncionario = 0
        voVlrInscricao = 0
        voVlrDespesa = 0
        voVlrEmpresa = 0
        voVlrINSS = 0

        ' The function result is set empty first, so every Exit Function on a failed query returns
        ' "".
        funCalculaMensalidadeValor = ""

        '*******************************************************************************************************************
        '     07/02/2010
        '     LAYOUT DA FICHAFINANCEIRAPLANOSAUDE
        '                              cdMatricula [VbLongint]
        '                              sqContrato [VbInteger]
        '                              cdOperadora [VbLongInt]
        '                              dtMesAno [VbDate]
        '                              nrDependente [VbInteger]
        '                              cdGrauParentesco [VbSmallInt]
        '                              cdPlano [vbInteger]
        '                              vlEmpresa [vbCurrency]
        '                              vlFuncionario [vbCurrency]
        '                              vlInscricao [vbCurrency]
        '*******************************************************************************************************************

        locSQL = "Select * from PlanoBeneficiarioDep "
        locSQL = locSQL & " where "
        locSQL = locSQL & " cdMatricula =  " & parcdMatricula
        locSQL = locSQL & " and sqContrato =  " & parsqContrato
        locSQL = locSQL & " and cdOperadora =  " & parcdOperadora
        ' Same active-person filter as the caller, so the rows priced here are the ones whose
        ' existence the caller checked.
        locSQL = locSQL & " and dtInclusao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, pardtMesAno)), "MM/DD/YYYY") & "#"
        locSQL = locSQL & " and  ( dtFim IS NULL OR (dtFim >= #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#)"
        locSQL = locSQL & " OR EXISTS(SELECT 1 FROM LancamentoDespesaParcela "
        locSQL = locSQL & " WHERE cdMatricula = " & parcdMatricula
        locSQL = locSQL & " and sqContrato = " & parsqContrato
        locSQL = locSQL & " and dtCompetencia = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
        locSQL = locSQL & " AND dtCompetencia between"
        locSQL = locSQL & " Cast(Cast(Month(dtInclusao) AS VARCHAR(2)) + '/01/' +  Cast (Year(dtInclusao) AS VARCHAR(4)) AS DATETIME)"
        locSQL = locSQL & " and dateadd(day,-1,Cast(Cast(Month(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(2))"
        locSQL = locSQL & " + '/01/' +  Cast (Year(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(4)) AS DATETIME))"
        locSQL = locSQL & " AND nrDependente=PlanoBeneficiarioDep.nrDependente))"
        locSQL = locSQL & " ORDER BY nrDependente DESC "
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPlanoBeneficiarioDEP) Then Exit Function
        strSQLVolta2 = ""
        Do While Not rstPlanoBeneficiarioDEP.EOF
            ' Reset per person so the bracket update at the bottom writes 0 when no plan row is
            ' found for this person.
            vnrFaixaEtariaDeDep = 0
            vlDespesa = 0
            '********************************************************************
            'VERIFICAR A MUDANCA DE FAIXA NO ANIVERSARIO DO BENEFICIADO
            '*********************************************************************
            locSQL = "Select OPM.vlInscricao, OPF.vlMensalidade, OPF.nrFaixaEtariaDe, OPF.nrFaixaEtariaAte, OPM.vlSOS, OPF.vlpercINSS, OP.inEmpresaParticipa, OP.inProgressaoAutomaticaFaixaEtaria "
            locSQL = locSQL & " FROM OperadoraPlano OP"
            locSQL = locSQL & " INNER JOIN OperadoraPlanoMes OPM ON (OP.cdOperadora = OPM.cdOperadora and OP.cdPlano = OPM.cdPlano)"
            locSQL = locSQL & " INNER JOIN OperadoraPlanoFaixas OPF ON (OP.cdOperadora = OPF.cdOperadora AND OP.cdPlano = OPF.cdPlano and OPM.dtMesAno = OPF.dtMesAno)"
            '17/06/2008
            'IFR Residual 1159 acerto em relação a idade do beneficiado ser maior
            'que a faixa deve considerar caso o funcionario não seja mais dependente do benefeciario.
            locSQL = locSQL & " WHERE OP.cdOperadora = " & Val(parcdOperadora)
            locSQL = locSQL & " and OP.cdPlano = " & Val(rstPlanoBeneficiarioDEP("cdPlano").Value)

            ' The stored bracket is used as a filter only when positive. With 0 the query is not
            ' limited to one bracket, and the first row returned supplies the price.
            If Val(rstPlanoBeneficiarioDEP("nrFaixaEtariaDe").Value) > 0 Then
                locSQL = locSQL & " and OPF.nrFaixaEtariaDe = " & Val(rstPlanoBeneficiarioDEP("nrFaixaEtariaDe").Value)
            End If
            locSQL = locSQL & " and OPM.dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstOperadoraPlano) Then Exit Function

            valor_bruto = 0
            vlDesesPla = 0
            empresa_partipaFaixa = 0
            vlINSSSOS = 0
            ' Without a plan row for the month the person gets no INSERT, but the bracket update
            ' below still runs.
            If Not rstOperadoraPlano.EOF Then

                ' vInSOS holds inEmpresaParticipa, the plan's company-participation flag. The
                ' person's own inSOS flag goes into vAux.
                vInSOS = rstOperadoraPlano("inEmpresaParticipa").Value
                vInProgressaoAutomaticaFaixaEtaria = rstOperadoraPlano("inProgressaoAutomaticaFaixaEtaria").Value
                vlInscricao = 0

                If rstPlanoBeneficiarioDEP("inSOS").Value = 0 Then
                    vAux = False
                Else
                    vAux = True
                End If

                ' With automatic progression, the bracket is recomputed from the person's age in
                ' the target month instead of using the stored one.
                If vInProgressaoAutomaticaFaixaEtaria <> 0 Then

                    glbSQL = "SELECT OPeplan.nrFaixaEtariaDe, OPeplan.vlMensalidade, OPeplan.vlpercINSS , dep.cdmatricula"
                    glbSQL = glbSQL & " FROM  OperadoraPlanoFaixas OpePlan"
                    glbSQL = glbSQL & " inner join PlanoBeneficiarioDep DEP on ( OpePlan.cdOperadora = dep.cdOperadora AND"
                    glbSQL = glbSQL & "       OpePlan.cdPlano = dep.cdPlano)"
                    glbSQL = glbSQL & " inner join PESSOA pes on ( PES.CdPessoa = DEP.cdPessoa )"
                    ' Age is taken from the dependent's own person record, or from the employee's
                    ' when cdPessoaDep is 0.
                    glbSQL = glbSQL & " inner join PESSOA PESDEP on (PESDEP.CdPessoa = CASE WHEN DEP.cdPessoaDep = 0 THEN DEP.cdPessoa ELSE DEP.cdPessoaDep END )"
                    glbSQL = glbSQL & " WHERE"
                    ' Completed years are datediff in years, minus one when the birth month is
                    ' after the target month. Born 07/1980 with month 03/2010 gives 30 - 1 = 29,
                    ' and the bracket whose range contains 29 is chosen. The day of birth inside
                    ' the month is not considered.
                    glbSQL = glbSQL & " CASE WHEN MONTH(PESDEP.DtNascimento) <= " & Format6(pardtMesAno, "MM")
                    glbSQL = glbSQL & " THEN datediff(yy, PESDEP.DtNascimento, #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#)"
                    glbSQL = glbSQL & " ELSE datediff(yy, PESDEP.DtNascimento, #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#) - 1"
                    glbSQL = glbSQL & " END"
                    glbSQL = glbSQL & " BETWEEN OPeplan.nrfaixaetariade AND OPeplan.nrFaixaEtariaAte"
                    glbSQL = glbSQL & " AND DEP.cdMatricula = " & parcdMatricula
                    glbSQL = glbSQL & " AND DEP.sqContrato = " & parsqContrato
                    glbSQL = glbSQL & " AND DEP.CdOperadora = " & parcdOperadora
                    glbSQL = glbSQL & " AND Dep.nrDependente = " & rstPlanoBeneficiarioDEP("nrDependente").Value
                    glbSQL = glbSQL & " AND  OpePlan.dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                    glbSQL = glbSQL & " AND  OpePlan.cdPlano = " & Val(rstPlanoBeneficiarioDEP("cdPlano").Value)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
                    ' No bracket contains the age: the stored bracket and the plan row's fee are
                    ' used, and progression is switched off for the later fee lookup.
                    If glbSnapShot.EOF Then
                        vnrFaixaEtariaDeDep = rstPlanoBeneficiarioDEP("nrFaixaEtariaDe").Value
                        vInProgressaoAutomaticaFaixaEtaria = 0
                        valor_bruto = rstOperadoraPlano("vlMensalidade").Value
                    Else
                        ' The matched bracket supplies the fee and INSS percentage, and its start
                        ' is saved back to PlanoBeneficiarioDep below.
                        vnrFaixaEtariaDeDep = glbSnapShot("nrFaixaEtariaDe").Value
                        vlPercINSS = glbSnapShot("vlPercINSS").Value
                        valor_bruto = glbSnapShot("vlMensalidade").Value
                    End If
                    glbSnapShot.Close()

                Else
                    ' Without progression, the stored bracket and the plan row's values are used.
                    vnrFaixaEtariaDeDep = rstPlanoBeneficiarioDEP("nrFaixaEtariaDe").Value
                    vlPercINSS = rstOperadoraPlano("vlPercINSS").Value
                    valor_bruto = rstOperadoraPlano("vlMensalidade").Value
                End If

                ' Plan without company participation: the person pays the fee, plus vlSOS when
                ' their inSOS flag is set, plus the enrollment fee in the month of inclusion.
                ' Company percentages stay 0.
                If vInSOS = 0 Then
                    If vAux = 0 Then
                        vlDesesPla = 0
                    Else
                        vlDesesPla = rstOperadoraPlano("vlSOS").Value
                    End If

                    ' The enrollment fee applies only when dtInclusao falls in the target month
                    ' and inInscricao is true.
                    If Format6(rstPlanoBeneficiarioDEP("dtInclusao").Value, "MM/YYYY") = Format6(pardtMesAno, "MM/YYYY") And rstPlanoBeneficiarioDEP("inInscricao").Value = True Then
                        vlInscricao = rstOperadoraPlano("vlInscricao").Value
                    End If
                Else

                    '*******************************************************************************************************************
                    '     17/02/2010
                    '     CONSIDERAÇÕES EM RELAÇÃO AO PLANO DE SAÚDE
                    '     A quantidade de pessoas indica a quantidade de funcionarios no plano e não apenas dependentes. Será considerado o codigo da familia
                    '     A empresa deverá verificar o valor orçado para os dependentes com base no faixa salarial de um funcionário.
                    '*******************************************************************************************************************

                    Dim vDefQtPes As Short     'TINYINT,
                    Dim vDefEstrut As Short    'TINYINT,
                    Dim rstClasseEstr As DAORecordset
                    Dim rstFunc As DAORecordset
                    Dim vEstruturaDefault As Boolean

                    ' Company participation: settings come from FaixaParticipacaoEmpresaFaixa for
                    ' the plan. When the plan has none, the generic cdPlano 0 rows are used and
                    ' vEstruturaDefault records that.
                    intNrDepentes = 0
                    vDefEstrut = 0
                    vEstruturaDefault = False

                    glbSQL = "SELECT inDefineDeAteNumeroDep , inDefineParticipacaoSequenciaFaixaSalarial from FaixaParticipacaoEmpresaFaixa"
                    glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
                    glbSQL = glbSQL & " AND cdPlano = " & Val(rstPlanoBeneficiarioDEP("cdPlano").Value)
                    glbSQL = glbSQL & " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                    If Not glbSnapShot.EOF Then
                        vDefQtPes = glbSnapShot("inDefineDeAteNumeroDep").Value
                        vDefEstrut = glbSnapShot("inDefineParticipacaoSequenciaFaixaSalarial").Value
                    Else
                        glbSQL = "SELECT inDefineDeAteNumeroDep , inDefineParticipacaoSequenciaFaixaSalarial from FaixaParticipacaoEmpresaFaixa"
                        glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
                        glbSQL = glbSQL & " AND cdPlano = 0"
                        glbSQL = glbSQL & " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
                        If Not glbSnapShot.EOF Then
                            vDefQtPes = glbSnapShot("inDefineDeAteNumeroDep").Value
                            vDefEstrut = glbSnapShot("inDefineParticipacaoSequenciaFaixaSalarial").Value
                            vEstruturaDefault = True
                        End If
                    End If
                    glbSnapShot.Close()
                    ' inDefineDeAteNumeroDep = 1 makes the company share depend on how many
                    ' dependents (nrDependente > 0) were covered for the whole month: included by
                    ' its 1st and not ended before its last day.
                    If vDefQtPes = 1 Then
                        glbSQL = "SELECT count(*) as nrDependentes from PlanoBeneficiarioDep"
                        glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
                        glbSQL = glbSQL & " AND cdMatricula = " & parcdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & parsqContrato
                        glbSQL = glbSQL & " and nrDependente > 0"
                        glbSQL = glbSQL & " and dtInclusao <= #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                        glbSQL = glbSQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, pardtMesAno)), "MM/DD/YYYY") & "#)"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstClasseEstr) Then Exit Function
                        If Not rstClasseEstr.EOF Then
                            intNrDepentes = rstClasseEstr("nrDependentes").Value
                        End If
                        rstClasseEstr.Close()
                    ElseIf vDefEstrut = 1 Then
                        glbSQL = "SELECT cdEstruturaSalarial, cdGrupoFaixaSalarial , nrSequenciaFaixa  from FaixaParticipacaoEmpresaFaixa"
                        glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
                        glbSQL = glbSQL & " AND cdPlano = " & Val(rstPlanoBeneficiarioDEP("cdPlano").Value)
                        glbSQL = glbSQL & " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrstEstruturaSalararial) Then Exit Function
                        If vrstEstruturaSalararial.EOF Then
                            glbSQL = "SELECT cdEstruturaSalarial, cdGrupoFaixaSalarial , nrSequenciaFaixa  from FaixaParticipacaoEmpresaFaixa"
                            glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
                            glbSQL = glbSQL & " AND cdPlano = 0 "
                            glbSQL = glbSQL & " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrstEstruturaSalararial) Then Exit Function
                        End If
                        If vrstEstruturaSalararial.EOF Then
                            vDefEstrut = 0
                        End If
                    End If

                    ' Builds the participation lookup from the choices above. The salary-structure
                    ' columns are selected only in that mode.
                    glbSQL = "SELECT cdOperadora, cdPlano, dtMesAno, vlDe, vlAte, vlValor, vlValorDependente "
                    If vDefEstrut = 1 Then
                        glbSQL = glbSQL & ", cdEstruturaSalarial , cdGrupoFaixaSalarial, nrSequenciaFaixa "
                    End If
                    glbSQL = glbSQL & " from FaixaParticipacaoEmpresafaixa "
                    glbSQL = glbSQL & " WHERE cdOperadora = " & rstPlanoBeneficiarioDEP("cdOperadora").Value
                    If Not vEstruturaDefault Then
                        glbSQL = glbSQL & " AND cdPlano = " & Val(rstPlanoBeneficiarioDEP("cdPlano").Value)
                    Else
                        glbSQL = glbSQL & " AND cdPlano = 0 "
                    End If

                    ' A dependent count of 0 adds no range filter, so the vlDe/vlAte ranges do not
                    ' restrict the rows.
                    If Val(intNrDepentes) > 0 Then
                        glbSQL = glbSQL & " AND " & intNrDepentes & " BETWEEN vlDe AND vlAte"
                    End If

                    If vDefEstrut = 1 Then
                        ' The employee's structure, group and sequence select the row whose range
                        ' nrSequenciaFaixa..nrSequenciaFaixaLimite contains the employee's
                        ' sequence. With no Funcionario row these filters are left out.
                        strSQLPlano = " SELECT cdEstruturaSalarial, nrSequenciaFaixa, cdGrupoFaixaSalarial from Funcionario"
                        strSQLPlano = strSQLPlano & " WHERE cdMatricula = " & parcdMatricula & " AND sqContrato = " & parsqContrato
                        If Not supCreateRecordset(strSQLPlano, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstFunc) Then Exit Function
                        If Not rstFunc.EOF Then
                            glbSQL = glbSQL & " AND cdEstruturaSalarial = " & rstFunc("cdEstruturaSalarial").Value
                            glbSQL = glbSQL & " AND (nrSequenciaFaixa <= " & rstFunc("nrSequenciaFaixa").Value & " AND nrSequenciaFaixaLimite >= " & rstFunc("nrSequenciaFaixa").Value & ")"
                            glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & rstFunc("cdGrupoFaixaSalarial").Value
                        End If
                    End If

                    glbSQL = glbSQL & " AND  dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                    If vDefQtPes = 1 Then
                        If intNrDepentes > 0 Then
                            glbSQL = glbSQL & " AND " & intNrDepentes & " between vlDe AND vlAte "
                        End If
                    End If

                    glbSQL = glbSQL & " ORDER BY cdPlano DESC"

                    ' Only the first returned row is used. With no row, both company percentages
                    ' stay 0 and the employee pays the whole fee.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
                    If Not glbSnapShot.EOF Then
                        ' vlValor is the company percentage for the employee's own row;
                        ' vlValorDependente is the one for dependents.
                        empresa_partipaFaixa = glbSnapShot("vlValor").Value
                        vlINSSSOS = glbSnapShot("vlValorDependente").Value
                        locSQL = "Select vlMensalidade from OperadoraPlanoFaixas "
                        locSQL = locSQL & " WHERE cdOperadora = " & Val(parcdOperadora)
                        ' When the participation row is the generic cdPlano 0, the fee is looked
                        ' up under the person's own plan. A bracket row found there replaces
                        ' valor_bruto.
                        locSQL = locSQL & " and cdPlano = " & If(Val(glbSnapShot("cdPlano").Value) = 0, rstPlanoBeneficiarioDEP("cdPlano").Value, Val(glbSnapShot("cdPlano").Value))
                        If vInProgressaoAutomaticaFaixaEtaria > 0 Then
                            locSQL = locSQL & " and nrFaixaEtariaDe = " & Val(vnrFaixaEtariaDeDep)
                        Else
                            locSQL = locSQL & " and nrFaixaEtariaDe = " & Val(vnrFaixaEtariaDeDep)
                        End If
                        locSQL = locSQL & " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"


                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstFatorPlano) Then Exit Function

                        If Not rstFatorPlano.EOF Then
                            valor_bruto = rstFatorPlano("vlMensalidade").Value
                        End If
                        ' Closed only after rstFatorPlano has been read, which keeps glbSnapShot
                        ' free for funCalculaValorDespesa below.
                        glbSnapShot.Close()
                    End If

                    If Format6(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value), "MM/YYYY") = Format6(CDate6(pardtMesAno), "MM/YYYY") And rstPlanoBeneficiarioDEP("inInscricao").Value = True Then
                        vlInscricao = rstOperadoraPlano("vlInscricao").Value
                    End If

                End If

                vDiaProporcionalInscricao = 30
                vDiaProporcionalFaixa = 0

                ' Inclusion after the 1st of the target month leaves day-1 days uncovered at the
                ' start; inclusion on the 11th gives 10.
                If Format6(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value), "MM/YYYY") = Format6(CDate6(pardtMesAno), "MM/YYYY") Then
                    If Day(rstPlanoBeneficiarioDEP("dtInclusao").Value) > 1 Then
                        vDiaProporcionalFaixa = Day(rstPlanoBeneficiarioDEP("dtInclusao").Value) - 1
                    End If
                End If

                Qtde_dias_proporcionalizar = 30
                If Not IsNull(rstPlanoBeneficiarioDEP("dtFim").Value) Then

                    If Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "MM/YYYY") = Format6(pardtMesAno, "MM/YYYY") Then
                        ' An end on the 30th or 31st, or on 28/02 or 29/02, counts as a full
                        ' 30-day month. Any other end day in the target month becomes the last
                        ' covered day.
                        If Day(rstPlanoBeneficiarioDEP("dtFim").Value) = 30 Or Day(rstPlanoBeneficiarioDEP("dtFim").Value) = 31 Or Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "DD/MM") = "28/02" Or Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "DD/MM") = "29/02" Then
                            Qtde_dias_proporcionalizar = 30
                        Else
                            Qtde_dias_proporcionalizar = Day(rstPlanoBeneficiarioDEP("dtFim").Value)
                        End If

                    End If
                End If

                ' aqui vai a rotina de calculo das faixas e das faixas de empresaparticipante a as inscricoes.

                Qtde_dias_proporcionalizar = (vDiaProporcionalInscricao - vDiaProporcionalFaixa) - (vDiaProporcionalInscricao - Qtde_dias_proporcionalizar)

                vlDespesa = 0
                ' Under GlcTipoCalculo 1, ConsiderarParcelasFuturas is true, so installments from
                ' this month onward are summed. The call also appends this person's expense groups
                ' to glfArrayDespesasPlanoSaude.
                vlDespesa = funCalculaValorDespesa(parcdOperadora, parcdMatricula, parsqContrato, pardtMesAno, rstPlanoBeneficiarioDEP("nrDependente").Value, (GlcTipoCalculo = 1))

                strSql = "SELECT * FROM OperadoraConvenioVerba "
                strSql = strSql & " WHERE cdOperadora = " & parcdOperadora
                strSql = strSql & " AND dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                ' Read for the verba proration check and the GlcTipoCalculo 1 rules below.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstOperadoraConvenioVerba) Then Exit Function


                ValorBase = valor_bruto
                If GlcTipoCalculo = 1 Then
                    ' Under GlcTipoCalculo 1, the day of glcDtCalcRescisao replaces the day count
                    ' derived from inclusion and end dates.
                    Qtde_dias_proporcionalizar = Day(glcDtCalcRescisao)

                    '*******************************************************************************
                    '   14/07/2010: Foi retirada a verificação da data de demissão
                    '   antes do dia 16 pois a regra é que se calcule até o dia da data de demissão.
                    ' ********************************************************************************
                End If
                ' A day count other than 30 prorates the fee. The exception is GlcTipoCalculo 1
                ' when VerbaProporcionalizaDemissao says cdVerbaDifBaseFuncionario is not
                ' prorated. "GlcTipoCalculo = 1 = False" evaluates as (GlcTipoCalculo = 1) =
                ' False.
                If Qtde_dias_proporcionalizar <> 30 Then
                    If GlcTipoCalculo = 1 = False _
                        Or (GlcTipoCalculo = 1 = True And VerbaProporcionalizaDemissao(rstOperadoraConvenioVerba("cdVerbaDifBaseFuncionario").Value) = True) Then
                        ValorBase = ValorBase / 30 * Qtde_dias_proporcionalizar
                        ' Half-up rounding to cents: 100 / 30 * 7 = 23.3333, plus 0.005 and
                        ' truncated, gives 23.33.
                        ValorBase = TruncaDecimal(ValorBase + 0.005, 2)
                    End If
                End If

                ' This first split, on the fee alone without vlDesesPla, only feeds vlINSS;
                ' vlPartempresa and ValorFaixa are recomputed below from ValorFatura. Base 200
                ' with a 40% company share gives company 80.00 and employee 120.00.
                If rstPlanoBeneficiarioDEP("nrDependente").Value = 0 Then
                    vlPartempresa = ValorBase * empresa_partipaFaixa / 100
                Else
                    vlPartempresa = ValorBase * vlINSSSOS / 100
                End If
                vlPartempresa = TruncaDecimal(vlPartempresa + 0.005, 2)

                ValorFaixa = ValorBase - vlPartempresa

                ' INSS is a percentage of the employee part, rounded half-up to cents: 120.00 at
                ' 10% gives 12.00.
                vlINSS = ValorFaixa * vlPercINSS / 100

                vlINSS = TruncaDecimal(vlINSS + 0.005, 2)

                ' The invoice amount adds the vlSOS charge to the unprorated fee and is then
                ' prorated with the same rule as ValorBase.
                ValorFatura = valor_bruto + vlDesesPla


                If Qtde_dias_proporcionalizar <> 30 Then
                    If GlcTipoCalculo = 1 = False _
                        Or (GlcTipoCalculo = 1 = True And VerbaProporcionalizaDemissao(rstOperadoraConvenioVerba("cdVerbaDifBaseFuncionario").Value) = True) Then
                        ValorFatura = (ValorFatura / 30) * Qtde_dias_proporcionalizar
                        ValorFatura = TruncaDecimal(ValorFatura + 0.005, 2)
                    End If
                End If

                ' FINAL DO PROCESso de calculo de empresa

                If rstPlanoBeneficiarioDEP("nrDependente").Value = 0 Then
                    ' Final split: the company takes its percentage, rounded to cents, and the
                    ' employee the remainder of ValorFatura.
                    vlPartempresa = ValorFatura * empresa_partipaFaixa / 100
                Else
                    vlPartempresa = ValorFatura * vlINSSSOS / 100
                End If
                vlPartempresa = TruncaDecimal(vlPartempresa + 0.005, 2)

                ValorFaixa = ValorFatura - vlPartempresa

                ' Writes a warning line to file number 1 if the parts do not add up. On Error
                ' Resume Next ignores a failing write, such as when that file number is not open.
                If ValorFatura <> vlPartempresa + ValorFaixa Then
                    On Error Resume Next
                    FilePrintLine6(1, "Funcionário " & parcdMatricula & "/" & parsqContrato & " Valor descontado do Plano de Saúde diverge do valor da faixa")
                    On Error GoTo 0
                End If


                ' GlcTipoCalculo 1 rules. With inDescontaMensalidadeRescisao off, nothing is
                ' charged. With it on and inMensalidadeRescisaoIntegral on, the employee pays
                ' everything, company share included, when glcDtCalcRescisao's day is at least
                ' nrDiasMensalidadeRescIntegral (15 with day 20); otherwise nothing is charged.
                ' With integral off, the prorated split stays.
                If GlcTipoCalculo = 1 Then
                    If rstOperadoraConvenioVerba("inDescontaMensalidadeRescisao").Value <> 0 Then
                        If rstOperadoraConvenioVerba("inMensalidadeRescisaoIntegral").Value <> 0 Then
                            If rstOperadoraConvenioVerba("nrDiasMensalidadeRescIntegral").Value <= Val(Format6(glcDtCalcRescisao, "DD")) Then
                                ValorFaixa = ValorFaixa + vlPartempresa
                                vlPartempresa = 0
                            Else
                                ValorFaixa = 0
                                vlPartempresa = 0
                                vlINSS = 0
                            End If
                        End If
                    Else
                        ValorFaixa = 0
                        vlPartempresa = 0
                        vlINSS = 0

                    End If

                End If
                ' Under GlcTipoCalculo 1 or 9 with a partial month, vlDespesa is rebuilt from the
                ' shared array, which is read from index 1. The array holds entries from every
                ' person processed so far, so Processada keeps an entry from being counted again
                ' for a later person.
                If (GlcTipoCalculo = 1 Or GlcTipoCalculo = 9) And Qtde_dias_proporcionalizar <> 30 Then
                    vlDespesa = 0
                    For intPlanoSaude = 1 To UBound6(glfArrayDespesasPlanoSaude, 1)
                        ' An unprocessed entry is prorated when its verba prorates for the current
                        ' mode: demissao for 1, admissao for 9. Each check runs a VERBATIPOCALCULO
                        ' query.
                        If (VerbaProporcionalizaDemissao(glfArrayDespesasPlanoSaude(intPlanoSaude).cdVerbaDespesa) = True And GlcTipoCalculo = 1 Or VerbaProporcionalizaAdmissao(glfArrayDespesasPlanoSaude(intPlanoSaude).cdVerbaDespesa) = True And GlcTipoCalculo = 9) And glfArrayDespesasPlanoSaude(intPlanoSaude).Processada = False Then
                            ' Scaled to the charged days and truncated, not rounded, to cents: 90
                            ' / 30 * 10 = 30.00. The prorated value is stored back into the array
                            ' entry.
                            glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa = TruncaDecimal(glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa / 30 * Qtde_dias_proporcionalizar, 2)
                            vlDespesa = vlDespesa + glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa
                            glfArrayDespesasPlanoSaude(intPlanoSaude).Processada = True
                        End If
                        '05/09/2010 - IFR 2335 somar as parcelas de despesa para verbas que não são proporcionadas ou seja em aberto
                        If VerbaProporcionalizaDemissao(glfArrayDespesasPlanoSaude(intPlanoSaude).cdVerbaDespesa) = False And GlcTipoCalculo = 1 And vlDespesa = 0 And glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa > 0 And glfArrayDespesasPlanoSaude(intPlanoSaude).Processada = False Then
                            ' Under GlcTipoCalculo 1, an unprocessed positive entry whose verba is
                            ' not prorated is taken at full value, but only while vlDespesa is
                            ' still 0. Once an amount has been added, further such entries stay
                            ' unprocessed for later persons.
                            vlDespesa = vlDespesa + glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa
                            glfArrayDespesasPlanoSaude(intPlanoSaude).Processada = True
                        End If
                    Next
                End If

                ' A person whose coverage ended before this month (kept only through the expense
                ' clause of the filter) gets no fee, company share or INSS. vlInscricao and
                ' vlDespesa are still written. An end inside this month still charges that month.
                If Not IsNull(rstPlanoBeneficiarioDEP("dtFim").Value) Then
                    If Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "YYYYMM") < Format6(pardtMesAno, "YYYYMM") Then    ' FOI COLOCADO < para que o ultimo mes seja lancado
                        ValorFaixa = 0
                        vlPartempresa = 0
                        vlINSS = 0
                    End If
                End If


                ' Each person's row is deleted and re-inserted, keyed by dependent and plan, so a
                ' rerun replaces it rather than adding another.
                strSQLDelete = "Delete From FichaFinanceiraPlanoSaudeBenef"
                strSQLDelete = strSQLDelete & " Where cdMatricula = " & parcdMatricula
                strSQLDelete = strSQLDelete & " And sqContrato = " & parsqContrato
                strSQLDelete = strSQLDelete & " And cdOperadora = " & Val(parcdOperadora)
                strSQLDelete = strSQLDelete & " And dtMesAno = #" & Format6(pardtMesAno, "mm/dd/yyyy") & "#"
                strSQLDelete = strSQLDelete & " And nrDependente = " & rstPlanoBeneficiarioDEP("nrDependente").Value
                strSQLDelete = strSQLDelete & " And cdPlano = " & rstPlanoBeneficiarioDEP("cdPlano").Value & ";"
                strSQLVolta2 = strSQLVolta2 + strSQLDelete

                strSQLVolta2 = strSQLVolta2 & "INSERT INTO FichaFinanceiraPlanoSaudeBenef ("
                strSQLVolta2 = strSQLVolta2 & "cdMatricula,"
                strSQLVolta2 = strSQLVolta2 & "sqContrato,"
                strSQLVolta2 = strSQLVolta2 & "cdOperadora,"
                strSQLVolta2 = strSQLVolta2 & "dtMesAno,"
                strSQLVolta2 = strSQLVolta2 & "nrDependente,"
                strSQLVolta2 = strSQLVolta2 & "cdGrauParentesco,"
                strSQLVolta2 = strSQLVolta2 & "cdPlano,"
                strSQLVolta2 = strSQLVolta2 & "vlEmpresa,"
                strSQLVolta2 = strSQLVolta2 & "vlFuncionario,"
                strSQLVolta2 = strSQLVolta2 & "vlInscricao,"
                strSQLVolta2 = strSQLVolta2 & "vlINSS,"
                strSQLVolta2 = strSQLVolta2 & "vlDespesa,"
                strSQLVolta2 = strSQLVolta2 & "nrFaixaEtariaDe,"
                strSQLVolta2 = strSQLVolta2 & "InGerado)"
                strSQLVolta2 = strSQLVolta2 & " VALUES ("
                strSQLVolta2 = strSQLVolta2 & parcdMatricula
                strSQLVolta2 = strSQLVolta2 & ", " & parsqContrato
                strSQLVolta2 = strSQLVolta2 & ", " & Val(parcdOperadora)
                strSQLVolta2 = strSQLVolta2 & ", #" & Format6(pardtMesAno, "mm/dd/yyyy") & "#"
                strSQLVolta2 = strSQLVolta2 & ", " & rstPlanoBeneficiarioDEP("nrDependente").Value
                strSQLVolta2 = strSQLVolta2 & ", " & rstPlanoBeneficiarioDEP("cdGrauParentesco").Value
                strSQLVolta2 = strSQLVolta2 & ", " & rstPlanoBeneficiarioDEP("cdPlano").Value

                ' vlEmpresa is vlPartempresa for every person. vlFuncionario is ValorFaixa for the
                ' employee's own row and for dependents included before or during the month.
                If rstPlanoBeneficiarioDEP("nrDependente").Value = 0 Then
                    strSQLVolta2 = strSQLVolta2 & ", " & supConverteNumeroFormatoAmericano(CDbl(vlPartempresa))
                    strSQLVolta2 = strSQLVolta2 & ", " & supConverteNumeroFormatoAmericano(CDbl(ValorFaixa))
                Else
                    strSQLVolta2 = strSQLVolta2 & ", " & supConverteNumeroFormatoAmericano(CDbl(vlPartempresa))
                    If CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value) < CDate6(pardtMesAno) Then
                        strSQLVolta2 = strSQLVolta2 & ", " & supConverteNumeroFormatoAmericano(CDbl(ValorFaixa))
                    ElseIf Format6(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value), "MM/DD/YYYY") >= Format6(CDate6(pardtMesAno), "MM/DD/YYYY") Then
                        ' A dependent whose inclusion month is later than the target month jumps
                        ' to proximo, skipping the rest of this person's work, including the
                        ' bracket update.
                        If Month(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value)) > Month(CDate6(pardtMesAno)) And Year(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value)) >= Year(CDate6(pardtMesAno)) Then GoTo proximo
                        If Format6(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value), "MM/YYYY") = Format6(CDate6(pardtMesAno), "MM/YYYY") Then
                            strSQLVolta2 = strSQLVolta2 & ", " & supConverteNumeroFormatoAmericano(CDbl(ValorFaixa))
                        End If
                    End If


                End If
                ' vlInscricao and vlDespesa are truncated to cents here, while vlINSS and the
                ' split were already rounded. Numbers pass through
                ' supConverteNumeroFormatoAmericano before going into the SQL text.
                strSQLVolta2 = strSQLVolta2 & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(vlInscricao, 2))
                strSQLVolta2 = strSQLVolta2 & "," & supConverteNumeroFormatoAmericano(CDbl(vlINSS))
                strSQLVolta2 = strSQLVolta2 & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(vlDespesa, 2))
                strSQLVolta2 = strSQLVolta2 & "," & Val(vnrFaixaEtariaDeDep)
                ' Rows written by this function carry InGerado 'S', unlike the 'U' rows that make
                ' the caller skip rebuilding.
                strSQLVolta2 = strSQLVolta2 & ", 'S' )"

                ' Marks that this person added statements. At the end of the iteration, glbSQL
                ' still equal to the accumulated text means a separator is needed before the next
                ' person's DELETE.
                glbSQL = strSQLVolta2

                ' These totals only decide whether the function returns its SQL; the stored
                ' amounts come from the text itself.
                voVlrFuncionario = voVlrFuncionario + ValorFaixa
                voVlrInscricao = voVlrInscricao + vlInscricao
                voVlrEmpresa = voVlrEmpresa + vlPartempresa
                voVlrDespesa = voVlrDespesa + vlDespesa
                voVlrINSS = voVlrINSS + vlINSS

            End If

            strSql = ""
            ' Saves the bracket used this month, or 0 when no plan row was found, to every
            ' PlanoBeneficiarioDep row of this person under the operator, for any plan. It runs
            ' immediately and is not part of the transaction the caller opens afterwards.
            strSql = "UPDATE PLANOBENEFICIARIODEP SET nrFaixaEtariaDe = " & vnrFaixaEtariaDeDep
            strSql = strSql & " WHERE cdOperadora = " & parcdOperadora
            strSql = strSql & " AND cdMatricula = " & parcdMatricula
            strSql = strSql & " AND sqcontrato = " & parsqContrato
            strSql = strSql & " AND nrDependente = " & rstPlanoBeneficiarioDEP("nrDependente").Value
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function
proximo:

            rstPlanoBeneficiarioDEP.MoveNext()

            ' Adds "; " only when more persons follow and this one added statements, so the text
            ' never ends with a separator.
            If Not rstPlanoBeneficiarioDEP.EOF And glbSQL = strSQLVolta2 Then
                strSQLVolta2 = strSQLVolta2 + "; "
            End If

        Loop

        ' When every total is zero the SQL is discarded, so the caller writes neither the
        ' per-person rows nor the header.
        If voVlrFuncionario = 0 And voVlrInscricao = 0 And voVlrEmpresa = 0 And voVlrDespesa = 0 And voVlrINSS = 0 Then
            funCalculaMensalidadeValor = ""
        Else
            funCalculaMensalidadeValor = strSQLVolta2
        End If
    End Function

    ''' <summary>
    ''' Percentage pricing. Each active person's fee is a percentage of parValorBasePerc, taken from
    ''' the OperadoraPlanoPercentual band that contains that base value. The fee may be increased by
    ''' vlConjuge, clamped to limits, prorated and split with the company. Returns the accumulated
    ''' DELETE/INSERT text even when all amounts are zero. Returns an empty string when no person
    ''' matched a band or when a query fails, because the result is assigned only at the end.
    ''' </summary>
    Private Function funCalculaMensalidadePercentual(ByVal parcdMatricula, ByVal parsqContrato, ByVal pardtMesAno, ByVal parcdOperadora, ByVal parValorBasePerc) As String
        Dim rstPlanoBeneficiarioDEP As DAORecordset
        Dim strSql As String

        Dim strSQLVolta As String = ""
        Dim strSQLDelete As String = ""
        Dim rstOperadoraPErcentual As DAORecordset

        Dim ValorBase As Decimal
        Dim valor_bruto As Decimal
        Dim vlPartempresa As Decimal
        Dim vlInscricao As Decimal
        Dim vlDespesa As Decimal
        Dim DiasProporcionalizar As Short
        Dim vDiaProporcionalInscricao As Short
        Dim rstOperadoraCOnvenioVerba As DAORecordset
        Dim vProporcionaliza As Short
        Dim vDiaProporcionalFaixa As Short
        Dim intPlanoSaude As Short

        funCalculaMensalidadePercentual = ""

        '*******************************************************************************************************************
        '     07/02/2010
        '     LAYOUT DA FICHAFINANCEIRAPLANOSAUDE
        '                              cdMatricula [VbLongint]
        '                              sqContrato [VbInteger]
        '                              cdOperadora [VbLongInt]
        '                              dtMesAno [VbDate]
        '                              nrDependente [VbInteger]
        '                              cdGrauParentesco [VbSmallInt]
        '                              cdPlano [vbInteger]
        '                              vlEmpresa [vbCurrency]
        '                              vlFuncionario [vbCurrency]
        '                              vlInscricao [vbCurrency]
        '*******************************************************************************************************************


        '*******************************************************************************
        '*******************************************************************************
        ' AQUI DEVERIA FICAR A TEMPORALIDADE DO PLANO DE SAUDE DO FUNCIONARIO PARA O MES
        '*******************************************************************************
        '*******************************************************************************
        strSql = "Select * from PlanoBeneficiarioDep "
        strSql = strSql & " where "
        strSql = strSql & " cdMatricula =  " & parcdMatricula
        strSql = strSql & " and sqContrato =  " & parsqContrato
        strSql = strSql & " and cdOperadora =  " & parcdOperadora
        strSql = strSql & " and dtInclusao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, pardtMesAno)), "MM/DD/YYYY") & "#"
        strSql = strSql & " and  (( dtFim IS NULL OR (dtFim >= #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#))"
        strSql = strSql & " OR EXISTS(SELECT 1 FROM LancamentoDespesaParcela "
        strSql = strSql & " WHERE cdMatricula = " & parcdMatricula
        strSql = strSql & " and sqContrato = " & parsqContrato
        strSql = strSql & " and dtCompetencia = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
        strSql = strSql & " AND dtCompetencia between"
        strSql = strSql & " Cast(Cast(Month(dtInclusao) AS VARCHAR(2)) + '/01/' +  Cast (Year(dtInclusao) AS VARCHAR(4)) AS DATETIME)"
        strSql = strSql & " and dateadd(day,-1,Cast(Cast(Month(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(2))"
        strSql = strSql & " + '/01/' +  Cast (Year(dateadd(month,1,coalesce(dtFim,'12/31/2999'))) AS VARCHAR(4)) AS DATETIME))"
        strSql = strSql & " AND nrDependente=PlanoBeneficiarioDep.nrDependente))"
        strSql = strSql & " ORDER BY nrDependente DESC "
        ' Same active-person filter as the caller and the fixed-fee calculation.
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPlanoBeneficiarioDEP) Then Exit Function
        Do While Not rstPlanoBeneficiarioDEP.EOF

            ' Band lookup: parValorBasePerc must lie within nrFaixaDe..nrFaixaAte. Without a band
            ' the person gets no row.
            strSql = "Select top 1 cdOperadora, cdPlano, dtMesAno, nrFaixaDe, nrFaixaAte, vlMensalidade, vlConjuge," & _
            " vlMinimo, vlMaximo, vlParticipacaoEmpresa  from OperadoraPlanoPercentual " & _
            " WHERE cdOperadora = " & Val(parcdOperadora) & _
            " and cdPlano = " & Val(rstPlanoBeneficiarioDEP("cdPlano").Value) & _
            " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#" _
            & " and nrFaixaDe <= " & supConverteNumeroFormatoAmericano(parValorBasePerc) & _
            " and nrFaixaAte >= " & supConverteNumeroFormatoAmericano(parValorBasePerc)

            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstOperadoraPErcentual) Then Exit Function

            If Not rstOperadoraPErcentual.EOF Then

                ' vProporcionaliza records whether the band has a company participation percentage
                ' at all.
                vProporcionaliza = If(rstOperadoraPErcentual("vlParticipacaoEmpresa").Value <> 0, 1, 0)
                vlPartempresa = 0
                valor_bruto = 0
                ' Fee = base × band percentage / 100; 3000 × 2 / 100 = 60.00.
                ValorBase = parValorBasePerc * rstOperadoraPErcentual("vlMensalidade").Value / 100
                vlInscricao = 0
                glbSQL = "select  inDefineLimitesMensalidade , inAdicionalPercConjuge  from OperadoraConvenioVerba"
                glbSQL = glbSQL & " WHERE cdOperadora = " & rstOperadoraPErcentual("cdOperadora").Value
                glbSQL = glbSQL & " and dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
                ' Without an OperadoraConvenioVerba row for the month, valor_bruto keeps the 0 set
                ' above, so the person is written with a zero fee.
                If Not glbSnapShot.EOF Then
                    ' With inAdicionalPercConjuge 1, a person with cdGrauParentesco 11 is charged
                    ' vlMensalidade plus vlConjuge percent of the base.
                    If glbSnapShot("inAdicionalPercConjuge").Value = 1 And rstPlanoBeneficiarioDEP("cdGrauParentesco").Value = 11 Then
                        ValorBase = parValorBasePerc * (rstOperadoraPErcentual("vlMensalidade").Value + rstOperadoraPErcentual("vlConjuge").Value) / 100
                        valor_bruto = ValorBase
                    Else
                        valor_bruto = ValorBase
                    End If

                    ' With inDefineLimitesMensalidade 1 the fee is clamped to vlMinimo..vlMaximo:
                    ' 60.00 with a minimum of 80.00 becomes 80.00.
                    If glbSnapShot("inDefineLimitesMensalidade").Value = 1 Then
                        If ValorBase >= rstOperadoraPErcentual("vlMinimo").Value And ValorBase <= rstOperadoraPErcentual("vlMaximo").Value Then
                            valor_bruto = ValorBase
                        ElseIf ValorBase < rstOperadoraPErcentual("vlMinimo").Value Then
                            valor_bruto = rstOperadoraPErcentual("vlMinimo").Value
                        ElseIf ValorBase > rstOperadoraPErcentual("vlMaximo").Value Then
                            valor_bruto = rstOperadoraPErcentual("vlMaximo").Value
                        End If
                    Else
                        valor_bruto = ValorBase
                    End If
                End If

                DiasProporcionalizar = 30
                If GlcTipoCalculo = 1 Then
                    DiasProporcionalizar = Day(glcDtCalcRescisao)
                End If
                ' Here vDiaProporcionalInscricao counts the uncovered days before inclusion, which
                ' is 10 for an inclusion on the 11th.
                vDiaProporcionalInscricao = 0
                If Format6(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value), "MM/YYYY") = Format6(CDate6(pardtMesAno), "MM/YYYY") Then
                    If Day(rstPlanoBeneficiarioDEP("dtInclusao").Value) > 1 Then
                        vDiaProporcionalInscricao = Day(rstPlanoBeneficiarioDEP("dtInclusao").Value) - 1
                    End If
                End If

                ' Here vDiaProporcionalFaixa is the last covered day, 30 unless coverage ends
                ' inside the month on a day other than the 30th, 31st, 28/02 or 29/02.
                vDiaProporcionalFaixa = 30
                If Not IsNull(rstPlanoBeneficiarioDEP("dtFim").Value) Then
                    If Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "MM/YYYY") = Format6(pardtMesAno, "MM/YYYY") Then
                        If Day(rstPlanoBeneficiarioDEP("dtFim").Value) = 30 Or Day(rstPlanoBeneficiarioDEP("dtFim").Value) = 31 Or Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "DD/MM") = "28/02" Or Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "DD/MM") = "29/02" Then
                            vDiaProporcionalFaixa = 30
                        Else
                            vDiaProporcionalFaixa = Day(rstPlanoBeneficiarioDEP("dtFim").Value)
                        End If
                    End If
                End If


                ' The expression reduces to vDiaProporcionalFaixa - vDiaProporcionalInscricao, so
                ' the starting value cancels out. That value is 30, or glcDtCalcRescisao's day
                ' under GlcTipoCalculo 1. Included on the 11th and ended on the 20th gives 20 - 10
                ' = 10 days.
                DiasProporcionalizar = (DiasProporcionalizar - vDiaProporcionalInscricao) - (DiasProporcionalizar - vDiaProporcionalFaixa)

                ' Partial months scale the fee by days / 30 without rounding. Truncation to cents
                ' happens only when the INSERT is built.
                If DiasProporcionalizar <> 30 Then
                    If DiasProporcionalizar = 0 Then
                        valor_bruto = 0
                    Else
                        valor_bruto = valor_bruto / 30 * DiasProporcionalizar
                    End If
                End If

                ' The company share comes from the prorated fee and the employee keeps the
                ' remainder: 60.00 with 50% gives 30.00 each.
                If vProporcionaliza = 1 Then
                    vlPartempresa = valor_bruto * rstOperadoraPErcentual("vlParticipacaoEmpresa").Value / 100
                    valor_bruto = valor_bruto - vlPartempresa
                End If

                vlDespesa = 0
                ' Summed for this month only, because ConsiderarParcelasFuturas is left at False.
                ' The call still appends to the shared array.
                vlDespesa = funCalculaValorDespesa(parcdOperadora, parcdMatricula, parsqContrato, pardtMesAno, rstPlanoBeneficiarioDEP("nrDependente").Value)

                If Not supCreateRecordset("SELECT * FROM OperadoraConvenioVerba " & _
                                      " WHERE cdOperadora = " & parcdOperadora & _
                                      " AND dtMesAno = #" & Format6(pardtMesAno, "MM/DD/YYYY") & "#", _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstOperadoraCOnvenioVerba) Then Exit Function

                ' Same GlcTipoCalculo 1 rules as the fixed-fee calculation, applied without an
                ' INSS amount.
                If GlcTipoCalculo = 1 Then
                    If rstOperadoraCOnvenioVerba("inDescontaMensalidadeRescisao").Value <> 0 Then
                        If rstOperadoraCOnvenioVerba("inMensalidadeRescisaoIntegral").Value <> 0 Then
                            If rstOperadoraCOnvenioVerba("nrDiasMensalidadeRescIntegral").Value <= Val(Format6(glcDtCalcRescisao, "DD")) Then
                                valor_bruto = valor_bruto + vlPartempresa
                                vlPartempresa = 0
                            Else
                                valor_bruto = 0
                                vlPartempresa = 0
                            End If
                        End If
                    Else
                        valor_bruto = 0
                        vlPartempresa = 0
                    End If
                End If
                ' Expense proration as in the fixed-fee calculation, without the full-value rule
                ' for verbas that are not prorated.
                If (GlcTipoCalculo = 1 Or GlcTipoCalculo = 9) And DiasProporcionalizar <> 30 Then
                    vlDespesa = 0
                    For intPlanoSaude = 1 To UBound6(glfArrayDespesasPlanoSaude, 1)
                        If (VerbaProporcionalizaDemissao(glfArrayDespesasPlanoSaude(intPlanoSaude).cdVerbaDespesa) = True And GlcTipoCalculo = 1 Or VerbaProporcionalizaAdmissao(glfArrayDespesasPlanoSaude(intPlanoSaude).cdVerbaDespesa) = True And GlcTipoCalculo = 9) And glfArrayDespesasPlanoSaude(intPlanoSaude).Processada = False Then
                            glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa = TruncaDecimal(glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa / 30 * DiasProporcionalizar, 2)
                            vlDespesa = vlDespesa + glfArrayDespesasPlanoSaude(intPlanoSaude).ValorDespesa
                            glfArrayDespesasPlanoSaude(intPlanoSaude).Processada = True
                        End If

                    Next
                End If


                ' Coverage ended before the month: no fee or company share, but vlDespesa is still
                ' written.
                If Not IsNull(rstPlanoBeneficiarioDEP("dtFim").Value) Then
                    If Format6(rstPlanoBeneficiarioDEP("dtFim").Value, "YYYYMM") < Format6(pardtMesAno, "YYYYMM") Then
                        valor_bruto = 0
                        vlPartempresa = 0
                    End If
                End If

                ' Same delete-then-insert per person, plan and month as the fixed-fee calculation.
                strSQLDelete = "Delete From FichaFinanceiraPlanoSaudeBenef"
                strSQLDelete = strSQLDelete & " Where cdMatricula = " & parcdMatricula
                strSQLDelete = strSQLDelete & " And sqContrato = " & parsqContrato
                strSQLDelete = strSQLDelete & " And cdOperadora = " & Val(parcdOperadora)
                strSQLDelete = strSQLDelete & " And dtMesAno = #" & Format6(pardtMesAno, "mm/dd/yyyy") & "#"
                strSQLDelete = strSQLDelete & " And nrDependente = " & rstPlanoBeneficiarioDEP("nrDependente").Value
                strSQLDelete = strSQLDelete & " And cdPlano = " & rstPlanoBeneficiarioDEP("cdPlano").Value & ";"
                strSQLVolta = strSQLVolta + strSQLDelete

                strSQLVolta = strSQLVolta & "INSERT INTO FichaFinanceiraPlanoSaudeBenef ("
                strSQLVolta = strSQLVolta & "cdMatricula,"
                strSQLVolta = strSQLVolta & "sqContrato,"
                strSQLVolta = strSQLVolta & "cdOperadora,"
                strSQLVolta = strSQLVolta & "dtMesAno,"
                strSQLVolta = strSQLVolta & "nrDependente,"
                strSQLVolta = strSQLVolta & "cdGrauParentesco,"
                strSQLVolta = strSQLVolta & "cdPlano,"
                strSQLVolta = strSQLVolta & "vlEmpresa,"
                strSQLVolta = strSQLVolta & "vlFuncionario,"
                strSQLVolta = strSQLVolta & "vlInscricao,"
                strSQLVolta = strSQLVolta & "vlINSS,"
                strSQLVolta = strSQLVolta & "vlDespesa,"
                strSQLVolta = strSQLVolta & "nrFaixaEtariaDe,"
                strSQLVolta = strSQLVolta & "InGerado)"
                strSQLVolta = strSQLVolta & "VALUES ("
                strSQLVolta = strSQLVolta & parcdMatricula
                strSQLVolta = strSQLVolta & ", " & parsqContrato
                strSQLVolta = strSQLVolta & ", " & Val(parcdOperadora)
                strSQLVolta = strSQLVolta & ", #" & Format6(pardtMesAno, "mm/dd/yyyy") & "#"
                strSQLVolta = strSQLVolta & ", " & rstPlanoBeneficiarioDEP("nrDependente").Value
                strSQLVolta = strSQLVolta & ", " & rstPlanoBeneficiarioDEP("cdGrauParentesco").Value
                strSQLVolta = strSQLVolta & ", " & rstPlanoBeneficiarioDEP("cdPlano").Value
                ' vlEmpresa and vlFuncionario are truncated, not rounded, to cents.
                strSQLVolta = strSQLVolta & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(vlPartempresa, 2))
                If rstPlanoBeneficiarioDEP("nrDependente").Value = 0 Then
                    strSQLVolta = strSQLVolta & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(valor_bruto, 2))
                ElseIf CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value) < CDate6(pardtMesAno) Then
                    strSQLVolta = strSQLVolta & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(valor_bruto, 2))
                Else
                    ' A dependent whose inclusion month is later than the target month jumps to
                    ' proximo2 and skips the rest of this person's work.
                    If Month(rstPlanoBeneficiarioDEP("dtInclusao").Value) > Month(pardtMesAno) And Year(rstPlanoBeneficiarioDEP("dtInclusao").Value) >= Year(pardtMesAno) Then GoTo proximo2
                    If Format6(CDate6(rstPlanoBeneficiarioDEP("dtInclusao").Value), "MM/YYYY") = Format6(CDate6(pardtMesAno), "MM/YYYY") Then
                        strSQLVolta = strSQLVolta & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(valor_bruto, 2))
                    End If
                End If
                ' vlInscricao (set to 0 above) goes into dependent rows, and a literal 0 into the
                ' employee's own row.
                If rstPlanoBeneficiarioDEP("nrDependente").Value <> 0 Then
                    strSQLVolta = strSQLVolta & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(vlInscricao, 2))
                Else
                    strSQLVolta = strSQLVolta & ",  0"
                End If
                ' vlINSS is always 0 in this pricing mode, and nrFaixaEtariaDe is written as 1
                ' below.
                strSQLVolta = strSQLVolta & ",  0"
                strSQLVolta = strSQLVolta & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(vlDespesa, 2))
                strSQLVolta = strSQLVolta & ", 1"
                strSQLVolta = strSQLVolta & ", 'S' )"

                ' Same marker as in the fixed-fee calculation, used by the separator check at the
                ' end of the loop.
                glbSQL = strSQLVolta

            End If
proximo2:
            rstPlanoBeneficiarioDEP.MoveNext()
            ' A separator is added only when more persons follow, this one added statements and
            ' the text is not empty.
            If Not rstPlanoBeneficiarioDEP.EOF And glbSQL = strSQLVolta And Trim(strSQLVolta) <> "" Then
                strSQLVolta = strSQLVolta + "; "
            End If
        Loop

        ' Unlike the fixed-fee calculation, the text is returned even if every amount is zero.
        funCalculaMensalidadePercentual = strSQLVolta

    End Function

    ''' <summary>
    ''' Reloads one person's expense installments and returns their total. First, every installment
    ''' in range flagged inGerado -1 (the caller's post-write state) is reset to 0. Then
    ''' installments at 0 for the operator are summed per cdVerbaDespesa, and each group is appended
    ''' to glfArrayDespesasPlanoSaude as unprocessed. Any runtime error jumps to ErrorHandler and
    ''' returns the total accumulated so far, or 0.
    ''' </summary>
    Public Function funCalculaValorDespesa(ByVal parcdOperadora As Object, ByVal parcdMatricula As Object, ByVal parsqContrato As Object, ByVal pardtMesAno As Object, ByVal parnrDependente As Object, Optional ByVal ConsiderarParcelasFuturas As Boolean = False) As Decimal
        On Error GoTo ErrorHandler
        funCalculaValorDespesa = 0
        glbSQL = "UPDATE LancamentoDespesaParcela"
        glbSQL = glbSQL & " SET inGerado = 0"
        glbSQL = glbSQL & " WHERE cdMatricula = " & parcdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & parsqContrato
        ' ConsiderarParcelasFuturas widens the range from this competency onward: month 03 picks
        ' up installments for 03, 04 and 05 instead of 03 only.
        If ConsiderarParcelasFuturas Then
            glbSQL = glbSQL & " AND dtCompetencia >= #" & Format6(pardtMesAno, "mm/dd/yyyy") & "# "
        Else
            glbSQL = glbSQL & " AND dtCompetencia  = #" & Format6(pardtMesAno, "mm/dd/yyyy") & "# "
        End If
        ' The reset has no operator filter, so this person's installments under other operators
        ' are reset to 0 as well.
        glbSQL = glbSQL & " AND nrDependente = " & parnrDependente
        glbSQL = glbSQL & " AND inGerado = -1 "
        ' Results are read from the shared glbSnapShot. The caller must have finished with its own
        ' glbSnapShot before calling this.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function
        glbSQL = " SELECT SUM(coalesce(LancamentoDespesaParcela.vlParcela,0)) AS VALORTOTAL,TipoDespesaPlanoSaude.cdVerbaDespesa "
        glbSQL = glbSQL & " From LancamentoDespesaParcela"
        glbSQL = glbSQL & " INNER JOIN TipoDespesaPlanoSaude ON"
        glbSQL = glbSQL & " (TipoDespesaPlanoSaude.cdTipoDespesa = LancamentoDespesaParcela.cdTipoDespesa)"
        glbSQL = glbSQL & " WHERE cdOperadora = " & parcdOperadora
        glbSQL = glbSQL & " AND cdMatricula = " & parcdMatricula
        glbSQL = glbSQL & " AND sqcontrato = " & parsqContrato
        If ConsiderarParcelasFuturas Then
            glbSQL = glbSQL & " AND dtCompetencia >= #" & Format6(pardtMesAno, "mm/dd/yyyy") & "# "
        Else
            glbSQL = glbSQL & " AND dtCompetencia  = #" & Format6(pardtMesAno, "mm/dd/yyyy") & "# "
        End If
        glbSQL = glbSQL & " AND nrDependente = " & parnrDependente
        glbSQL = glbSQL & " AND inGerado = 0"
        glbSQL = glbSQL & " GROUP BY TipoDespesaPlanoSaude.cdVerbaDespesa "
        ' The reset runs first so installments already written by a previous run are included in
        ' this sum.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            glbSnapShot.MoveFirst()
            Do While Not glbSnapShot.EOF
                ' ReDim Preserve grows the shared array by one per verba group, and the new entry
                ' sits at the new upper bound. Nothing here clears the array, so entries
                ' accumulate across calls and persons.
                ReDim Preserve glfArrayDespesasPlanoSaude(UBound6(glfArrayDespesasPlanoSaude, 1) + 1)
                glfArrayDespesasPlanoSaude(UBound6(glfArrayDespesasPlanoSaude, 1)).cdVerbaDespesa = glbSnapShot("cdVerbaDespesa").Value
                glfArrayDespesasPlanoSaude(UBound6(glfArrayDespesasPlanoSaude, 1)).ValorDespesa = glbSnapShot("ValorTotal").Value
                glfArrayDespesasPlanoSaude(UBound6(glfArrayDespesasPlanoSaude, 1)).Processada = False
                ' The grand total adds every group's sum; per-verba amounts are available only
                ' through the array.
                funCalculaValorDespesa = funCalculaValorDespesa + glbSnapShot("ValorTotal").Value
                glbSnapShot.MoveNext()
            Loop
        End If
        ' Closes the shared snapshot whether or not any group was found.
        glbSnapShot.Close()
ErrorHandler:
    End Function

    ''' <summary>
    ''' True only when VERBATIPOCALCULO has a row for the verba with inAdmissao = 'S'. A missing row
    ''' or a failed query gives False. Every call runs a query, and the proration loops call it once
    ''' per array entry.
    ''' </summary>
    Private Function VerbaProporcionalizaAdmissao(ByVal cdVerba As Short) As Boolean
        Dim rstVerba As DAORecordset
        Dim strSql As String

        strSql = " SELECT * FROM VERBATIPOCALCULO WHERE cdVerba = " & cdVerba
        VerbaProporcionalizaAdmissao = False
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstVerba) Then Exit Function
        If Not rstVerba.EOF Then
            VerbaProporcionalizaAdmissao = rstVerba("inAdmissao").Value = "S"
        End If
    End Function

    ''' <summary>
    ''' True only when VERBATIPOCALCULO has a row for the verba with inDemissao = 'S'. A missing row
    ''' or a failed query gives False. It decides both fee proration and expense proration under
    ''' GlcTipoCalculo 1.
    ''' </summary>
    Private Function VerbaProporcionalizaDemissao(ByVal cdVerba As Short) As Boolean
        Dim rstVerba As DAORecordset
        Dim strSql As String

        strSql = " SELECT * FROM VERBATIPOCALCULO WHERE cdVerba = " & cdVerba
        VerbaProporcionalizaDemissao = False
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstVerba) Then Exit Function
        If Not rstVerba.EOF Then
            VerbaProporcionalizaDemissao = rstVerba("inDemissao").Value = "S"
        End If
    End Function

    ''' <summary>
    ''' True when the contract has any installment in LancamentoDespesaParcela with competency equal
    ''' to Data, regardless of operator, dependent or inGerado. Data is a string that Format6 must
    ''' read as a date. A failed query gives False.
    ''' </summary>
    Public Function FuncionarioTemDespesasPlanoSaudeEmAberto(ByVal cdMatricula As Integer, ByVal sqContrato As Short, ByVal Data As String) As Boolean
        Dim rstFuncionarioDespesasPlanoSaude As DAORecordset
        Dim strSql As String

        strSql = " SELECT * FROM LancamentoDespesaParcela WHERE cdMatricula = " & cdMatricula & " and sqContrato = " & sqContrato & " and dtCompetencia =  #" & Format6(Data, "mm/dd/yyyy") & "#"
        FuncionarioTemDespesasPlanoSaudeEmAberto = False
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstFuncionarioDespesasPlanoSaude) Then Exit Function
        If Not rstFuncionarioDespesasPlanoSaude.EOF Then
            FuncionarioTemDespesasPlanoSaudeEmAberto = True
        End If
    End Function

End Module
