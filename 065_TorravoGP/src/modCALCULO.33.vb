' Turns day-by-day calendar data for one installation slot of MatrizInstalacaoCalendario into day
' counts, hour totals and counters. The tpCalendario of that slot chooses the branch: 1 is a
' scale, 3 is a scale that does not accumulate absences, 7 is absences, 6 is leave, and 4 or 5
' count days for the voucher and scale totals. Each reached day picks its hour source from
' MatrizCalendario, MatrizCalendarioFaltas or the glcHrs scale globals, adds those hours to the
' slot's _1 and _3 totals, and runs the concomitance handler. The methods share module-level
' matrices and counters such as glcDiasUteisFalta, glcDiasUteisAfast and
' locDiasUteisTrabEscalaFer, which are never reset here and so keep growing across calls.
Imports System.Data.SqlClient
Imports GP.DAO.EventoFinanceiro
Imports GP.DAO.SecaoParametros
Imports GP.DAO.Funcionario
Imports GP.DAO.Verba
Imports GP.DAO.VerbaBase
Imports GP.DAO.VerbaVariavel
Imports GP.DAO.TabelaImportacao
Imports GP.Dominio
Imports GP.DAO
Imports GP.DAO.ParametrosGerais
Imports GP.DAO.Variaveis
Imports GP.DAO.HistoricoFerias
Imports GP.DAO.ValeTransporte
Imports GP.DAO.Movimento
Imports GP.DAO.ProgramacaoPonto
Imports GP.DAO.ProgramacaoPontoTrabalhado
Imports GP.DAO.PontoFaltas
Imports GP.DAO.PontoCalculado
Imports GP.DAO.ProgramacaoCalendario
Imports GP.DAO.HorarioDetalheMovimento
Imports GP.DAO.Gps
Imports GP.DAO.Trigger
Imports GP.DAO.SqlClientUtils
Imports GP.DAO.Banco
Imports GP.DAO.CodigoPagto
Imports GP.DAO.Rais
Imports GP.DAO.Recolhimento
Imports GP.DAO.ParametroDirf
Imports GP.DAO.ResultadoFinancas
Imports GP.DAO.PontoDiario
Imports GP.DAO.DisposicoesProvisorias
Imports SUVariaveis
Imports GP.Calculo
Imports GP.Utils
Imports GP.DAO.MedEntrada
Imports GP.DAO.Diretoria
Imports GP.DAO.Departamento
Imports GP.DAO.Secao
Imports GARMETIX.GP.Utils.VBLibrary
Imports GARMETIX.GP.Utils.SULibrary
Imports GP.DAO.FuncionarioDados
Imports GP.DAO.ForcaTrabalho

