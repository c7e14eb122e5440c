' Collects, for one employee contract and one vacation acquisition period, how much vacation pay
' has already been paid by a given provision month, split into direct vacation items,
' average-based items and a separate group around codes 1391-1394. LeituraFeriasGozadas may first
' read the amount paid at the origin for a transferred employee through BuscaValorProvAntFer. It
' then walks each matching concession row. For each row it picks payroll item codes through
' BuscaVerbaVinculo and sums the matching FichaFinanceira entries, falling back to other
' calculation runs when the first query finds nothing. Results leave through class-level fields
' (LocVlFeriasPago, LocVlFeriasPagoMedia, LocVl3159, locdtInicioConcessao, locdtFimConcessao,
' glfvlBaseFerias and glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA) and through the ByRef day
' counter, not through a return value. In every sum, an entry whose inRetificacao is neither B nor
' C is subtracted.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrProvisao
    Inherits SUControlador

    ''' <summary>
    ''' Parameters are untyped, so they arrive as Object and are pasted straight into SQL text.
    ''' PDtProvisao defines a window from itself to one day before the same day of the next month;
    ''' for a provision date on the 1st this is the whole calendar month. RetnrDiasFerias is only
    ''' ever increased here, so the caller sets its starting value.
    ''' </summary>
    Private Sub LeituraFeriasGozadas(ByVal PMatricula,
           ByVal PContrato,
           ByVal PVinculo,
           ByVal pnrPeriodo, ByVal PdtInicioPeriodo,
           ByVal PDtProvisao,
           ByVal PdtFimPeriodo,
           ByRef RetnrDiasFerias)

        ' Starts at 0 and is set to -1 once any ledger row is read. It is never reset between
        ' concession rows, so after one row yields entries the fallback queries are skipped for
        ' every later row.
        Dim locordem As Short
        Dim locdtInicio As String = ""
        Dim locdtFim As String = ""
        Dim locInTipoConcessao As String = ""
        Dim locCdVerbas As String = ""
        ' Takes the entitlement days of each joined row in turn, so after the loop it holds the
        ' last row's value, not a sum.
        Dim locNrDiasFeriasDireito As Short = 0
        ' Each loccdVerba variable holds the code that BuscaVerbaVinculo returns for this
        ' employment link and a fixed key. The SQL and the Select Case below compare ledger codes
        ' with these looked-up values, not with the digits in the variable names.
        Dim loccdVerbaBaseFerias As Short
        Dim loccdVerbaFeriasIntegral As Short
        Dim loccdVerbaFeriasProporcional As Short
        Dim loccdVerbaFeriasTerco As Short
        Dim loccdVerbaAbono As Short
        Dim loccdVerbaFeriasTercoAbono3195 As Short
        Dim loccdVerbaFeriasIntegral3125 As Short
        Dim loccdVerbaFeriasIntegral3129 As Short
        Dim loccdVerbaFeriasIntegral3158 As Short
        Dim loccdVerbaFeriasProporcional3127 As Short
        Dim loccdVerbaFeriasProporcional3131 As Short
        Dim loccdVerbaFeriasProporcional3160 As Short
        Dim loccdVerbaFeriasTerco3133 As Short
        Dim loccdVerbaFeriasTerco3135 As Short
        Dim loccdVerbaFeriasTerco3161 As Short
        Dim loccdVerbaFeriasAbono3203 As Short
        Dim loccdVerbaFeriasAbono3205 As Short
        Dim loccdVerbaFeriasAbono3163 As Short
        Dim loccdVerbaFeriasIntegral1391 As Short
        Dim loccdVerbaFeriasProporcional1393 As Short
        Dim loccdVerbaFeriasIntegral1706 As Short
        Dim loccdVerbaFeriasProporcional1708 As Short
        Dim loccdVerbaFeriasTerco1710 As Short
        Dim loccdVerbaFeriasIntegral1461 As Short
        Dim loccdVerbaFeriasProporcional1465 As Short
        Dim loccdVerbaFeriasTerco1469 As Short
        Dim loccdVerbaFeriasAbonoInteg1724 As Short
        Dim loccdVerbaFeriasAbonoProp1728 As Short
        Dim loccdVerbaFeriasTercoInteg1720 As Short
        Dim loccdVerbaFeriasTercoProp1722 As Short
        ' In the transfer branch this sums granted days (NrDiasFeriasConcedidas), and the
        ' proration divides that sum against entitlement days; inside the main loop it is simply
        ' overwritten per row.
        Dim locNrMesesTotal As Short = 0


        ' These accumulators are class fields, cleared here so each call starts from zero before
        ' the transfer branch or the ledger loop adds to them.
        LocVlFeriasPago = 0
        LocVlFeriasPagoMedia = 0

        locNrMesesTotal = 0
        LocVl3159 = 0

        '========================================
        '= Esta rotina somente é executada para funcionário transferido da origem,
        '= para se localizar as concessões e o valor do pagamento feito na origem 
        '= por conta de férias proporcionais, pois esta seria uma baixa da Provão.
        If VB6Methods.IsDate6(sncFuncionario("dtTransfOrigem").Value) Then
            ' Only the service flag "L" reads the origin payment; any other value goes straight to
            ' the local concession reading below.
            If sncFuncionario("inServicoOrigem").Value = "L" Then

                '=========================
                '= Faz a leitura do valor do pagamento realizado na origem, para abatimento 
                '= do valor que foi provisionado.
                glbsql = "Select PC.*, PA.nrdiasFeriasDireito  from PeriodoConcessao PC , PeriodoAquisicao PA "
                ' Dates are written as #mm/dd/yyyy# literals, so Format6 must keep the month first
                ' whatever the regional settings are.
                glbsql = glbsql & " where PC.cdMatricula =" & PMatricula
                glbsql = glbsql & "   and PC.sqContrato=" & PContrato
                glbsql = glbsql & "   and PC.nrPeriodo =" & pnrPeriodo
                glbsql = glbsql & "   and PC.dtInicioPeriodo =#" & VB6Methods.Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                ' The upper bound is PDtProvisao plus one month minus one day; a provision date on
                ' the 1st of a month gives the last day of that same month.
                glbsql = glbsql & "   and PC.dtInicioConcessao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDtProvisao)), "mm/dd/yyyy", 0, 0) & "#"
                glbsql = glbsql & "   and PC.cdMatricula = PA.cdMatricula "
                glbsql = glbsql & "   and PC.sqContrato= PA.sqContrato"
                glbsql = glbsql & "   and PC.nrPeriodo = PA.NrPeriodo"
                ' Uses snpWork1, so neither the main concession recordset nor glbsnapshot is
                ' touched; a failed open ends the whole method with the accumulators still at
                ' zero.
                If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork1) Then
                    Exit Sub
                End If
                Do Until snpWork1.EOF
                    '===============================
                    '= Soma dos dias de direito e das concessões.
                    locNrDiasFeriasDireito = snpWork1("NrDiasFeriasDireito").Value
                    ' Granted days accumulate across all rows, while the two amounts below are
                    ' replaced by each row, so after the loop they hold the last concession
                    ' month's values.
                    locNrMesesTotal = locNrMesesTotal + snpWork1("NrDiasFeriasConcedidas").Value

                    '===============================
                    '= Faz a leitura do valor do pagamento feito em Férias na origem referente ao 
                    '= Férias + 1/3.
                    LocVlFeriasPago = BuscaValorProvAntFer(PMatricula, PContrato, pnrPeriodo, PdtInicioPeriodo, "01/" & VB6Methods.Format6(snpWork1("dtInicioConcessao").Value, "mm/yyyy", 0, 0), "vlProvFerAdq")
                    ' This per-row base value is kept only when no days were granted; otherwise it
                    ' is replaced after the loop.
                    LocVl3159 = BuscaValorProvAntFer(PMatricula, PContrato, pnrPeriodo, PdtInicioPeriodo, "01/" & VB6Methods.Format6(snpWork1("dtInicioConcessao").Value, "mm/yyyy", 0, 0), "vlBaseFerias")
                    snpWork1.MoveNext()
                Loop

                ' Worked proration: a last-row value of 3000 with 30 entitlement days and 10
                ' granted days gives 3000 / 30 * 10 = 1000, rounded to 2 decimals by
                ' funFormataValor. With zero granted days the raw last-row values are kept.
                If locNrMesesTotal > 0 Then
                    LocVlFeriasPago = funFormataValor((LocVlFeriasPago / locNrDiasFeriasDireito) * locNrMesesTotal, 2)
                    ' LocVl3159 becomes the vlProvFerPagoAdqINSS value of the month before
                    ' PDtProvisao, discarding the vlBaseFerias reading taken in the loop.
                    LocVl3159 = BuscaValorProvAntFer(PMatricula, PContrato, pnrPeriodo, PdtInicioPeriodo, VB6VariantMethods.DateAdd6("m", -1, PDtProvisao), "vlProvFerPagoAdqINSS")
                End If

                ' Reached only when the join query opened; an open failure left the method
                ' earlier.
                snpWork1.Close()

            End If
        End If

        '=================================================================
        '= Faz a leitura das Férias Gozadas previstas e efetivas, referente ao período de concessão 
        '= pendente, caso ainda exista. 
        glbsql = "Select * from PeriodoConcessao"


        ' Keeps the concessions of this period that started by the window end, or whose
        ' dtPagamento or dtPgtoFolha falls inside the window. The parentheses keep the three OR
        ' alternatives bound under the key filters.
        glbsql = glbsql & " where cdMatricula =" & PMatricula
        glbsql = glbsql & "   and sqContrato=" & PContrato
        glbsql = glbsql & "   and nrPeriodo =" & pnrPeriodo
        glbsql = glbsql & "   and dtInicioPeriodo =#" & VB6Methods.Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbsql = glbsql & "   and (dtInicioConcessao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDtProvisao)), "mm/dd/yyyy", 0, 0) & "#"
        glbsql = glbsql & "   or dtPagamento between #" & VB6Methods.Format6(PDtProvisao, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDtProvisao)), "mm/dd/yyyy", 0, 0) & "#"
        glbsql = glbsql & "   or dtPgtoFolha between #" & VB6Methods.Format6(PDtProvisao, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDtProvisao)), "mm/dd/yyyy", 0, 0) & "#)"
        ' snpwork drives the main loop, and the inner ledger queries use glbsnapshot, so they do
        ' not move this cursor.
        If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpwork) Then
            Exit Sub
        End If

        ' These are class fields cleared here, so with no concession they stay empty; otherwise
        ' each row overwrites them and they end holding the last row's dates.
        locdtFimConcessao = ""
        locdtInicioConcessao = ""

        ' Runs only when no concession matched, in which case the loop below does not execute.
        If snpwork.EOF Then
            loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1093)
            loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1094)
            loccdVerbaFeriasTerco = BuscaVerbaVinculo(PVinculo, 1095)
            loccdVerbaAbono = BuscaVerbaVinculo(PVinculo, 1096)
            loccdVerbaBaseFerias = BuscaVerbaVinculo(PVinculo, 1026)
            loccdVerbaFeriasTercoAbono3195 = BuscaVerbaVinculo(PVinculo, 1307)
            loccdVerbaFeriasIntegral3125 = BuscaVerbaVinculo(PVinculo, 1097)
            loccdVerbaFeriasProporcional3127 = BuscaVerbaVinculo(PVinculo, 1098)

            ' locCdVerbas is a comma-separated list of literal codes pasted into "cdVerba in(...)"
            ' clauses, so it must always stay valid SQL list text and never be empty.
            locCdVerbas = "3159, 3205"
        End If

        ' These lookups do not depend on the concession row, so they are made once before the
        ' loop.
        loccdVerbaFeriasIntegral3129 = BuscaVerbaVinculo(PVinculo, 1099)
        loccdVerbaFeriasIntegral3158 = BuscaVerbaVinculo(PVinculo, 1264)
        loccdVerbaFeriasProporcional3131 = BuscaVerbaVinculo(PVinculo, 1105)
        loccdVerbaFeriasProporcional3160 = BuscaVerbaVinculo(PVinculo, 1106)
        loccdVerbaFeriasTerco3133 = BuscaVerbaVinculo(PVinculo, 1107)
        loccdVerbaFeriasTerco3135 = BuscaVerbaVinculo(PVinculo, 1108)
        loccdVerbaFeriasAbono3203 = BuscaVerbaVinculo(PVinculo, 1101)
        loccdVerbaFeriasAbono3205 = BuscaVerbaVinculo(PVinculo, 1102)
        loccdVerbaFeriasTerco3161 = BuscaVerbaVinculo(PVinculo, 1103)
        loccdVerbaFeriasAbono3163 = BuscaVerbaVinculo(PVinculo, 1104)
        loccdVerbaFeriasIntegral1391 = BuscaVerbaVinculo(PVinculo, 1330)
        loccdVerbaFeriasProporcional1393 = BuscaVerbaVinculo(PVinculo, 1331)
        loccdVerbaFeriasIntegral1706 = BuscaVerbaVinculo(PVinculo, 1419)
        loccdVerbaFeriasProporcional1708 = BuscaVerbaVinculo(PVinculo, 1420)
        loccdVerbaFeriasTerco1710 = BuscaVerbaVinculo(PVinculo, 1421)
        loccdVerbaFeriasIntegral1461 = BuscaVerbaVinculo(PVinculo, 1422)
        loccdVerbaFeriasProporcional1465 = BuscaVerbaVinculo(PVinculo, 1423)
        loccdVerbaFeriasTerco1469 = BuscaVerbaVinculo(PVinculo, 1424)
        loccdVerbaFeriasAbonoInteg1724 = BuscaVerbaVinculo(PVinculo, 1373)
        loccdVerbaFeriasAbonoProp1728 = BuscaVerbaVinculo(PVinculo, 1374)
        loccdVerbaFeriasTercoInteg1720 = BuscaVerbaVinculo(PVinculo, 1371)
        loccdVerbaFeriasTercoProp1722 = BuscaVerbaVinculo(PVinculo, 1372)

        ' Per row the order is: choose codes by period type and flag, choose the ledger competence
        ' month, count enjoyed days, then sum ledger entries.
        Do Until snpwork.EOF

            ' A type F row uses keys 1093-1098, 1026 and 1307, and any other type uses 1315-1320,
            ' 1323 and 1325. The flagged case below refines only the integral and proportional
            ' codes.
            If snpwork("inTipoPeriodo").Value = "F" Then
                If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value) Then
                    ' Nothing here sets the class flag back to False, so once any row carries the
                    ' flag it stays True after the call.
                    glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = True
                    ' Months compare as fixed-width yyyyMM text, which orders like numbers:
                    ' December of one year sorts before January of the next. If the start and
                    ' payment months both equal the provision month, keys 1093/1094 are used.
                    ' Otherwise, a concession ending in that month uses 1373/1371, and any other
                    ' row uses 1315/1316.
                    If VB6Methods.Format6(snpwork("dtInicioConcessao").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) And
                        VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) Then
                        loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1093)
                        loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1094)
                    ElseIf VB6Methods.Format6(snpwork("dtFimConcessao").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) Then
                        loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1373)
                        loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1371)
                    Else
                        loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1315)
                        loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1316)
                    End If
                Else
                    loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1093)
                    loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1094)
                End If

                loccdVerbaFeriasTerco = BuscaVerbaVinculo(PVinculo, 1095)
                loccdVerbaAbono = BuscaVerbaVinculo(PVinculo, 1096)
                loccdVerbaBaseFerias = BuscaVerbaVinculo(PVinculo, 1026)
                loccdVerbaFeriasTercoAbono3195 = BuscaVerbaVinculo(PVinculo, 1307)
                loccdVerbaFeriasIntegral3125 = BuscaVerbaVinculo(PVinculo, 1097)
                loccdVerbaFeriasProporcional3127 = BuscaVerbaVinculo(PVinculo, 1098)
                ' A concession that ended before the provision month gets the list "0", which
                ' matches only code 0; otherwise literal codes 1392 and 1394 are included.
                If VB6Methods.Format6(snpwork("dtFimConcessao").Value, "yyyyMM", 0, 0) < VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) Then
                    locCdVerbas = "0"
                Else

                    locCdVerbas = "1392, 1394"

                End If
            Else
                If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value) Then
                    glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = True
                    ' Flagged rows of other types use 1330/1419 when the concession starts in the
                    ' provision month, with no payment-month test, unlike type F. A concession
                    ' ending in that month uses 1373/1371, and any other row uses 1315/1316.
                    If VB6Methods.Format6(snpwork("dtInicioConcessao").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) Then
                        loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1330)
                        loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1419)
                    ElseIf VB6Methods.Format6(snpwork("dtFimConcessao").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) Then
                        loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1373)
                        loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1371)
                    Else
                        loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1315)
                        loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1316)
                    End If
                Else
                    loccdVerbaFeriasIntegral = BuscaVerbaVinculo(PVinculo, 1315)
                    loccdVerbaFeriasProporcional = BuscaVerbaVinculo(PVinculo, 1316)
                End If
                loccdVerbaFeriasTerco = BuscaVerbaVinculo(PVinculo, 1317)
                loccdVerbaAbono = BuscaVerbaVinculo(PVinculo, 1318)
                loccdVerbaBaseFerias = BuscaVerbaVinculo(PVinculo, 1323)
                loccdVerbaFeriasTercoAbono3195 = BuscaVerbaVinculo(PVinculo, 1325)
                loccdVerbaFeriasIntegral3125 = BuscaVerbaVinculo(PVinculo, 1319)
                loccdVerbaFeriasProporcional3127 = BuscaVerbaVinculo(PVinculo, 1320)
                ' Rows of other types always use literal codes 1391 and 1393 in the in(...) list.
                locCdVerbas = "1391, 1393"
            End If
            '=======================================
            '= Verifica Férias pagas no ano corrente. 
            If snpwork("inTransicaoVerbas").Value = "P" Then
                If VB6Methods.IsDate6(snpwork("DtPagamento").Value) Then
                    locdtInicio = "01/" & VB6Methods.Format6(snpwork("DtPagamento").Value, "mm/yyyy", 0, 0)
                Else
                    locdtInicio = "01/" & VB6Methods.Format6(snpwork("DtPgtoFolha").Value, "mm/yyyy", 0, 0)
                End If
            Else
                locdtInicio = "01/" & VB6Methods.Format6(snpwork("dtInicioConcessao").Value, "mm/yyyy", 0, 0)
            End If


            ' The end key is the concession end month; when that lies after the provision month it
            ' falls back to the concession start month.
            locdtFim = "01/" & VB6Methods.Format6(snpwork("dtFimConcessao").Value, "mm/yyyy", 0, 0)

            ' Both sides are formatted as yyyy/mm text, so the comparison is by month only,
            ' ignoring the day.
            If VB6Methods.Format6(locdtFim, "yyyy/mm", 0, 0) > VB6Methods.Format6(PDtProvisao, "yyyy/mm", 0, 0) Then
                locdtFim = "01/" & VB6Methods.Format6(snpwork("dtInicioConcessao").Value, "mm/yyyy", 0, 0)
            End If

            locNrMesesTotal = snpwork("NrDiasFeriasConcedidas").Value

            ' Overwritten by each row, so after the loop these class fields hold the last
            ' concession's dates.
            locdtFimConcessao = snpwork("dtFimConcessao").Value
            locdtInicioConcessao = snpwork("dtInicioConcessao").Value

            locInTipoConcessao = snpwork("InTipoConcessao").Value

            '===================================
            '= Ajusta o Acumulador de dias de férias Gozada.
            If snpwork("InSituacaoConcessao").Value = "F" Then
                ' Only situation "F" rows count: for example, 20 granted days plus 10 abono days
                ' add 30 to the caller's counter.
                RetnrDiasFerias = RetnrDiasFerias + (snpwork("NrDiasFeriasConcedidas").Value + snpwork("NrDiasAbonoConcedidas").Value)
            End If

            If locdtInicio = "" And locdtFim = "" Then
                GoTo proximo
            End If
            '=================================================
            '= Busca do Valor de férias Gozadas no mês
            glbsql = "Select cdVerba, inRetificacao, vlMensal, vlIntegral from FichaFinanceira"
            glbsql = glbsql & " where cdMatricula =" & PMatricula
            glbsql = glbsql & "   and sqContrato  =" & PContrato
            glbsql = glbsql & "   and dtCompetencia  = #" & VB6Methods.Format6(locdtInicio, "mm/dd/yyyy", 0, 0) & "#"
            If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0)) Then
                glbsql = glbsql & "   and tpCalculo = 3"
                glbsql = glbsql & "   and sqHabilitacao = " & snpwork("NrPeriodo").Value
            Else
                glbsql = glbsql & "   and tpCalculo = 9"
                glbsql = glbsql & "   and sqHabilitacao = 1"
            End If
            ' Opening the group with code 0 lets every later code be appended with a leading "or",
            ' and it keeps the group valid when no further code is added.
            glbsql = glbsql & "   and ( cdverba = 0  "

            If locInTipoConcessao = "R" Then
                ' Type R reads a single four-code group. If the acquisition period ends before the
                ' window end, it reads 3203/3205/3161/3163; otherwise it reads
                ' 3131/3160/3133/3135.
                If VB6Methods.Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDtProvisao)), "yyyy/mm/dd", 0, 0) Then
                    glbsql = glbsql & "    or cdVerba =" & loccdVerbaFeriasAbono3203
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbono3205
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco3161
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbono3163
                Else
                    glbsql = glbsql & "    or cdVerba =" & loccdVerbaFeriasProporcional3131
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional3160
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco3133
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco3135
                End If
            Else
                ' For flagged rows paid in an earlier month, the empty branch adds none of these
                ' codes. Every other non-R row adds the ten integral, proportional, third, abono,
                ' base and 3195 codes.
                If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) < VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0)) Then

                Else
                    glbsql = glbsql & "    or cdVerba = " & loccdVerbaFeriasIntegral
                    glbsql = glbsql & "    or  cdVerba = " & loccdVerbaFeriasProporcional
                    glbsql = glbsql & "    or  cdVerba = " & loccdVerbaFeriasTerco
                    glbsql = glbsql & "    or  cdVerba = " & loccdVerbaAbono
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral3125
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional3127
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral3129
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral3158
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaBaseFerias
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoAbono3195
                End If
            End If

            ' Flagged rows paid in an earlier month add only the 1724/1728/1720/1722 codes, and
            ' not even those for a type F concession that ended before the provision month. Every
            ' other row adds all twelve codes from 1391 to 1722.
            If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) < VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0)) Then
                If Not CBool(snpwork("inTipoPeriodo").Value = "F" And VB6Methods.Format6(snpwork("dtFimConcessao").Value, "yyyyMM", 0, 0) < VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0)) Then
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoInteg1724
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoProp1728
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoInteg1720
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoProp1722
                End If
            Else
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1391
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1393
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1706
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1708
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1710
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1461
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1465
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1469
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoInteg1724
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoProp1728
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoInteg1720
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoProp1722
            End If
            ' locCdVerbas closes the list, and the final parenthesis closes the group opened with
            ' code 0.
            glbsql = glbsql & "    or  cdVerba in( " & locCdVerbas & ")"
            glbsql = glbsql & ")"

            ' For a flagged row paid in an earlier month whose end key falls in the provision
            ' month, this appends the regular run entries (tpCalculo 9, sqHabilitacao 1) for
            ' locCdVerbas and the 1391-1469 codes. UNION removes rows equal in all four columns,
            ' so two identical entries count once.
            If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) < VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) And VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) = VB6Methods.Format6(locdtFim, "yyyymm", 0, 0)) Then
                glbsql = glbsql & " UNION "
                glbsql = glbsql & " Select cdVerba, inRetificacao, vlMensal, vlintegral from FichaFinanceira"
                glbsql = glbsql & " where cdMatricula =" & PMatricula
                glbsql = glbsql & "   and sqContrato  =" & PContrato
                glbsql = glbsql & "   and dtCompetencia  = #" & VB6Methods.Format6(locdtInicio, "mm/dd/yyyy", 0, 0) & "#"
                glbsql = glbsql & "   and tpCalculo = 9"
                glbsql = glbsql & "   and sqHabilitacao = 1"
                glbsql = glbsql & "   AND   ( cdVerba in ( " & locCdVerbas & ")"
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1391
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1393
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1706
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1708
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1710
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1461
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1465
                glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1469
                glbsql = glbsql & ")"

            End If


            ' Without a recordset argument the rows are read from glbsnapshot; a failed open ends
            ' the method with the accumulators as summed so far.
            If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                Exit Sub
            End If

            Do Until glbsnapshot.EOF

                ' Case order matters: the literal codes 1391-1394 are tested first, so a looked-up
                ' code that resolves to one of them goes to LocVl3159, not LocVlFeriasPago.
                Select Case glbsnapshot("cdVerba").Value
                    Case 1391, 1392, 1393, 1394
                        ' For a B or C entry, a flagged row paid in the provision month adds
                        ' vlIntegral. Otherwise vlMensal is added unless the row is flagged, was
                        ' paid in an earlier month and the provision month is at or after the end
                        ' key's month, in which case nothing is added. Entries with any other flag
                        ' always subtract vlMensal.
                        If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                            If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) = VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0)) Then
                                LocVl3159 = LocVl3159 + glbsnapshot("vlIntegral").Value
                            ElseIf Not CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And VB6Methods.Format6(snpwork("DtPagamento").Value, "yyyyMM", 0, 0) < VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) And VB6Methods.Format6(PDtProvisao, "YYYYMM", 0, 0) >= VB6Methods.Format6(locdtFim, "yyyymm", 0, 0)) Then
                                LocVl3159 = LocVl3159 + glbsnapshot("vlMensal").Value
                            End If
                        Else
                            LocVl3159 = LocVl3159 - glbsnapshot("vlMensal").Value
                        End If

                    ' These codes go to LocVlFeriasPago. Codes 3125, 3127, 3161, 3163, 3133, 3135,
                    ' 1393, 1708, 1461, 1469, 1728 and 1722 are not listed here, so their entries
                    ' fall to LocVlFeriasPagoMedia.
                    Case loccdVerbaFeriasIntegral, loccdVerbaFeriasProporcional,
                         loccdVerbaFeriasTerco, loccdVerbaAbono,
                         loccdVerbaFeriasIntegral3129, loccdVerbaFeriasIntegral3158,
                         loccdVerbaFeriasAbono3203, loccdVerbaFeriasAbono3205,
                         loccdVerbaFeriasProporcional3131, loccdVerbaFeriasProporcional3160,
                         loccdVerbaBaseFerias, loccdVerbaFeriasTercoAbono3195,
                         loccdVerbaFeriasAbonoInteg1724, loccdVerbaFeriasTercoInteg1720,
                         loccdVerbaFeriasIntegral1391, loccdVerbaFeriasIntegral1706,
                         loccdVerbaFeriasTerco1710, loccdVerbaFeriasProporcional1465

                        If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                            LocVlFeriasPago = LocVlFeriasPago + glbsnapshot("vlMensal").Value
                        Else
                            LocVlFeriasPago = LocVlFeriasPago - glbsnapshot("vlMensal").Value
                        End If
                    Case Else
                        ' Every code not caught above, including code 0 and any code from the
                        ' UNION not listed, feeds the average-based total.
                        If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                            LocVlFeriasPagoMedia = LocVlFeriasPagoMedia + glbsnapshot("vlMensal").Value
                        Else
                            LocVlFeriasPagoMedia = LocVlFeriasPagoMedia - glbsnapshot("vlMensal").Value
                        End If
                End Select
                ' Marks that this concession, or an earlier one, produced ledger rows, which
                ' suppresses the fallback reading below.
                locordem = -1
                glbsnapshot.MoveNext()


            Loop
            glbsnapshot.Close()

            ' Runs only when no ledger row has been read in this call so far, and retries against
            ' another calculation run.
            If locordem <> -1 Then
                ' The type R fallback reads the regular run (tpCalculo 9, sqHabilitacao 1) using
                ' the same four-code group rule as the first query, plus all twelve codes from
                ' 1391 to 1722 and locCdVerbas.
                If locInTipoConcessao = "R" Then
                    glbsql = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira"
                    glbsql = glbsql & " where cdMatricula =" & PMatricula
                    glbsql = glbsql & "   and sqContrato  =" & PContrato
                    glbsql = glbsql & "   and dtCompetencia =#" & VB6Methods.Format6(locdtInicio, "mm/dd/yyyy", 0, 0) & "#"
                    glbsql = glbsql & "   and tpCalculo = 9"
                    glbsql = glbsql & "   and sqHabilitacao = 1"
                    If VB6Methods.Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDtProvisao)), "yyyy/mm/dd", 0, 0) Then
                        glbsql = glbsql & "   and (cdVerba =" & loccdVerbaFeriasAbono3203
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbono3205
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco3161
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbono3163
                    Else
                        glbsql = glbsql & "   and (cdVerba =" & loccdVerbaFeriasProporcional3131
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional3160
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco3133
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco3135
                    End If
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1391
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1393
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1706
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1708
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1710
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1461
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1465
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1469
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoInteg1724
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoProp1728
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoInteg1720
                    glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoProp1722
                    glbsql = glbsql & "    or  cdVerba in( " & locCdVerbas & ")"
                    glbsql = glbsql & ")"

                    If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If
                    Do Until glbsnapshot.EOF
                        Select Case glbsnapshot("cdVerba").Value
                            ' Here codes 1391-1394 add or subtract vlMensal without the
                            ' payment-month conditions of the first pass.
                            Case 1391, 1392, 1393, 1394
                                If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                                    LocVl3159 = LocVl3159 + glbsnapshot("vlMensal").Value
                                Else
                                    LocVl3159 = LocVl3159 - glbsnapshot("vlMensal").Value
                                End If
                            ' Only these four codes go to LocVlFeriasPago in the type R fallback;
                            ' every other returned code goes to the average total.
                            Case loccdVerbaFeriasAbono3203, loccdVerbaFeriasAbono3205,
                                 loccdVerbaFeriasProporcional3131, loccdVerbaFeriasProporcional3160
                                If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                                    LocVlFeriasPago = LocVlFeriasPago + glbsnapshot("vlMensal").Value
                                Else
                                    LocVlFeriasPago = LocVlFeriasPago - glbsnapshot("vlMensal").Value
                                End If
                            Case Else
                                If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                                    LocVlFeriasPagoMedia = LocVlFeriasPagoMedia + glbsnapshot("vlMensal").Value
                                Else
                                    LocVlFeriasPagoMedia = LocVlFeriasPagoMedia - glbsnapshot("vlMensal").Value
                                End If
                        End Select

                        ' Setting the marker here also suppresses the fallback for all later
                        ' concession rows.
                        locordem = -1
                        glbsnapshot.MoveNext()

                    Loop
                    glbsnapshot.Close()
                Else
                    ' The non-R fallback reads run tpCalculo 3 with the row's sqHabilitacaoFicha.
                    ' A flagged row asks only for code 0, and an unflagged row asks for the full
                    ' code list.
                    If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value) Then
                        glbsql = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira"
                        glbsql = glbsql & " where cdMatricula =" & PMatricula
                        glbsql = glbsql & "   and sqContrato  =" & PContrato
                        glbsql = glbsql & "   and dtCompetencia =#" & VB6Methods.Format6(locdtInicio, "mm/dd/yyyy", 0, 0) & "#"
                        glbsql = glbsql & "   and tpCalculo = 3"
                        glbsql = glbsql & "   and sqHabilitacao = " & snpwork("sqHabilitacaoFicha").Value
                        glbsql = glbsql & "   and (cdVerba = 0 )"
                    Else
                        glbsql = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira"
                        glbsql = glbsql & " where cdMatricula =" & PMatricula
                        glbsql = glbsql & "   and sqContrato  =" & PContrato
                        glbsql = glbsql & "   and dtCompetencia =#" & VB6Methods.Format6(locdtInicio, "mm/dd/yyyy", 0, 0) & "#"
                        glbsql = glbsql & "   and tpCalculo = 3"
                        glbsql = glbsql & "   and sqHabilitacao = " & snpwork("sqHabilitacaoFicha").Value
                        glbsql = glbsql & "   and (cdVerba = " & loccdVerbaFeriasIntegral
                        glbsql = glbsql & "    or  cdVerba = " & loccdVerbaFeriasProporcional
                        glbsql = glbsql & "    or  cdVerba = " & loccdVerbaFeriasTerco
                        glbsql = glbsql & "    or  cdVerba = " & loccdVerbaAbono
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral3125
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional3127
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral3129
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral3158
                        glbsql = glbsql & "    or  cdVerba in( " & locCdVerbas & ")"
                        glbsql = glbsql & "    or  cdVerba = " & loccdVerbaBaseFerias
                        glbsql = glbsql & "    or  cdVerba = " & loccdVerbaFeriasTercoAbono3195
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1391
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1393
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1706
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1708
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1710
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasIntegral1461
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasProporcional1465
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTerco1469
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoInteg1724
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasAbonoProp1728
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoInteg1720
                        glbsql = glbsql & "    or  cdVerba =" & loccdVerbaFeriasTercoProp1722
                        glbsql = glbsql & ")"
                    End If
                    If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If

                    ' Classification here uses If/ElseIf instead of Select Case, and it tests
                    ' membership in locCdVerbas first.
                    Do Until glbsnapshot.EOF

                        ' Membership is a substring test on the list text, so a code matches
                        ' whenever its digits appear inside it, for example 391 or 139 inside
                        ' "1391, 1393". With the list "0", only code 0 matches.
                        If InStr(locCdVerbas, glbsnapshot("cdVerba").Value.ToString) > 0 Then
                            If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                                LocVl3159 = LocVl3159 + glbsnapshot("vlMensal").Value
                            Else
                                LocVl3159 = LocVl3159 - glbsnapshot("vlMensal").Value
                            End If
                        ElseIf glbsnapshot("cdVerba").Value = loccdVerbaFeriasIntegral Or glbsnapshot("cdVerba").Value = loccdVerbaFeriasProporcional _
            Or glbsnapshot("cdVerba").Value = loccdVerbaFeriasTerco Or glbsnapshot("cdVerba").Value = loccdVerbaAbono _
            Or glbsnapshot("cdVerba").Value = loccdVerbaFeriasIntegral3129 Or glbsnapshot("cdVerba").Value = loccdVerbaBaseFerias _
            Or glbsnapshot("cdVerba").Value = loccdVerbaFeriasTercoAbono3195 Then
                            ' Reached for the seven looked-up codes in the ElseIf above. Every
                            ' other returned code, including 3125, 3127, 3158 and the 1391-1722
                            ' group when not caught by the substring test, goes to the average
                            ' total.
                            If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                                LocVlFeriasPago = LocVlFeriasPago + glbsnapshot("vlMensal").Value
                            Else
                                LocVlFeriasPago = LocVlFeriasPago - glbsnapshot("vlMensal").Value
                            End If
                        Else
                            '=====================================
                            '= Omitir Base de Férias do cálculo da média dos meses. 
                            If glbsnapshot("inRetificacao").Value = "B" Or glbsnapshot("inRetificacao").Value = "C" Then
                                LocVlFeriasPagoMedia = LocVlFeriasPagoMedia + glbsnapshot("vlMensal").Value
                            Else
                                LocVlFeriasPagoMedia = LocVlFeriasPagoMedia - glbsnapshot("vlMensal").Value
                            End If
                        End If
                        glbsnapshot.MoveNext()
                    Loop
                    glbsnapshot.Close()
                End If
            End If

            ' Each flagged row overwrites glfvlBaseFerias with the ledger value for its
            ' locdtInicio month and the fixed arguments shown, so the last flagged row wins.
            If CBool(snpwork("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value) Then
                glfvlBaseFerias = BuscaValorFicha("B", "VM", PMatricula, PContrato, "01/" & VB6Methods.Format6(locdtInicio, "mm/yyyy", 0, 0), 9, 1, 3019, " ")
            End If

            ' Advances only after all ledger reads for this concession have finished and their
            ' recordsets have been closed.
            snpwork.MoveNext()

        Loop
        ' Reached when the loop ends normally; early exits on a failed ledger query return before
        ' this point.
        snpwork.Close()

proximo:

    End Sub

End Class
