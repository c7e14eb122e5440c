' Runs one employee's payroll calculation in a fixed order that depends on module-level state. The
' calculation type (GlcTipoCalculo) and option (GlcOpcaoCalculo) choose which fixed, variable and
' complementary movements are loaded into arrayVerbaFicha, which special verbas get their flags
' set, and whether charges are enabled. ProcessaVerbaSequencia then runs over the prepared verbas.
' After that, several checks can end the call early: negative balance, averages recalculation,
' pension IRRF rates, or the first pass of a complementary calculation. Otherwise the financial
' ledger and the charge bases are written, each with a payment date chosen by calculation type;
' every single verba is reached as arrayVerbaFicha(arrayVerbaApontador(code).Apontador).
Imports GP.DAO
Imports GP.Dominio
Imports GP.Extensoes

Partial Public Module modCALCULO
   ''' <summary>
   ''' Takes nearly all of its input from module-level variables rather than parameters, and some of
   ''' its effects are flags left for the next call. The optional arguments are passed on to the
   ''' fixed-movement loader and to ProcessaVerbaSequencia, and ehCalculoRetroativo also skips some
   ''' steps and sends the ledger write down the parameter-dictionary path. It returns early in
   ''' several places, and each early exit skips every ledger and charge-base write below it.
   ''' </summary>
   Public Sub ProcessaCalculo(dadosSelecaoFuncionario As Seleciona, Optional ehCalculoRetroativo As Boolean = False, Optional usarFaixasSalariaisParametrizadas As Boolean = False, Optional verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario) = Nothing)

      ' Set and used only inside the verba 3159 block, where it holds the payment date shared by
      ' that group of base writes.
      Dim locDtPagtoAux As String

      ' 18/08/2006
      locRefVerbaChamaFormula = ""
      '29/11/2001
      glcForm_ValorComplemento = 0
      'Fim 29/11/2001

      locVerbaOrigem = 0

      ' Option 5 skips this step and also the calendar step further down.
      If GlcOpcaoCalculo <> 5 Then
         HabilitaParcial()
      End If

      ' Every step of the calculation is inside this test, so a non-zero LocNaoCalcula makes the
      ' call do nothing beyond the resets above.
      If LocNaoCalcula = 0 Then

         ' Type 2 loads only variable movements, using the scale value modESCALA.z with "N".
         If GlcTipoCalculo = 2 Then
            MovtoTemVariavel(modESCALA.z, "N")
         Else
            ' For type 10, option 5 goes to a fixed-movement load that passes 1039 as the third
            ' argument. Other options load variable movements with 10 (skipped when retroactive),
            ' then fixed movements.
            If GlcTipoCalculo = 10 Then
               If GlcOpcaoCalculo <> 5 Then
                  If Not ehCalculoRetroativo Then
                     MovtoTemVariavel(10, "N")
                  End If
                  MovtoTemFixo(modESCALA.z, "N", , ehCalculoRetroativo, usarFaixasSalariaisParametrizadas, verbasSalarioCalcular)
                  ' Only the value 2 of glcCalculoRetroativoEncargos turns off the
                  ' complementary-payroll verbas after the fixed load.
                  If glcCalculoRetroativoEncargos = 2 Then
                     DesabilitaVerbasFolhaComplementar()
                  End If
               Else
                  MovtoTemFixo(modESCALA.z, "N", 1039, ehCalculoRetroativo, usarFaixasSalariaisParametrizadas, verbasSalarioCalcular)
               End If
            Else
               ' A type 9 calculation with a valid termination date and glcRegistroResc = -1
               ' (True) takes the termination path instead of the normal movement loads.
               If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then
                  TransitaRescisaoFolha()
                  ' Compares year and month only. For example, a term date and a termination date
                  ' both in the same "2024/05" pass 1 to ValorFicha, while different months pass
                  ' 2.
                  If Format6(glcDtTermoRescisao, "yyyy/mm") = Format6(glcDtRescisao, "yyyy/mm") Then
                     ValorFicha("G", 1, 0, "C", glcDataCalculo, 1013, 1359)
                  Else
                     ValorFicha("G", 2, 0, "C", glcDataCalculo, 1013, 1359)
                  End If
                  ' After the value transfer, verba 1359 is set to be recorded and enabled for
                  ' movement, but is kept out of processing.
                  arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).inGravaFicha.Value = "S"
                  arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).InHabilitadoMovto.Value = "S"
                  arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).inHabilitadoProcesso.Value = "N"
               Else
                  ' For z = 9, the variable load uses 10 instead of z when a type 9 point period
                  ' ends before the reference period starts. The year-first "yyyy/mm/dd" strings
                  ' compare in date order.
                  If modESCALA.z = 9 Then
                     ' Para empresa que não usa o empenho = 9 na folha mensal
                     If GlcTipoCalculo = 9 And Format6(modESCALA.glcPeriodoPontoAte, "yyyy/mm/dd") < Format6(modESCALA.glcPeriodoDtRefDe, "yyyy/mm/dd") Then
                        MovtoTemVariavel(10, "N")
                     Else
                        MovtoTemVariavel(modESCALA.z, "N")
                     End If
                     MovtoTemFixo(modESCALA.z, "N")
                     ' Same condition as above, negated, so the complementary-difference load runs
                     ' only when the point period does not end before the reference start.
                     If Not (GlcTipoCalculo = 9 And Format6(modESCALA.glcPeriodoPontoAte, "yyyy/mm/dd") < Format6(modESCALA.glcPeriodoDtRefDe, "yyyy/mm/dd")) Then
                        MovtoTemDifComplem()
                     End If
                  Else
                     ' Para empresa que usa o empenho = 9 na folha mensal
                     MovtoTemVariavel(9, "S")
                     ' For z other than 9, movements tagged 9 are loaded with "S" first, and then
                     ' the variable movements for z are loaded with "N".
                     MovtoTemFixo(9, "S")
                     MovtoTemVariavel(modESCALA.z, "N")
                     '15/07/2008
                     'Se o Tipo de cálculo for igual a 8 IR 13 Salário
                     If GlcTipoCalculo = 8 Then
                        ' When verba 1119 is not marked for recording, a type 8 calculation ends
                        ' here, before the verba sequence and before any ledger or charge-base
                        ' writes.
                        If arrayVerbaFicha(arrayVerbaApontador(1119).Apontador).inGravaFicha.Value = "N" Then
                           Exit Sub
                        End If
                        If sncFuncionario("inIR").Value = "S" Then
                           EncargosIRRFFolha()
                        End If

                        'Se o Tipo de cálculo for igual a 8 IR 13 Salário
                        ' e a ficha do IR 13 Saláio, não for para gravar, não processa nada
                        ' 4253 IR Mensa 13 Salário Complementar
                        If glcSqHabilitacao > 1 Then
                           ' After the transfer, verba 1001 keeps no monthly or base value and a
                           ' blank complement, but stays marked for recording and movement.
                           ValorFicha("G", 8, 0, "C", glcDataCalculo, 1119, 1001)
                           arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).vlMensal = 0
                           arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).vlBaseCalculo = 0
                           arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).vlComplemento.Value = " "
                           arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).inGravaFicha.Value = "S"
                           arrayVerbaFicha(arrayVerbaApontador(1001).Apontador).InHabilitadoMovto.Value = "S"
                        End If


                        ' Verba 3253 keeps its flags when its movement flag is "I". Otherwise it
                        ' is enabled for movement and processing but not recorded.
                        If arrayVerbaFicha(arrayVerbaApontador(3253).Apontador).InHabilitadoMovto.Value <> "I" Then
                           arrayVerbaFicha(arrayVerbaApontador(3253).Apontador).inGravaFicha.Value = "N"
                           arrayVerbaFicha(arrayVerbaApontador(3253).Apontador).InHabilitadoMovto.Value = "S"
                           arrayVerbaFicha(arrayVerbaApontador(3253).Apontador).inHabilitadoProcesso.Value = "S"
                        End If
                     End If

                  End If
                  ' 23/10/2007
                  If IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then
                     ' Runs for any type that reaches this branch, whenever a termination is
                     ' registered.
                     DesabilitaVerbasSaldoSalario()
                  End If
               End If
            End If
         End If

         ' And binds tighter than Or, so this reads (type 2 with option 4) or (type 10 with option
         ' 3).
         If GlcTipoCalculo = 2 And GlcOpcaoCalculo = 4 Or GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 Then
            'Encargos na folha RETROATIVO
            If (GlcTipoCalculo = 10) And glcCalculoRetroativoEncargos Then
               HabilitaEncargos()
            End If
         Else
            ' For a registered termination under type 9, this branch does nothing, so the calendar
            ' verbas, the 2200 quantity copy and the charge enabling are all skipped.
            If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then

            Else
               If glcOpcaoCalculo <> 5 Then Calendario_B7_VerbasCalendario(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, sncFuncionario("cdEscalaTrabalho").Value)
               ' Groups as (type 2 with option other than 4) or (type 10 with option other than 3
               ' and locHouveAfastSemInstalacaoVerba = -1).
               If GlcTipoCalculo = 2 And GlcOpcaoCalculo <> 4 Or GlcTipoCalculo = 10 And GlcOpcaoCalculo <> 3 And locHouveAfastSemInstalacaoVerba = -1 Then 'Nenhum compra houve Movimentação de Afastamento
                  ' Two lookups: verba 2200's cdverbaDestino gives a verba code, and that verba's
                  ' monthly quantity is copied into 2200.
                  arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino).Apontador).QtMensal
               End If

               ' Union contribution and charges are enabled only after the monthly payroll was
               ' enabled, and not for option 7 or a retroactive calculation.
               If locHabilitouFolhaMensal = -1 And glcOpcaoCalculo <> 7 And Not (ehCalculoRetroativo) Then
                  'Atende a melhoria 1856 - Melhoria de Performance no Cálculo

                  HabilitaContribSindical()
                  'Observação: Perguntar se a empresa quer o encargo ou não ?
                  'Está considerando para todos os empregados do órgão

                  HabilitaEncargos()
               End If
            End If
         End If

         subPreparaInfoRetificacoesPagto(sncFuncionario("dsInfoRestituicaoPagtoIndevido").Value)


         '26/09/2005

         ' Habilita Verba se Tiver Parcelamento Ativado
         If (GlcTipoCalculo = 9 Or GlcTipoCalculo = 1) Then
            ' Only types 1 and 9 enable verbas for active installment plans.
            subParcelasPecuniaTemMovto(glfParametrosCalculoPecuniaLicencaPremio)
         End If

         ' Declução da Verba de Adto. de 13º Salário
         '12/08/2008
         If ((GlcTipoCalculo = 9) And (snpInstalacaoGeral("cdVerbaAdtoProvento").Value > 0)) Then
            ' Runs only for type 9 when the installation has a 13th-salary advance verba code
            ' greater than zero.
            subDecimoTerceiroVerbaAdiantamentonaFolha()

         End If

         '22/12/2014
         If glfRecalculoSaldoNegativo Then
            '28.0 - 11/03/2019 - SaldoNegativo
            SubProcessaVerbasSaldoNegativo()
         End If

         '17/04/2005 - Inicio
         ' Rotina que verifica se tem alguma verba com movimento fixo que já saiu no mês da Férias.
         subVerificaVerbaMovtoFixoFeriasFracionadas()
         '17/04/2005 - Fim

         ProcessaVerbaSequencia(dadosSelecaoFuncionario, ehCalculoRetroativo)

         ' Verifica se existe Saldo Negativo - 09/06/2005
         If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
            ' Two-pass negative-balance handling. On the first pass a non-zero result from
            ' funProcessaSaldoNegativo sets glfRecalculoSaldoNegativo and ends the call without
            ' writing. On a following call, that flag makes SubProcessaVerbasSaldoNegativo run
            ' before the sequence, and it is cleared here.
            If Not glfRecalculoSaldoNegativo Then
               '28.0 - 11/03/2019 - SaldoNegativo

               If (funProcessaSaldoNegativo() <> 0) Then
                  '28.0 - 13/06/2019
                  glfRecalculoSaldoNegativo = True
                  Exit Sub
                  'fim Saldo Negativo
               End If
            Else
               glfRecalculoSaldoNegativo = False
            End If
         End If

         '12/01/2005 - Possibilita o recalculo do recorde de atualização
         'de medias da folha mensal para os processos de rescisao.
         If glfRecalculoparaMedias Then

            ' When recalculating for averages, only type 3 goes on, and then only if vacation
            ' arrears are not being processed and snpWorkFerias holds exactly 2 records.
            If ((GlcTipoCalculo = 3) And (glfProcessaFeriasVencidasResc Or (snpWorkFerias.RecordCount <> 2))) Then
               Exit Sub
            End If

            If GlcTipoCalculo <> 3 Then
               Exit Sub
            End If
         End If

         ' 16/05/2006
         'Verifica se houve alteração o Valor do IRRF Pensão
         'Begin

         ' Limpa porcentagem do IRRF Pensão Como Default
         If snpInstalacaoGeral("inPensaoCLT").Value Then
            ' When verba 1114 has a complement, the payroll rate is reset to 0. It takes 1114's
            ' complement only when verba 1327's complement is non-blank and differs from it; for
            ' example, 1114 = "15" and 1327 = "10" gives 15, and a blank 1327 leaves 0.
            If Trim(arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).vlComplemento.Value) <> "" Then
               glfAliquotaIRRFPensaoFolha = 0
               If (Trim(arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).vlComplemento.Value) <> "") Then
                  If (arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).vlComplemento.Value <> arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).vlComplemento.Value) Then
                     glfAliquotaIRRFPensaoFolha = arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).vlComplemento.Value
                  End If
               End If
            End If

            ' Limpa porcentagem do IRRF Pensão Como Default
            If Trim(arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlComplemento.Value) <> "" Then
               ' Same rule for the vacation rate, comparing verba 1115 with verba 1328.
               glfAliquotaIRRFPensaoFerias = 0
               If (Trim(arrayVerbaFicha(arrayVerbaApontador(1328).Apontador).vlComplemento.Value) <> "") Then
                  If (arrayVerbaFicha(arrayVerbaApontador(1328).Apontador).vlComplemento.Value <> arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlComplemento.Value) Then
                     glfAliquotaIRRFPensaoFerias = arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlComplemento.Value
                  End If
               End If
            End If

            ' Limpa porcentagem do IRRF Pensão Como Default
            If Trim(arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).vlComplemento.Value) <> "" Then
               ' Same rule for the 13th-salary rate, comparing verba 1116 with verba 1332.
               glfAliquotaIRRFPensaoDecimo = 0
               If (Trim(arrayVerbaFicha(arrayVerbaApontador(1332).Apontador).vlComplemento.Value) <> "") Then
                  If (arrayVerbaFicha(arrayVerbaApontador(1332).Apontador).vlComplemento.Value <> arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).vlComplemento.Value) Then
                     glfAliquotaIRRFPensaoDecimo = arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).vlComplemento.Value
                  End If
               End If
            End If

            '23/12/2016 - SUP-10207 - Cálculo Retroativo - Pensão Líquida - Alimentante - Ajuste de IRRF para Substituição Judicial
            If Trim(arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).vlComplemento.Value) <> "" _
            Or Trim(arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlComplemento.Value) <> "" _
            Or Trim(arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).vlComplemento.Value) <> "" Then

               'Verifica se tem alguma porcentagem do IRRF Pensão
               If glfAliquotaIRRFPensaoFolha > 0.0 Or glfAliquotaIRRFPensaoFerias > 0.0 Or glfAliquotaIRRFPensaoDecimo > 0.0 Then
                  ' Any positive pension IRRF rate ends the call here, before the analytic
                  ' vacation steps and before every ledger and charge-base write.
                  Exit Sub
                  ' Fim - 26/12/2003
               End If
            Else
               ' Limpa porcentagem do  da Pensão Alimenticia Como Default
               glfAliquotaIRRFPensaoFolha = 0
               ' Reached only when all three complements (1114, 1115 and 1116) are blank, so no
               ' rate from an earlier call carries into this one.
               glfAliquotaIRRFPensaoFerias = 0
               glfAliquotaIRRFPensaoDecimo = 0
            End If
         End If
         'End
         ' 26/12/2003

         'Tambem para a somando Ferias Medias
         '1.3.1.20.754.43.208 - CADASTRAMENTO DE ATUALIZAÇÃO DE MEDIAS PARA CALCULOS DE FERIAS

         If (GlcTipoCalculo = 3 And locinFeriasAnaliticas And locinPgtoSalarioMesFerias = "N") Then
            ' Type 3 with analytic vacations, and without salary paid in the vacation month,
            ' computes the weighted average first. Formulas for analytic verbas run only when
            ' their container has been created.
            CalculoEmpenhoAnaliticoFerias.FeriasCalculoMediaPonderada()

            If (Not (locContainerVerbasAnaliticas Is Nothing)) Then CalculoEmpenhoAnaliticoFerias.CalcularFormulasVerbasAnaliticas(locContainerVerbasAnaliticas, dadosSelecaoFuncionario)

         End If

         ' 13/04/2011 - TASK-100 - Margem
         ' Atualização do Empenho Analítico na Folha Mensal
         ' Gestão de Pessoal Correção do Empenho para pagamento das Férias (Férias na Folha de Pagamento) - OS 4671/12 - Relatório de Alterações e Melhorias – Versão 3.00

         If (GlcTipoCalculo = 9 And locinFeriasAnaliticas And locinPgtoSalarioMesFerias = "S") Then
            ' The mirror case for type 9: analytic vacations where the salary is paid in the
            ' vacation month.
            CalculoEmpenhoAnaliticoFerias.FeriasVerbasDeIntegracaoContNaFolhaMensal()
         End If

         ' Rotina para ir para o apontador das verbas analíticas passando o cdverba e o cdevento do primeiro registro do adianto de férias analítico

         ' Flag Adiantamento de Férias Analítico
         If sncFuncionario("TemAdtoFeriasAnalitico").Value And GlcTipoCalculo = 3 Then
            ' The employee flag alone is not enough; this also needs a type 3 calculation.
            VerbasAdtoFeriasAnaliticas()

         End If

         ' 23/4/2009
         If locProcessouDifer = enuProcessamentoComplementar.enuNaoProcessou And ((GlcTipoCalculo = 10 And GlcOpcaoCalculo <> 6) Or (GlcTipoCalculo = 2 And locinReprocessoEncargos = 0 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3))) Then
            ' First pass of a complementary calculation. The flag moves off enuNaoProcessou, a
            ' copy of arrayVerbaFicha is saved in locWorkVerbasFichaCompl, and the call ends
            ' without writing. While the flag keeps that value, a following call fails this test
            ' and goes on to the writes.
            locProcessouDifer = enuProcessamentoComplementar.enuAtivaProcessamento
            'WORKArrayVerbasFichaCompl' Copia as fichas financeiras do facilitador
            VBLibrary.VB6ArrayMethods.Redim6(Of VerbaFicha)(locWorkVerbasFichaCompl, 0, VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaFicha, 1))
            locWorkVerbasFichaCompl = VBLibrary.VB6Support.CloneArray6(Of VerbaFicha)(arrayVerbaFicha, False)
            Exit Sub
         Else
            ' Printing and every write below happen only when this parameter field is 0. Any other
            ' value ends the calculation after the verba sequence and checks.
            If glfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = 0 Then
               'Imprime os dados da ficha resumida durante o cálculo
               ImprimeFichaFinanceiraDuranteCalculo()

               'Gera ficha financeira
               If (glfProcessaFeriasVencidasResc And GlcTipoCalculo = 3) Or ehCalculoRetroativo Then
                  ' A new dictionary is built on each call. It passes module-level state by name
                  ' to subGravaFichaFinanceiraCalculo, so each key must match the name the
                  ' consumer reads.
                  glfParametros = New VBLibrary.VB6Dictionary
                  glfParametros.CompareMode = 1
                  glfParametros("locDtPagtoFolha") = locDtPagtoFolha
                  glfParametros("locDtPagtoFerias") = locDtPagtoFerias
                  glfParametros("locDtPagto13Slr") = locDtPagto13Slr
                  glfParametros("locinGravouVerbaPessoa") = locinGravouVerbaPessoa
                  glfParametros("locinIncidenciaPessoa") = locinIncidenciaPessoa
                  glfParametros("ArrayVerbasII_IF") = ArrayVerbasII_IF
                  glfParametros("locInSaldoSalario") = locInSaldoSalario
                  glfParametros("locTpAvisoPrevio") = locTpAvisoPrevio
                  glfParametros("locinPgtoSalarioMesFerias") = locinPgtoSalarioMesFerias
                  glfParametros("locFeriasNaFolha") = locFeriasNaFolha
                  glfParametros("locTemAfastMaternidadeMes") = locTemAfastMaternidadeMes
                  glfParametros("locFerias2p") = locFerias2p
                  glfParametros("LocnmTabelaMultiContrato") = LocnmTabelaMultiContrato
                  glfParametros("locDtCompetFichaDe") = locDtCompetFichaDe
                  glfParametros("LocMaiorPercentualINSS") = LocMaiorPercentualINSS
                  glfParametros("LocInMultiContrato") = LocInMultiContrato
                  glfParametros("locdtVerbasPagtoPPR") = locdtVerbasPagtoPPR
                  glfParametros("IdCalculoRetroFuncionario") = _IdCalculoRetroFuncionario

                  subGravaFichaFinanceiraCalculo(glfParametros)

               Else
                  ' The non-retroactive path writes the ledger directly, followed by the margin
                  ' history.
                  GravaFichaFinanceira()
                  '25/07/2013
                  subGravaHistoricoMargemReal()
               End If


               'Gera ficha financeira

               If GlcTipoCalculo <> 9 OrElse locPSimulado = 0 Then
                  ' Copied into module fields before the GravaBaseEncargos calls that follow.
                  LoccdMatricula = sncFuncionario("cdMatricula").Value
                  locSqcontrato = sncFuncionario("Sqcontrato").Value
                  ' Type 8 under tax regime "C" writes only bases 1114 and 3120. Every other case
                  ' also checks verbas 3121 and 3122 for extra bases.
                  If GlcTipoCalculo = 8 And snpInstalacaoGeral("tpRegimeIR").Value = "C" Then ' 13 Salário
                     GravaBaseEncargos(locDtPagtoFolha, 1114)
                     GravaBaseEncargos(locDtPagtoFolha, 3120)
                  Else
                     GravaBaseEncargos(locDtPagtoFolha, 1114)
                     GravaBaseEncargos(locDtPagtoFolha, 3120)
                     If arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).vlMensal > 0 Then
                        ' Types above 8 and type 2 use the payroll payment date; others use the
                        ' vacation date. For example, type 3 writes 1115 and 3121 with
                        ' locDtPagtoFerias.
                        If GlcTipoCalculo > 8 Or GlcTipoCalculo = 2 Then
                           GravaBaseEncargos(locDtPagtoFolha, 1115)
                           GravaBaseEncargos(locDtPagtoFolha, 3121)
                        Else
                           GravaBaseEncargos(locDtPagtoFerias, 1115)
                           GravaBaseEncargos(locDtPagtoFerias, 3121)
                        End If
                     End If
                     If arrayVerbaFicha(arrayVerbaApontador(3122).Apontador).vlMensal > 0 Then
                        ' Same type split as above, but the non-payroll date here is the
                        ' 13th-salary payment date.
                        If GlcTipoCalculo > 8 Or GlcTipoCalculo = 2 Then
                           GravaBaseEncargos(locDtPagtoFolha, 1116)
                           GravaBaseEncargos(locDtPagtoFolha, 3122)

                        Else
                           GravaBaseEncargos(locDtPagto13Slr, 1116)
                           GravaBaseEncargos(locDtPagto13Slr, 3122)
                        End If
                     End If
                  End If

                  ' This block runs for TpInss "T", "1" or "C". "T" also enters the pension-fund
                  ' block further down.
                  If sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "1" Or sncFuncionario("TpInss").Value = "C" Then
                     If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0 Then
                        ' A type 9 calculation with a valid termination date uses locDtPgtoFilial
                        ' instead of the payroll payment date; the IR and FAPI blocks below repeat
                        ' this choice.
                        If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) Then
                           GravaBaseEncargos(locDtPgtoFilial, 3123)
                           GravaBaseEncargos(locDtPgtoFilial, 1110)
                           GravaBaseEncargos(locDtPgtoFilial, 1127)
                        Else
                           GravaBaseEncargos(locDtPagtoFolha, 3123)
                           GravaBaseEncargos(locDtPagtoFolha, 1110)
                           GravaBaseEncargos(locDtPagtoFolha, 1127)
                        End If
                     End If

                     '20/07/04
                     If arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > 0 Then
                        ' The vacation date is the default. Under tax regime "C" it stays for type
                        ' 3 and switches to the payroll date for every other type.
                        locDtPagtoAux = locDtPagtoFerias
                        If "C" = snpInstalacaoGeral("tpRegimeIR").Value Then
                           If GlcTipoCalculo = 3 Then
                              locDtPagtoAux = locDtPagtoFerias
                           Else
                              locDtPagtoAux = locDtPagtoFolha
                           End If
                        End If
                        GravaBaseEncargos(locDtPagtoAux, 3205)
                        ' Verba 1471 takes the monthly value of 3205 after 3205's base is written
                        ' and before 1471's own base is written.
                        arrayVerbaFicha(arrayVerbaApontador(1471).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3205).Apontador).vlMensal
                        GravaBaseEncargos(locDtPagtoAux, 1471)
                        GravaBaseEncargos(locDtPagtoAux, 3190)
                        GravaBaseEncargos(locDtPagtoAux, 3159)
                        GravaBaseEncargos(locDtPagtoAux, 1215)
                        GravaBaseEncargos(locDtPagtoAux, 1314)
                        GravaBaseEncargos(locDtPagtoAux, 1160)
                        GravaBaseEncargos(locDtPagtoAux, 1199)
                        GravaBaseEncargos(locDtPagtoAux, 1309)
                        GravaBaseEncargos(locDtPagtoAux, 1310)

                        If GlcTipoCalculo = 3 Then
                           ' Base 1208 is written only for type 3.
                           GravaBaseEncargos(locDtPagtoAux, 1208)
                        End If

                        GravaBaseEncargos(locDtPagtoAux, 1161)
                        GravaBaseEncargos(locDtPagtoAux, 1484)
                     End If

                     ' IR
                     If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0 Or arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > 0 Then
                        ' The IR base is written when either verba 3123 or 3159 has a positive
                        ' monthly value. Types above 8 and type 2 use the payroll (or termination)
                        ' date, and all other types use the vacation date.
                        If GlcTipoCalculo > 8 Or GlcTipoCalculo = 2 Then
                           If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) Then
                              GravaBaseEncargos(locDtPgtoFilial, 1213)
                           Else

                              GravaBaseEncargos(locDtPagtoFolha, 1213)
                           End If
                        Else
                           GravaBaseEncargos(locDtPagtoFerias, 1213)
                        End If
                     End If

                     ' FAPI
                     If arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).vlMensal > 0 Then
                        If GlcTipoCalculo > 8 Or GlcTipoCalculo = 2 Then
                           If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) Then
                              GravaBaseEncargos(locDtPgtoFilial, 3124)
                              GravaBaseEncargos(locDtPgtoFilial, 1111)
                              GravaBaseEncargos(locDtPgtoFilial, 1128)
                           Else

                              GravaBaseEncargos(locDtPagtoFolha, 3124)
                              GravaBaseEncargos(locDtPagtoFolha, 1111)
                              GravaBaseEncargos(locDtPagtoFolha, 1128)
                           End If
                        Else
                           ' Outside types above 8 and type 2, FAPI bases use the 13th-salary
                           ' date.
                           GravaBaseEncargos(locDtPagto13Slr, 3124)
                           GravaBaseEncargos(locDtPagto13Slr, 1111)
                           GravaBaseEncargos(locDtPagto13Slr, 1128)
                        End If
                     End If

                     If arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlMensal > 0 Then

                        ' Always written with the payroll payment date, whatever the calculation
                        ' type.
                        GravaBaseEncargos(locDtPagtoFolha, 1367)

                     End If

                     If arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlMensal > 0 Then
                        '18/06/04
                        'Atende ao Incidente - 4786 - Inconsistência no proveito do Grant

                        ' 29/08/2012
                        ' 4796/12 - Produção - Inconsistência na apropriação da Retribuição à Função (VB 1370)
                        GravaBaseEncargos(locDtPagtoFolha, 1370)
                     End If
                  End If

                  '23/04/2010
                  '3.2.108.8 Previdência Fundo de Previdência

                  ' Procura se tem alguma verba no Cadastro de Verbas com Indice de Encargos na Folha (1187 = Desconto Indevido Remuneração Serv. Publ. Ativo)

                  If (sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "2" Or sncFuncionario("TpInss").Value = "E") Then

                     '10/07/2002

                     ' Acumula Verbas de Indice de Totais de Fundos de Previdência
                     AcumulaVerbasTotalFundoPrevidencia()
                     If arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).vlMensal > 0 Then


                        If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) Then
                           GravaBaseEncargos(locDtPgtoFilial, 1178, loccdTipoPlano)
                        Else

                           GravaBaseEncargos(locDtPagtoFolha, 1178, loccdTipoPlano)

                        End If

                     End If

                     If arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).vlMensal > 0 Then
                        ' Unlike 1176 below, this test does not include type 2. For example, under
                        ' type 2, verba 1177 is written with locDtPagtoFerias while 1176 is
                        ' written with locDtPagtoFolha.
                        If GlcTipoCalculo > 8 Then
                           If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) Then
                              GravaBaseEncargos(locDtPgtoFilial, 1177, loccdTipoPlano)
                           Else
                              GravaBaseEncargos(locDtPagtoFolha, 1177, loccdTipoPlano)
                           End If
                        Else
                           GravaBaseEncargos(locDtPagtoFerias, 1177, loccdTipoPlano)
                        End If
                     End If

                     If arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).vlMensal > 0 Then

                        If GlcTipoCalculo > 8 Or GlcTipoCalculo = 2 Then
                           If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) Then
                              GravaBaseEncargos(locDtPgtoFilial, 1176, loccdTipoPlano)
                           Else
                              GravaBaseEncargos(locDtPagtoFolha, 1176, loccdTipoPlano)
                           End If
                        Else
                           GravaBaseEncargos(locDtPagto13Slr, 1176, loccdTipoPlano)
                        End If
                     End If

                  End If

                  '29/12/2006
                  'Encargos no sqlserver
                  ' Variável controla se a pessoas tem benefíco pessoa para a empresa (Global locInGravouVerbaPessoa criado em 25/12/2006)

                  GravaBaseEncargoSqlServer()

                  '24/10/2007
                  If GlcTipoCalculo = 2 Then
                     ' Only type 2 records the complementary termination history.
                     GravaHistoricoRescisaoComplementar()
                  End If

                  ' Installment months for the 13th salary and for vacations are updated only for
                  ' types below 8. Each also needs both the installation flag and the employee
                  ' flag set.
                  If GlcTipoCalculo < 8 Then

                     ' Vai atualizar os campos de mês da parcela do 13 Salário
                     If (snpInstalacaoGeral("inInstalacaoDecimo").Value = "S") AndAlso (sncFuncionario("In13Sal").Value = "S") Then
                        AtualizaParcela13S()
                     End If

                     ' Vai atualizar os campos de mês da parcela de Férias (SefipParcelasFerias)
                     If (snpInstalacaoGeral("InInstalacaoFerias").Value = "S") AndAlso (sncFuncionario("inFerias").Value = "S" And sncFuncionario("cdTipoFerias").Value > 0) Then
                        AtualizaParcelaFerias()
                     End If

                  End If

                  ' Vai atualizar os campos de mês da parcela do 14 Salário
                  If glcTipoCalculo = 9 Then
                     ' The 14th-salary installment update needs type 9, the installation flag set,
                     ' and employee movement TemMov14s equal to 1.
                     If snpInstalacaoGeral("In14sal").Value = True Then
                        If sncFuncionario("TemMov14s").Value = 1 Then
                           Call glbcls14Salario.AtualizaParcela14S(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo)
                        End If
                     End If
                  End If

               End If

            End If

         End If

      End If

   End Sub


End Module