Partial Public Module modCALCULO

   '////////////////////////////////////////////////////////////////////////////////////////////////
   Public Sub Calendario_B1_HrsMes(ByVal PI As Short, ByVal PDiaDe As String, ByVal PDiaAte As String, ByVal PTipoCalendario As Short, ByVal PinAfastConcomitante As Short)
      ' Pending-loss flags for scale type 3: a work day marked in row 3 of MatrizCalendarioFaltas
      ' sets them to -1, and the next rest day or holiday consumes them. They start at 0 on every
      ' call, so a pending loss does not carry into the next call; only the glcInPerde...Ant
      ' globals carry across calls.
      Dim locInPerdeFeriado, locInPerdeRepouso As Short
      ' Holds the hours of one holiday in slot 1 until they are added into the _1 totals of the
      ' slot PI. Only the type 3 branch sets it up and reads it.
      Dim MatrizInstalacaoCalendarioFaltas() As typInstalacaoCalendario

      '---> Quando calendário tipo Faltas, o conteúdo deve ser "0 (zero)" par armazenar os dados
      '     de 1 (um) periodo de faltas antes de transferir para o calendário originário.
      If MatrizInstalacaoCalendario(PI).tpCalendario = 3 Then
         ' Creates slot 1 zeroed so that the later reads of index 1 (cdSituacao, nrDias_1 and the
         ' hour fields) find an element.
         VBLibrary.VB6ArrayMethods.Redim6(MatrizInstalacaoCalendarioFaltas, 0, 1)
      End If

      '---> Ler calendario origem
      For Y = PDiaDe To PDiaAte
         '--> Calendário de Escala 
         If MatrizInstalacaoCalendario(PI).tpCalendario = 1 Then
            '--> Acumula horas de repousos em instalação de Escala se não ocorrer faltas
            '                                    desde que compensado por substituição de repouso.
            If (MatrizCalendario(Y, 1).tpDia.Value = "R" Or MatrizCalendario(Y, 1).inFeriado.Value = "S") Then
               ' Rest days and holidays in a scale calendar keep their normal hours but carry no
               ' exceeded hours, so the accumulation below adds zero excess for them.
               MatrizCalendario(Y, 1).qtUnicoHorasExced = 0
               MatrizCalendario(Y, 1).qtUnicoHorasNotExced = 0
               MatrizCalendario(Y, 1).qtRealHorasExced = 0
               MatrizCalendario(Y, 1).qtRealHorasNotExced = 0
            End If
         ElseIf MatrizInstalacaoCalendario(PI).tpCalendario = 3 Then
            '---> Se verificar perda do Repouso/Feriado pelo valor da variavel
            If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "R" Or MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" Then
               '---> Tratar perda do Repouso/Feriado se houver periodo de doença
               If glcInPerdeRepousoAnt = -1 Or glcInPerdeFeriadoAnt = -1 Or locInPerdeRepouso = -1 Or locInPerdeFeriado = -1 Then
                  ' locInPerdeFeriado is a Short used as a Boolean here, so any nonzero value (in
                  ' practice -1) counts as true. A holiday with a pending holiday loss only clears
                  ' that flag and keeps the buffered hours.
                  If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" And locInPerdeFeriado Then
                     locInPerdeFeriado = 0
                  Else
                     ' Clears the holiday buffer unless both local flags are pending and a holiday
                     ' is already loaded (cdSituacao = 1).
                     If locInPerdeFeriado = 0 Or locInPerdeRepouso = 0 Or MatrizInstalacaoCalendarioFaltas(1).cdSituacao = 0 Then
                        VBLibrary.VB6ArrayMethods.Redim6(MatrizInstalacaoCalendarioFaltas, 0, 1)
                     End If
                     locInPerdeFeriado = 0
                     locInPerdeRepouso = 0
                  End If
                  ' Consumes the loss carried over from an earlier call. A rest day clears both
                  ' carried flags, while a holiday clears only the holiday flag.
                  If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "R" And glcInPerdeRepousoAnt = -1 Then
                     glcInPerdeRepousoAnt = 0
                     glcInPerdeFeriadoAnt = 0
                  ElseIf MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" And glcInPerdeFeriadoAnt = -1 Then
                     glcInPerdeFeriadoAnt = 0
                  ElseIf MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" And glcInPerdeRepousoAnt = -1 Then
                     ' A holiday that meets a carried rest loss but no carried holiday loss is
                     ' skipped, so it adds no days or hours.
                     GoTo PulaAcumulaCounter
                  End If
                  ' Row 3 marks this day itself as lost, so nothing is accumulated for it.
                  If (MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 1) Or (MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 1) Then
                     GoTo PulaAcumulaCounter
                  End If
                  ' The only way a type 3 day reaches the hour accumulation: a rest day or holiday
                  ' that consumed a pending loss and is not marked lost itself. Every other type 3
                  ' day ends at the jump below.
                  GoTo PulaLimpaAntesTrataFeriado
               End If
               If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "R" Then   'No calendário de faltas
                  ' A rest day with nothing pending drops any buffered holiday.
                  VBLibrary.VB6ArrayMethods.Redim6(MatrizInstalacaoCalendarioFaltas, 0, 1)
               ElseIf MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" Then   'No calendário de faltas
                  ' Loads the holiday's hours from the source calendar. cdSituacao = 1 marks the
                  ' buffer as filled, and the transfer block later sets it back to 0.
                  MatrizInstalacaoCalendarioFaltas(1).nrDias_1 = 1
                  MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasDia_1 = MatrizCalendario(Y, 1).qtUnicoHorasDia
                  MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasNot_1 = MatrizCalendario(Y, 1).qtUnicoHorasNot
                  MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasExced_1 = MatrizCalendario(Y, 1).qtUnicoHorasExced
                  MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasNotExced_1 = MatrizCalendario(Y, 1).qtUnicoHorasNotExced
                  MatrizInstalacaoCalendarioFaltas(1).cdSituacao = 1
               End If
            Else
               ' A work day marked in row 3 arms the local flags, so the next rest day or holiday
               ' in this same call takes the loss path above.
               If MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 1 Then
                  locInPerdeRepouso = -1
               End If
               If MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 1 Then
                  locInPerdeFeriado = -1
               End If
            End If
            ' Type 3 days skip the shared accumulation unless they took the jump to
            ' PulaLimpaAntesTrataFeriado above.
            GoTo PulaAcumulaCounter
         ElseIf MatrizInstalacaoCalendario(PI).tpCalendario = 7 Then

            '---> Validar a ocorrência de falta ou afastamento concomitante
            If locinContaDiasNaoTrabalhados = 0 Then
               ' Used only when locinContaDiasNaoTrabalhados is 0. Work days and "C" days record a
               ' rest loss, or a holiday loss when the day is a holiday, but only if the
               ' installation enables that loss. Any other day type is skipped entirely, including
               ' the counters below.
               If (MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Or MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "C") And MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "N" Then
                  '---> DIA DE TRABALHO/FALTAS/AFASTAMENTO CONCOMITANTE 
                  If MatrizInstalacaoCalendario(PI).inPerdeRepouso.Value = "S" Then
                     MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 1
                  End If
               ElseIf (MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Or MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "C") And MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" Then
                  '---> FERIADO DE TRABALHO/FALTAS/AFASTAMENTO CONCOMITANTE 
                  If MatrizInstalacaoCalendario(PI).inPerdeFeriado.Value = "S" Then
                     MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 1
                  End If
               Else
                  ' Reached by rest days, so they add nothing to the absence counters or hours.
                  GoTo PulaAcumulaCounter
               End If
            End If

            '---> CONTADORES PARA O VALOR DO VALE TRANSPORTE
            If MatrizInstalacaoCalendario(PI).inPerdeValeTransporte = "S" Then
               ' Only non-holiday work days ("T") count as voucher days lost. "C" days pass the
               ' check above but are not counted here.
               If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Then
                  If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value <> "S" Then
                     glcDiasUteisFaltaVTrans = glcDiasUteisFaltaVTrans + 1
                  End If
               End If
            End If
            ' Counts work days whose absence deducts worked hours. It uses the same non-holiday
            ' "T" test as the voucher counter.
            If MatrizInstalacaoCalendario(PI).inDeduzHorasTrab.Value = "S" Then
               If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Then
                  If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value <> "S" Then
                     glcDiasUteisFaltaComDedHrs = glcDiasUteisFaltaComDedHrs + 1
                  End If
               End If
            End If

            ' Total of absent non-holiday work days. It is counted whatever the voucher and
            ' deduction flags say.
            If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Then
               If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value <> "S" Then
                  glcDiasUteisFalta = glcDiasUteisFalta + 1
               End If
            End If
            'Se existir ajuste de verbas no calendário de faltas, armazena o item a dar saída
            If locinAjusteVerbasCalendFaltas <> 0 Then
               ' Once nonzero, the flag is replaced by the slot's cdVerbaHorasDia, so it ends up
               ' holding the code of the last absence slot processed. If it is zero it stays zero.
               locinAjusteVerbasCalendFaltas = MatrizInstalacaoCalendario(PI).cdVerbaHorasDia
            End If
         ElseIf MatrizInstalacaoCalendario(PI).tpCalendario = 6 Then
            ' Both dates are formatted to strings and compared as text. So loss of rest and
            ' holiday is marked only when the leave starts on the same day as the time-clock
            ' period.
            If VBLibrary.VB6Methods.Format6(glcPeriodoFaltaDe, "dd/mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(glcPeriodoPontoDe, "dd/mm/yyyy", 0, 0) Then
               '---> Se verificar perda do Repouso/Feriado pelo valor da variavel
               If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "R" Then MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 1
               If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" Then MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 1
            End If

            '---> CONTADORES PARA O VALOR DO VALE TRANSPORTE
            If MatrizInstalacaoCalendario(PI).inPerdeValeTransporte = "S" Then
               ' Voucher counters for leave count only work days, with holidays and ordinary days
               ' kept apart. A work day that is a holiday goes to glcDiasFeriadoAfastVTrans, and
               ' any other work day goes to glcDiasUteisAfastVTrans.
               If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Then
                  If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" Then
                     glcDiasFeriadoAfastVTrans = glcDiasFeriadoAfastVTrans + 1
                  Else
                     glcDiasUteisAfastVTrans = glcDiasUteisAfastVTrans + 1
                  End If
               End If
            End If
            ' Counts leave work days that deduct worked hours. Holidays are left out here, unlike
            ' in the voucher count above.
            If MatrizInstalacaoCalendario(PI).inDeduzHorasTrab.Value = "S" Then
               If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Then
                  If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value <> "S" Then
                     glcDiasUteisAfastComDedHrs = glcDiasUteisAfastComDedHrs + 1
                  End If
               End If
            End If

            ' Total of non-holiday work days on leave. It is counted whatever the installation
            ' flags say.
            If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Then
               If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value <> "S" Then
                  glcDiasUteisAfast = glcDiasUteisAfast + 1
               End If
            End If
         End If
PulaLimpaAntesTrataFeriado:
         ' Slot 1 decides this, not PI. With variable movement, every calendar type uses the same
         ' scale globals, so each day adds a fixed amount.
         If MatrizInstalacaoCalendario(1).inMovtoVariavel = -1 Then
            locHrsUnicoDiaEscala = glcHrsUnicoDiaEscala
            locHrsUnicoNotEscala = glcHrsUnicoNotEscala
            locHrsUnicoDiaExced = glcHrsUnicoDiaExced
            locHrsUnicoNotExced = glcHrsUnicoNotExced
         Else
            If MatrizInstalacaoCalendario(PI).tpCalendario = 7 Then 'faltas
               locHrsUnicoDiaEscala = MatrizCalendarioFaltas(Y, 1).qtUnicoHorasDia_F
               locHrsUnicoNotEscala = MatrizCalendarioFaltas(Y, 1).qtUnicoHorasNot_F
               locHrsUnicoDiaExced = MatrizCalendarioFaltas(Y, 1).qtUnicoHorasExced_F
               locHrsUnicoNotExced = MatrizCalendarioFaltas(Y, 1).qtUnicoHorasNotExced_F
            ElseIf MatrizInstalacaoCalendario(PI).tpCalendario = 3 Then 'escala que não acumula faltas
               ' A day with zero normal hours borrows all four hour values from day 1. For
               ' example, day 10 with qtUnicoHorasDia = 0 uses the hours of MatrizCalendario(1,
               ' 1).
               If MatrizCalendario(Y, 1).qtUnicoHorasDia = 0 Then
                  locHrsUnicoDiaEscala = MatrizCalendario(1, 1).qtUnicoHorasDia
                  locHrsUnicoNotEscala = MatrizCalendario(1, 1).qtUnicoHorasNot
                  locHrsUnicoDiaExced = MatrizCalendario(1, 1).qtUnicoHorasExced
                  locHrsUnicoNotExced = MatrizCalendario(1, 1).qtUnicoHorasNotExced
               Else
                  locHrsUnicoDiaEscala = MatrizCalendario(Y, 1).qtUnicoHorasDia
                  locHrsUnicoNotEscala = MatrizCalendario(Y, 1).qtUnicoHorasNot
                  locHrsUnicoDiaExced = MatrizCalendario(Y, 1).qtUnicoHorasExced
                  locHrsUnicoNotExced = MatrizCalendario(Y, 1).qtUnicoHorasNotExced
               End If
            Else
               locHrsUnicoDiaEscala = MatrizCalendario(Y, 1).qtUnicoHorasDia
               locHrsUnicoNotEscala = MatrizCalendario(Y, 1).qtUnicoHorasNot
               locHrsUnicoDiaExced = MatrizCalendario(Y, 1).qtUnicoHorasExced
               locHrsUnicoNotExced = MatrizCalendario(Y, 1).qtUnicoHorasNotExced
            End If
         End If

         ' Only while the employee has an open cession movement: days flagged "C" in row 2 go to
         ' the cession slot locIndexMovtoCedencia, and other days go to PI. Type 9 calendars never
         ' add here.
         If MatrizInstalacaoCalendario(PI).tpCalendario <> 9 Then
            If sncFuncionario!TemMovtoCedenciaAberto.Value = 1 Then
               If MatrizCalendario(Y, 2).tpDia_C.Value = "C" Then 'escala não acumula nos cedidos
                  MatrizInstalacaoCalendario(locIndexMovtoCedencia).nrDias_3 += 1
                  MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasDia_3 += locHrsUnicoDiaEscala
                  MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasExced_3 += locHrsUnicoNotEscala
                  MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNot_3 += locHrsUnicoDiaExced
                  MatrizInstalacaoCalendario(locIndexMovtoCedencia).qtUnicoHorasNotExced_3 += locHrsUnicoNotExced
               Else
                  MatrizInstalacaoCalendario(PI).nrDias_3 += 1
                  MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_3 += locHrsUnicoDiaEscala
                  MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_3 += locHrsUnicoNotEscala
                  MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_3 += locHrsUnicoDiaExced
                  MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_3 += locHrsUnicoNotExced
               End If
            End If
         End If

         ' Runs once for every day that reaches accumulation. Days skipped through
         ' PulaAcumulaCounter never get it.
         Call Calendario_B1_HrsMesTrataConcomitanciaFeriasAfast(PI, PinAfastConcomitante)

         '//////////////////////////////////////////////////////////////////
         'Transfere calendario de faltas
         '//////////////////////////////////////////////////////////////////
         If MatrizInstalacaoCalendario(PI).tpCalendario = 3 Then 'escala que não acumula faltas
            ' Builds a date text from the day number and the month and year of glcPeriodoFaltaDe.
            ' For example, Y = 5 gives "05/" followed by that month and year.
            LocSalvaData = VBLibrary.VB6Methods.Format6(Y, "00", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(glcPeriodoFaltaDe, "mm/yyyy", 0, 0)

            '-> Alimentar 'Ponteiros' para uso do 'Dias Trabalhados/Calculados'
            MatrizInstalacaoCalendario(PI).nrDias_1 += MatrizInstalacaoCalendarioFaltas(1).nrDias_1 'TOTAL DE DIAS PARA O RESPECTIVO VA
            MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 += MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasDia_1
            MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 += MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasNot_1
            MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 += MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasExced_1
            MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 += MatrizInstalacaoCalendarioFaltas(1).qtUnicoHorasNotExced_1

            If MatrizInstalacaoCalendarioFaltas(1).cdSituacao = 1 Then
               '---> Evita gerar datas ao enviar 'saldo' de periodo de faltas concomitantes no período anterior do periodo em que está sendo encerrado
               MatrizInstalacaoCalendarioFaltas(1).cdSituacao = 0
            End If
         End If
         ' Real hours come from the scale globals when movement is variable, from the absence
         ' calendar for type 7, and from the source calendar otherwise. This block applies only
         ' when slot 1 has InHorario = 3.
         If MatrizInstalacaoCalendario(1).InHorario = 3 Then
            If MatrizInstalacaoCalendario(1).inMovtoVariavel = -1 Then
               MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 += locHrsUnicoDiaEscala
               MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 += locHrsUnicoNotEscala
               MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 += locHrsUnicoDiaExced
               MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 += locHrsUnicoNotExced
            ElseIf MatrizInstalacaoCalendario(PI).tpCalendario = 7 Then
               MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasDia_F
               MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasNot_F
               MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasExced_F
               MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasNotExced_F
            Else
               MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 += MatrizCalendario(Y, 1).qtRealHorasDia
               MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 += MatrizCalendario(Y, 1).qtRealHorasNot
               MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 += MatrizCalendario(Y, 1).qtRealHorasExced
               MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 += MatrizCalendario(Y, 1).qtRealHorasNotExced
            End If
         ElseIf MatrizInstalacaoCalendario(PI).tpCalendario = 7 And MatrizInstalacaoEscala(sncFuncionario!cdEscalaTrabalho.Value).InRegraFaltasDias Then  'Regra em que a contagem de dias considera a escala 12x36
            MatrizInstalacaoCalendario(PI).qtRealHorasDia_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasDia_F
            MatrizInstalacaoCalendario(PI).qtRealHorasNot_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasNot_F
            MatrizInstalacaoCalendario(PI).qtRealHorasExced_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasExced_F
            MatrizInstalacaoCalendario(PI).qtRealHorasNotExced_1 += MatrizCalendarioFaltas(Y, 1).qtRealHorasNotExced_F
            MatrizInstalacaoCalendario(PI).nrDiasFalta_1 += 1
         End If
' Target for every skipped day, so it ends the iteration without accumulating anything.
PulaAcumulaCounter:
      Next

      '-> Vars. do AJUSTE DE BANCO DE HORAS
      If PI > 2 Then
         ' The bank-of-hours adjustment runs once after the whole day range, and only for slots
         ' after the first two.
         Call Calendario_B5_HrsAjuste(PI)
      End If

   End Sub

   ''' <summary>
   ''' Counts, for calendar types 4 and 5, the work days of MatrizCalendarioFaltasVTrans in the
   ''' range, with holidays and ordinary days in separate voucher counters. The parameters have no
   ''' declared type, so they are Object and are converted when used.
   ''' </summary>
   Public Sub Calendario_B1_HrsMesVTrans(ByVal PI, ByVal PDiaDe, ByVal PDiaAte)
      Dim MatrizInstalacaoCalendarioFaltasVTrans() As typInstalacaoCalendario

      '---> Quando calendário tipo Faltas, o conteúdo deve ser "0 (zero)" par armazenar os dados
      '     de 1 (um) periodo de faltas antes de transferir para o calendário originário.
      If MatrizInstalacaoCalendario(PI).tpCalendario = 3 Then
         VBLibrary.VB6ArrayMethods.Redim6(MatrizInstalacaoCalendarioFaltasVTrans, 0, 1)
      End If


      '---> Ler calendario alias
      For Y = PDiaDe To PDiaAte
         ' Only "T" days are counted. A holiday work day adds to glcDiasFeriadoFeriasVTrans and
         ' any other work day to glcDiasUteisFeriasVTrans, and other day types add nothing.
         If MatrizInstalacaoCalendario(PI).tpCalendario = 4 Or MatrizInstalacaoCalendario(PI).tpCalendario = 5 Then
            If MatrizCalendarioFaltasVTrans(Y, 1).tpDia_F.Value = "T" Then
               If MatrizCalendarioFaltasVTrans(Y, 1).inFeriado_F.Value = "S" Then
                  glcDiasFeriadoFeriasVTrans = glcDiasFeriadoFeriasVTrans + 1
               Else
                  glcDiasUteisFeriasVTrans = glcDiasUteisFeriasVTrans + 1
               End If
            End If
         End If

      Next
   End Sub

   ''' <summary>
   ''' Splits the range of a type 4 or 5 slot into rest or holiday days and work days of the source
   ''' calendar. Each total is then dropped to zero if it exceeds the scale totals stored in
   ''' installation slot 3.
   ''' </summary>
   Public Sub Calendario_B1_HrsMesDiasEscalaRepouso(ByVal PI, ByVal PDiaDe, ByVal PDiaAte)
      '---> Ler calendario alias
      For Y = PDiaDe To PDiaAte
         If MatrizInstalacaoCalendario(PI).tpCalendario = 4 Or MatrizInstalacaoCalendario(PI).tpCalendario = 5 Then
            ' A day counts as rest if it is "R" or a holiday, so a holiday work day counts as rest
            ' here.
            If (MatrizCalendario(Y, 1).tpDia.Value = "R") Or MatrizCalendario(Y, 1).inFeriado.Value = "S" Then
               locDiasUteisRepouEscalaFer = locDiasUteisRepouEscalaFer + 1
            Else
               locDiasUteisTrabEscalaFer = locDiasUteisTrabEscalaFer + 1
            End If
         End If

      Next
      ' Compares with slot 3, not PI, and works on the running totals. For example,
      ' nrDiasUteisEscala = 20 with 22 work days counted sets the total to 0 rather than capping
      ' it at 20.
      If MatrizInstalacaoCalendario(3).nrDiasUteisEscala < locDiasUteisTrabEscalaFer Then
         locDiasUteisTrabEscalaFer = 0
      End If
      ' The same rule for rest days: a total above nrDiasRepousoEscala becomes 0.
      If MatrizInstalacaoCalendario(3).nrDiasRepousoEscala < locDiasUteisRepouEscalaFer Then
         locDiasUteisRepouEscalaFer = 0
      End If
   End Sub

End Module
