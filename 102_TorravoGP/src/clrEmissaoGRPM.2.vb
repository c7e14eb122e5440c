' Accumulates payroll amounts for the pension-fund report into three running totals: locvlSalario,
' locVlContribuicao and LocVlEmpregado. AcumulaVerbasPersonalizadas reads FichaFinanceira rows for
' the competence date in locDtCompetencia and the fund in locCdFundoAnt. It keeps only contracts
' listed in the work table named by LocTabelaWork2 and items mapped in GrpmVerbas. The rows are
' read in up to two query passes, and each row is printed as a detail line to file number 2. Each
' row then adds to or subtracts from one total, depending on its cdTipo, category, rectification
' flag and operation sign, and is also passed to CalcularVlAliquotaSuplementar.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrEmissaoGRPM
    Inherits SUControlador

    ''' <summary>
    ''' Runs an optional first pass and then a second pass, both sharing the snapshot snpFicha, and
    ''' both feeding the same totals. The totals are never reset here, so each call adds to the
    ''' values they already hold, and the caller must zero them first. The first pass covers
    ''' contracts that have a regular calculation (tpCalculo 1) for the month. The second pass
    ''' covers contracts without one. If either query fails, the mouse pointer is restored and the
    ''' method returns, keeping whatever was already accumulated.
    ''' </summary>
    Private Sub AcumulaVerbasPersonalizadas()
        '-------------------------------------------------------------
        Dim lcAux As String
        '-------------------------------------------------------------
        If locTpCalculo <> 10 Then
            ' Every field read in the loop but not listed here comes in through GrpmVerbas.*. That
            ' covers cdverba, cdTipo, inOperacao, InValor and cdTipoProvidenciaSuplementar,
            ' because Verba contributes only TpCategoria and WW contributes no columns.
            lcAux = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, "
            lcAux = lcAux & " FichaFinanceira.tpCalculo, FichaFinanceira.dtCompetencia, "
            ' Because the select is DISTINCT, two rows that match in every selected column are
            ' accumulated only once.
            lcAux = lcAux & " GrpmVerbas.*, Verba.TpCategoria "
            ' The work table joined as WW limits the result to the contracts it lists for the
            ' fund. Its matricula and contract columns are matched against FichaFinanceira further
            ' down.
            lcAux = lcAux & " FROM FichaFinanceira, GrpmVerbas, verba, " & LocTabelaWork2 & " as WW "
            lcAux = lcAux & " WHERE ((Fichafinanceira.cdVerba = Verba.cdVerba) "
            ' In the first pass, a locTpCalculo of 6 reads tpCalculo 6 rows. Every other value
            ' reads the regular tpCalculo 1 rows.
            If locTpCalculo = 6 Then
                lcAux = lcAux & " AND   (tpCalculo = 6) "
            Else
                lcAux = lcAux & " AND   (tpCalculo = 1) "
            End If
            ' Inside the #...# delimiters the date literal is written month first, whatever the
            ' machine locale is.
            lcAux = lcAux & " AND   (DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            ' GlFTipoVerbas is a shared field and is rebuilt as "1,2,3,5" on every call. Rows with
            ' cdTipo 5 are fetched and printed but fall into none of the three totals, so they
            ' only reach CalcularVlAliquotaSuplementar.
            GlFTipoVerbas = 1 & "," & 2 & "," & 3 & "," & 5
            lcAux = lcAux & " AND    (GrpmVerbas.cdTipo in(" & GlFTipoVerbas & ") "
            ' With tpCalculo 6, this first pass keeps only contracts that also have a tpCalculo 1
            ' row on the same competence date. The second pass takes the tpCalculo 6 rows of the
            ' remaining contracts, so the two passes do not overlap.
            If locTpCalculo = 6 Then
                lcAux = lcAux & " and EXISTS( Select cdMatricula from FichaFinanceira as FF "
                lcAux = lcAux & "              where WW.cdmatricula = FF.CdMatricula"
                lcAux = lcAux & "                and WW.sqcontrato = FF.sqContrato"
                lcAux = lcAux & "                and tpCalculo = 1"
                lcAux = lcAux & "                and DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            End If
            ' Items with cdTipoVerba 1 or 2 are always kept. cdTipoVerba 3 is kept only when the
            ' CASE yields 3. The CASE yields 0 when the contract's tpCalculo 6 payment date in the
            ' same year is on or before this row's dtPagamento and falls in the same month. For
            ' example, a tpCalculo 6 payment on day 10 and a row paid on day 20 of the same month
            ' give 0, so its type 3 items drop out. If no tpCalculo 6 row exists, the comparisons
            ' are not true and the ELSE gives 3.
            If locTpCalculo <> 6 Then
                lcAux = lcAux & "       AND ( GrpmVerbas.cdTipoVerba IN ( 1, 2, "
                lcAux = lcAux & "               CASE WHEN (SELECT TOP 1 DTPAGAMENTO"
                lcAux = lcAux & "               FROM   FICHAFINANCEIRA FF"
                lcAux = lcAux & "               Where tpCalculo = 6"
                lcAux = lcAux & "               AND FF.cdMatricula = WW.cdMatricula"
                lcAux = lcAux & "               AND FF.sqContrato = WW.sqContrato"
                lcAux = lcAux & "               AND Year(FF.dtCompetencia) = Year(FICHAFINANCEIRA.DTCOMPETENCIA)) <= FichaFinanceira.dtPagamento "
                lcAux = lcAux & "               AND (SELECT TOP 1 moNTH(DTPAGAMENTO)"
                lcAux = lcAux & "               FROM   FICHAFINANCEIRA FF"
                lcAux = lcAux & "               Where tpCalculo = 6"
                lcAux = lcAux & "               AND FF.cdMatricula = WW.cdMatricula"
                lcAux = lcAux & "               AND FF.sqContrato = WW.sqContrato"
                lcAux = lcAux & "               AND Year(FF.dtCompetencia) = Year(FICHAFINANCEIRA.DTCOMPETENCIA)) = mONTH(FichaFinanceira.dtPagamento) "
                lcAux = lcAux & "               THEN 0"
                lcAux = lcAux & "               ELSE 3"
                lcAux = lcAux & "               END ) )"
            End If
            ' The fund code is concatenated into the SQL as it is and is applied twice: to the
            ' item mapping and to the work-table contract.
            lcAux = lcAux & " and     GrpmVerbas.cdFundo = " & locCdFundoAnt
            lcAux = lcAux & " and     (FichaFinanceira.cdVerba = GrpmVerbas.CdVerba)) "
            lcAux = lcAux & " and   (WW.cdmatricula = FichaFinanceira.CdMatricula"
            lcAux = lcAux & " and    WW.sqcontrato = FichaFinanceira.sqContrato)"
            lcAux = lcAux & " and    WW.cdFundoPrevidencia = " & locCdFundoAnt & ")"
            ' On failure, nothing has been read or printed yet, and the second pass is also
            ' skipped because the method exits here.
            If Not supCreateRecordset(lcAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clmNPFFL, glbPlataforma, snpFicha) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Each row prints one detail line and then changes at most one of the three totals,
            ' chosen by cdTipo 1, 2 or 3.
            While Not (snpFicha.EOF)
                locdetalhe = Space(132)
                ' The first assignment of 132 spaces is overwritten at once. The '@' masks set the
                ' field widths: 7 for the matricula, 2 for the contract, 4 for the item and 10 for
                ' the amount, with 6 and 2 spaces between them. The amount is vlMensal with two
                ' decimals when InValor is "M", otherwise vlIntegral. The calculation type is
                ' appended at the end.
                locdetalhe = Format6(Format6(snpFicha("cdMatricula").Value, "0", 0, 0), "@@@@@@@", 0, 0) & "/" & Format6(Format6(snpFicha("sqContrato").Value, "0", 0, 0), "@@", 0, 0) & Space(6) & Format6(Format6(snpFicha("cdverba").Value, "0", 0, 0), "@@@@", 0, 0) & Space(2) & If(snpFicha("InValor").Value = "M", Format6(Format6(snpFicha("vlMensal").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0), Format6(Format6(snpFicha("vlIntegral").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0)) & Space(2) & snpFicha("tpCalculo").Value
                ' The line goes to file number 2, so that file has to be open before this method
                ' runs.
                FilePrintLine6(2, locdetalhe)
                ' cdTipo 1 rows feed locvlSalario. The amount is vlMensal when InValor is "M" and
                ' vlIntegral otherwise. An inOperacao of "+" normally adds and anything else
                ' subtracts, but some category and rectification pairs below reverse that sign.
                If snpFicha("cdTipo").Value = 1 Then
                    ' TpCategoria comes from Verba. It decides which inRetificacao value reverses
                    ' the sign of the operation.
                    Select Case snpFicha("TpCategoria").Value
                        Case "P", "V"
                            ' For categories P and V, an inRetificacao of "D" reverses the sign.
                            ' For example, a "+" item of 100 lowers the total by 100, while with
                            ' any other flag it raises the total by 100.
                            If snpFicha("inRetificacao").Value = "D" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If

                        ' For category D, an inRetificacao of "C" reverses the sign, and any other
                        ' flag keeps the normal sign.
                        Case "D"
                            If snpFicha("inRetificacao").Value = "C" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        ' Category F works the other way round: the normal sign applies only when
                        ' inRetificacao is "B". For example, a "+" item of 50 with flag "B" adds
                        ' 50, while with any other flag, including an empty one, it subtracts 50.
                        Case "F"
                            If snpFicha("inRetificacao").Value = "B" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        ' Categories outside P, V, D and F ignore inRetificacao and use the
                        ' operation sign directly.
                        Case Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                    End Select
                End If
                ' cdTipo 2 rows feed locVlContribuicao, using the same category, rectification and
                ' sign rules as the salary total.
                If snpFicha("cdTipo").Value = 2 Then
                    Select Case snpFicha("TpCategoria").Value
                        Case "P", "V"
                            If snpFicha("inRetificacao").Value = "D" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        Case "D"
                            If snpFicha("inRetificacao").Value = "C" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        Case "F"
                            If snpFicha("inRetificacao").Value = "B" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        ' Unlisted categories again use only inOperacao.
                        Case Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                    End Select
                End If
                ' cdTipo 3 rows feed LocVlEmpregado with the same rules. Because the cdTipo tests
                ' are separate Ifs over one value, a row can match at most one of them.
                If snpFicha("cdTipo").Value = 3 Then
                    Select Case snpFicha("TpCategoria").Value
                        Case "P", "V"
                            If snpFicha("inRetificacao").Value = "D" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        Case "D"
                            If snpFicha("inRetificacao").Value = "C" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If

                        Case "F"
                            If snpFicha("inRetificacao").Value = "B" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        ' Unlisted categories again use only inOperacao.
                        Case Else
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If

                    End Select
                End If
                ' Called for every fetched row, including cdTipo 5 rows and rows of any category.
                ' It always receives vlMensal, even when InValor selected vlIntegral for the
                ' totals above.
                Call CalcularVlAliquotaSuplementar(snpFicha("cdTipo").Value, snpFicha("cdTipoProvidenciaSuplementar").Value, snpFicha("vlMensal").Value)
                snpFicha.MoveNext()
            End While
            ' The snapshot is closed so that the second pass can reopen snpFicha with its own
            ' query.
            snpFicha.Close()
        End If
        ' The second pass always runs. Its select list and joins are the same as in the first
        ' pass, but the calculation type and the NOT EXISTS below restrict it to contracts that
        ' have no tpCalculo 1 row for the month.
        lcAux = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, "
        lcAux = lcAux & " FichaFinanceira.tpCalculo, FichaFinanceira.dtCompetencia, "
        lcAux = lcAux & " GrpmVerbas.*, Verba.TpCategoria "
        lcAux = lcAux & " FROM FichaFinanceira, GrpmVerbas, verba, " & LocTabelaWork2 & " as WW "
        ' Unlike the first pass, the conditions here are joined in a single flat group, closed by
        ' the final parenthesis after the NOT EXISTS.
        lcAux = lcAux & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba "
        lcAux = lcAux & " AND    DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        ' The same four cdTipo values are rebuilt here, so cdTipo 5 rows again reach only
        ' CalcularVlAliquotaSuplementar.
        GlFTipoVerbas = 1 & "," & 2 & "," & 3 & "," & 5
        lcAux = lcAux & " AND    GrpmVerbas.cdTipo in(" & GlFTipoVerbas & ") "
        ' This is the same cdTipoVerba filter as in the first pass. Type 3 items are kept unless
        ' the same-year tpCalculo 6 payment falls in the row's payment month, on or before its
        ' dtPagamento.
        If locTpCalculo <> 6 Then
            lcAux = lcAux & "       AND ( GrpmVerbas.cdTipoVerba IN ( 1, 2, "
            lcAux = lcAux & "               CASE WHEN (SELECT TOP 1 DTPAGAMENTO"
            lcAux = lcAux & "               FROM   FICHAFINANCEIRA FF"
            lcAux = lcAux & "               Where tpCalculo = 6"
            lcAux = lcAux & "               AND FF.cdMatricula = WW.cdMatricula"
            lcAux = lcAux & "               AND FF.sqContrato = WW.sqContrato"
            lcAux = lcAux & "               AND Year(FF.dtCompetencia) = Year(FICHAFINANCEIRA.DTCOMPETENCIA)) <= FichaFinanceira.dtPagamento "
            lcAux = lcAux & "               AND (SELECT TOP 1 moNTH(DTPAGAMENTO)"
            lcAux = lcAux & "               FROM   FICHAFINANCEIRA FF"
            lcAux = lcAux & "               Where tpCalculo = 6"
            lcAux = lcAux & "               AND FF.cdMatricula = WW.cdMatricula"
            lcAux = lcAux & "               AND FF.sqContrato = WW.sqContrato"
            lcAux = lcAux & "               AND Year(FF.dtCompetencia) = Year(FICHAFINANCEIRA.DTCOMPETENCIA)) = mONTH(FichaFinanceira.dtPagamento) "
            lcAux = lcAux & "               THEN 0"
            lcAux = lcAux & "               ELSE 3"
            lcAux = lcAux & "               END ) )"
        End If
        ' The fund filter is applied to both the item mapping and the work-table contract, as in
        ' the first pass.
        lcAux = lcAux & " and    GrpmVerbas.cdFundo = " & locCdFundoAnt
        lcAux = lcAux & " and    FichaFinanceira.cdVerba = GrpmVerbas.CdVerba "
        lcAux = lcAux & " and    WW.cdmatricula = FichaFinanceira.CdMatricula"
        lcAux = lcAux & " and    WW.sqcontrato = FichaFinanceira.sqContrato"
        lcAux = lcAux & " and    WW.cdFundoPrevidencia = " & locCdFundoAnt
        ' For locTpCalculo 6, this pass takes tpCalculo 6 rows, and for 10 it takes tpCalculo 10
        ' rows. Every other value takes tpCalculo 9 rows, which complement the tpCalculo 1 rows
        ' read in the first pass.
        If locTpCalculo = 6 Then
            lcAux = lcAux & " AND   tpCalculo = " & locTpCalculo
        ElseIf locTpCalculo = 10 Then
            lcAux = lcAux & " AND   tpCalculo = 10 "
        Else
            lcAux = lcAux & " AND   tpCalculo = 9 "
        End If
        ' Keeping only contracts with no tpCalculo 1 row on the competence date stops the two
        ' passes from counting the same contract twice.
        lcAux = lcAux & " and    NOT EXISTS( Select cdMatricula from FichaFinanceira as FF "
        lcAux = lcAux & "                     where WW.cdmatricula = FF.CdMatricula"
        lcAux = lcAux & "                       and WW.sqcontrato = FF.sqContrato"
        lcAux = lcAux & "                       and tpCalculo = 1"
        lcAux = lcAux & "                       and DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#))"
        ' If this query fails, the totals keep whatever the first pass already added.
        If Not supCreateRecordset(lcAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clmNPFFL, glbPlataforma, snpFicha) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Each row is printed and accumulated exactly as in the first pass, so the two loops must
        ' be kept in step when either is changed.
        While Not (snpFicha.EOF)
            locdetalhe = Space(132)
            ' The line layout matches the first pass: matricula/contract, item code, the amount
            ' chosen by InValor, and the calculation type.
            locdetalhe = Format6(Format6(snpFicha("cdMatricula").Value, "0", 0, 0), "@@@@@@@", 0, 0) & "/" & Format6(Format6(snpFicha("sqContrato").Value, "0", 0, 0), "@@", 0, 0) & Space(6) & Format6(Format6(snpFicha("cdverba").Value, "0", 0, 0), "@@@@", 0, 0) & Space(2) & If(snpFicha("InValor").Value = "M", Format6(Format6(snpFicha("vlMensal").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0), Format6(Format6(snpFicha("vlIntegral").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0)) & Space(2) & snpFicha("tpCalculo").Value
            FilePrintLine6(2, locdetalhe)
            ' Salary total: sign reversed for P or V with "D", for D with "C", and for F with any
            ' flag other than "B".
            If snpFicha("cdTipo").Value = 1 Then
                Select Case snpFicha("TpCategoria").Value
                    Case "P", "V"
                        If snpFicha("inRetificacao").Value = "D" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    ' Category D: only an inRetificacao of "C" reverses the sign.
                    Case "D"
                        If snpFicha("inRetificacao").Value = "C" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    ' Category F: the sign is normal only with "B". For example, a "-" item of 30
                    ' with flag "C" adds 30.
                    Case "F"
                        If snpFicha("inRetificacao").Value = "B" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case Else
                        If snpFicha("inOperacao").Value = "+" Then
                            locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        Else
                            locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        End If
                End Select
            End If
            ' The contribution total follows the same reversal rules as the salary total.
            If snpFicha("cdTipo").Value = 2 Then
                Select Case snpFicha("TpCategoria").Value
                    Case "P", "V"
                        If snpFicha("inRetificacao").Value = "D" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case "D"
                        If snpFicha("inRetificacao").Value = "C" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case "F"
                        If snpFicha("inRetificacao").Value = "B" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case Else
                        If snpFicha("inOperacao").Value = "+" Then
                            locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        Else
                            locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        End If
                End Select
            End If
            ' The employee total follows the same reversal rules.
            If snpFicha("cdTipo").Value = 3 Then
                Select Case snpFicha("TpCategoria").Value
                    Case "P", "V"
                        If snpFicha("inRetificacao").Value = "D" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case "D"
                        If snpFicha("inRetificacao").Value = "C" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case "F"
                        If snpFicha("inRetificacao").Value = "B" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case Else
                        If snpFicha("inOperacao").Value = "+" Then
                            LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        Else
                            LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        End If

                End Select
            End If
            ' As in the first pass, vlMensal is passed for every row, whatever InValor says.
            Call CalcularVlAliquotaSuplementar(snpFicha("cdTipo").Value, snpFicha("cdTipoProvidenciaSuplementar").Value, snpFicha("vlMensal").Value)
            snpFicha.MoveNext()
        End While
        ' After this close the totals hold the combined result of both passes.
        snpFicha.Close()
    End Sub

End Class
