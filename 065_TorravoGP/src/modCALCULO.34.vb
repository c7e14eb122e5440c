' Loads a worker's schedule-change days into the month calendar and turns them into monthly and
' per-day hour totals, and flags absence days that forfeit rest or holiday pay. Both routines work
' through module-level state rather than return values: the calendar matrices, the shared counter
' Y, the SQL buffer glbSQL and the glcHrs totals. Calendario_B1_HrsMovtoEscala reads the current
' row of sncFuncionario and uses glcUltimoDiaMes and MatrizInstalacaoEscala, so these must be
' loaded before it is called.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.eSocialFila
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

	Public Sub Calendario_B1_HrsMovtoEscala(PcdFilial, pcdEscalaTrabalho, PDataDe, PDataAte, PnrSequenciaIndicador)
	''*************************************************************************************
		' Ler o Cadastro de Movimento da Escala do mês, conforme o Período de Trabalho
		'       quando a Escala Tiver ajustes de Horário ou Ajuste de Horas de Jornada
		'
		' Acertar as Horas de cada Dia referente a Escala de Trabalho
		'
		' Criada a partir da História 12899
		'*************************************************************************************
		Dim snpMovimentoEscala As VBLibrary.DAORecordset
		Dim Ldbl_HrMenosUltimoDia, Ldbl_qtRealHorasNot, Ldbl_qtRealHorasExced, Ldbl_qtRealHorasNotExced As Double

		' Picks every schedule change for the current employee contract that starts or ends inside
		' the period, joined to its schedule row.
		glbSQL = "SELECT Escala.*, MovimentoEscala.DtInicio, MovimentoEscala.DtFim"
		glbSQL = glbSQL & " FROM MovimentoEscala, Escala"
		glbSQL = glbSQL & " Where ((MovimentoEscala.CdMatricula=" & sncFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " and MovimentoEscala.SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " and ((MovimentoEscala.dtInicio "
		glbSQL = glbSQL & "         Between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# "
		glbSQL = glbSQL & "             and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (MovimentoEscala.dtFim "
		glbSQL = glbSQL & "         Between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# "
		glbSQL = glbSQL & "             and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#)))"
		glbSQL = glbSQL & " and Escala.cdEscala = MovimentoEscala.cdEscala"

		' If the query cannot be opened, the routine leaves at once, so the calendar and every
		' glcHrs total keep their earlier values.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimentoEscala) Then
			Exit Sub
		End If
		Do While Not snpMovimentoEscala.EOF
			' Retorna a Tabela da Escala de Movimento
			' P.7 - incluído Ajuste Horário de Jornada
			If locUtilizaTabelasRetroativas Then
				glbSQL = "Select * From HistoricoCalendarioDia_Historico"
			Else
				glbSQL = "Select * From HistoricoCalendarioDia"
			End If

			' Schedule-level days are stored with cdMatricula 0, and the schedule code sits in the
			' sqContrato column.
			glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & snpMovimentoEscala("cdEscala").Value & ")"
			' The "yyyy/mm" strings are zero-padded, so comparing them as text orders them by
			' month. A change that began before the period's month is clamped to start at PDataDe.
			If VB6Methods.Format6(snpMovimentoEscala("dtInicio").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(PDataDe, "yyyy/mm", 0, 0) Then
				glbSQL = glbSQL & " and (dtAfastAusen Between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(snpMovimentoEscala("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#)"
			Else
				glbSQL = glbSQL & " and (dtAfastAusen Between #" & VB6Methods.Format6(snpMovimentoEscala("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(snpMovimentoEscala("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#)"
			End If
			If locUtilizaTabelasRetroativas Then
				glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
				glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
			End If

			' Only days with adjustment 0 pass, except in February, where any adjustment value is
			' read.
			glbSQL = glbSQL & " and (month(dtAfastAusen) = 2 or nrSequenciaDiaAjuste = 0)"

			glbSQL = glbSQL & " and (tpCalendario =" & PcdFilial & ")"
			glbSQL = glbSQL & " and (nrSequenciaIndicador =" & PnrSequenciaIndicador & ")"
			glbSQL = glbSQL & " order by dtAfastAusen"

			' The loop below reads glbSnapShot for the rows this query returns.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If
			Do While Not glbSnapShot.EOF
				' Rows whose day adjustment is above 2 are read but ignored.
				If glbSnapShot("nrSequenciaDiaAjuste").Value > 2 Then
				Else
					' Y is the 1-based day slot in the period, shifted by the adjustment. For
					' example, PDataDe on the 1st, a row dated the 5th and adjustment 0 gives
					' 4+1+0 = 5.
					Y = VB6VariantMethods.DateDiff6("d",
							 PDataDe,
							 glbSnapShot("dtAfastAusen").Value,
							 FirstDayOfWeek.Sunday,
							 FirstWeekOfYear.Jan1) _
							 + 1 _
							 + glbSnapShot("nrSequenciaDiaAjuste").Value

					' A slot past 31 ends the reading of this schedule change instead of skipping
					' just that row.
					If Y > 31 Then
						Exit Do
					End If

					MatrizCalendario(Y, 1).tpDia.Value = glbSnapShot("tpDia").Value
					MatrizCalendario(Y, 1).nrDias = 1
					MatrizCalendario(Y, 1).inFeriado.Value = glbSnapShot("inFeriado").Value
					MatrizCalendario(Y, 1).nrDiasPerdeRepouso = 0  '2016/08/31 - Atenção se necessário aplicar em outra rotina de alocação de dados async
					MatrizCalendario(Y, 1).nrDiasPerdeFeriado = 0  '2016/08/31 - Atenção se necessário aplicar em outra rotina de alocação de dados async

					MatrizCalendario(Y, 1).qtUnicoHorasDia = glbSnapShot("qtUnicoHorasDia").Value
					MatrizCalendario(Y, 1).qtUnicoHorasNot = glbSnapShot("qtUnicoHorasNot").Value
					MatrizCalendario(Y, 1).qtUnicoHorasExced = glbSnapShot("qtUnicoHorasExced").Value
					MatrizCalendario(Y, 1).qtUnicoHorasNotExced = glbSnapShot("qtUnicoHorasNotExced").Value
					MatrizCalendario(Y, 1).qtRealHorasDia = glbSnapShot("qtRealHorasDia").Value
					MatrizCalendario(Y, 1).qtRealHorasNot = glbSnapShot("qtRealHorasNot").Value
					MatrizCalendario(Y, 1).qtRealHorasExced = glbSnapShot("qtRealHorasExced").Value
					MatrizCalendario(Y, 1).qtRealHorasNotExced = glbSnapShot("qtRealHorasNotExced").Value
				End If
				glbSnapShot.MoveNext()
			Loop
			glbSnapShot.Close()

			snpMovimentoEscala.MoveNext()
		Loop
		snpMovimentoEscala.Close()

		' Only days up to the last day of the month are summed, so slots beyond it do not count.
		' The day total adds the qtUnico hours, while the other three totals add the qtReal hours.
		' The accumulators start at zero.
		For i = 1 To VB6ArrayMethods.UBound6(MatrizCalendario, 1)
			If i <= glcUltimoDiaMes Then
				Ldbl_HrMenosUltimoDia = Ldbl_HrMenosUltimoDia + MatrizCalendario(i, 1).qtUnicoHorasDia
				Ldbl_qtRealHorasNot = Ldbl_qtRealHorasNot + MatrizCalendario(i, 1).qtRealHorasNot
				Ldbl_qtRealHorasExced = Ldbl_qtRealHorasExced + MatrizCalendario(i, 1).qtRealHorasExced
				Ldbl_qtRealHorasNotExced = Ldbl_qtRealHorasNotExced + MatrizCalendario(i, 1).qtRealHorasNotExced
			End If
		Next
		''
		glcHrsMesDiaEscala = Ldbl_HrMenosUltimoDia
		glcHrsMesNotEscala = Ldbl_qtRealHorasNot
		glcHrsMesDiaExced = Ldbl_qtRealHorasExced
		glcHrsMesNotExced = Ldbl_qtRealHorasNotExced

		' A fixed timetable or hour-adjusted journey divides by the real month length; any other
		' schedule divides by a 30-day month. With 220 hours in a 31-day month, that gives 7.0967
		' or 7.3333 per day.
		If MatrizInstalacaoEscala(pcdEscalaTrabalho).InHorario = 1 _
		Or MatrizInstalacaoEscala(pcdEscalaTrabalho).InAjusteHorasJornada = -1 Then
			' Para jornada com Ajuste Horário da Jornada
			' ou Jornada com Horário Fixo
			glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / glcUltimoDiaMes
			glcHrsUnicoNotEscala = glcHrsMesNotEscala / glcUltimoDiaMes
			'
			glcHrsUnicoDiaExced = glcHrsMesDiaExced / glcUltimoDiaMes
			glcHrsUnicoNotExced = glcHrsMesNotExced / glcUltimoDiaMes
		Else
			' Para jornada com Ajuste de Horas da Jornada
			glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / 30
			glcHrsUnicoNotEscala = glcHrsMesNotEscala / 30
			'
			glcHrsUnicoDiaExced = glcHrsMesDiaExced / 30
			glcHrsUnicoNotExced = glcHrsMesNotExced / 30
		End If

		If glcHrsUnicoDiaEscala > 0 Then
			' Adds 0.00009 before cutting to 4 decimals, then rebuilds the month total from the
			' days in the month. For example, 7.09677 becomes 7.0968, and 7.0968 × 31 = 220.0008
			' becomes 220.00. On the 30-day path, 7.3334 × 31 gives 227.33. A zero total skips
			' this step.
			glcHrsUnicoDiaEscala = TruncaDecimal(glcHrsUnicoDiaEscala + 0.00009, 4)
			glcHrsMesDiaEscala = TruncaDecimal(glcHrsUnicoDiaEscala * glcUltimoDiaMes, 2)
		End If
		''
		If glcHrsUnicoNotEscala > 0 Then
			' Night hours are rounded the same way as day hours.
			glcHrsUnicoNotEscala = TruncaDecimal(glcHrsUnicoNotEscala + 0.00009, 4)
			glcHrsMesNotEscala = TruncaDecimal(glcHrsUnicoNotEscala * glcUltimoDiaMes, 2)
		End If
		''
		If glcHrsUnicoDiaExced > 0 Then
			' Excess day hours are rounded the same way.
			glcHrsUnicoDiaExced = TruncaDecimal(glcHrsUnicoDiaExced + 0.00009, 4)
			glcHrsMesDiaExced = TruncaDecimal(glcHrsUnicoDiaExced * glcUltimoDiaMes, 2)
		End If
		''
		If glcHrsUnicoNotExced > 0 Then
			' Excess night hours are rounded the same way.
			glcHrsUnicoNotExced = TruncaDecimal(glcHrsUnicoNotExced + 0.00009, 4)
			glcHrsMesNotExced = TruncaDecimal(glcHrsUnicoNotExced * glcUltimoDiaMes, 2)
		End If
	End Sub

	''' <summary>
	''' Marks in column 3 of the absence matrix the days that lose their paid rest or holiday. It
	''' reads the day type and holiday flag from column 1 for the range PDiaDe through PDiaAte,
	''' inclusive.
	''' </summary>
	Public Sub Calendario_B1_MarcarAfast_ArrayFalta(PI, PDiaDe, PDiaAte)
	''*************************************************************************************
		'Marcar os dias de AFastamento/Ausência sem Movimento de Horas,
		'  No Array de Faltas

		'- Para as Faltas & Natureza de Repouso
		'  faltas                 => se AFastamento/Ausência Natureza de Repouso
		'                                   tp.dia = R
		'                                   e Dia Funcionário perde Repouso
		'  Feriado                => se AFastamento/Ausência Natureza de Feriado
		'                                   dia.é.feriado = S
		'
		'Criada a partir da História 12899
		'*************************************************************************************

		Dim LI_DiaDe, li_DiaAte As Short
		' The bounds are copied into Short locals before the loop uses them.
		LI_DiaDe = PDiaDe
		li_DiaAte = PDiaAte

		' Y is the module-level counter the other routine also uses, so calling this one
		' overwrites it. If PDiaDe is greater than PDiaAte, the loop does not run.
		Y = LI_DiaDe
		While Y <= li_DiaAte

			' Only calendar type 6 is marked. For any other type, the loop passes over the range
			' and changes nothing.
			If MatrizInstalacaoCalendario(PI).tpCalendario = 6 Then ' Escola Padrão
				' - Natureza de Repouso Remunerado
				If MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "R" Then
					MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 1
				End If

				' - Feriado
				If MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "S" Then
					MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 1
				End If
			End If

			Y = Y + 1
		End While

	End Sub
End Module
