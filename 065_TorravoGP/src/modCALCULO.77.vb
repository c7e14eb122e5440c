' Computes complementary-payroll differences for one category of pay items (verbas) per call. It
' compares each item's newly calculated amounts with what is already recorded for the same
' matrícula and contract, and keeps only the difference. Every item is reached in
' calculation-sequence order through arrayVerbaSequencia, then arrayVerbaApontador, then
' arrayVerbaFicha. Stored values come from BuscaValorFicha, or, for terminations, from ValorFicha,
' whose result is read back from the entry that pointer 0 maps to. Two steps run on every call
' whatever the category: blanking FGTS destination items and accumulating the RRA totals
' locVlrVantagem_D and locVlrProvento_D. A caller that loops over categories therefore repeats
' them once per call.
Option Explicit On

Imports GP.Pessoal.Controller

Imports GP.Pessoal.View

Imports System.Math
Imports Torravo.GP.Model

Imports GP.Pessoal.View.frmAviso
Imports GP.Pessoal.View.fmCadastroGRRF
Imports VBLibrary

Partial Public Module modCALCULO


#Region "Nova Forma de Pagamento de Diferença Complementar"

    ''' <summary>
    ''' PCategoria picks the items to process; only "P", "V", "D" and "F" have a branch.
    ''' PVerbaCalculo is compared only with VerbaRRA_Retroativo, which decides whether the RRA
    ''' totals are gathered. ehCalculoRetroativo only changes the provento outcome when the stored
    ''' amount covers or exceeds the new one. Nothing is returned: results are written into the
    ''' arrayVerbaFicha entries and into totals that are not declared in this method.
    ''' </summary>
    Public Sub FormulaVerbaDifComplementar(ByVal PCategoria As Object, _
                                           ByVal PVerbaCalculo As Short, _
                                           Optional ehCalculoRetroativo As Boolean = False)

        ' This method only reads the flag and never sets it, so whether a repeated call is stopped
        ' depends on whatever code marks the difference as processed.
        If locProcessouDifer = enuProcessamentoComplementar.enuProcessou Then Exit Sub

        ' These hold the stored credit (C) and debit (D) fetched for the current item. The Temp
        ' pair serves proventos and vantagens and is read again in the provento shortfall formula
        ' further down; the B pair serves descontos.
        Dim LocVlrFichaTempC As Double
        Dim LocVlrFichaTempD As Double
        Dim locVlrFichaBC As Double
        Dim locVlrFichaBD As Double


        ' The bound comes from arrayVerbaFicha while each step reads arrayVerbaSequencia(Y), so
        ' the sequence array needs at least that many entries. Each item is found by mapping its
        ' code through arrayVerbaApontador to an index into arrayVerbaFicha, the same lookup
        ' repeated on every line below.
        For Y = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)

            ' These are reset for every item, so a stored value fetched for the previous item
            ' never enters this item's difference formula. This matters most for the provento
            ' shortfall, which subtracts both Temp values.
            LocVlrFichaTempC = 0
            LocVlrFichaTempD = 0
            locVlrFichaBC = 0
            locVlrFichaBD = 0

            'DIFERENCA COMPLEMENTAR GERAR DIFERENCAS DO FGTS NA FOLHA DA RESCISAO
            If glcTipoCalculo = 2 And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).cdverbaDestino).Apontador).inOpcoesVerba(10) = 6 _
            Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(10) = 6) Then

                'necessario para nao gerar valor em dobro
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).cdverbaDestino).Apontador).vlIntegral = 0
                ' The destination item is found by mapping this item's cdverbaDestino through
                ' arrayVerbaApontador. Its vlMensal is set to a tiny negative number and its
                ' vlIntegral to 0, so it fails every vlMensal > 0 test in this method. This runs
                ' before the category filter, in calculation type 2, whenever option 10 of the
                ' item or of its destination equals 6.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).cdverbaDestino).Apontador).vlMensal = -0.00000000001
                ' Both the item and its destination lose their complement text, while only the
                ' destination's amounts are blanked.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlComplemento.Value = ""
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).cdverbaDestino).Apontador).vlComplemento.Value = ""

            End If

            'Armazenando dados para criar uma verba de Bruto/Liquido RRA
            If (PVerbaCalculo = enuCodigosVerba.VerbaRRA_Retroativo) Then

                ' The RRA totals are gathered before the category filter, so they grow on every
                ' call made with VerbaRRA_Retroativo. Vantagens add vlIntegralD whatever its sign.
                If (glcTipoCalculo = enuTipoCalculo.enuRRA) And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "V") Then
                    locVlrVantagem_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD
                End If

                ' Proventos add only a positive vlIntegralD, taken as it stands before any
                ' reconciliation below. The provento shortfall branch later adds to the same
                ' locVlrProvento_D total again.
                If (glcTipoCalculo = enuTipoCalculo.enuRRA) And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "P") And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD > 0) Then
                    locVlrProvento_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD
                End If

            End If


            'SENCAO DE PROVENTOS
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value <> PCategoria Then
                ' Items of other categories stop here, after the shared steps above. With an
                ' unrecognised PCategoria, items whose TpCategoria happens to match still pass,
                ' but no branch below acts on them.
                Continue For
            End If

            'CATEGORIA PROVENTOS
            If PCategoria = "P" Then

                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "P" Then

                    'BUSCANDO VALORES DA FICHA CUSTO
                    If (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC > 0) Then

                        ' The stored credit is looked up for the employee's matrícula and contract
                        ' at glcDataCalculo under the complementary calculation type, kind "VM",
                        ' for this item's code.
                        LocVlrFichaTempC = BuscaValorFicha("C", "VM", sncFuncionario("cdMatricula").Value, _
                                                                   sncFuncionario("Sqcontrato").Value, _
                                                                   glcDataCalculo, _
                                                                   locTpCalculoComplementar, 1, _
                                                                   arrayVerbaSequencia(Y).cdVerba, "W")

                        ' vlIntegralC is zeroed right after, so only the else path leaves a trace.
                        ' With vlIntegralC 20 and a stored credit of 30, vlIntegralD grows by 30.
                        ' With vlIntegralC 100 and a stored 30, vlIntegralD is untouched.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC >= LocVlrFichaTempC Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC -= LocVlrFichaTempC
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += LocVlrFichaTempC
                        End If

                        ' Clearing vlIntegralC here means the debit step below starts from
                        ' vlIntegralC 0 whenever a positive credit was present. A credit just
                        ' pushed into vlIntegralD makes that step run.
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC = 0

                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD > 0 Then

                        LocVlrFichaTempD = BuscaValorFicha("D", "VM", sncFuncionario("cdMatricula").Value, _
                                                                   sncFuncionario("Sqcontrato").Value, _
                                                                   glcDataCalculo, _
                                                                   locTpCalculoComplementar, 1, _
                                                                   arrayVerbaSequencia(Y).cdVerba, "W")

                        ' The >= path rebuilds vlIntegralD from vlIntegralC (0 after the step
                        ' above), but the entry is cleared right after, so only the else path
                        ' survives. For example, vlIntegralD 10 against a stored debit of 40 adds
                        ' 40 to vlIntegralC.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD >= LocVlrFichaTempD Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC - LocVlrFichaTempD
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC += LocVlrFichaTempD
                        End If

                        ' After both steps vlIntegralD is never positive. vlIntegralC can be
                        ' nonzero only through a stored debit larger than the entry's vlIntegralD,
                        ' or through a starting vlIntegralC that was not positive.
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = 0

                    End If

                    ' Only a positive monthly value gets a difference, so items blanked with the
                    ' tiny negative value are skipped. Terminations where vlMensal is not positive
                    ' but vlTemporario is are handled in the ElseIf further down.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > 0 Then

                        'verifica se a gravacao interfere no valor da ficha
                        If ((glcOpcaoCalculo = enuOpcaoCalculo.RescisaoParcial Or _
                            glcOpcaoCalculo = enuOpcaoCalculo.CalculoRescisaoComplementar) And _
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inMovtoVarNormal.Value = "V") Then
                            ' In partial or complementary termination runs, items with
                            ' inMovtoVarNormal "V" get no stored base. The comparison below then
                            ' leaves their full vlMensal in place.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0

                        Else 'Verifica se eh rescisao
                            ' The entry mapped from pointer 0 acts as scratch here. After each
                            ' ValorFicha call its vlMensal is copied into this item's vlAuxiliar.
                            If glcTipoCalculo = 2 Then
                                arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlAuxiliar = 0

                                'verificando se eh pd a 100% de adiantamento
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(9) = 1 Then
                                    ' The only difference from the other path is the -1 passed as
                                    ' the third argument instead of 0, and the absence of the
                                    ' extra type-1 lookup.
                                    ValorFicha("VM", locTpCalculoRescisaoCompl, -1, "C", locDataRescisaoCompl, _
                                                arrayVerbaSequencia(Y).cdVerba, 0, 0)


                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                                Else
                                    'TRAVAR A FERIAS EM DOBRO
                                    ValorFicha("VM", locTpCalculoRescisaoCompl, 0, "C", locDataRescisaoCompl, _
                                                arrayVerbaSequencia(Y).cdVerba, 0, 0)

                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                                    ' When the rescission-complement type is enuRescisao, the
                                    ' amount stored under calculation type 1 is added to the
                                    ' stored value. That lookup uses the first day of the
                                    ' termination month: a termination in March gives "01/03/"
                                    ' followed by its year. The two amounts are added as Decimal
                                    ' and the total is stored back in the Double field.
                                    If locTpCalculoRescisaoCompl = enuTipoCalculo.enuRescisao Then

                                        ValorFicha("VM", 1, 0, "C", "01/" & VB6Methods.Format6(glcDtRescisao, "mm/yyyy", 0, 0), _
                                                   arrayVerbaSequencia(Y).cdVerba, 0, 0)

                                        'SOMANDO VALOR DA 13. SALARIO + RESCISAO COMPLEMENTAR
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = _
                                                            CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar) + CDec(arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal)
                                    End If

                                End If


                            Else 'nao eh Rescisao

                                ' Outside terminations the stored base is this item's value under
                                ' the complementary type at glcDataCalculo. The amount
                                ' ValorFichaVerba yields for Adiantamento13 with this item's code
                                ' is added to it, and both are read back from the pointer-0 entry.
                                ValorFicha("VM", locTpCalculoComplementar, 0, "C", glcDataCalculo, _
                                           arrayVerbaSequencia(Y).cdVerba, 0, 0)

                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                                'TRATAMENTO PARA VERBA AD. ADIANTAMONTO DE 13. SALARIO
                                ValorFichaVerba("VM", enuCodigosVerba.Adiantamento13 _
                                           , 0, "C", glcDataCalculo, _
                                           arrayVerbaSequencia(Y).cdVerba, 0)

                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar += arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                                ' Items marked inNaoPagaDifFolhaCompl take the stored total as
                                ' their own monthly and integral value instead of a difference.
                                ' Zeroing vlAuxiliar then makes the comparison below skip the
                                ' subtraction.
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inNaoPagaDifFolhaCompl = True Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0
                                End If

                                'Verifica caso seja diferenca de licenca premio, uso diferenca de desligamento guardado antes de descontar DIT
                                If glcTipoCalculo = 10 _
                                And glcOpcaoCalculo = 2 _
                                And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0 _
                                And sncFuncionario("TemDecimoNTransita").Value = 1 _
                                And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).tpCalculo = enuTipoCalculo.enuDecimoTerceiro Then
                                    ' This runs only when vlAuxiliar is 0 at this point, which
                                    ' includes the inNaoPagaDifFolhaCompl reset just above. It
                                    ' also needs calculation type 10, option 2, TemDecimoNTransita
                                    ' equal to 1 and an item whose tpCalculo is enuDecimoTerceiro.
                                    ' The base is then fetched as kind "B" under the 13th-salary
                                    ' type.
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar _
                                    = BuscaValorFicha("B", "VM", _
                                                       sncFuncionario("cdMatricula").Value, _
                                                       sncFuncionario("Sqcontrato").Value, _
                                                       glcDataCalculo, enuTipoCalculo.enuDecimoTerceiro, 1, _
                                                       arrayVerbaSequencia(Y).cdVerba, "W")


                                End If

                            End If 'FIM VERIFICAR RESCISAO

                        End If 'FIM IGNORARVERBACOMPLEMENTAR

                        ' vlAuxiliar now holds what is already recorded for this item. If the new
                        ' vlMensal is larger, only the excess is paid: vlMensal 1000 against
                        ' vlAuxiliar 800 leaves 200.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar > 0 Then
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar Then
                                ' Ficha Financeira
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal -= arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                            ElseIf glcTipoCalculo = enuTipoCalculo.enuRescisao Then
                                ' In a termination where the stored amount covers or exceeds the
                                ' new one, the item pays nothing this month.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                            ElseIf ehCalculoRetroativo Then
                                ' A retroactive call also clears vlIntegral, so no integral amount
                                ' is left from this item either.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegral = 0
                            Else
                                ' Here vlMensal is at most vlAuxiliar, so the shortfall is not
                                ' negative: vlAuxiliar 1000 and vlMensal 800 give 200. The stored
                                ' credit and debit fetched above are subtracted (both 0 when
                                ' neither integral was positive), the result is added to
                                ' vlIntegralD, and vlMensal ends at 0.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar) - CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal)
                                'alterado para passar o valor no debito e nao zerar para gerar as referencias da rubrica
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal - (LocVlrFichaTempD + LocVlrFichaTempC))
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0

                                ' A debit of a cent or less, including exactly 0.01, is dropped to
                                ' 0. Larger debits also feed locVlrProvento_D, the same total the
                                ' RRA step adds to.
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD > 0.01 Then
                                    locVlrProvento_D += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = 0
                                End If

                            End If

                            'Teste para as verbas Benefício Eventual - CAF
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal = 0 _
                           And locTpCalculoComplementar = enuTipoCalculo.enuPagamento And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).InHabilitadoMovto.Value = "F" Then

                            ' This is reached only when there is no positive stored base. The item
                            ' is marked base-only for the complementary payroll when the entry
                            ' mapped from code 2200 has QtMensal 0, the complementary type is
                            ' enuPagamento and this item's InHabilitadoMovto is "F".
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inVerbaSomenteBaseFolhaComplementar = True

                        End If

                    ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlTemporario > 0 _
                       And glcTipoCalculo = enuTipoCalculo.enuRescisao Then

                        ' On this path vlMensal is not positive, so the termination comparison
                        ' uses vlTemporario against the value ValorFicha gives for the
                        ' rescission-complement type and date, with -1 as its third argument.
                        ValorFicha("VM", locTpCalculoRescisaoCompl, _
                                   -1, "C", locDataRescisaoCompl, _
                                   arrayVerbaSequencia(Y).cdVerba, 0, 0)

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar > 0 Then
                            ' A vlTemporario above the stored amount is reduced by it: 700 against
                            ' 500 leaves 200. Otherwise the stored amount minus vlMensal (at most
                            ' 0 here) is added to vlIntegralD, and vlMensal is cleared.
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlTemporario > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar Then
                                ' Ficha Financeira
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlTemporario -= arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar - arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                            End If
                        End If
                    End If

                End If


                'CATEGORIA VANTAGENS
            ElseIf PCategoria = "V" Then

                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "V" Then

                    ' Vantagens repeat the provento reconciliation of the integrals step for step,
                    ' using the same Temp variables and ending in the same state.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC > 0 Then

                        LocVlrFichaTempC = BuscaValorFicha("C", "VM", sncFuncionario("cdMatricula").Value, _
                                                                   sncFuncionario("Sqcontrato").Value, _
                                                                   glcDataCalculo, _
                                                                   locTpCalculoComplementar, 1, _
                                                                   arrayVerbaSequencia(Y).cdVerba, "W")

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC >= LocVlrFichaTempC Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC -= LocVlrFichaTempC
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += LocVlrFichaTempC
                        End If

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC = 0

                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD > 0 Then

                        LocVlrFichaTempD = BuscaValorFicha("D", "VM", sncFuncionario("cdMatricula").Value, _
                                                                   sncFuncionario("Sqcontrato").Value, _
                                                                   glcDataCalculo, _
                                                                   locTpCalculoComplementar, 1, _
                                                                   arrayVerbaSequencia(Y).cdVerba, "W")

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD >= LocVlrFichaTempD Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC - LocVlrFichaTempD
                        Else 'Diferenca Quadro de vencimentos
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC += LocVlrFichaTempD
                        End If

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = 0

                    End If

                    ' From here vantagens differ from proventos in how the stored base is found,
                    ' and in that option 14 sends the difference through
                    ' CarregaVerbaDestinoDiferencaEncargosComplementar.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > 0 Then

                        'verifica se a gravacao interfere no valor da ficha
                        If ((glcOpcaoCalculo = enuOpcaoCalculo.RescisaoParcial Or _
                            glcOpcaoCalculo = enuOpcaoCalculo.CalculoRescisaoComplementar) And _
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inMovtoVarNormal.Value = "V") Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0

                        Else 'Verifica se eh rescisao
                            If glcTipoCalculo = enuTipoCalculo.enuRescisao Then
                                ' Terminations take the stored amount from ValorFicha only, with
                                ' no option-9 variant and no extra type-1 lookup.
                                ValorFicha("VM", locTpCalculoRescisaoCompl, 0, "C", locDataRescisaoCompl, _
                                            arrayVerbaSequencia(Y).cdVerba, 0, 0)

                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                            Else 'nao eh rescisao

                                ' The stored base is fetched as kind "B". When that gives 0 in the
                                ' RecisaoTotal option and the item is not inNaoPagaDifFolhaCompl,
                                ' kind "C" is fetched as the base instead.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar _
                                = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, _
                                                  sncFuncionario("Sqcontrato").Value, glcDataCalculo, _
                                                  locTpCalculoComplementar, 1, arrayVerbaSequencia(Y).cdVerba, "W")

                                'Diferenca Online
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inNaoPagaDifFolhaCompl = True Then
                                    ' This is the same inNaoPagaDifFolhaCompl handling as for
                                    ' proventos. vlAuxiliar ends at 0, so no subtraction follows.
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0

                                ElseIf glcOpcaoCalculo = enuOpcaoCalculo.RecisaoTotal AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0 Then
                                    'Se nao tem base no desligamento e no regime geral entao calcula fila apontada no sistema antigo
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = BuscaValorFicha("C", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, locTpCalculoComplementar, 1, arrayVerbaSequencia(Y).cdVerba, "W")

                                End If

                            End If 'FIM VERIFICAR RESCISAO

                        End If ' FIM ignoraVerbaComplementar

                        ' For example, vlMensal 900 against a stored 600 leaves 300 to pay. For
                        ' items whose option 14 is above 0,
                        ' CarregaVerbaDestinoDiferencaEncargosComplementar is then called with the
                        ' item code and that option, while vlMensal still holds the 300.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar > 0 Then
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal -= arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14) > 0 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                    CarregaVerbaDestinoDiferencaEncargosComplementar(arrayVerbaSequencia(Y).cdVerba, arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14))
                                End If

                            Else
                                ' When the stored amount covers the new one, the gap (stored 600
                                ' minus new 400 gives 200) goes into vlIntegralD, and vlMensal
                                ' ends at 0 on both paths. With option 14, vlMensal is cleared
                                ' before the call, so at call time the amount sits only in
                                ' vlIntegralD.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar - arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14) > 0 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                                    CarregaVerbaDestinoDiferencaEncargosComplementar(arrayVerbaSequencia(Y).cdVerba, arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14))
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                End If
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0

                            End If

                        Else 'vlAuxiliar <= 0

                            'Liga a verba que tem track no processamento
                            If glcOpcaoCalculo = 5 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14) > 0 Then
                                ' With no positive stored base, items keep their full vlMensal.
                                ' The exception is calculation option 5, where items with option
                                ' 14 are cleared.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                            End If

                        End If


                    End If

                End If


                'CATEGORIA DESCONTOS
            ElseIf PCategoria = "D" Then

                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "D" Then

                    ' Descontos run the same reconciliation of the integrals, but keep the stored
                    ' amounts in the B variables, so the Temp pair stays at 0 for these items.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC > 0 Then

                        locVlrFichaBC = BuscaValorFicha("C", "VM", sncFuncionario("cdMatricula").Value, _
                                                           sncFuncionario("Sqcontrato").Value, _
                                                           glcDataCalculo, _
                                                           locTpCalculoComplementar, 1, _
                                                           arrayVerbaSequencia(Y).cdVerba, "W")

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC >= locVlrFichaBC Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC -= locVlrFichaBC
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD += locVlrFichaBC
                        End If

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC = 0

                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD > 0 Then

                        locVlrFichaBD = BuscaValorFicha("D", "VM", sncFuncionario("cdMatricula").Value, _
                                                           sncFuncionario("Sqcontrato").Value, _
                                                           glcDataCalculo, _
                                                           locTpCalculoComplementar, 1, _
                                                           arrayVerbaSequencia(Y).cdVerba, "W")

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD >= locVlrFichaBD Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC - locVlrFichaBD
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC += locVlrFichaBD
                        End If

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = 0

                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > 0 Then

                        'verifica se a gravacao interfere no valor da ficha
                        If ((glcOpcaoCalculo = enuOpcaoCalculo.RescisaoParcial Or _
                             glcOpcaoCalculo = enuOpcaoCalculo.CalculoRescisaoComplementar) And _
                            (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inMovtoVarNormal.Value = "V" Or _
                             arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).cdverbaOrigem = enuCodigosVerba.ProvAbonoFGTS And _
                             glcOpcaoCalculo = enuOpcaoCalculo.CalculoRescisaoComplementar)) Then
                            ' An item whose cdverbaOrigem is ProvAbonoFGTS also gets no stored
                            ' base, but only in the complementary-termination option. And binds
                            ' tighter than Or inside the inner parentheses, which limits that case
                            ' to that option.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0
                        Else  'verifica rescisao

                            If glcTipoCalculo = enuTipoCalculo.enuRescisao Then

                                ValorFicha("VM", locTpCalculoRescisaoCompl, 0, "C", locDataRescisaoCompl, _
                                            arrayVerbaSequencia(Y).cdVerba, 0, 0)

                                ' Terminations read the stored amount back from the pointer-0
                                ' entry after ValorFicha, as for the other categories.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                            Else

                                ' Outside terminations the base is kind "B". Descontos have no
                                ' inNaoPagaDifFolhaCompl handling and no fallback to kind "C".
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar _
                                = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, _
                                                  sncFuncionario("Sqcontrato").Value, glcDataCalculo, _
                                                  locTpCalculoComplementar, 1, _
                                                  arrayVerbaSequencia(Y).cdVerba, "W")

                            End If 'verifica rescisao

                        End If ' FIM ignoraVerbaComplementar

                        ' Without a positive stored base a desconto keeps its full vlMensal, in
                        ' any calculation option. An excess of the new value over the stored one
                        ' is paid as the difference, with the option-14 call seeing the reduced
                        ' vlMensal.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar > 0 Then
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar Then
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14) > 0 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal -= arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                                    CarregaVerbaDestinoDiferencaEncargosComplementar(arrayVerbaSequencia(Y).cdVerba, arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14))
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal -= arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar

                                End If
                            Else
                                ' Unlike proventos and vantagens, a stored amount that covers the
                                ' new one moves the gap into vlIntegralC: stored 150 against a new
                                ' 100 credits 50. vlMensal then ends at 0.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar - arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14) > 0 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                                    CarregaVerbaDestinoDiferencaEncargosComplementar(arrayVerbaSequencia(Y).cdVerba, arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(14))
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal
                                End If

                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                            End If
                        End If

                    End If

                End If


                'CATEGORIA FGTS
            ElseIf PCategoria = "F" Then

                'teste para verbas Benéfico Eventual - CAF
                If glcTipoCalculo = enuTipoCalculo.enuRescisao AndAlso (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inMovtoVarNormal.Value = "V" _
                       And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).InHabilitadoMovto.Value = "I") Then

                    ' AndAlso means the movement flags are read only in terminations. An item with
                    ' inMovtoVarNormal "V" and InHabilitadoMovto "I" is only marked to be written
                    ' to the record, and none of the difference steps below run for it.
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inGravaFicha.Value = "S"
                ElseIf glcTipoCalculo = enuTipoCalculo.enuRescisao And (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inOpcoesVerba(10) = 6 Or _
                                                        (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "F" And _
                                                         arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inTpProcessoContabil.Value = "S")) Then

                    'nao chamar geracao de diferença FGTS
                    Select Case arrayVerbaSequencia(Y).cdVerba

                        ' The codes listed here are left exactly as calculated. Every other item
                        ' that meets the condition above is blanked with the same tiny-negative
                        ' vlMensal used for destination items at the top of the loop.
                        Case 1158, 1182, 1183, 1187, 1197, 1209, 1210, 1211, 1299, 1367, 1370, 1407, 1408, 1409, 1410, 1412, 1413, 1414, 1415, 1416, 1417, 1418, 1470

                    Case Else

                        'necessario para nao gerar valor em dobro
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = -0.00000000001


                    End Select

                Else
                    ' In terminations, a user item with inIncidenciaCalculo "S" is blanked the
                    ' same way, so the vlMensal > 0 test just below skips it.
                    If glcTipoCalculo = enuTipoCalculo.enuRescisao And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" And EhVerbaUsuario(arrayVerbaSequencia(Y).cdVerba) Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = -0.00000000001
                    End If


                    ' FGTS items go through no reconciliation of the integrals. Only a positive
                    ' vlMensal is compared with the stored amount.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "F" _
                    AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > 0 Then

                        'verifica se a gravacao interfere no valor da ficha
                        If ((glcOpcaoCalculo = enuOpcaoCalculo.RescisaoParcial Or _
                            glcOpcaoCalculo = enuOpcaoCalculo.CalculoRescisaoComplementar) And _
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inMovtoVarNormal.Value = "V") Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = 0

                        Else 'verifica rescisao

                            If glcTipoCalculo = enuTipoCalculo.enuRescisao Then
                                ValorFicha("VM", locTpCalculoRescisaoCompl, 0, "C", locDataRescisaoCompl, _
                                            arrayVerbaSequencia(Y).cdVerba, 0, 0)

                                ' As elsewhere, the stored termination amount is the pointer-0
                                ' entry's vlMensal right after ValorFicha.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal

                            Else 'nao eh rescisao

                                ' Outside terminations the base is kind "B" under the
                                ' complementary type at glcDataCalculo.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar _
                                                = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, _
                                                                   sncFuncionario("Sqcontrato").Value, _
                                                                   glcDataCalculo, locTpCalculoComplementar, 1, _
                                                                   arrayVerbaSequencia(Y).cdVerba, "W")

                            End If  ' verifica rescisao

                        End If ' FIM ignoraVerbaComplementar

                        ' A new value of 80 against a stored 50 leaves 30. Unlike the other
                        ' categories, no surplus of the stored amount is carried into an integral.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar > 0 Then

                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal -= arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlAuxiliar
                            ElseIf Not glcOpcaoCalculo = 5 Then 'DIFERENCA online
                                ' A stored amount that covers the new one clears the item, except
                                ' in calculation option 5, where the full vlMensal is kept.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                            End If

                        End If

                    End If

                End If
            End If
        Next Y

    End Sub

#End Region


End Module
