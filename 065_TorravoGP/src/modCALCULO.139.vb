' Computes the monthly figures that feed a verba's average: the hourly base value, the hourly
' salary read back from FichaFinanceira, the current value or economic-indicator quote used to
' correct past months, and the folding of each month's amounts into running totals. Results travel
' through module-level fields rather than return values. CalculaMediaVerba_ValorAtual leaves
' locValorAtual and glcCotacaoFinal, ValorHoraVerbaBaseMedia leaves locValorSlrHoraMes and the
' hour counts, and CalculaMediaVerba_Base reads locValorAtual and locValorSlrHoraMes while moving
' the glcValorAux3* month amounts into the glcValorAux2* totals. Which branch runs is chosen by
' the inCorrecao and inRefBaseMedia fields of snpWorkCalculo. Database reads go through
' supCreateRecordset into shared recordsets, which are closed when the query succeeded.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports GP.Comum.Verba
Imports GP.Comum.Seleciona.Funcionario
Imports GP.Comum.Salario
Imports GARMETIX.Comum
Imports GARMETIX.Comum.Funcionario
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports GP.Comum.Entidade.FolhaPgto
Imports GP.Comum.Entidade.Empresa
Imports GP.Comum.Entidade
Imports GP.Comum.Verba.FormuladeVerbas
Imports GP.Comum.Seleciona
Imports GP.Comum.Verba.Sequencia
Imports GP.Calculo.DadosBaseCalculo.Calculo
Imports GP.Comum.Verba.Faixa
Imports GP.Calculo.DadosBaseCalculo
Imports GP.Calculo.CalculoMensal.EstruturaManual
Imports GP.Comum.Salario.Historico
Imports SULibrary
Imports VBLibrary

