' Collects one employee contract's calculation-type-10 ficha rows whose payment date falls in a
' one-month window starting at PData, and folds them into the in-memory verba table and the
' module-level totals read elsewhere in the calculation. A single query joins FichaFinanceira with
' HabilitacaoCalculo and DataPagamento, and correlated subqueries add per-row settings. The loop
' then routes each row's vlMensal and vlComplemento to the D or C side of its arrayVerbaFicha
' slot, based on category and inRetificacao. Whenever the competence month changes,
' BuscaValorFicha decides whether listed verbas feed the retroactive INSS and FGTS totals. After
' the loop the routine may clear verba 1340 and call subHabilitaEncargosFeriasnaComplementar, so
' arrayVerbaFicha, arrayVerbaApontador and sncFuncionario must already be loaded.
Imports System
Imports System.Math
Imports System.Runtime.InteropServices.OptionalAttribute
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6MathHelpers
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.GP.Utils
Imports VBLibrary.VB6FileSystemHelpers
Imports GARMETIX.GP.AcessoDados
Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' PData is a date string that opens the payment window, which ends one day before the same day
    ''' of the next month. Results are returned only through module-level state: the loc* totals,
    ''' the arrayVerbaFicha slots and LocVerbasHabilitadasFolCompl.
    ''' </summary>
    Sub BuscaDifFolhaComplementar(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PData As String)

        ' Holds the previous row's competence so the month check below can tell when a new month
        ' starts; starting empty makes the first row always trigger the lookup.
        Dim ldtCompetencia As String = ""
        Dim lintPasso As Short
        ' Set to "C" by the first row whose verba passes the option-14 test and never cleared
        ' inside the loop, so every later row reaching the option-11 step also sets it.
        Dim linTipo As String = ""

        ' These totals restart at zero on each call; locVlrVantagem_D, locVlrVantagem_C and
        ' LocVerbasHabilitadasFolCompl are not reset here and keep adding onto what they already
        ' held.
        locLiquidoComplementar = 0
        locinPagaCompJuntoFolha = 0
        locInssRetroativo = 0
        locInssComplementar = 0
        locBInssFolRetroativo = 0
        locBInss13sRetroativo = 0
        locBInssFe1Retroativo = 0
        locBInssFe2Retroativo = 0
        locBFgtsFolRetroativo = 0
        locBFgts13sRetroativo = 0

        ' Each column after vlComplemento is a correlated subquery: RetroativaSEncargos yields
        ' 1403 when the same habilitação has a positive verba 1403 in the same window, else Null;
        ' the other three copy settings from the matching HabilitacaoCalculo row, matched through
        ' the outer query's DataPagamento.
        glbSQL = "SELECT FichaFinanceira.dtCompetencia, cdverba, inRetificacao, vlIntegral, vlMensal, inGerado, inHabilitadoMovto," &
                 "vlComplemento,"
        glbSQL = glbSQL & "(Select top 1 F1.cdVerba FROM FichaFinanceira as F1"
        glbSQL = glbSQL & " Where (F1.cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "    and F1.sqContrato = " & pSqContrato & ")"
        glbSQL = glbSQL & " and ((F1.dtPagamento "
        ' The # delimiters are Access-style date literals in month/day/year order. A PData on the
        ' first of a month covers that whole month; a PData on the 15th runs to the 14th of the
        ' next month.
        glbSQL = glbSQL & "      Between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "          and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and F1.tpCalculo = 10 and F1.sqHabilitacao = FichaFinanceira.sqHabilitacao )"
        glbSQL = glbSQL & " and F1.vlMensal > 0"
        glbSQL = glbSQL & " and F1.cdVerba = 1403) as RetroativaSEncargos"
        glbSQL = glbSQL & ", (Select HabilitacaoCalculo.inPagaDifCompAcumulada from HabilitacaoCalculo,DataPagamento"
        glbSQL = glbSQL & "     where HabilitacaoCalculo.tpCalculo = 10 "
        glbSQL = glbSQL & "     and HabilitacaoCalculo.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and HabilitacaoCalculo.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and DataPagamento.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and DataPagamento.tpCalculo = FichaFinanceira.tpCalculo "
        glbSQL = glbSQL & "     and DataPagamento.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        ' Branch 0 rows apply to everyone, otherwise only the employee's own cdFilial qualifies;
        ' the same clause appears in each subquery and in the outer filter so all of them select
        ' the same DataPagamento rows.
        glbSQL = glbSQL & "     and (DataPagamento.cdFilial = 0 or DataPagamento.cdFilial =" & sncFuncionario("cdFilial").Value & ")"
        glbSQL = glbSQL & "     and DataPagamento.dtPagamento = FichaFinanceira.dtPagamento) as inPagaDifCompAcumulada "
        glbSQL = glbSQL & ", (Select HabilitacaoCalculo.inPagaCompJuntoFolha from HabilitacaoCalculo"
        glbSQL = glbSQL & "     where HabilitacaoCalculo.tpCalculo = 10 "
        glbSQL = glbSQL & "     and HabilitacaoCalculo.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and HabilitacaoCalculo.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and DataPagamento.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and DataPagamento.tpCalculo = FichaFinanceira.tpCalculo "
        glbSQL = glbSQL & "     and DataPagamento.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and (DataPagamento.cdFilial = 0 or DataPagamento.cdFilial =" & sncFuncionario("cdFilial").Value & ")"
        glbSQL = glbSQL & "     and DataPagamento.dtPagamento = FichaFinanceira.dtPagamento) as inPagaCompJuntoFolha "
        glbSQL = glbSQL & ", (Select HabilitacaoCalculo.cdParametrosFolhaComp from HabilitacaoCalculo"
        glbSQL = glbSQL & "     where HabilitacaoCalculo.tpCalculo = 10 "
        glbSQL = glbSQL & "     and HabilitacaoCalculo.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and HabilitacaoCalculo.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and DataPagamento.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and DataPagamento.tpCalculo = FichaFinanceira.tpCalculo "
        glbSQL = glbSQL & "     and DataPagamento.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and (DataPagamento.cdFilial = 0 or DataPagamento.cdFilial =" & sncFuncionario("cdFilial").Value & ")"
        glbSQL = glbSQL & "     and DataPagamento.dtPagamento = FichaFinanceira.dtPagamento) as cdParametrosFolhaComp "
        glbSQL = glbSQL & " , HabilitacaoCalculo.inSituacaoEncargosComp"

        ' Joins are written in the WHERE clause, so a ficha row lacking a matching
        ' HabilitacaoCalculo and DataPagamento is dropped rather than returned with nulls.
        glbSQL = glbSQL & " FROM FichaFinanceira, HabilitacaoCalculo, DataPagamento"
        glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "    and sqContrato = " & pSqContrato & ")"
        glbSQL = glbSQL & " and ((FichaFinanceira.dtPagamento "
        glbSQL = glbSQL & "      Between #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "          and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = 10 and FichaFinanceira.sqHabilitacao > 0) "
        glbSQL = glbSQL & " and vlMensal > 0"
        glbSQL = glbSQL & "     and HabilitacaoCalculo.tpCalculo = 10 "
        glbSQL = glbSQL & "     and HabilitacaoCalculo.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and HabilitacaoCalculo.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and DataPagamento.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & "     and DataPagamento.tpCalculo = FichaFinanceira.tpCalculo "
        glbSQL = glbSQL & "     and DataPagamento.sqHabilitacao = FichaFinanceira.sqHabilitacao "
        glbSQL = glbSQL & "     and (DataPagamento.cdFilial = 0 or DataPagamento.cdFilial =" & sncFuncionario("cdFilial").Value & ")"
        glbSQL = glbSQL & "     and DataPagamento.dtPagamento = FichaFinanceira.dtPagamento"
        ' Only habilitações with inSituacaoEncargosComp = 2 and a nonzero inTransitaFolhaComp are
        ' read; there is no ORDER BY, so rows come in whatever order the database returns.
        glbSQL = glbSQL & "     and HabilitacaoCalculo.inSituacaoEncargosComp = 2  "
        glbSQL = glbSQL & "     and HabilitacaoCalculo.inTransitaFolhaComp <> 0  "

        ' Both flags start at 0 and are raised by rows in the loop; they are acted on only once,
        ' after the loop ends.
        Dim lintFeriasFato As Short
        Dim linHabilitaEncFeriaPosFolha As Short

        ' The doubled negation runs the block only when supCreateRecordset returns True and fills
        ' snpWork; otherwise the totals stay at the zeros set above and no verba is touched.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork)) = False Then
            ldtCompetencia = ""
            lintPasso = 0

            ' Every update below goes through arrayVerbaApontador(cdVerba).Apontador into one
            ' arrayVerbaFicha slot, so a verba appearing in several rows, for example in several
            ' competences, sums into that single entry.
            Do Until snpWork.EOF
                ' Liquid amounts of verba 1013 are summed across all rows; inPagaCompJuntoFolha is
                ' copied only when nonzero, so the last nonzero value read wins.
                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 1013 Then
                    locLiquidoComplementar = locLiquidoComplementar + snpWork("vlMensal").Value
                    If snpWork("inPagaCompJuntoFolha").Value Then
                        locinPagaCompJuntoFolha = snpWork("inPagaCompJuntoFolha").Value
                    End If
                End If

                'VERIFICAR SE A VERBA TEM COMPLEMENTO SALARIO ****************************************************************************************

                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inOpcoesVerba(14) Then
                    linTipo = "C"
                End If

                '*************************************************************************************************************************************


                If snpWork("InHabilitadoMovto").Value = "T" Then
                    lintFeriasFato = -1 'NAO PODE SER ZERADO POIS SE TIVER ALGUMA FALTA O VALOR DE FERIAS SERA ZERADO TAMBEM
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inVerbaFeriasFaltaAfast_FolhaCompl = True
                End If
                ' Months are compared as year/month text, so two competences on different days of
                ' the same month count as one; because rows are unordered, months that interleave
                ' repeat the BuscaValorFicha lookup.
                If Not IsDate6(ldtCompetencia) OrElse Format6(snpWork("DtCompetencia").Value, "yyyy/mm", 0, 0) <> Format6(ldtCompetencia, "yyyy/mm", 0, 0) Then
                    ldtCompetencia = snpWork("DtCompetencia").Value
                    ' lintPasso becomes -1 (True) only when BuscaValorFicha returns zero or less
                    ' for this competence; a positive value makes it 0 for every row of that
                    ' month.
                    If BuscaValorFicha("B", "VI", pcdMatricula, pSqContrato, snpWork("DtCompetencia").Value, 9, 1, 2100, " ") > 0 Then
                        lintPasso = 0
                    Else
                        lintPasso = -1
                    End If
                End If

                ' Only the six listed verbas feed the retroactive totals; other verbas in a True
                ' month pass through untouched here, while in a False month every verba gets
                ' option 9 set.
                If lintPasso Then
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 1127 Then   '1127 SAL EMP- FOLHA COMP (RETROATIVO)
                        locInssRetroativo = locInssRetroativo + snpWork("vlMensal").Value
                    End If

                    ' Sums span every True month in the window: verba 3123 rows of 1000 and 1200
                    ' from two such months leave locBInssFolRetroativo at 2200.
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 3123 Then   'I.N.S.S BASE FOLHA
                        locBInssFolRetroativo = locBInssFolRetroativo + snpWork("vlMensal").Value
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 3124 Then   'I.N.S.S BASE 13 Salario
                        locBInss13sRetroativo = locBInss13sRetroativo + snpWork("vlMensal").Value
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 3205 Then   'I.N.S.S BASE Cálculo INSS
                        locBInssFe1Retroativo = locBInssFe1Retroativo + snpWork("vlMensal").Value
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 3190 Then   'I.N.S.S BASE Cálculo INSS
                        locBInssFe2Retroativo = locBInssFe2Retroativo + snpWork("vlMensal").Value
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 3180 Then   'FGTS Base de Cálculo
                        locBFgtsFolRetroativo = locBFgtsFolRetroativo + snpWork("vlMensal").Value
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdVerba = 3181 Then   'FGTS Base de Cálculo
                        locBFgts13sRetroativo = locBFgts13sRetroativo + snpWork("vlMensal").Value
                    End If
                Else
                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inOpcoesVerba(9) = True
                End If
                ' Category "F" rows and verba 1005 skip all distribution below but still take part
                ' in the liquid, retroactive and encargos checks.
                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value <> "F" AndAlso Not snpWork("cdVerba").Value = 1005 Then


                    If linTipo = "C" Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inOpcoesVerba(11) = 1 'inRETROATIVOCOMPLSALARIO - Usado para indicar verba que tem complemento salário proporcional a retroatividade do salário

                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
                        'Inclui a verba 1245 e 1252 paraque a mesma não seja gravada na retroativa de retificação
                        '------------------------------------------------------
                        If Not (snpWork("cdVerba").Value = 1245 Or snpWork("cdVerba").Value = 1252) Then
                            '------------------------------------------------------
                            If (lintPasso And (arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdverbaOrigem = 1110 Or arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdverbaOrigem = 1114)) Then
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).cdverbaOrigem = 1110 Then
                                    'Implementação para gerar detalhamento do INSS
                                    locInssComplementar = True
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD + snpWork("vlMensal").Value
                                    ' IsNumeric6 keeps blank or null complements out; the trimmed
                                    ' text is converted implicitly when added to the numeric
                                    ' total.
                                    If IsNumeric6(snpWork("vlComplemento").Value) Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplD + VB.Trim(snpWork("vlComplemento").Value)
                                    End If
                                    '*******************************************************************************
                                End If
                            Else
                                ' In this category D branch a "B" retification joins "D" on the D
                                ' side and "C" goes to the C side; any other value adds nothing to
                                ' the totals, though the movement flag below is still updated.
                                If snpWork("inRetificacao").Value = "B" Or snpWork("inRetificacao").Value = "D" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD + snpWork("vlMensal").Value
                                    If IsNumeric6(snpWork("vlComplemento").Value) Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplD + VB.Trim(snpWork("vlComplemento").Value)
                                    End If
                                ElseIf snpWork("inRetificacao").Value = "C" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC + snpWork("vlMensal").Value
                                    If IsNumeric6(snpWork("vlComplemento").Value) Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplC + VB.Trim(snpWork("vlComplemento").Value)
                                    End If
                                End If
                                ' Only "N" is promoted to "B"; a verba already in another movement
                                ' state keeps it.
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "B"
                                End If
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "V" Then
                                    locVlrVantagem_D = locVlrVantagem_D + snpWork("vlMensal").Value
                                End If
                            End If
                        End If
                    Else

                        'IF ALTERADO PARA GRAVAR TODAS AS VERBAS DE HJ DESDE QUE NAO PAGAVA A DIF NA FOLHA SEGUINTE
                        If snpWork("inPagaDifCompAcumulada").Value And arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "P" Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral + snpWork("vlIntegral").Value
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal + snpWork("vlMensal").Value

                            'QUR TESTE DE GRAVACAO SE NAO RECALCULA TRAVAR VALOR NA VERBA E NAO RETORNA O VALOR BASICO
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                            If IsNumeric6(snpWork("vlComplemento").Value) Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplC + VB.Trim(snpWork("vlComplemento").Value)
                            End If
                        Else
                            ' Unlike the category D branch, every value other than "D" lands on
                            ' the C side; a "B" row with vlMensal 100 and vlComplemento "5" adds
                            ' 100 to vlIntegralC and 5 to vlComplementoFolhaComplC here.
                            Select Case snpWork("inRetificacao").Value
                                Case "D"
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralD + snpWork("vlMensal").Value
                                Case "C"
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC + snpWork("vlMensal").Value
                                Case Else   'Calculo das diferenças de retroativa quando o Funcionário não Usa Conta Corrente
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegralC + snpWork("vlMensal").Value
                            End Select

                            If IsNumeric6(snpWork("vlComplemento").Value) Then
                                If snpWork("inRetificacao").Value = "C" Or snpWork("inRetificacao").Value = "B" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplC = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplC + VB.Trim(snpWork("vlComplemento").Value)
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplD = arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlComplementoFolhaComplD + VB.Trim(snpWork("vlComplemento").Value)
                                End If
                            End If
                            If lintPasso Then
                                'Quando estiver com o paramentro 3488 para Recolhimento Regime de Competência, NÃO manda o encargo juntamente com a diferença de salário do mês anterior para o Odafolha
                                If Not snpWork("cdParametrosFolhaComp").Value <> 1 Then
                                    If IsNull(snpWork("RetroativaSEncargos").Value) Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).inOpcoesVerba(8) = 3123   'VERIFICA SE A RETROATIVA FOI CALCULADA NA FOLHA CORRENTE OU EM EVENTUAL FECHADO
                                    End If
                                End If
                            End If
                        End If

                        ' Codes are appended as four-digit text without a separator, so verba 403
                        ' adds "0403" and the list can be read in fixed four-character steps; a
                        ' verba present in several rows is appended each time.
                        LocVerbasHabilitadasFolCompl = LocVerbasHabilitadasFolCompl & Format6(snpWork("cdVerba").Value, "0000", 0, 0)

                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N" Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "B"
                        End If
                        ' Nothing is added when GlcTipoCalculo is 1; otherwise only "D" goes to
                        ' locVlrVantagem_D, and every other retification value, "B" included, goes
                        ' to locVlrVantagem_C.
                        If arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).TpCategoria.Value = "V" AndAlso GlcTipoCalculo <> 1 Then
                            If snpWork("inRetificacao").Value = "D" Then
                                locVlrVantagem_D = locVlrVantagem_D + snpWork("vlMensal").Value
                            Else
                                locVlrVantagem_C = locVlrVantagem_C + snpWork("vlMensal").Value
                            End If
                        End If
                    End If

                End If

                If snpWork("inSituacaoEncargosComp").Value = 1 Then
                    If funVerificaVerbasFeriasparaEncargos(snpWork("cdVerba").Value) Then 'Verificar se a verba gerada nas ferias substitui a verba de encargos
                        linHabilitaEncFeriaPosFolha = True
                    End If
                End If

                snpWork.MoveNext()
            Loop
            snpWork.Close()

            If lintFeriasFato Then 'INDICA QUE EXISTE VERBA DE FERIAS NO FATO E O VALOR DE FERIAS NA FOLHA COMPLEMENTAR PODE SER ZERADO
                ' Verba 1340's amounts are zeroed and its complement set to a single space, then
                ' it is flagged for writing with movement enabled and process disabled.
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlBaseCalculo = 0
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlComplemento.Value = " "
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).inHabilitadoProcesso.Value = "N"
            End If
            ' Runs at most once per call, after all rows are read, when any row's verba satisfied
            ' funVerificaVerbasFeriasparaEncargos.
            If linHabilitaEncFeriaPosFolha Then
                subHabilitaEncargosFeriasnaComplementar()
            End If
        End If
        'Fim do processamento de verificação de diferença de pagamentos de folhas anteriores já processadas
    End Sub

End Module
