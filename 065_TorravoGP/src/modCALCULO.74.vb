' Computes the INSS, RPPS and IR withholding steps of a payroll calculation. Results go into the
' shared globals glcForm_ValorEtapa and glcForm_ValorComplemento and into the verba records in
' arrayVerbaFicha, which are always located through arrayVerbaApontador. FormulaINSS dispatches on
' GlcTipoCalculo: it sends some runs to FormulaINSSFolhaComplementar, reuses a stored value for
' multi-contract cases, and otherwise falls back to FormulaINSSAliquota, which delegates to
' glcCalculadorINSS. The INSS and RPPS routines copy the calculation memory to the destination
' verba as well. FormulaIR reads the IR table for the month of a payment date and applies the
' first matching bracket, so glcForm_ValorEtapaAnt must hold the base before any of these is
' called.
Imports VBLibrary
Imports SULibrary
Imports GP.Calculo
Imports GP.Extensoes

Partial Public Module modCALCULO

           Public Sub FormulaINSS(ByVal PTipo As String, ByVal PVerba As Short)
                  ' Reset first so that a path that finds no stored value leaves zero, which is
                  ' the signal further down to compute from the table instead.
                  glcForm_ValorEtapa = 0

                  supVerificaAliquotaINSS()

                  ' Type 2 without the V3 flag uses the first day of the termination month as its
                  ' reference date, e.g. a glcDtRescisao of 15/03 gives "01/03/" plus the year;
                  ' both complementary branches return immediately, so nothing below runs for
                  ' them.
                  If GlcTipoCalculo = 2 And Not locFL_PAGTO_MOVIMENTACAO_V3 Then
                         FormulaINSSFolhaComplementar(PTipo, PVerba, "01/" & VB6Methods.Format6(glcDtRescisao, "mm/yyyy"))
                         Exit Sub

                  ElseIf GlcTipoCalculo = 10 Or GlcTipoCalculo = 2 Then
                         ' With the flag set, type 2 joins type 10 and uses glcDataCalculo
                         ' unchanged; type 8 skips all the remaining logic and keeps the zero set
                         ' above.
                         FormulaINSSFolhaComplementar(PTipo, PVerba, glcDataCalculo)
                         Exit Sub

                  ElseIf GlcTipoCalculo <> 8 Then

                         ' Reuse applies only for multi-contract employees or when a ceiling verba
                         ' was recorded, when the verba's four-digit code is a substring of
                         ' ArrayVerbasII_IF (1161 is searched as "1161"), and when cdCI is zero.
                         If (LocInMultiContrato Or loccdVerbaAtingiuAliquotaTetoInss > 0) And ((InStr(ArrayVerbasII_IF, VB6Methods.Format6(PVerba, "0000")) > 0)) And sncFuncionario!cdCI.Value = 0 Then

                                'busca o valor pago no ultimo contrato para o assumir na formula INSS
                                glcSQLCalculo = "Select * from " & LocnmTabelaMultiContrato
                                ' The query is built by concatenation, with the competence date
                                ' written as mm/dd/yyyy between # delimiters, which is the
                                ' date-literal form of the database engine used here.
                                glcSQLCalculo = glcSQLCalculo & " where cdPessoa =" & sncFuncionario!cdPessoa.Value
                                glcSQLCalculo = glcSQLCalculo & "   and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy") & "#"

                                If GlcTipoCalculo = 9 Then
                                       ' Both dates are formatted as yyyy/mm/dd, so the string
                                       ' comparison follows chronological order; when the
                                       ' time-clock period ends before the reference period
                                       ' starts, the row stored by the type-10 run is read instead
                                       ' of a type-9 row.
                                       If VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd") < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd") Then
                                              'calculo do final do mẽs para a data de corte do ponto
                                              glcSQLCalculo = glcSQLCalculo & "   and tpCalculo = 10"
                                       Else
                                              ' The stored row must come from the same calculation
                                              ' type as the current run.
                                              glcSQLCalculo = glcSQLCalculo & "   and tpCalculo =" & GlcTipoCalculo
                                       End If
                                Else
                                       glcSQLCalculo = glcSQLCalculo & "   and tpCalculo =" & GlcTipoCalculo
                                End If

                                'a verba eh necessaria, pois se atingiu o teto, havera mais de uma verba pela mesma classificacao
                                If loccdVerbaAtingiuAliquotaTetoInss > 0 Then
                                       glcSQLCalculo = glcSQLCalculo & "   and cdVerba =" & loccdVerbaAtingiuAliquotaTetoInss
                                ElseIf PVerba = 1487 Then
                                       '>> PARA AS FERIAS INDENIZADAS SERA O VALOR MAIOR ENTRE
                                       '     Salario base pago (1110) e Adiant 13 (1160)
                                       glcSQLCalculo = glcSQLCalculo & "   and cdVerba in(1110,1160)"
                                Else
                                       ' In the ordinary case the row for the verba being
                                       ' calculated is read.
                                       glcSQLCalculo = glcSQLCalculo & "   and cdVerba =" & PVerba
                                End If
                                ' If the query cannot be opened, the sub returns before the verba
                                ' record is written, leaving glcForm_ValorEtapa at zero.
                                If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                                ' Only the current row is read, even when the filter can match
                                ' several verbas.
                                If Not glbSnapShot.EOF Then
                                       ' For verba 1401 a found row is deliberately ignored, so
                                       ' the value stays zero and the table calculation below
                                       ' runs.
                                       If PVerba = 1401 Then
                                       Else
                                              ' The stored VlPercentual becomes the step value,
                                              ' and this replaces computing it again from the INSS
                                              ' table.
                                              glcForm_ValorEtapa = glbSnapShot!VlPercentual.Value
                                              'quando valor = 0  memoria de calculo deve ser limpa
                                              arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).MemoriaDeCalculo = glbSnapShot!MemoriaDeCalculo.Value

                                              'atualiza tambem a verba reduzida
                                              Dim LocCdVerba As Short
                                              ' cdverbaDestino links to the reduced verba, which
                                              ' is looked up through arrayVerbaApontador and given
                                              ' the same calculation memory.
                                              LocCdVerba = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaDestino
                                              arrayVerbaFicha(arrayVerbaApontador(LocCdVerba).Apontador).MemoriaDeCalculo = glbSnapShot!MemoriaDeCalculo.Value

                                       End If
                                End If

                                ' Closed only on the reuse path, after the row has been read.
                                glbSnapShot.Close()
                         End If

                         ' The full value is kept unrounded, while vlComplemento holds it rounded
                         ' to two decimals as text, e.g. 8.4567 becomes 8.46.
                         arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAliquotaCompleta = glcForm_ValorEtapa
                         arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlComplemento.Value = CStr(CDec(glcForm_ValorEtapa).ArredondamentoUniversal(2))

                         ' Zero means no stored value was applied. The table calculation then uses
                         ' the previous step's base, with verba 1039's vlIntegral passed as the
                         ' amount already paid to another employer.
                         If glcForm_ValorEtapa = 0 Then
                                FormulaINSSAliquota(glcForm_ValorEtapaAnt, PVerba, arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlIntegral)
                         End If

                         'somente para esse calculo o valor 0 para a verba 1161 é inaceitado ,
                         'pois alterara o valor do desconto da verba de 3 para o valor da 1162,
                         'que deverar ser desconsiderado
                         'evitar tambem para ser considerado como desconto da competencia o valor recolido
                         If GlcTipoCalculo = 9 Then
                                ' Only for type 9 and verba 1161: a non-empty complement causes
                                ' the step value to be raised to the stored full rate whenever
                                ' that is larger, so it is never reduced here.
                                If PVerba = 1161 Then
                                       If Trim(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlComplemento.Value) <> "" Then
                                              ' The stored full rate is read back as a number
                                              ' after trimming trailing spaces.
                                              If glcForm_ValorEtapa < CDbl(RTrim(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAliquotaCompleta)) Then
                                                     glcForm_ValorEtapa = CDbl(RTrim(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAliquotaCompleta))
                                              End If
                                       End If
                                End If
                         End If
                  End If

           End Sub
           ''' <summary>
           ''' Computes the INSS rate through glcCalculadorINSS and writes both rates and the
           ''' calculation memory to the verba and to its reduced verba. glcForm_ValorEtapa receives
           ''' the full effective rate, not the discount amount.
           ''' </summary>
           Private Sub FormulaINSSAliquota(ByVal locValorTabela As Double, ByVal pVerba As Short, ByVal locValorOutraEmpresa As Double)

                  ' Caps the base at the end of the last interval, e.g. a base of 9000 with
                  ' locVlFinalIntervalo at 7500 is calculated on 7500.
                  If locValorTabela > locVlFinalIntervalo Then
                         locValorTabela = locVlFinalIntervalo
                  End If

                  ' A positive cdCI switches the calculator into its second-band mode.
                  Dim segundaFaixa As Boolean = sncFuncionario!cdCI.Value > 0
                  Dim inssCalculado = glcCalculadorINSS.CalcularInss(locValorTabela, segundaFaixa, locValorOutraEmpresa)
                  glcForm_ValorEtapa = VB6Methods.CDbl6(inssCalculado.AliquotaEfetivaCompleta)
                  ' The complement holds the effective rate, while the step value holds the full
                  ' effective rate.
                  glcForm_ValorComplemento = VB6Methods.CDbl6(inssCalculado.AliquotaEfetiva)
                  arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).vlAliquotaCompleta = VB6Methods.CDbl6(inssCalculado.AliquotaEfetivaCompleta)
                  arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).vlComplemento.Value = glcForm_ValorComplemento
                  arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).MemoriaDeCalculo = inssCalculado.MemoriaDeCalculoStr

                  'INCLUIR VALORES NA BASE DO IR DA FERIAS COM VENCIMENTOS
                  RecuperaAliquotaINSSFeriascomVencimentos(pVerba, inssCalculado.ValorDesconto)

                  'atualiza tambem a verba reduzida
                  Dim LocCdVerba As Short
                  ' The reduced verba is reached through cdverbaDestino and is given the same
                  ' memory text.
                  LocCdVerba = arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).cdverbaDestino
                  arrayVerbaFicha(arrayVerbaApontador(LocCdVerba).Apontador).MemoriaDeCalculo = inssCalculado.MemoriaDeCalculoStr
           End Sub
           'INCLUIR VALORES NA BASE DO IR DA FERIAS COM VENCIMENTOS
           Private Sub RecuperaAliquotaINSSFeriascomVencimentos(pVerba As Integer, pValorDesconto As Double)
                  ' Acts only when verba 1490 is enabled with "S"; only verbas 1490 and 1491 are
                  ' written, and each receives the INSS discount amount as its IR base. Every
                  ' other verba is ignored.
                  If arrayVerbaFicha(arrayVerbaApontador(1490).Apontador).InHabilitadoMovto.Value = "S" Then
                         If pVerba = 1490 Then arrayVerbaFicha(arrayVerbaApontador(1490).Apontador).vlBaseCalculo = pValorDesconto
                         If pVerba = 1491 Then arrayVerbaFicha(arrayVerbaApontador(1491).Apontador).vlBaseCalculo = pValorDesconto
                  End If
           End Sub
           ''' <summary>
           ''' Builds a new CalculadorRpps for each call from the calculation date, the reference
           ''' date, the company connection and the band code, and applies it to
           ''' glcForm_ValorEtapaAnt. Unlike the INSS routine, glcForm_ValorEtapa receives the
           ''' discount amount and no ceiling is applied.
           ''' </summary>
           Private Sub FormulaRPPSAliquota(pVerba As Short, codigoFaixa As Integer)

                  Dim rppsCalculado = New CalculadorRpps(glcDataCalculo, glbDtRef, glbDatabaseEmpresaODBC, codigoFaixa).CalcularRpps(glcForm_ValorEtapaAnt)

                  glcForm_ValorEtapa = rppsCalculado.ValorDesconto
                  glcForm_ValorComplemento = VB6Methods.CDbl6(rppsCalculado.AliquotaEfetiva)
                  arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).vlAliquotaCompleta = VB6Methods.CDbl6(rppsCalculado.AliquotaEfetivaCompleta)
                  arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).vlComplemento.Value = glcForm_ValorComplemento
                  arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).MemoriaDeCalculo = rppsCalculado.MemoriaDeCalculoStr

                  'atualiza tambem a verba reduzida
                  Dim LocCdVerba As Short
                  ' The reduced verba receives the same calculation memory, as in the INSS
                  ' routines.
                  LocCdVerba = arrayVerbaFicha(arrayVerbaApontador(pVerba).Apontador).cdverbaDestino
                  arrayVerbaFicha(arrayVerbaApontador(LocCdVerba).Apontador).MemoriaDeCalculo = rppsCalculado.MemoriaDeCalculoStr

           End Sub

           ''' <summary>
           ''' Calculates IR on glcForm_ValorEtapaAnt from the bracket table of the employee's
           ''' cdTabelaIR for the month of a payment date chosen by verba. A non-zero PinMediaVerba
           ''' leaves glcForm_ValorComplemento untouched.
           ''' </summary>
           Public Sub FormulaIR(ByVal PVerba As Short, ByVal PinMediaVerba As Short)

                  Dim locAuxiliar As String

                  locAuxiliar = ""

                  ' Payroll verbas 1114/1269 use the payroll payment date, vacation verbas
                  ' 1115/1270 use the IR table date when it is valid and otherwise the vacation
                  ' payment date, and 13th-salary verbas 1116/1271 use their own payment date.
                  Select Case PVerba
                         Case 1114, 1269
                                locAuxiliar = locDtPagtoFolha
                         Case 1115, 1270
                                If VB6Methods.IsDate6(locDtTabelaIR) Then
                                       locAuxiliar = locDtTabelaIR
                                Else
                                       locAuxiliar = locDtPagtoFerias
                                End If
                         Case 1116, 1271
                                locAuxiliar = locDtPagto13Slr
                         Case Else
                                locAuxiliar = locDtPagtoFolha
                  End Select

                  ' Any invalid date falls back to the payroll payment date, so a date is always
                  ' available below.
                  If VB6Methods.IsDate6(locAuxiliar) = False Then
                         locAuxiliar = locDtPagtoFolha
                  End If

                  'somente verbas de IR para regime C
                  If GlcTipoCalculo = 8 And snpInstalacaoGeral!tpRegimeIR.Value = "M" Then Exit Sub

                  ' Without an IR table code the sub exits, leaving glcForm_ValorEtapa as it was,
                  ' because it is not reset here.
                  If sncFuncionario!cdTabelaIR.Value = 0 Then Exit Sub

                  ' The table is selected by the first day of the month, e.g. a payment on 20/05
                  ' filters on #05/01/# with the same year.
                  snpIRRF.Filter = "DtReferencia=#" & VB6Methods.Format6("01/" & VB6Methods.Format6(locAuxiliar, "mm/yyyy"), "mm/dd/yyyy") & "# and cdTabelaIR =" & sncFuncionario!cdTabelaIR.Value

                  snpWorkCalculo = snpIRRF.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                  If snpWorkCalculo.EOF Then
                         ' A missing table is logged to file 1 and sets glcAbortaCalculo, so the
                         ' caller can stop the calculation.
                         VB6FileMethods.FilePrintLine6(1, "Tabela do IR inexistente para " & Month(CDate(locAuxiliar)) & "/" & _
                         Year(CDate(locAuxiliar)) & " Código Tabela IR =" & sncFuncionario!cdTabelaIR.Value)
                         glcAbortaCalculo = True
                         Exit Sub
                  End If

                  ' MoveLast followed by MoveFirst fully populates the snapshot before the
                  ' brackets are walked from the first row.
                  snpWorkCalculo.MoveLast(0)
                  snpWorkCalculo.MoveFirst()

                  glcForm_ValorBase = glcForm_ValorEtapaAnt

                  ' Each row is a bracket. A match computes base times percentage over 100 minus
                  ' the deduction and hits Exit Do; a miss moves next and jumps past Exit Do. For
                  ' example, a base of 3000 in a bracket up to 3500 at 15% with a deduction of 300
                  ' gives 150.
                  Do While Not snpWorkCalculo.EOF

                         'ROTINA PARA ABATER QUE TRATA VALOR DE PENSAO FIXADA PELA JUSTICA
                         'DA BASE DO IR
                         'DEVE SEMPRE TRATAR A PENSAO NO PRIMEIRO INTERVALO (~(Mais+/-Ate))
                         If GlfAliquotaIRRFPensaoFolha > 0 Or GlfAliquotaIRRFPensaoFerias > 0 Or GlfAliquotaIRRFPensaoDecimo > 0 Then
                                ' When any pension rate is set, payroll verbas match only the
                                ' bracket whose percentage equals the payroll pension rate,
                                ' whatever the base; if that rate is zero, no row ever matches.
                                If PVerba = 1114 Or PVerba = 1269 Or PVerba = 1327 Then

                                       If GlfAliquotaIRRFPensaoFolha > 0 And GlfAliquotaIRRFPensaoFolha = snpWorkCalculo!PcIntervalo.Value Then
                                              glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                              glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value

                                              ' PinMediaVerba is tested as a Boolean, so any
                                              ' non-zero value skips setting the complement.
                                              If Not PinMediaVerba Then
                                                     glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                              End If

                                       Else
                                              snpWorkCalculo.MoveNext()
                                              GoTo Calculou
                                       End If

                                ElseIf PVerba = 1115 Or PVerba = 1270 Or PVerba = 1328 Then
                                       ' Vacation verbas try the pension-rate bracket first and
                                       ' then fall back to the ordinary base limit of the same
                                       ' row.
                                       If GlfAliquotaIRRFPensaoFerias > 0 And GlfAliquotaIRRFPensaoFerias = snpWorkCalculo!PcIntervalo.Value Then
                                              glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                              glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value

                                              If Not PinMediaVerba Then
                                                     glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                              End If

                                       ElseIf glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value Then

                                              glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                              glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value

                                              If Not PinMediaVerba Then
                                                     glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                              End If

                                       Else
                                              snpWorkCalculo.MoveNext()
                                              GoTo Calculou
                                       End If

                                ElseIf PVerba = 1116 Or PVerba = 1271 Or PVerba = 1332 Then
                                       ' 13th-salary verbas follow the same two-step match as
                                       ' vacation, using the 13th-salary pension rate.
                                       If GlfAliquotaIRRFPensaoDecimo > 0 And GlfAliquotaIRRFPensaoDecimo = snpWorkCalculo!PcIntervalo.Value Then
                                              glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                              glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value

                                              If Not PinMediaVerba Then
                                                     glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                              End If

                                       ElseIf glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value Then

                                              glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                              glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value

                                              If Not PinMediaVerba Then
                                                     glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                              End If

                                       Else
                                              snpWorkCalculo.MoveNext()
                                              GoTo Calculou
                                       End If
                                Else
                                       ' Any other verba skips every row while a pension rate is
                                       ' set, reaches EOF and keeps its previous step value.
                                       snpWorkCalculo.MoveNext()
                                       GoTo Calculou
                                End If


                         ElseIf PVerba = 1364 Then
                                ' For verba 1364, both the bracket limit and the deduction are
                                ' multiplied by verba 1363's vlMensal, e.g. a vlMensal of 2
                                ' doubles both.
                                If glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value * arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).vlMensal Then

                                       glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                       glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value * arrayVerbaFicha(arrayVerbaApontador(1363).Apontador).vlMensal

                                       If Not PinMediaVerba Then
                                              glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                       End If

                                Else
                                       snpWorkCalculo.MoveNext()
                                       GoTo Calculou
                                End If
                         Else
                                ' The ordinary case: the first bracket whose upper limit is not
                                ' below the base is applied.
                                If glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value Then

                                       glcForm_ValorEtapa = glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value / 100
                                       glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value

                                       If Not PinMediaVerba Then
                                              glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                                       End If

                                Else
                                       snpWorkCalculo.MoveNext()
                                       GoTo Calculou
                                End If
                         End If
                         ' Reached only after a match, so the first matching bracket wins.
                         Exit Do
Calculou:
                  Loop

                  ' The floor is checked only when a bracket matched. A result below VlPiso
                  ' becomes zero for every verba except 1116.
                  If Not snpWorkCalculo.EOF Then

                         If PVerba <> 1116 Then
                                'VERIFICA SE VALOR FICOU MENOR QUE O PISO
                                'se diferente do decimo 13
                                If glcForm_ValorEtapa < snpWorkCalculo!VlPiso.Value Then
                                       glcForm_ValorEtapa = 0
                                End If
                         End If
                  End If

                  ' The snapshot is closed on every path that opened it.
                  snpWorkCalculo.Close()

           End Sub

End Module