Partial Module modCALCULO

    ''' <summary>
    ''' Returns the hourly base for a verba's average, truncated to two decimals, or 0 when neither
    ''' the salary history nor PcdVerbaBase yields one. With correction 'H', a positive
    ''' salary-history entry for the competence month is returned at once, which skips the hour
    ''' counts further down. Otherwise it tries, in order, the ficha's monthly value over its
    ''' monthly quantity, then a recalculated media row, then LocBaseHoraAux. Example: vlMensal 3000
    ''' and QtMensal 220 give 13.6363..., truncated to 13.63.
    ''' </summary>
    Function ValorHoraVerbaBaseMedia(PcdVerbaBase, PVerba) As Double
        Dim lcVlBase As Double
        lcVlBase = 0

        If snpWorkCalculo.Item("inCorrecao").Value = "H" Then

            ' GlbMatrizHistoricoSalarial holds one entry per column, with a date in row 1 and a
            ' value in row 2. The first column whose month/year matches the competence and whose
            ' value is positive is taken.
            For I As Short = 1 To VB6ArrayMethods.UBound6(GlbMatrizHistoricoSalarial, 2)

                If VB6Methods.Format6(GlbMatrizHistoricoSalarial(1, I), "mm/yyyy", 0, 0) = VB6Methods.Format6(snpWork.Item("DtCompetencia").Value, "mm/yyyy", 0, 0) Then

                    If GlbMatrizHistoricoSalarial(2, I) > 0 Then

                        lcVlBase = TruncaDecimal(GlbMatrizHistoricoSalarial(2, I), 2)
                        Return lcVlBase
                    End If
                End If
            Next
        End If

        ' A null or non-positive base verba leaves the result at 0, unless the history path has
        ' already returned.
        If Not IsNull(PcdVerbaBase) Then

            If PcdVerbaBase > 0 Then

                ' Both the monthly value and the quantity must be positive, so the division never
                ' runs with a zero divisor.
                If arrayVerbaFicha(arrayVerbaApontador(PcdVerbaBase).Apontador).vlMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(PcdVerbaBase).Apontador).QtMensal > 0 Then
                    lcVlBase = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(PcdVerbaBase).Apontador).vlMensal / arrayVerbaFicha(arrayVerbaApontador(PcdVerbaBase).Apontador).QtMensal, 2)

                ElseIf locVerbasparaMedia <> "" And GlfRecalculoparaMedias = True Then
                    ' This is consulted only when averaging verbas are configured and a
                    ' recalculation for averages is running. The scan runs to EOF without
                    ' stopping, so when several 'B' rows match the base verba, the last one wins.
                    GlfMediaBase.MoveFirst()

                    Do Until GlfMediaBase.EOF

                        If (GlfMediaBase.Fields("IN_BASE_INTEGRAL_MES").AsString = "B" And GlfMediaBase.Fields("CD_VERBA").AsCurrency = PcdVerbaBase) Then
                            lcVlBase = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                        End If
                        GlfMediaBase.MoveNext()
                    Loop

                    ' A zero from the scan, whether from no matching row or from a zero media,
                    ' falls back to LocBaseHoraAux, the same value the final Else uses.
                    If lcVlBase = 0 Then
                        lcVlBase = LocBaseHoraAux
                    End If
                Else
                    lcVlBase = LocBaseHoraAux
                End If

                ' For verbas referenced by value with base-media option 3 or 4, the base verba's
                ' hourly salary converts this month's monthly and integral values into hour
                ' counts. These go into module-level fields and do not change the returned base.
                ' Example: vlMensal 1500 at 12.5 per hour gives locQtHorasMensal 120.
                If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).TpReferencia.Value = "V" And (snpWorkCalculo.Item("inRefBaseMedia").Value = 3 Or snpWorkCalculo.Item("inRefBaseMedia").Value = 4) Then

                    ' tpCalculo 9 and habilitação 1 are passed as fixed values, and the empty last
                    ' argument makes BuscaSalarioHora match the competence date exactly.
                    locValorSlrHoraMes = BuscaSalarioHora(snpWork.Item("cdMatricula").Value, snpWork.Item("Sqcontrato").Value, CDate(snpWork.Item("DtCompetencia").Value), 9, 1, CInt(PcdVerbaBase), "")

                    ' Without a positive rate, the hour fields keep whatever values they held
                    ' before.
                    If locValorSlrHoraMes > 0 Then
                        locQtHorasMensal = snpWork.Item("vlMensal").Value / locValorSlrHoraMes
                    End If

                    If locValorSlrHoraMes > 0 Then
                        locqtHorasIntegral = snpWork.Item("vlIntegral").Value / locValorSlrHoraMes
                    End If
                End If
            End If
        End If

        Return lcVlBase
    End Function

    ''' <summary>
    ''' Reads the FichaFinanceira row for one employee contract, calculation type and verba. It
    ''' returns vlMensal divided by qtMensal, truncated to four decimals. It returns 0 when PVerba
    ''' is 0, when the query fails or finds no row, or when either figure is not positive. Example:
    ''' 1234.56 over 220 gives 5.6116.
    ''' </summary>
    Function BuscaSalarioHora(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PData$, ByVal PtpCalculo As Short, ByVal PsqHabilitacao As Short, ByVal PVerba As Short, ByVal PDataAtual$) As Double
        'PDataAtual (vazia quando não usada) - força a trazer o último valor de cálculo buscado numa competência futura
        BuscaSalarioHora = 0

        If PVerba = 0 Then
            Exit Function
        End If

        glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral, vlComplemento"
        glbSQL = glbSQL & " From FichaFinanceira"
        glbSQL = glbSQL & " Where cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " and sqContrato = " & pSqContrato

        ' When PDataAtual is a valid date, the filter becomes a range from PData to PDataAtual,
        ' and the descending order below makes the latest competence in that range the row read.
        ' Otherwise only PData's competence matches. Dates are written as mm/dd/yyyy between #
        ' signs.
        If VB6Methods.IsDate6(PDataAtual) Then
            glbSQL = glbSQL & "  and dtCompetencia between  #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAtual, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        End If

        glbSQL = glbSQL & " and tpCalculo = " & PtpCalculo

        ' Calculation type 3 matches every habilitação; all other types are restricted to
        ' PsqHabilitacao.
        If PtpCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & PsqHabilitacao
        End If

        glbSQL = glbSQL & " and cdVerba = " & PVerba
        glbSQL = glbSQL + " order by dtCompetencia Desc"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then

            ' Only the first row, the latest competence, is used.
            If Not glbSnapShot.EOF Then

                If glbSnapShot.Item("vlMensal").Value > 0 And glbSnapShot.Item("QtMensal").Value > 0 Then
                    BuscaSalarioHora = TruncaDecimal((glbSnapShot.Item("vlMensal").Value) / (glbSnapShot.Item("QtMensal").Value), 4)
                End If
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Folds one month's amounts, held in the glcValorAux3* accumulators, into the glcValorAux2*
    ''' totals, after optionally replacing them with a corrected current value. glcValorAux1 counts
    ''' the months taken. A month is skipped entirely, leaving its accumulators and the counter
    ''' untouched, when the six month amounts sum to 0 or when a 13th-salary average already counts
    ''' nrMesesPeriodo months.
    ''' </summary>
    Sub CalculaMediaVerba_Base(ByVal PDataInicio As String, ByVal PdtCompetVerbaMedia As String, ByVal PVerba As Short, ByVal PVlMedia As Double, ByVal PinOpcaoMedia As Short, ByVal PCalcProvisao As Short, ByVal dadosSelecaoFuncionario As Seleciona)
        If glcValorAux3P + glcValorAux3PC + glcValorAux3PD + glcValorAux3D + glcValorAux3DC + glcValorAux3DD <> 0 _
                AndAlso Not (snpWorkCalculo.Item("cdTipoMedia").Value = enuTipoMedia.enuDecimoTerceiro And (glcValorAux1 + 1) > snpWorkCalculo.Item("nrMesesPeriodo").Value) Then

            glcValorAux1 = glcValorAux1 + 1
            locValorAtualMedia = locValorAtual

            If snpWorkCalculo.Item("inRefBaseMedia").Value = 3 Or snpWorkCalculo.Item("inRefBaseMedia").Value = 4 Then
                If snpWorkCalculo.Item("inCorrecao").Value = "H" Then
                    ' Each month is stored in MatrizMediaValorAtual at its month offset from
                    ' PDataInicio plus one, so a January start with a March competence lands in
                    ' slot 3. The stored value here is the module-level locValorSlrHoraMes.
                    MatrizMediaValorAtual(VB6VariantMethods.DateDiff6("m", PDataInicio, PdtCompetVerbaMedia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1).dtMediaValorAtual = PdtCompetVerbaMedia
                    MatrizMediaValorAtual(VB6VariantMethods.DateDiff6("m", PDataInicio, PdtCompetVerbaMedia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1).vlMediaValorAtual = locValorSlrHoraMes
                End If

            ElseIf (snpWorkCalculo.Item("inCorrecao").Value = "U" Or snpWorkCalculo.Item("inCorrecao").Value = "V") And locValorAtual > 0 Then

                ' Corrections 'U' and 'V' apply only when locValorAtual is positive. Under 'U', a
                ' verba with a blank formula (empty, a space, or '& #') or a nonzero PCalcProvisao
                ' takes locValorAtual unchanged. Otherwise a base value is chosen and run through
                ' the verba formula.
                If snpWorkCalculo.Item("inCorrecao").Value = "U" Then

                    If (Trim(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula) = "" Or Trim(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula) = " " Or Trim(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula) = "& #") Or PCalcProvisao Then
                        locValorAtualMedia = locValorAtual
                    Else
                        ' PinOpcaoMedia is a Short compared with True, which converts to -1 here.
                        ' This branch therefore needs a positive PVlMedia and PinOpcaoMedia equal
                        ' to -1; otherwise the value is read from the ficha for the competence
                        ' month.
                        If PVlMedia > 0 And PinOpcaoMedia = True Then
                            locValorAtualMedia = PVlMedia
                        Else
                            locValorAtualMedia = BuscaValorFicha("B", "VX", sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, PdtCompetVerbaMedia, 9, 1, PVerba, "N")
                        End If

                        ' FormulaVerba hands back its result through glcForm_ValorEtapa, which is
                        ' read and then reset to 0.
                        FormulaVerba(PVerba, locValorAtualMedia, 0, 0, dadosSelecaoFuncionario, False)
                        locValorAtualMedia = glcForm_ValorEtapa
                        glcForm_ValorEtapa = 0
                    End If
                Else
                    locValorAtualMedia = locValorAtual
                End If

                ' The matrix keeps the corrected value as it stands before the proportional
                ' reduction below.
                MatrizMediaValorAtual(VB6VariantMethods.DateDiff6("m", PDataInicio, PdtCompetVerbaMedia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1).dtMediaValorAtual = PdtCompetVerbaMedia
                MatrizMediaValorAtual(VB6VariantMethods.DateDiff6("m", PDataInicio, PdtCompetVerbaMedia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1).vlMediaValorAtual = locValorAtualMedia

                ' With base-media option 2, the value is scaled to the monthly quantity when the
                ' integral quantity is larger. Example: 3000 with integral 30 and monthly 15
                ' becomes 1500.
                If snpWorkCalculo.Item("inRefBaseMedia").Value = 2 And locQtIntegralMedia > 0 And locQtMensalMedia > 0 Then
                    If locQtIntegralMedia > locQtMensalMedia Then
                        locValorAtualMedia = locValorAtualMedia / locQtIntegralMedia * locQtMensalMedia
                    End If
                End If

                ' Only accumulators that are already positive take the corrected value, so a side
                ' with no amount stays at 0. The four PC/PD/DC/DD accumulators are zeroed, leaving
                ' the corrected value as the whole month amount.
                If glcUltimoValorMedia > 0 Then
                    glcUltimoValorMedia = locValorAtualMedia
                End If
                If glcValorAux3P > 0 Then
                    glcValorAux3P = locValorAtualMedia
                End If
                If glcValorAux3D > 0 Then
                    glcValorAux3D = locValorAtualMedia
                End If
                glcValorAux3PC = 0
                glcValorAux3PD = 0
                glcValorAux3DC = 0
                glcValorAux3DD = 0

            ElseIf snpWorkCalculo.Item("inCorrecao").Value = "S" Then
                Call MediaCorrecao(PdtCompetVerbaMedia)
            End If

            ' With inMaiorBase 'S', months are added only while the counter is below nrMaiorBase.
            ' Each adds whichever set, glcValorAux4* or glcValorAux3*, has the larger net total P
            ' + PC - PD + D + DD - DC, and ties take glcValorAux3*. Example: nrMaiorBase 3 adds
            ' the first two months taken and none after.
            If snpWorkCalculo.Item("inMaiorBase").Value = "S" Then

                If Not glcValorAux1 >= snpWorkCalculo.Item("nrMaiorBase").Value Then

                    If glcValorAux4P + glcValorAux4PC - glcValorAux4PD + (glcValorAux4D + glcValorAux4DD - glcValorAux4DC) > glcValorAux3P + glcValorAux3PC - glcValorAux3PD + (glcValorAux3D + glcValorAux3DD - glcValorAux3DC) Then

                        glcValorAux2P = glcValorAux2P + glcValorAux4P
                        glcValorAux2PC = glcValorAux2PC + glcValorAux4PC
                        glcValorAux2PD = glcValorAux2PD + glcValorAux4PD
                        glcValorAux2D = glcValorAux2D + glcValorAux4D
                        glcValorAux2DC = glcValorAux2DC + glcValorAux4DC
                        glcValorAux2DD = glcValorAux2DD + glcValorAux4DD
                    Else
                        glcValorAux2P = glcValorAux2P + glcValorAux3P
                        glcValorAux2PC = glcValorAux2PC + glcValorAux3PC
                        glcValorAux2PD = glcValorAux2PD + glcValorAux3PD
                        glcValorAux2D = glcValorAux2D + glcValorAux3D
                        glcValorAux2DC = glcValorAux2DC + glcValorAux3DC
                        glcValorAux2DD = glcValorAux2DD + glcValorAux3DD
                    End If

                End If
            Else
                ' Without the larger-base option, every month taken is added as it stands.
                glcValorAux2P = glcValorAux2P + glcValorAux3P
                glcValorAux2PC = glcValorAux2PC + glcValorAux3PC
                glcValorAux2PD = glcValorAux2PD + glcValorAux3PD
                glcValorAux2D = glcValorAux2D + glcValorAux3D
                glcValorAux2DC = glcValorAux2DC + glcValorAux3DC
                glcValorAux2DD = glcValorAux2DD + glcValorAux3DD
            End If

            ' Clearing the month accumulators means the next call sees a zero sum, and skips,
            ' unless new amounts are loaded first.
            glcValorAux3P = 0
            glcValorAux3PC = 0
            glcValorAux3PD = 0
            glcValorAux3D = 0
            glcValorAux3DC = 0
            glcValorAux3DD = 0
        End If

    End Sub

    ''' <summary>
    ''' Sets the reference figures for the current month's average: glcCotacaoFinal receives an
    ''' economic-indicator quote, or locValorAtual receives the verba's current value, depending on
    ''' inRefBaseMedia and inCorrecao. Both start at 0 and stay 0 when no branch applies (correction
    ''' 'H', for instance) or when a lookup finds nothing.
    ''' </summary>
    Sub CalculaMediaVerba_ValorAtual(ByVal dadosSelecaoFuncionario As Seleciona)

        glcCotacaoFinal = 0

        locValorAtual = 0

        ' Base-media option 5 uses the monthly indicator configured on the calculation row, quoted
        ' at glcDataCalculo. A missing quote is written as a line to file number 1 and leaves
        ' glcCotacaoFinal at 0.
        If snpWorkCalculo.Item("inRefBaseMedia").Value = 5 Then

            glbSQL = "Select Cotacao.* from Cotacao, IndicadorEconomico"
            glbSQL = glbSQL & "  Where IndicadorEconomico.cdIndicador =" & snpWorkCalculo.Item("cdIndicadorEconomico").Value
            glbSQL = glbSQL & "  and IndicadorEconomico.tpIndicador ='M'"
            glbSQL = glbSQL & "  and Cotacao.cdIndicador =" & snpWorkCalculo.Item("cdIndicadorEconomico").Value
            glbSQL = glbSQL & "  and DtCotacao =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
                If glbSnapShot.EOF Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario.Item("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario.Item("Sqcontrato").Value) & " Cotação não Cadastrada p/ Ind.Econômico=" & snpWorkCalculo.Item("cdIndicadorEconomico").Value & " Mês=" & glcDataCalculo, SPC(0), "")
                Else
                    glcCotacaoFinal = glbSnapShot.Item("VlCotacao").Value
                End If

                glbSnapShot.Close()
            End If
        ElseIf snpWorkCalculo.Item("inCorrecao").Value = "S" Then
            ' Correction 'S' instead takes the indicator from the employee's branch
            ' (cdIndicadorMedia). A missing branch or a missing quote is written to the same file,
            ' and a branch without a positive indicator leaves the quote at 0.
            glbSQL = "SELECT * From Filial"
            glbSQL = glbSQL & " Where cdFilial=" & sncFuncionario.Item("cdFilial").Value

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork1) = True Then
                If snpWork1.EOF Then

                    VB6FileMethods.FilePrintLine6(1, "Filial (" & sncFuncionario.Item("cdFilial").Value & ") Funcionário (" & sncFuncionario.Item("cdMatricula").Value & "/" & sncFuncionario.Item("Sqcontrato").Value & ") Não Cadastrada ")
                ElseIf snpWork1.Item("cdIndicadorMedia").Value > 0 Then
                    glbSQL = "SELECT vlCotacao From IndicadorEconomico, Cotacao"
                    glbSQL = glbSQL & " Where (IndicadorEconomico.tpIndicador='M'"
                    glbSQL = glbSQL & " and IndicadorEconomico.cdIndicador = " & snpWork1.Item("cdIndicadorMedia").Value & ")"
                    glbSQL = glbSQL & " and (Cotacao.cdIndicador = IndicadorEconomico.cdIndicador"
                    glbSQL = glbSQL & " and Cotacao.dtCotacao=#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) = True Then
                        If snpWork2.EOF Then
                            VB6FileMethods.FilePrintLine6(1, "Indicador Econômico para correção Média sem Cotação p/ o Mês de Cálculo (Indicador Econômico = " & snpWork1.Item("cdIndicadorMedia").Value & ")")

                        Else
                            glcCotacaoFinal = snpWork2.Item("VlCotacao").Value
                        End If

                        snpWork2.Close()
                    End If
                End If

                snpWork1.Close()
            End If
        ElseIf snpWorkCalculo.Item("inCorrecao").Value = "U" Or snpWorkCalculo.Item("inCorrecao").Value = "V" Then
            ' Corrections 'U' and 'V' value the current verba from snpWork when its ficha movement
            ' flag is 'M'. Any other flag uses the in-memory ficha's vlIntegral.
            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo.Item("cdVerba").Value).Apontador).inMovtoVarNormal.Value = "M" Then
                ' The same three blank-formula forms as in CalculaMediaVerba_Base ('', a space, '&
                ' #') skip the formula and take vlIntegral.
                If (Trim(arrayVerbaSequencia(arrayVerbaApontador(snpWorkCalculo.Item("cdVerba").Value).ApontadorVerbaSequencia).dsFormula) = "" Or Trim(arrayVerbaSequencia(arrayVerbaApontador(snpWorkCalculo.Item("cdVerba").Value).ApontadorVerbaSequencia).dsFormula) = " " Or Trim(arrayVerbaSequencia(arrayVerbaApontador(snpWorkCalculo.Item("cdVerba").Value).ApontadorVerbaSequencia).dsFormula) = "& #") Then
                    locValorAtual = snpWork.Item("vlIntegral").Value
                Else
                    ' A vlAuxiliar equal to vlIntegral is taken directly. Only a differing
                    ' vlAuxiliar is run through the verba formula, with the result read from
                    ' glcForm_ValorEtapa and that field then reset to 0.
                    If snpWork.Item("vlAuxiliar").Value = snpWork.Item("vlIntegral").Value Then
                        locValorAtual = snpWork.Item("vlIntegral").Value
                    Else
                        locValorAtual = snpWork.Item("vlAuxiliar").Value
                        FormulaVerba(snpWorkCalculo.Item("cdVerba").Value, locValorAtual, 0, 0, dadosSelecaoFuncionario, False)
                        locValorAtual = glcForm_ValorEtapa
                        glcForm_ValorEtapa = 0
                    End If

                End If
            Else
                locValorAtual = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo.Item("cdVerba").Value).Apontador).vlIntegral
            End If
        End If

    End Sub

End Module
