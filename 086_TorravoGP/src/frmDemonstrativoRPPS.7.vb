' Part of frmDemonstrativoRPPS that reads payroll amounts from Fichafinanceira for one matrícula
' and contract at a competence date. It also loads the verba codes configured for the fund typed
' in mskcdFundoPrevidencia and declares the column layouts of the form-level containers.
' subConfiguraContainerParametrizacao must run before subCarregaParametros, because the latter
' fills glfParametrosVerbas and writes nested containers into object fields that only the former
' declares. Shared state is the set of glf containers plus the ExisteParametrizacao flag. Every
' method catches its own errors, shows them through supSMsgBox and does not rethrow, so a failing
' value function hands its caller 0.
Imports System.Drawing.Printing
Imports GP.Comum
Imports SUControls
Imports SULibrary

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    ''' <summary>
    ''' Sums Vlmensal of the verbas in parcdVerbaReferencia with Tpcalculo 9 for one contract. It
    ''' first uses the competence month tied to a matching Periodoconcessao row, and only if that
    ''' sum is zero does it fall back to pardtCompetencia itself. parcdVerbaReferencia is pasted
    ''' verbatim into an IN list, so it must hold one or more comma-separated codes. An empty string
    ''' makes the SQL invalid, the Catch runs, and 0 is returned.
    ''' </summary>
    Private Function funRetornaVlBaseEContribuicaoFerias(parcdVerbaReferencia As String, parcdMatricula As Integer, parsqContrato As Integer, pardtCompetencia As Date) As Decimal
        Try

            ' This 0 is what the caller receives when the Catch runs, because the final assignment
            ' further down is then skipped.
            funRetornaVlBaseEContribuicaoFerias = 0

            Dim lclsContainer As clsContainer = Nothing
            Dim ldecVlMensal As Decimal = 0
            ' COALESCE around SUM makes the query return exactly one row, with 0 when nothing
            ' matches. The inner TOP 1 takes a Periodoconcessao row of the same contract in one of
            ' two cases: it starts in the competence month and year with inTransicaoVerbas 'I', or
            ' it has inTransicaoVerbas 'P' and a payment value equal to the competence
            ' (Dtpgtofolha as stored, else Dtpagamento moved to day 01). The chosen date is
            ' rebuilt as text month/01/year and cast back, so a row whose date falls in month 3
            ' yields '3/01/' plus its four-digit year.
            Dim lstrSql As String = "" _
                & "SELECT " _
                & "   COALESCE(SUM(Vlmensal), 0) AS VLMENSAL " _
                & " FROM" _
                & "   Fichafinanceira AS Fichafinanceiratemp1" _
                & " WHERE  Fichafinanceiratemp1.Cdmatricula = " & parcdMatricula _
                & "    AND Fichafinanceiratemp1.Sqcontrato = " & parsqContrato _
                & "    AND Fichafinanceiratemp1.Dtcompetencia = (SELECT TOP 1" _
                & "                                                CASE WHEN inTransicaoVerbas = 'I' " _
                & "                                                THEN " _
                & "                                                     Cast(Cast(Month(Periodoconcessao.Dtinicioconcessao) AS VARCHAR(2)) " _
                & "                                                     + '/01/' + " _
                & "                                                     Cast (Year(Periodoconcessao.Dtinicioconcessao) AS VARCHAR(4)) AS DATETIME)" _
                & "                                                ELSE " _
                & "                                                    CASE WHEN Periodoconcessao.Dtpagamento IS NOT NULL" _
                & "                                                    THEN " _
                & "                                                         Cast(Cast(Month(Periodoconcessao.Dtpagamento) AS VARCHAR(2)) " _
                & "                                                         + '/01/' + " _
                & "                                                         Cast(Year(Periodoconcessao.Dtpagamento) AS VARCHAR(4)) AS DATETIME)" _
                & "                                                    ELSE " _
                & "                                                         Cast(Cast(Month(Periodoconcessao.DtPgtoFolha) AS VARCHAR(2))" _
                & "                                                         + '/01/' +" _
                & "                                                         Cast(Year(Periodoconcessao.DtPgtoFolha) AS VARCHAR(4)) AS DATETIME)" _
                & "                                                    END " _
                & "                                                    END " _
                & "                                                 AS Dtcompetenciapagamento" _
                & "                                              FROM " _
                & "                                                Periodoconcessao" _
                & "                                              WHERE  Periodoconcessao.Cdmatricula = Fichafinanceiratemp1.Cdmatricula" _
                & "                                                 AND Periodoconcessao.Sqcontrato = Fichafinanceiratemp1.Sqcontrato" _
                & "    AND ((month(Dtinicioconcessao) = " & Month(pardtCompetencia) _
                & "    AND year(Dtinicioconcessao) = " & Year(pardtCompetencia) _
                & "    AND inTransicaoVerbas = 'I')" _
                & "    OR (" & funSQLAjustaData(pardtCompetencia) & " = " _
                & "                         CASE WHEN Periodoconcessao.Dtpgtofolha IS NOT NULL" _
                & "                         THEN " _
                & "                            Periodoconcessao.Dtpgtofolha" _
                & "                         ELSE " _
                & "                            CASE WHEN Periodoconcessao.Dtpagamento IS NOT NULL" _
                & "                            THEN Cast(Cast(Month(Periodoconcessao.Dtpagamento) AS VARCHAR(2)) + " _
                & "                                 '/01/' + " _
                & "                                 Cast(Year(Periodoconcessao.Dtpagamento) AS VARCHAR(4)) AS DATETIME)" _
                & "                            ELSE " _
                & "                                 Cast(NULL AS DATETIME)" _
                & "                            END" _
                & "                         END    " _
                & "    AND inTransicaoVerbas = 'P')))" _
                & "    AND Fichafinanceiratemp1.Tpcalculo = 9 " _
                & "    AND Fichafinanceiratemp1.Cdverba IN (" & parcdVerbaReferencia & ") "


            lclsContainer = New clsContainer
            ' CarregaSQL_GPEmpresa runs the SQL and fills the new container with the result rows
            ' read below.
            CarregaSQL_GPEmpresa(lstrSql, lclsContainer)

            ' The summed value comes from the single row guaranteed by COALESCE(SUM(...)).
            ldecVlMensal = lclsContainer.FieldByName("vlMensal").AsCurrency

            lclsContainer = Nothing

            ' Zero arrives here in two cases: no Periodoconcessao row matched, so the subquery
            ' gives NULL and the date comparison is never true, or the matching entries really sum
            ' to zero. Either way the fallback query runs.
            If ldecVlMensal = 0 Then

                ' Sums the same verbas with Tpcalculo 9 at the competence date itself. The EXISTS
                ' clause makes the result 0 unless the contract also has a Tpcalculo 9 entry for
                ' verba 1371, 1372 or 1373 at that same date. The inner query repeats the
                ' matrícula, contract and date as literals instead of correlating to the outer
                ' row, which gives the same filter.
                lstrSql = "" _
                    & "SELECT " _
                    & " COALESCE(SUM(Vlmensal), 0) AS VLMENSAL " _
                    & " FROM Fichafinanceira AS Fichafinanceiratemp1" _
                    & " WHERE  Fichafinanceiratemp1.Cdmatricula = " & parcdMatricula _
                    & "    AND Fichafinanceiratemp1.Sqcontrato = " & parsqContrato _
                    & "    AND Fichafinanceiratemp1.Dtcompetencia = " & funSQLAjustaData(pardtCompetencia) _
                    & "    AND Fichafinanceiratemp1.Tpcalculo = 9 " _
                    & "    AND Fichafinanceiratemp1.Cdverba IN (" & parcdVerbaReferencia & ") " _
                    & "    AND EXISTS ( SELECT TOP 1 CDMATRICULA " _
                    & "                 FROM" _
                    & "                 Fichafinanceira AS Fichafinanceiratemp2" _
                    & "                 WHERE  Fichafinanceiratemp2.Cdmatricula = " & parcdMatricula _
                    & "                    AND Fichafinanceiratemp2.Sqcontrato = " & parsqContrato _
                    & "                    AND Fichafinanceiratemp2.Dtcompetencia = " & funSQLAjustaData(pardtCompetencia) _
                    & "                    AND Fichafinanceiratemp2.cdverba in ( 1371, 1372 ,  1373  ) " _
                    & "                    AND Fichafinanceiratemp2.Tpcalculo = 9  )"
                lclsContainer = New clsContainer
                CarregaSQL_GPEmpresa(lstrSql, lclsContainer)

                ' Again a single row from COALESCE(SUM(...)), so a failed EXISTS reads as 0 rather
                ' than as a missing row.
                ldecVlMensal = lclsContainer.FieldByName("vlMensal").AsCurrency

                lclsContainer = Nothing

            End If

            ' Result is the first sum when non-zero, otherwise the fallback sum, which may itself
            ' be 0.
            funRetornaVlBaseEContribuicaoFerias = ldecVlMensal


        Catch excErro As Exception
            ' Err is the Visual Basic runtime error object that supRetornaErroTraduzido turns into
            ' the message. Because nothing is rethrown, a failed query reaches the caller as 0.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns the Vlmensal of one verba 1155 entry with Tpcalculo 3 whose competence equals the
    ''' first day of the start month of a matching Periodoconcessao row. The row matching uses the
    ''' same 'I' and 'P' rules as funRetornaVlBaseEContribuicaoFerias. Here the returned date always
    ''' comes from Dtinicioconcessao, even when the row matched through the 'P' payment branch, and
    ''' there is no fallback query.
    ''' </summary>
    Private Function funRetornaVlProventosFerias(parcdMatricula As Integer, parsqContrato As Integer, pardtCompetencia As Date) As Decimal
        Try
            Dim lclsContainer As clsContainer = Nothing
            Dim ldecVlMensal As Decimal
            Dim lstrSql As String
            ' Without SUM or COALESCE, TOP 1 reads a single entry's value when several match. When
            ' none match, the query returns no row at all.
            lstrSql = "" _
                & "SELECT TOP 1" _
                & "   Vlmensal" _
                & " FROM" _
                & "   Fichafinanceira AS Fichafinanceiratemp1" _
                & " WHERE  Fichafinanceiratemp1.Cdmatricula = " & parcdMatricula _
                & "    AND Fichafinanceiratemp1.Sqcontrato = " & parsqContrato _
                & "    AND Fichafinanceiratemp1.Dtcompetencia = (SELECT TOP 1" _
                & "                                                     Cast(Cast(Month(Periodoconcessao.Dtinicioconcessao) AS VARCHAR(2)) " _
                & "                                                     + '/01/' + " _
                & "                                                     Cast (Year(Periodoconcessao.Dtinicioconcessao) AS VARCHAR(4)) AS DATETIME)" _
                & "                                                     AS Dtcompetenciapagamento" _
                & "                                              FROM" _
                & "                                                 Periodoconcessao" _
                & "                                              WHERE  Periodoconcessao.Cdmatricula = Fichafinanceiratemp1.Cdmatricula" _
                & "                                                AND Periodoconcessao.Sqcontrato = Fichafinanceiratemp1.Sqcontrato" _
                & "    AND ((month(Dtinicioconcessao) = " & Month(pardtCompetencia) _
                & "        AND year(Dtinicioconcessao) = " & Year(pardtCompetencia) _
                & "        AND inTransicaoVerbas = 'I')" _
                & "    OR (" & funSQLAjustaData(pardtCompetencia) & " = " _
                & "                         CASE WHEN Periodoconcessao.Dtpgtofolha IS NOT NULL" _
                & "                         THEN " _
                & "                            Periodoconcessao.Dtpgtofolha" _
                & "                         ELSE " _
                & "                            CASE WHEN Periodoconcessao.Dtpagamento IS NOT NULL" _
                & "                            THEN Cast(Cast(Month(Periodoconcessao.Dtpagamento) AS VARCHAR(2)) + " _
                & "                                 '/01/' + " _
                & "                                 Cast(Year(Periodoconcessao.Dtpagamento) AS VARCHAR(4)) AS DATETIME)" _
                & "                            ELSE " _
                & "                                 Cast(NULL AS DATETIME)" _
                & "                            END" _
                & "                         END    " _
                & "        AND inTransicaoVerbas = 'P')))" _
                & "    AND Fichafinanceiratemp1.Tpcalculo = 3 " _
                & "    AND Fichafinanceiratemp1.Cdverba = 1155 "

            lclsContainer = New clsContainer
            CarregaSQL_GPEmpresa(lstrSql, lclsContainer)

            ' AsCurrency gives the Decimal taken from the container's row.
            ldecVlMensal = lclsContainer.FieldByName("vlMensal").AsCurrency
            lclsContainer = Nothing

            ' Only a completed read assigns the result; otherwise the function returns the Decimal
            ' default 0.
            funRetornaVlProventosFerias = ldecVlMensal

        Catch excErro As Exception
            ' Reached with no assignment made, so Visual Basic returns 0 after the message is
            ' shown.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Loads the verba parameters of the fund typed in mskcdFundoPrevidencia into
    ''' glfParametrosVerbas. ExisteParametrizacao is set to 1 when Tipofundoprevidencia has that
    ''' fund and 0 otherwise. Each loaded row then gets two nested containers of verba codes.
    ''' glfParametrosVerbas must already have been created by subConfiguraContainerParametrizacao.
    ''' </summary>
    Private Sub subCarregaParametros()
        Try
            Dim lstrSql As String
            ' The LEFT JOIN keeps the fund row even without a Paramverbasbaserelatoriorpps row, in
            ' which case the four columns from that table come back NULL. Val converts the leading
            ' numeric part of the text and gives 0 when there is none, so the WHERE always
            ' receives a number. The two nr columns are aliased to the cd field names declared in
            ' glfParametrosVerbas.
            lstrSql = "" _
                & "SELECT" _
                & "   Tipofundoprevidencia.cdFundoPrevidencia as cdFundoPrevidencia," _
                & "   Tipofundoprevidencia.Cdverbabasefolha," _
                & "   Tipofundoprevidencia.Cdverbabaseferias," _
                & "   Tipofundoprevidencia.Cdverbabase13slr," _
                & "   Tipofundoprevidencia.Cdverbadescfolha," _
                & "   Tipofundoprevidencia.Cdverbadescferias," _
                & "   Tipofundoprevidencia.Cdverbadesc13slr," _
                & "   Tipofundoprevidencia.Cdverbadescempfolfer," _
                & "   Tipofundoprevidencia.Cdverbadescemp13slr," _
                & "   ParamVerbasBaseRelatorioRPPS.cdVerbaPassivoAtuFolFer," _
                & "   ParamVerbasBaseRelatorioRPPS.cdVerbaPassivoAtu13Slr, " _
                & "   ParamVerbasBaseRelatorioRPPS.nrVerbaSFamilia as cdVerbaSFamilia," _
                & "   ParamVerbasBaseRelatorioRPPS.nrVerbaContribuicaoEmpresaRecuperacao as cdVerbaContribuicaoEmpresaRecuperacao" _
                & " FROM " _
                & "   Tipofundoprevidencia  " _
                & "   LEFT JOIN Paramverbasbaserelatoriorpps " _
                & "     ON Paramverbasbaserelatoriorpps.Cdfundoprevidencia = Tipofundoprevidencia.Cdfundoprevidencia " _
                & " WHERE  Tipofundoprevidencia.Cdfundoprevidencia = " & Val(mskcdFundoPrevidencia.Text) _
                & " ORDER BY Cdfundoprevidencia"

            Dim lclsContainer As clsContainer
            lclsContainer = New clsContainer
            CarregaSQL_GPEmpresa(lstrSql, lclsContainer)


            ' glfParametrosVerbas is loaded only when a row came back. Otherwise it keeps whatever
            ' rows it already held, and ExisteParametrizacao 0 is the flag to check.
            If Not lclsContainer.EOF Then
                ExisteParametrizacao = 1
                Call glfParametrosVerbas.LoadFromContainer(lclsContainer, "", False)
            Else
                ExisteParametrizacao = 0
            End If

            lclsContainer = Nothing

            ' Rewinds so the loop below visits each fund row once, from the first.
            Call glfParametrosVerbas.MoveFirst()

            Do While Not glfParametrosVerbas.EOF

                ' Uses this row's cdFundoPrevidencia to read its verba codes from
                ' ParamVerbasSalarioMaternidadeRPPS.
                lstrSql = "" _
                    & "SELECT " _
                    & "cdFundoPrevidencia, cdVerba " _
                    & "FROM ParamVerbasSalarioMaternidadeRPPS " _
                    & " WHERE  ParamVerbasSalarioMaternidadeRPPS.Cdfundoprevidencia = " & glfParametrosVerbas.FieldByName("cdFundoPrevidencia").AsString _
                    & " ORDER BY cdFundoPrevidencia, cdVerba"

                lclsContainer = New clsContainer
                CarregaSQL_GPEmpresa(lstrSql, lclsContainer)

                ' A new container is stored in the row's object field before loading, so each fund
                ' row holds its own copy of the list and the query container can be dropped right
                ' after.
                glfParametrosVerbas.FieldByName("ParamVerbasSalarioMaternidadeRPPS").AsObject = New clsContainer
                glfParametrosVerbas.FieldByName("ParamVerbasSalarioMaternidadeRPPS").AsObject.LoadFromContainer(lclsContainer)
                lclsContainer = Nothing


                ' Same step for ParamVerbasDescontosLegaisRPPS, kept in the row's second object
                ' field.
                lstrSql = "" _
                    & "SELECT " _
                    & "cdFundoPrevidencia, cdVerba " _
                    & "FROM ParamVerbasDescontosLegaisRPPS " _
                    & " WHERE  ParamVerbasDescontosLegaisRPPS.Cdfundoprevidencia = " & glfParametrosVerbas.FieldByName("cdFundoPrevidencia").AsString _
                    & " ORDER BY cdFundoPrevidencia, cdVerba"

                lclsContainer = New clsContainer
                CarregaSQL_GPEmpresa(lstrSql, lclsContainer)

                glfParametrosVerbas.FieldByName("ParamVerbasDescontosLegaisRPPS").AsObject = New clsContainer
                glfParametrosVerbas.FieldByName("ParamVerbasDescontosLegaisRPPS").AsObject.LoadFromContainer(lclsContainer)
                lclsContainer = Nothing

                ' Advancing at the end of the body lets EOF stop the loop after the last fund row.
                Call glfParametrosVerbas.MoveNext()
            Loop

            ' Leaves the cursor on the first fund row for code that reads glfParametrosVerbas
            ' afterwards.
            Call glfParametrosVerbas.MoveFirst()


        Catch excErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Vlmensal of the verba 1155 entry with Tpcalculo 6 at exactly pardtCompetencia
    ''' for the contract. There is no TOP, SUM or COALESCE, so with several matches only the value
    ''' at the container's current row is read. Tpcalculo and Cdverba are unqualified, but the query
    ''' has only the one table.
    ''' </summary>
    Private Function funRetornaVlProventos13Salario(parcdMatricula As Integer, parsqContrato As Integer, pardtCompetencia As Date) As Decimal
        Try
            Dim lclsContainer As clsContainer
            Dim lstrSql As String
            lstrSql = "" _
                & "SELECT" _
                & "   Vlmensal" _
                & " FROM" _
                & "   Fichafinanceira AS Fichafinanceira1155" _
                & " WHERE  Fichafinanceira1155.Cdmatricula = " & parcdMatricula _
                & "    AND Fichafinanceira1155.Sqcontrato = " & parsqContrato _
                & "    AND Fichafinanceira1155.Dtcompetencia = " & funSQLAjustaData(pardtCompetencia) _
                & "    AND Tpcalculo = 6 " _
                & "    AND Cdverba = 1155 "

            lclsContainer = New clsContainer
            CarregaSQL_GPEmpresa(lstrSql, lclsContainer)

            ' If the query fails before this assignment, the Catch leaves the return at the
            ' Decimal default 0.
            funRetornaVlProventos13Salario = lclsContainer.FieldByName("vlMensal").AsCurrency
            lclsContainer = Nothing

        Catch excErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Replaces every form-level container with a new, empty one and declares its fields, which
    ''' discards any rows filled earlier. It must run before subCarregaParametros and before code
    ''' that fills the relation containers.
    ''' </summary>
    Private Sub subConfiguraContainerParametrizacao()
        Try

            ' One field per column selected in subCarregaParametros, plus two object fields that
            ' hold nested containers.
            glfParametrosVerbas = New clsContainer
            Call glfParametrosVerbas.AddField("cdFundoPrevidencia", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaBaseFolha", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaBaseFerias", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaBase13slr", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaDescFolha", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaDescFerias", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaDesc13slr", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaDescEmpFolFer", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaDescEmp13slr", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaPassivoAtuFolFer", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaPassivoAtu13Slr", enuContainerDataType.suConDtInteger)
            'salário família
            Call glfParametrosVerbas.AddField("cdVerbaSFamilia", enuContainerDataType.suConDtInteger)
            Call glfParametrosVerbas.AddField("cdVerbaContribuicaoEmpresaRecuperacao", enuContainerDataType.suConDtInteger)

            ' Each of these holds, per fund row, a container with cdFundoPrevidencia and cdVerba
            ' columns, created in subCarregaParametros.
            Call glfParametrosVerbas.AddField("ParamVerbasSalarioMaternidadeRPPS", enuContainerDataType.suConDtObject)
            Call glfParametrosVerbas.AddField("ParamVerbasDescontosLegaisRPPS", enuContainerDataType.suConDtObject)

            ' Ensures the parameter container starts with no rows. subCarregaParametros loads rows
            ' only when the fund exists.
            Call glfParametrosVerbas.DeleteAll()

            ' One row per matrícula and contract: identity and employment columns, then
            ' VlProventos, VlBaseRPPS and vlContribuicaoRPPS repeated unprefixed and with Folha_,
            ' Ferias_ and 13_ prefixes, followed by dependents, salário família, company
            ' contribution and passivo atuarial amounts.
            glfRelacaoContribuintes = New clsContainer
            Call glfRelacaoContribuintes.AddField("cdMatricula", enuContainerDataType.suConDtInteger)
            Call glfRelacaoContribuintes.AddField("sqContrato", enuContainerDataType.suConDtInteger)
            Call glfRelacaoContribuintes.AddField("nmFuncionario", enuContainerDataType.suConDtString)
            Call glfRelacaoContribuintes.AddField("cdCargo", enuContainerDataType.suConDtInteger)
            Call glfRelacaoContribuintes.AddField("dtAdmissao", enuContainerDataType.suConDtDate)
            Call glfRelacaoContribuintes.AddField("dtRescisao", enuContainerDataType.suConDtDate)
            Call glfRelacaoContribuintes.AddField("cdLotacao", enuContainerDataType.suConDtString)

            Call glfRelacaoContribuintes.AddField("VlProventos", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("VlBaseRPPS", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("vlContribuicaoRPPS", enuContainerDataType.suConDtCurrency)

            Call glfRelacaoContribuintes.AddField("Folha_VlProventos", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("Folha_VlBaseRPPS", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("Folha_vlContribuicaoRPPS", enuContainerDataType.suConDtCurrency)

            Call glfRelacaoContribuintes.AddField("Ferias_VlProventos", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("Ferias_VlBaseRPPS", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("Ferias_vlContribuicaoRPPS", enuContainerDataType.suConDtCurrency)

            Call glfRelacaoContribuintes.AddField("13_VlProventos", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("13_VlBaseRPPS", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("13_vlContribuicaoRPPS", enuContainerDataType.suConDtCurrency)

            Call glfRelacaoContribuintes.AddField("nrDependentes", enuContainerDataType.suConDtInteger)
            Call glfRelacaoContribuintes.AddField("vlSalarioFamilia", enuContainerDataType.suConDtCurrency)

            Call glfRelacaoContribuintes.AddField("vlContribuicaoEmpresaFolFer", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("vlContribuicaoEmpresa13slr", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("vlContribuicaoEmpresa13slr_NaFolha", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("vlContribuicaoEmpresaRecuperacao", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("vlPassivoAtuarialFolFer", enuContainerDataType.suConDtCurrency)
            Call glfRelacaoContribuintes.AddField("vlPassivoAtuarial13slr", enuContainerDataType.suConDtCurrency)

            ' The _Geral container takes its fields from glfRelacaoContribuintes as it stands
            ' here, so a field must be added above this line to exist in both.
            glfRelacaoContribuintes_Geral = New clsContainer
            glfRelacaoContribuintes_Geral.LoadFieldsFromContainer(glfRelacaoContribuintes)

            ' Each row holds a contract's identity and one vlBeneficio amount.
            glfRelacaoSalarioMaternidade = New clsContainer
            Call glfRelacaoSalarioMaternidade.AddField("cdMatricula", enuContainerDataType.suConDtInteger)
            Call glfRelacaoSalarioMaternidade.AddField("sqContrato", enuContainerDataType.suConDtInteger)
            Call glfRelacaoSalarioMaternidade.AddField("nmFuncionario", enuContainerDataType.suConDtString)
            Call glfRelacaoSalarioMaternidade.AddField("vlBeneficio", enuContainerDataType.suConDtCurrency)

            ' Same field copy as for glfRelacaoContribuintes_Geral: fields added to
            ' glfRelacaoSalarioMaternidade after this line are not carried over.
            glfRelacaoSalarioMaternidade_Geral = New clsContainer
            glfRelacaoSalarioMaternidade_Geral.LoadFieldsFromContainer(glfRelacaoSalarioMaternidade)

            ' glfVerbasIncidentes, glfVerbasNaoIncidentes and glfVerbasDescLegais each hold
            ' cdVerba, dsAbreviada and an amount. Only glfVerbasIncidentes also carries tpCalculo,
            ' and the amount field is spelled differently in each of the three.
            glfVerbasIncidentes = New clsContainer
            Call glfVerbasIncidentes.AddField("cdVerba", enuContainerDataType.suConDtInteger)
            Call glfVerbasIncidentes.AddField("dsAbreviada", enuContainerDataType.suConDtString)
            Call glfVerbasIncidentes.AddField("tpCalculo", enuContainerDataType.suConDtInteger)
            Call glfVerbasIncidentes.AddField("vlMensal", enuContainerDataType.suConDtCurrency)

            glfVerbasNaoIncidentes = New clsContainer
            Call glfVerbasNaoIncidentes.AddField("cdVerba", enuContainerDataType.suConDtInteger)
            Call glfVerbasNaoIncidentes.AddField("dsAbreviada", enuContainerDataType.suConDtString)
            Call glfVerbasNaoIncidentes.AddField("vlmensal", enuContainerDataType.suConDtCurrency)

            glfVerbasDescLegais = New clsContainer
            Call glfVerbasDescLegais.AddField("cdVerba", enuContainerDataType.suConDtInteger)
            Call glfVerbasDescLegais.AddField("dsAbreviada", enuContainerDataType.suConDtString)
            Call glfVerbasDescLegais.AddField("Vlmensal", enuContainerDataType.suConDtCurrency)

            ' Holds one text value per row in dsLinha.
            glfImpressaoIncidentes = New clsContainer
            Call glfImpressaoIncidentes.AddField("dsLinha", enuContainerDataType.suConDtString)
        Catch excErro As Exception
            ' Any failure while building the schemas is only reported, so later code may find a
            ' container missing or only partly declared.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

End Class
