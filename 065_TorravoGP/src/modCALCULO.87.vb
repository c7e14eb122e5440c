' Prepares the in-memory payroll entry table (arrayVerbaFicha, reached through arrayVerbaApontador
' by entry code) before a monthly payroll calculation for the employee in sncFuncionario.
' HabilitaFolhaMensal fills working-day and rest-day quantities from the third calendar row, then
' branches on GlcTipoCalculo and GlcOpcaoCalculo. For 13th-salary runs it disables the day entries
' and may exit early. For other runs it enables salary, advance, vacation, 13th-salary, transport
' voucher and health-plan entries. It also checks that annual or advance 13th-salary scheduling
' exists, and finally loads the margin entries.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados.Olinda.Negocio
Imports GP.Extensoes
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modCALCULO

    Public Sub HabilitaFolhaMensal(ByVal dadosSelecaoFuncionario As Seleciona)

        ' Monthly quantity is the scale's working days minus those falling in vacation. For
        ' example, with nrDiasUteisEscala 22 and locDiasUteisTrabEscalaFer 5, QtMensal is 17 and
        ' qtIntegral keeps the full locDiasUteisTrabEscala.
        arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).QtMensal = MatrizInstalacaoCalendario(3).nrDiasUteisEscala - locDiasUteisTrabEscalaFer
        arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).qtIntegral = locDiasUteisTrabEscala
        arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).vlIntegral = locDiasUteisTrabEscala
        arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).InHabilitadoMovto.Value = "I"
        arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).vlAuxiliar = 0.99999
        ' Rest days follow the same pattern as working days: the scale total minus rest days
        ' inside vacation, with the integral fields holding the unreduced count.
        arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).QtMensal = MatrizInstalacaoCalendario(3).nrDiasRepousoEscala - locDiasUteisRepouEscalaFer
        arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).qtIntegral = locDiasUteisRepouEscala
        arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).vlIntegral = locDiasUteisRepouEscala
        arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).InHabilitadoMovto.Value = "I"
        arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).vlAuxiliar = 0.99999
        ' Entries 1016 and 1167 both take the full scale working-day count, with no vacation
        ' deduction, in both quantity fields.
        arrayVerbaFicha(arrayVerbaApontador(1016).Apontador).qtIntegral = MatrizInstalacaoCalendario(3).nrDiasUteisEscala
        arrayVerbaFicha(arrayVerbaApontador(1016).Apontador).QtMensal = MatrizInstalacaoCalendario(3).nrDiasUteisEscala
        arrayVerbaFicha(arrayVerbaApontador(1016).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1016).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1167).Apontador).qtIntegral = MatrizInstalacaoCalendario(3).nrDiasUteisEscala
        arrayVerbaFicha(arrayVerbaApontador(1167).Apontador).QtMensal = MatrizInstalacaoCalendario(3).nrDiasUteisEscala
        arrayVerbaFicha(arrayVerbaApontador(1167).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1167).Apontador).InHabilitadoMovto.Value = "S"
        ' Only a retroactive calculation without a monthly record sets entry 1403 to quantity and
        ' value 1 with a zero base. The two inner branches differ only in the complement text,
        ' chosen by whether charges are included in the retroactive run.
        If glcCalculoRetroativoSemFichaMes Then
            If glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.Sim Then
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlMensal = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlIntegral = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).QtMensal = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).qtIntegral = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlBaseCalculo = 0
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlComplemento.Value = "S.Encarg"
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).InHabilitadoMovto.Value = "S"
            Else
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlMensal = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlIntegral = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).QtMensal = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).qtIntegral = 1
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlBaseCalculo = 0
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).vlComplemento.Value = "C.Encarg"
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1403).Apontador).InHabilitadoMovto.Value = "S"

            End If
        End If


        ' The 13th-salary run, other than its advance option, turns off processing of the four
        ' day-count entries set above. It then skips the whole Else part below.
        If GlcTipoCalculo = enuCalculoTipoMovimento.Decimo And GlcOpcaoCalculo <> enuCalculoOpcaoDecimoTerceiro.AdiantamentoDecimoTerceiro Then

            arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1016).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1167).Apontador).inHabilitadoProcesso.Value = "N"

            ' For the first or second 13th installment, only the vacation movement is loaded
            ' before leaving. Any other non-advance 13th option falls through to End Sub with
            ' nothing further enabled.
            If GlcTipoCalculo = enuCalculoTipoMovimento.Decimo And (GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.PrimeiraParcelaDecimoTerceiro Or GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.SegundaParcelaDecimoTerceiro) Then
                Call MovtoTemFerias(dadosSelecaoFuncionario)
                Exit Sub
            End If

        Else

            ' The salary entry 1024 is written and enabled only when the employee has other
            ' vacations and salary is paid in the vacation month.
            If (sncFuncionario!TemFeriasOutras.Value = 1 And locinPgtoSalarioMesFerias = "S") Then
                arrayVerbaFicha(arrayVerbaApontador(1024).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1024).Apontador).InHabilitadoMovto.Value = "S"
            End If

            ' The previous payroll rounding is fetched for termination and advance runs, and for
            ' vacation runs when salary is paid in the vacation month.
            If GlcTipoCalculo = enuCalculoTipoMovimento.Rescisao Or GlcTipoCalculo = enuCalculoTipoMovimento.Adiantamento Or
                      (GlcTipoCalculo = enuCalculoTipoMovimento.Ferias And locinPgtoSalarioMesFerias = "S") Then
                Call BuscaArredAntFolha()
            End If

            arrayVerbaFicha(arrayVerbaApontador(1004).Apontador).inGravaFicha.Value = "S" 'desc salario maternidade
            arrayVerbaFicha(arrayVerbaApontador(1004).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1166).Apontador).inGravaFicha.Value = "S" 'desc salario maternidade 1/3
            arrayVerbaFicha(arrayVerbaApontador(1166).Apontador).InHabilitadoMovto.Value = "S"

            ' This flag becomes True only on this non-13th path.
            locHabilitouFolhaMensal = True
            arrayVerbaFicha(arrayVerbaApontador(1025).Apontador).InHabilitadoMovto.Value = "S"  'penso alimenticia
            arrayVerbaFicha(arrayVerbaApontador(1035).Apontador).InHabilitadoMovto.Value = "S"  'Planejamento de FGTS
            arrayVerbaFicha(arrayVerbaApontador(1047).Apontador).InHabilitadoMovto.Value = "S"  'Planejamento de IRRF
            arrayVerbaFicha(arrayVerbaApontador(1100).Apontador).InHabilitadoMovto.Value = "S"  'Desc.Salário-Maternidade - DESCONTA NA FOLHA

            If Not (GlcTipoCalculo = enuCalculoTipoMovimento.Adiantamento And GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.SegundaParcelaDecimoTerceiro Or GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.AdiantamentoDecimoTerceiro) Then
                If sncFuncionario!TemAdtoSal.Value = 1 Then
                    ' The destination code of entry 1119 is read here. It becomes the target of
                    ' the ValorFicha call that uses entry 1001 as source.
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1119).Apontador).cdverbaDestino
                    Call ValorFicha("G", enuTipo_FP.Horas_Sobre, 0, "C", glcDataCalculo, locVerbaDestino, 1001, enuValorFicha.Mais)
                End If
                ' Entry 1001 is reset and enabled here whether or not the ValorFicha call above
                ' ran.
                arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).vlMensal = 0  ' default adiantamento salario
                arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).vlBaseCalculo = 0  ' default 
                arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).vlComplemento.Value = " "
                arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).InHabilitadoMovto.Value = "S"
            End If

            ' Vacation runs never reach these movement loaders. Termination runs, advance runs and
            ' runs whose option is any 13th installment or advance do.
            If Not (GlcTipoCalculo = enuCalculoTipoMovimento.Ferias) And
                    (GlcTipoCalculo = enuCalculoTipoMovimento.Rescisao Or GlcTipoCalculo = enuCalculoTipoMovimento.Adiantamento Or
                    GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.PrimeiraParcelaDecimoTerceiro Or GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.SegundaParcelaDecimoTerceiro Or GlcOpcaoCalculo = enuCalculoOpcaoDecimoTerceiro.AdiantamentoDecimoTerceiro) Then

                MovtoTemFerias(dadosSelecaoFuncionario)

                MovtoTemDecimo(dadosSelecaoFuncionario)

                MovtoTemDecimoQuarto()
                If (sncFuncionario!inTemFerias1TercoMPV827.Value = 1) Then
                    ' The calculation date is passed formatted as mm/dd/yyyy along with the
                    ' contract's regime.
                    MovtoTem1TercoFeriasMPV927_20(sncFuncionario!cdMatricula.Value, sncFuncionario!sqContrato.Value, Format6(glcDataCalculo, "mm/dd/yyyy"), dadosSelecaoFuncionario, sncFuncionario!tpRegimeContrato.Value)
                End If

                ' When glcIgnoraCalculo is nonzero after these loaders, the rest of the method is
                ' skipped. That covers the transport voucher, the 13th-salary checks, the
                ' health-plan entries and the margin load.
                If glcIgnoraCalculo <> False Then
                    Exit Sub
                End If
            End If
            Call MovtoTemValeTransp()
            ' The 13th-salary scheduling check below runs only when both the installation and the
            ' employee have their 13th flag set to "S". Otherwise the empty branch moves straight
            ' to the health-plan loop.
            If snpInstalacaoGeral!inInstalacaoDecimo.Value <> "S" Or sncFuncionario!In13Sal.Value <> "S" Then
            Else
                If IsDate6(sncFuncionario!dtRescisao.Value) Then
                    ' Dates are compared as zero-padded yyyy/mm/dd strings, so text order matches
                    ' date order, e.g. "2023/01/05" < "2023/02/01". An employee terminated before
                    ' the punch period start leaves the method here.
                    If (Format6(sncFuncionario!dtRescisao.Value, "yyyy/mm/dd") < Format6(glcPeriodoPontoDe, "yyyy/mm/dd")) Then
                        Exit Sub
                    End If
                End If
                ' In the month of the annual 13th limit, the query looks for acquisition-month
                ' rows of this contract in the calculation year that also have a 'D' installment
                ' dated in that year.
                If (Format6(snpInstalacaoGeral!DtLimite13sAnual.Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm")) Then
                    glbSQL = "Select cdMatricula,sqContrato From Periodo13SAquisicaoMesesTrab "
                    glbSQL = glbSQL & " Where (CdMatricula=" & sncFuncionario!cdMatricula.Value & ""
                    glbSQL = glbSQL & "    And SqContrato=" & sncFuncionario!Sqcontrato.Value & ")"
                    glbSQL = glbSQL & " And (year(dtCompetencia) = " & Year(glcDataCalculo) & ")"
                    glbSQL = glbSQL & " And exists(Select cdMatricula From Periodo13SParcelas "
                    glbSQL = glbSQL & " Where (CdMatricula=" & sncFuncionario!cdMatricula.Value & ""
                    glbSQL = glbSQL & "    And SqContrato=" & sncFuncionario!Sqcontrato.Value & ")"
                    glbSQL = glbSQL & " And (Tp13Salario = 'D')"
                    glbSQL = glbSQL & " and (year(dtParcela) = " & Year(glcDataCalculo) & "))"
                    ' If the recordset cannot be created, the method ends here, so the health-plan
                    ' entries and margin load are not set up.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If

                    ' No matching rows means no 'D' installment is scheduled. The record is then
                    ' searched for the destination of entry 1138, and a warning line is written to
                    ' file number 1 when BuscaVerba13sFicha returns zero or less.
                    If glbSnapShot.EOF Then
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).cdverbaDestino
                        If BuscaVerba13sFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, glcDataCalculo, enuTipo_FP.Flag, 1, locVerbaDestino) > 0 Then

                        Else
                            FilePrintLine6(1, Str6(sncFuncionario!cdMatricula.Value) & "/" & Str6(sncFuncionario!Sqcontrato.Value) & " Falta Programação de 13º Salário Anual")
                        End If
                    Else
                        glbSnapShot.Close()
                    End If
                ElseIf (Format6(snpInstalacaoGeral!DtLimite13sAdto.Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm")) Then
                    glbSQL = "Select cdMatricula,sqContrato From Periodo13SAquisicaoMesesTrab "
                    glbSQL = glbSQL & " Where (CdMatricula=" & sncFuncionario!cdMatricula.Value & ""
                    glbSQL = glbSQL & "    and SqContrato=" & sncFuncionario!Sqcontrato.Value & ")"
                    glbSQL = glbSQL & " and (year(dtCompetencia) = " & Year(glcDataCalculo) & ")"
                    glbSQL = glbSQL & " and exists(Select cdMatricula From Periodo13SParcelas "
                    glbSQL = glbSQL & " Where (CdMatricula=" & sncFuncionario!cdMatricula.Value & ""
                    glbSQL = glbSQL & "    and SqContrato=" & sncFuncionario!Sqcontrato.Value & ")"
                    glbSQL = glbSQL & " and (Tp13Salario = 'A' or Tp13Salario = 'D')"
                    glbSQL = glbSQL & " and (year(dtParcela) = " & Year(glcDataCalculo) & "))"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If

                    If glbSnapShot.EOF Then
                        ' Without a scheduled installment, the destination of entry 1136 is tried
                        ' first and entry 1138 second. The warning is written only if both
                        ' searches return zero or less.
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino
                        If BuscaVerba13sFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, glcDataCalculo, enuTipo_FP.Flag, 1, locVerbaDestino) > 0 Then

                        Else
                            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).cdverbaDestino
                            If BuscaVerba13sFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, glcDataCalculo, enuTipo_FP.Flag, 1, locVerbaDestino) > 0 Then
                            Else
                                FilePrintLine6(1, Str6(sncFuncionario!cdMatricula.Value) & "/" & Str6(sncFuncionario!Sqcontrato.Value) & " Falta Programação de 13º Salário Adto")
                            End If
                        End If
                    Else
                        glbSnapShot.Close()
                    End If
                End If
            End If


            ' The loop starts at index 1, so element 0 is never used, and it does nothing when the
            ' upper bound is 0. Each health-plan operator gets five entries written and enabled:
            ' employee enrollment, company, participation-band base, employee base and employee
            ' base difference.
            For x = 1 To UBound6(locVerbasOperadoraPlanoSaude, 1)

                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaInscricaoFuncionario).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaInscricaoFuncionario).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaEmpresa).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaEmpresa).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaBaseFaixaPart).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaBaseFaixaPart).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaBaseFuncionario).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaBaseFuncionario).Apontador).InHabilitadoMovto.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaDifBaseFuncionario).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(locVerbasOperadoraPlanoSaude(x).cdVerbaDifBaseFuncionario).Apontador).InHabilitadoMovto.Value = "S"

            Next


            ' This runs last on the non-13th path, after every entry flag above has been set.
            Call subCarregaArrayVerbasMargemReal()
        End If

    End Sub
End Module
