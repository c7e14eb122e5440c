' Loads an employee's working-hours figures for the calendar calculation from movement records and
' stores them in the first slot of MatrizInstalacaoCalendario. Calendario_B1_MvtHrsJornada queries
' fixed movements and then variable movements for the current employee in sncFuncionario. Both
' queries are limited to the four hour verbas configured in that slot, and each value is converted
' with ConverteHoraRelogioDecimal into the shared glcHrs globals. A later source that returns rows
' resets and replaces what an earlier one set, and an integrated-hours count can override the day
' hours. subLeituraMovimentoVariavel2100naComplementar builds SQL in glbSQL against the
' variable-movement history table, either as a whole query or as an appended EXISTS clause.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6StringsMethods
Imports VBLibrary.VB6StringsAlgorithyms
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6VariantAlgorithyms
Imports VBLibrary.VB6DateTimeMethods
Imports System.Data.SqlClient
Imports SULibrary
Imports GP.Dominio
Imports GP.DAO
Partial Public Module modCALCULO

	Public Sub Calendario_B1_MvtHrsJornada()

		' Starts at 0; any source that supplies hours sets it to -1, and that value is the only
		' trigger for copying the glcHrs globals into the calendar slot at the end.
		Dim locField As Short

		' se houver inclusão ou alteração permanentes de Movimento Fixo Jornada ,considera o valor destes movimentos
		If sncFuncionario.Item("TemMovFixJornada").Value = 0 And Not IsDate6(sncFuncionario.Item("dtCompetFerias2100").Value) Then
			' Runs only when the employee's TemMovFixJornada flag is 0 and no holiday competence
			' date is set. The query keeps non-suspended type 9 fixed movements whose verba is one
			' of the day, excess, night or night-excess hour verbas.
			glbSQL = "Select cdverba, vlMovimento, InSuspenso From MovimentoFixo"
			glbSQL = glbSQL & " Where (MovimentoFixo.cdMatricula =" & sncFuncionario.Item("cdMatricula").Value
			glbSQL = glbSQL & " and MovimentoFixo.sqContrato =" & sncFuncionario.Item("Sqcontrato").Value & ")"
			glbSQL = glbSQL & " and (MovimentoFixo.tpCalculo=9)"
			glbSQL = glbSQL & " and (MovimentoFixo.InSuspenso <> 'S')"
			glbSQL = glbSQL & " and (MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasDia
			glbSQL = glbSQL & "   or MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasExced
			glbSQL = glbSQL & "   or MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNot
			glbSQL = glbSQL & "   or MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced & ")"
			If IsDate6(sncFuncionario.Item("dtCompetFerias2100").Value) Then
				glbSQL = glbSQL & " and (MovimentoFixo.dtInicioValidade <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sncFuncionario.Item("dtCompetFerias2100").Value)), "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "  and MovimentoFixo.dtFinalValidade >= #" & Format6(sncFuncionario.Item("dtCompetFerias2100").Value, "mm/dd/yyyy", 0, 0) & "#)"
			Else
				' Interval overlap test: a movement counts if its validity starts on or before the
				' end of the point period and ends on or after its start. For example, a validity
				' beginning on day 15 and open-ended overlaps a period of days 1 to 31.
				glbSQL = glbSQL & " and (MovimentoFixo.dtInicioValidade <= #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "  and MovimentoFixo.dtFinalValidade >= #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#)"
			End If

			'   ... Se houver movimento
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpbLeituraSQL, glbPlataforma, snpWork1) Then Exit Sub

			If Not snpWork1.EOF Then

				' Only a non-empty result resets the four totals and the flag; on an empty result
				' the globals keep whatever values they already held and locField is left
				' unchanged.
				locField = -1
				locInMovtoHrsJornada_I = 0
				glcHrsMesDiaEscala = 0
				glcHrsMesNotEscala = 0
				glcHrsMesDiaExced = 0
				glcHrsMesNotExced = 0
			End If
			Do Until snpWork1.EOF
				If snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasDia Then
					' Day hours keep the largest value across rows, and a tie also replaces it, so
					' rows of 6 and 8 hours give 8; the other three verbas below simply take the
					' last row read.
					glcValorAux = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
					'     Atribui o maior valor
					If glcValorAux >= glcHrsMesDiaEscala Then
						glcHrsMesDiaEscala = (glcValorAux)
						'-- info do Suspenso na regra (Movimento Fixo de Jornada apuracao na Comp 200 efetiva)
						If snpWork1.Item("cdVerba").Value = 2100 And snpWork1.Item("inSuspenso").Value = "I" Then
							locInMovtoHrsJornada_I = True
						End If
					End If

				ElseIf snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasExced Then
					glcHrsMesDiaExced = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
				ElseIf snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasNot Then
					glcHrsMesNotEscala = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
				ElseIf snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced Then
					glcHrsMesNotExced = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
				End If
				snpWork1.MoveNext()
			Loop
			snpWork1.Close()
		End If

		' se houver inclusão ou alteração permanentes de Movimento Variavel Jornada ,considera o valor destes movimentos
		If sncFuncionario.Item("TemMovVarJornada").Value = 0 And Not IsDate6(sncFuncionario.Item("dtCompetFerias2100").Value) Then
			' Same selection against variable movements, but by competence date within the period
			' and only for enabling sequence 1 of type 9. Because it runs after the fixed block, a
			' non-empty result here discards and replaces the fixed totals.
			glbSQL = "Select cdverba, vlMovimento, InRetificacao From MovimentoVariavel"
			glbSQL = glbSQL & " Where (MovimentoVariavel.cdMatricula =" & sncFuncionario.Item("cdMatricula").Value
			glbSQL = glbSQL & " and MovimentoVariavel.sqContrato =" & sncFuncionario.Item("Sqcontrato").Value & ")"
			glbSQL = glbSQL & " and ( (MovimentoVariavel.tpCalculo=9 and MovimentoVariavel.sqHabilitacao=1)"
			' For calculation type 10, type 10 movements are also accepted, with no
			' enabling-sequence condition.
			If GlcTipoCalculo = 10 Then
				glbSQL = glbSQL & " OR ( MovimentoVariavel.tpCalculo = 10 ) "
			End If
			glbSQL = glbSQL & " ) and (MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasDia
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasExced
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNot
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced & ")"
			glbSQL = glbSQL & " and (MovimentoVariavel.dtCompetencia "
			If IsDate6(sncFuncionario.Item("dtCompetFerias2100").Value) Then
				glbSQL = glbSQL & "  between  #" & Format6(sncFuncionario.Item("dtCompetFerias2100").Value, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, sncFuncionario.Item("dtCompetFerias2100").Value)), "mm/dd/yyyy", 0, 0) & "#)"
			Else
				glbSQL = glbSQL & "      Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "          and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"
			End If

			'   ... Se houver movimento
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpbLeituraSQL, glbPlataforma, snpWork1) Then Exit Sub

			'-- nao moveu, leio mov.var historialdo de rescisao na comp 3200 no caso da varredura de comp 200
			If snpWork1.EOF Then
				' When nothing was found in a type 10 calculation with option 2, glbSQL is rebuilt
				' to read the same verbas from the history table for the point period and the
				' recordset is opened again; the loop below then works on those rows.
				If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
					subLeituraMovimentoVariavel2100naComplementar("Apuração Horas Jornada Hrs Trabalhadas")
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpbLeituraSQL, glbPlataforma, snpWork1) Then Exit Sub
				End If
			End If
			'--- fim

			If Not snpWork1.EOF Then

				locField = -1
				locInMovtoHrsJornada_I = 0
				glcHrsMesDiaEscala = 0
				glcHrsMesNotEscala = 0
				glcHrsMesDiaExced = 0
				glcHrsMesNotExced = 0
			End If
			' Same accumulation rules as the fixed loop, with the inRetificacao column instead of
			' inSuspenso deciding the flag.
			Do Until snpWork1.EOF
				If snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasDia Then
					glcValorAux = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
					If glcValorAux >= glcHrsMesDiaEscala Then
						glcHrsMesDiaEscala = (glcValorAux)
						'-- info do Suspenso na regra (Movimento Variavel de Jornada apuracao na Comp 200 efetiva)
						If snpWork1.Item("cdVerba").Value = 2100 And snpWork1.Item("inRetificacao").Value = "I" Then
							locInMovtoHrsJornada_I = True
						End If
					End If
				ElseIf snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasExced Then
					glcHrsMesDiaExced = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
				ElseIf snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasNot Then
					glcHrsMesNotEscala = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
				ElseIf snpWork1.Item("cdVerba").Value = MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced Then
					glcHrsMesNotExced = ConverteHoraRelogioDecimal(snpWork1.Item("vlMovimento").Value, "H", snpWork1.Item("cdVerba").Value)
				End If
				snpWork1.MoveNext()
			Loop
			snpWork1.Close()
		End If


		' With integrated hours and a TemMovcontrato of 0, day hours come from
		' funNrHorasMovtoJornadaIntegrado and override any movement value; the other three totals
		' are not reset here, so they carry whatever the globals held.
		If sncFuncionario.Item("TemMovtoHorasIntegrado").Value = 1 AndAlso sncFuncionario.Item("TemMovcontrato").Value = 0 Then
			locField = -1
			glcHrsMesDiaEscala = funNrHorasMovtoJornadaIntegrado()
		End If

		If locField = -1 Then
			' Marks the slot as fed by movements and stores the totals as the single-value hours;
			' the real-hours fields are overwritten as well only when InHorario is 3.
			MatrizInstalacaoCalendario(1).inMovtoVariavel = -1
			MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1 = glcHrsMesDiaEscala
			MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1 = glcHrsMesNotEscala
			MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1 = glcHrsMesDiaExced
			MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1 = glcHrsMesNotExced

			If MatrizInstalacaoCalendario(1).InHorario = 3 Then
				MatrizInstalacaoCalendario(1).qtRealHorasDia_1 = glcHrsMesDiaEscala
				MatrizInstalacaoCalendario(1).qtRealHorasNot_1 = glcHrsMesNotEscala
				MatrizInstalacaoCalendario(1).qtRealHorasExced_1 = glcHrsMesDiaExced
				MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 = glcHrsMesNotExced
			End If
		End If

	End Sub


	'------------------------------------------------------------------------------------------------------
	' Busca dados no historico para rescisão natural com movto após o desligamento
	Public Sub subLeituraMovimentoVariavel2100naComplementar(PTipoLeituraSQL As String)
		'------------------------------------------------------------------------------------------------------
		If (PTipoLeituraSQL = "Apuração Horas Jornada Hrs Trabalhadas") Then

			' Full replacement of glbSQL: the history table is aliased as MovimentoVariavel so the
			' column names match the live-table query and the caller's loop reads it unchanged.
			' WITH(NOLOCK) reads without taking shared locks. Unlike the caller's query, type 10
			' rows are not included and only the point period is used.
			glbSQL = "Select cdverba, vlMovimento, InRetificacao From MovimentoVariavel_Historico MovimentoVariavel WITH(NOLOCK) "
			glbSQL = glbSQL & " Where (MovimentoVariavel.cdMatricula =" & sncFuncionario.Item("cdMatricula").Value
			glbSQL = glbSQL & " and MovimentoVariavel.sqContrato =" & sncFuncionario.Item("Sqcontrato").Value & ")"
			glbSQL = glbSQL & " and ( (MovimentoVariavel.tpCalculo=9 and MovimentoVariavel.sqHabilitacao=1)"
			glbSQL = glbSQL & " ) and (MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasDia
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasExced
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNot
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced & ")"
			glbSQL = glbSQL & " and (MovimentoVariavel.dtCompetencia "
			glbSQL = glbSQL & "      Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "          and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"

		Else

			' Any other text appends to the existing glbSQL instead of replacing it, so the caller
			' must already hold a statement whose WHERE clause can take an OR term. The subquery
			' is correlated to the table named in LocNomeTabelaValida through matricula and
			' contract.
			glbSQL = glbSQL & " or exists ("
			' só a competencia req ja traz os valores habilitados , obs. no natural habilitado é implicito senão nao teria sido pago
			glbSQL = glbSQL & " Select MovimentoVariavel.cdMatricula from MovimentoVariavel_Historico MovimentoVariavel WITH(NOLOCK) "
			glbSQL = glbSQL & " Where (MovimentoVariavel.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
			glbSQL = glbSQL & " and MovimentoVariavel.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
			glbSQL = glbSQL & " and ( (MovimentoVariavel.tpCalculo=9 and MovimentoVariavel.sqHabilitacao=1)"
			glbSQL = glbSQL & " ) and (MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasDia
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasExced
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNot
			glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced & ")"

			' Here the period bounds are the columns dtPontoDe and dtPontoAte of the outer query
			' rather than literal dates; the second closing parenthesis ends the EXISTS.
			glbSQL = glbSQL & " and (MovimentoVariavel.dtCompetencia Between  dtPontoDe and  dtPontoAte))"

		End If

	End Sub

End Module
