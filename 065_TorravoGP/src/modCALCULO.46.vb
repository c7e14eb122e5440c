' Works out how a thirteenth-salary installment, read from the shared snpWorkDecimo record, is
' carried into the current payroll calculation. Results go into the shared arrayVerbaFicha table,
' where the slot for a payroll code is found through arrayVerbaApontador. DecimoTerceiroNaFolha
' first maps the installment kind to a calculation type kept in the module-wide
' locTipoCalculoDecimo. It then calls TransitaDecimoFolha and ValorFicha and reads their results
' back from the 1151 slot, which serves as a scratch accumulator that is cleared after use.
' DecimoTerceiroPeriodo records the installment's fraction of twelve on 1172, and on 1173 when
' averages are paid with it. Both read snpWorkDecimo, snpInstalacaoGeral and the array, so these
' must be loaded before either is called.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Decides whether and how the current snpWorkDecimo installment enters the payroll. It
    ''' branches on InPagaFolhaMes, the installment kind and the inNaoTransita13Folha setting, and
    ''' each path ends with its totals left in 1151 or moved to 1006.
    ''' </summary>
    Public Sub DecimoTerceiroNaFolha()

        '—5 – 13º Salário – Pagamento Adiantamento
        '—6 – 13º Salário – Diferença
        '—7 – 13º Salário 
        '.Tipo 13º Salário = “A”
        '.Tipo 13º Salário = “D”


        If locFeriasComRescisao = 0 And GlcTipoCalculo = 1 Then Exit Sub

        ' Kind "D" maps Tp13Salario to type 5 ("A"), 6 ("D") or 7 (anything else). "R" leaves at
        ' once and "F" is type 3. Any other kind keeps whatever locTipoCalculoDecimo already held
        ' from an earlier call.
        If snpWorkDecimo!inParcela.Value = "D" Then
            If snpWorkDecimo!Tp13Salario.Value = "A" Then
                locTipoCalculoDecimo = 5
            ElseIf snpWorkDecimo!Tp13Salario.Value = "D" Then
                locTipoCalculoDecimo = 6
            Else
                locTipoCalculoDecimo = 7
            End If
        ElseIf snpWorkDecimo!inParcela.Value = "R" Then
            Exit Sub
        ElseIf snpWorkDecimo!inParcela.Value = "F" Then
            locTipoCalculoDecimo = 3
        End If


        If snpWorkDecimo!InPagaFolhaMes.Value = "S" Then

            ' The parentheses pass a copy of glcDataCalculo, so TransitaDecimoFolha cannot change
            ' the module's calculation date even through a ByRef parameter.
            TransitaDecimoFolha((glcDataCalculo), locTipoCalculoDecimo)

            ' For the difference type, a positive 1245 entry in the advance calculation (tpCalculo
            ' 5, sqHabilitacao 1) of the installment's competence means the advance must be
            ' carried in as well.
            If locTipoCalculoDecimo = 6 Then


                '________________________________________________________________________________________________________________________
                'se existir prolacao deve-se pagar a diferenca de prolacao com 1245 - PAGAMENTO DE D.A. 2?F−13SAL em feriado,do lado de D
                glbSQL = "SELECT *" & _
                         " FROM FichaFinanceira"
                glbSQL = glbSQL & _
                            (" Where (cdMatricula = " & sncFuncionario!cdMatricula.Value)
                glbSQL = glbSQL & _
                                ("    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")")
                glbSQL = glbSQL & _
                                "   and dtCompetencia = #" & VB6Methods.Format6(snpWorkDecimo!dtParcela.Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & _
                                "   and (tpCalculo = 5 and sqHabilitacao = 1)"
                glbSQL = glbSQL & _
                                "   and cdVerba in(1136,1245)"
                glbSQL = glbSQL & " order by cdVerba"

                ' If the query fails, the sub returns here and skips both the advance check and
                ' the 1005-to-1006 step below.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                glcValorAux = 0
                ' glcValorAux is overwritten on every row, so only the last row decides. Because
                ' rows are ordered by cdVerba, 1245 comes last when present. Example: 1136 at 300,
                ' then 1245 at 50, gives 300 and then -1, so the advance is carried in. If 1245 is
                ' 0, the value ends at 0 and it is not.
                While Not glbSnapShot.EOF

                    glcValorAux = CDbl(glbSnapShot!vlIntegral.Value)
                    If glcValorAux > 0 And glbSnapShot!cdVerba.Value = Constantes_cdVerba.cdVerba_1245 Then 'PAGAMENTO DE D.A. 2?F−13SAL em feriado,do lado de D
                        glcValorAux = -1
                    End If

                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()

                ' -1 is the marker set in the loop, not an amount.
                If glcValorAux = -1 Then
                    TransitaDecimoFolha((glcDataCalculo), 5)
                End If
                '________________________________________________________________________________________________________________________

            End If

            ' A type-7 "D" installment under inNaoTransita13Folha fetches the 1005 value into 1151
            ' and moves it to 1006's vlIntegralD. It then clears 1151's integral so the amount is
            ' not also counted there.
            If snpWorkDecimo!inParcela.Value = "D" AndAlso (locTipoCalculoDecimo = 7 And snpInstalacaoGeral!inNaoTransita13Folha.Value) Then
                ValorFicha("VI", 6, 0, "C", snpWorkDecimo!dtParcela.Value, Constantes_cdVerba.cdVerba_1005, Constantes_cdVerba.cdVerba_1151, 0)
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral = 0
            End If

        ElseIf snpWorkDecimo!inParcela.Value = "D" And snpInstalacaoGeral!inNaoTransita13Folha.Value Then
            Exit Sub
        Else
            ' A vacation installment is carried in only when a transfer month is set. It then also
            ' needs either that month to equal the calculation month under type 9, or
            ' locinPagarFeriasComoAdto to be set. VB's And binds tighter than Or, so
            ' locinPagarFeriasComoAdto alone is enough.
            If snpWorkDecimo!inParcela.Value = "F" And locMesTransitaFeriasFolha > 0 Then
                If locMesTransitaFeriasFolha = Month(CDate(glcDataCalculo)) And GlcTipoCalculo = 9 Or locinPagarFeriasComoAdto Then
                    TransitaDecimoFolha(snpWorkDecimo!dtParcela.Value, locTipoCalculoDecimo)
                End If
            Else
                TransitaDecimoFolha(snpWorkDecimo!dtParcela.Value, locTipoCalculoDecimo)
            End If
            ' A positive 1151 left after the transfer selects this path. The type-6 1013 value is
            ' fetched first, and the 1005 move runs only if that fetch gives zero under
            ' inNaoTransita13Folha. The type-7 monthly 1013 value is then added into 1151's
            ' integral, and the sub returns.
            If arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral > 0 Then
                ValorFicha("G", 6, 0, "C", snpWorkDecimo!dtParcela.Value, Constantes_cdVerba.cdVerba_1013, Constantes_cdVerba.cdVerba_1151, 0)
                If arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral = 0 AndAlso snpInstalacaoGeral!inNaoTransita13Folha.Value Then
                    ValorFicha("VI", 6, 0, "C", snpWorkDecimo!dtParcela.Value, Constantes_cdVerba.cdVerba_1005, Constantes_cdVerba.cdVerba_1151, 0)
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral = 0
                End If
                ValorFicha("VM", 7, 0, "C", snpWorkDecimo!dtParcela.Value, Constantes_cdVerba.cdVerba_1013, Constantes_cdVerba.cdVerba_1151, 0)
                ' Example: an integral of 400 after the type-6 step plus a monthly 150 from type 7
                ' gives 550, and vlMensal is then cleared.
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).InHabilitadoMovto.Value = "S"
                Exit Sub
            End If
            ' Type 3 is settled here only when the installment falls in the calculation's year and
            ' month, compared as yyyy/mm strings, and 1091 has a positive monthly value. Otherwise
            ' the sub ends with nothing more written.
            If locTipoCalculoDecimo = 3 Then
                If VB6Methods.Format6(snpWorkDecimo!dtParcela.Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                    If arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1091).Apontador).vlMensal > 0 Then
                        ' The net is built in 1151 from the destination codes stored on 1136 and
                        ' 1137, which are added, and on 1134 and 1135, which are subtracted. Each
                        ' is fetched as a monthly value and folded into vlIntegral, and vlMensal
                        ' is cleared after each fold.
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1136).Apontador).cdverbaDestino
                        ValorFicha("VM", 3, 0, "C", snpWorkDecimo!dtParcela.Value, locVerbaDestino, Constantes_cdVerba.cdVerba_1151, 0)
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal = 0
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1137).Apontador).cdverbaDestino
                        ValorFicha("VM", 3, 0, "C", snpWorkDecimo!dtParcela.Value, locVerbaDestino, Constantes_cdVerba.cdVerba_1151, 0)
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal = 0
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1134).Apontador).cdverbaDestino
                        ValorFicha("VM", 3, 0, "C", snpWorkDecimo!dtParcela.Value, locVerbaDestino, Constantes_cdVerba.cdVerba_1151, 0)
                        ' The 1134 and 1135 destinations reduce the running net instead of adding
                        ' to it.
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal = 0
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1135).Apontador).cdverbaDestino
                        ValorFicha("VM", 3, 0, "C", snpWorkDecimo!dtParcela.Value, locVerbaDestino, Constantes_cdVerba.cdVerba_1151, 0)
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal = 0
                        ' Example: 1000 + 200 - 100 - 50 leaves 1050 in both vlIntegral and
                        ' vlMensal.
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).InHabilitadoMovto.Value = "S"
                        Exit Sub
                    End If
                End If
            Else
                ' For types 5, 6 and 7, the 1013 value for that type is fetched into 1151.
                ValorFicha("G", locTipoCalculoDecimo, 0, "C", snpWorkDecimo!dtParcela.Value, Constantes_cdVerba.cdVerba_1013, Constantes_cdVerba.cdVerba_1151, 0)
                'Se tiver diferenca de prólação não será somado 1005 ao 1006
                If arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral = 0 AndAlso snpInstalacaoGeral!inNaoTransita13Folha.Value Then
                    ValorFicha("VI", 6, 0, "C", snpWorkDecimo!dtParcela.Value, Constantes_cdVerba.cdVerba_1005, Constantes_cdVerba.cdVerba_1151, 0)
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1006).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).vlIntegral = 0
                End If
                ' 1151 is flagged here even when the 1005 move has just cleared its integral.
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1151).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same 5/6/7 type mapping as the "D" branch above. It records the installment's
    ''' avos out of twelve on 1172 with its values zeroed, keeping the fraction both as text in
    ''' vlComplemento and as a number in vlAuxiliar.
    ''' </summary>
    Public Sub DecimoTerceiroPeriodo()

        If snpWorkDecimo!Tp13Salario.Value = "A" Then
            locTipoCalculoDecimo = 5
        ElseIf snpWorkDecimo!Tp13Salario.Value = "D" Then
            locTipoCalculoDecimo = 6
        Else
            locTipoCalculoDecimo = 7
        End If

        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).qtIntegral = 12
        ' Example: an nrAvosParcela of 8 gives QtMensal 8, vlComplemento "8/12" and vlAuxiliar 8,
        ' while qtIntegral holds the 12.
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).QtMensal = CDbl(snpWorkDecimo!nrAvosParcela.Value)
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).QtMensal & "/12"
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1172).Apontador).InHabilitadoMovto.Value = "S"

        ' 1173 gets the same fraction only when InPagaMediaParcela is "S". Otherwise its entry
        ' keeps whatever it already held.
        If snpWorkDecimo!InPagaMediaParcela.Value = "S" Then
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).qtIntegral = 12
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).QtMensal = CDbl(snpWorkDecimo!nrAvosParcela.Value)
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).QtMensal & "/12"
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(Constantes_cdVerba.cdVerba_1173).Apontador).InHabilitadoMovto.Value = "S"
        End If

    End Sub


End Module
