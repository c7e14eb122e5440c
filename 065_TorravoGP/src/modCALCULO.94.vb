' Decides whether the payroll item at the shared index x must be forced into the calculation, and
' records the result in that item's flags in arrayVerbaFicha. Each item is found by reading its
' code from arrayVerbaSequencia(x).cdVerba, looking up its slot in arrayVerbaApontador, and then
' indexing arrayVerbaFicha. HabilitaVerbasObrigatorias uses the module-level Y as a mandatory flag
' (-1). Its label block then sets InHabilitadoMovto, tpHabilitacao, inGravaFicha and
' inHabilitadoProcesso from that flag. The vacation routine reuses x as its loop counter, so x no
' longer holds the caller's item once it returns.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Module modCALCULO

	''' <summary>
	''' The caller must set x first. Nothing changes unless both fun… checks return 0; otherwise Y
	''' stays 0 and the label block does nothing.
	''' </summary>
	Sub HabilitaVerbasObrigatorias()

		' Clearing Y stops a previous item's result from carrying over, because the label block
		' acts only on Y.
		Y = 0

		If funIncidenciaPessoaVerbaPagamento() = 0 Then

			If funVerbaDuploVinculoFolhaMensal() = 0 Then

				' Code 3369 only toggles InHabilitadoMovto from locInProrrogaMaternidade and sets
				' no Y here. It can still get Y from the dependent-item check further down.
				If arrayVerbaSequencia(x).cdVerba = 3369 Then

					If locInProrrogaMaternidade = 1 Then

						arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

					Else

						arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N"

					End If

				Else ''' Ref. a Verbas de Desconto

					' These discount codes are mandatory whatever their flags. Codes 1245, 1252
					' and 3245–3247 land in an empty branch, so they get no Y from this chain and
					' skip the incidence checks.
					If arrayVerbaSequencia(x).cdVerba = 1241 Then ''' Desconto I.N.S.S.

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 3242 Then

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 3243 Then

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 3244 Then

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 1013 Then '''Assistência Médica/Odontológica

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 1155 Then '''Vale-Refeição

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 1156 Then '''Vale-Alimentação

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 1157 Then '''Vale-Transporte

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 3239 Then '''Plano Odontologico 

						Y = -1

					ElseIf arrayVerbaSequencia(x).cdVerba = 1245 Or arrayVerbaSequencia(x).cdVerba = 1252 Or arrayVerbaSequencia(x).cdVerba = 3245 Or arrayVerbaSequencia(x).cdVerba = 3246 Or arrayVerbaSequencia(x).cdVerba = 3247 Then

					ElseIf arrayVerbaSequencia(x).cdVerba = 1333 Then '''PENSAO ALIMENTISTA

						Y = -1

					Else ''' Ref. a Incidências

						' Items already marked "I". Outside type 2, code 1007 becomes "F" but gets
						' no Y here.
						If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then

							If arrayVerbaSequencia(x).cdVerba = 1007 Then

								If glcTipoCalculo <> 2 Then

									arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F"

								End If

							Else ''' Ref as demais Verbas de Incidência

								''' glcTipoCalculo = 9 Rescisórios

								If glcTipoCalculo = 9 And VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then

									''' Verba Incidência Mvto Fixo = S e Tipo Processo <> Salário
									''' Verba Incidência Mvto Fixo = S e Tipo Processo = Contábil e Incidência
									''' Verbas de Desconto de Mvtos Fixos
									If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoMvtoFixo.Value = "S" And arrayVerbaSequencia(x).cdVerba > 699 And arrayVerbaSequencia(x).cdVerba < 800 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value = "S" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" Then

										Y = -1
										arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									End If

									' In a rescission run, an "I" item is mandatory and enabled
									' only when both its incidence and accounting flags are "S".
									' Any item passing the test just above also passes this one.
									If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value = "S" Then

										Y = -1
										arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									End If

								Else

									' A non-rescission "I" item other than 1007 jumps straight to
									' the label and skips the per-code checks. With Y still 0, its
									' flags stay as they are.
									GoTo VerificaHabilitacao

								End If

							End If

						Else
							' A non-"I" item with incidence "S" becomes mandatory. The one
							' exception is a type 10, option 3 run when the installation's
							' inTransitaFolhaComp is nonzero.
							If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" And Not (((glcTipoCalculo = 10) And (glcOpcaoCalculo = 3)) And (snpInstalacaoGeral![inTransitaFolhaComp].Value <> 0)) Then

								Y = -1

								' An "N" item is switched on. System items get "S" except in type
								' 2, accounting items get "S", and the rest get "F" except in type
								' 2. Trace: in type 2, a system item stays "N" here, then the
								' label block turns it to "S" because Y = -1.
								If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" Then
									If EhVerbaSistema(arrayVerbaSequencia(x).cdVerba) Then

										If Not (glcTipoCalculo = 2) Then

											arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

										End If

									ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value = "S" Then

										arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									Else

										If glcTipoCalculo <> 2 Then

											arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F"

										End If

									End If


								End If

							End If

							' A fixed-movement item that is not a calendar item, not in a
							' rescission and not in type 2/10 option 3 always becomes mandatory.
							' The calculation type picks which process code must appear in
							' LocVerbasTipoProcesso for "S". Example: in type 3, a string
							' containing "32" gives "S"; otherwise the item gets "F".
							If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoMvtoFixo.Value = "S" _
									And Not ((glcTipoCalculo = 2 Or glcTipoCalculo = 10) And glcOpcaoCalculo = 3) _
									And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario <> -1 _
									And Not (glcTipoCalculo = 9 And _
											VB6Methods.IsDate6(glcDtRescisao) And _
											glcRegistroResc = -1) Then

								If (glcTipoCalculo = 3) And (InStr(LocVerbasTipoProcesso(arrayVerbaSequencia(x).cdVerba), "32") > 0) Then

									arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									Y = -1

								ElseIf (((glcTipoCalculo = 5) Or (glcTipoCalculo = 6) Or (glcTipoCalculo = 7))) And (InStr(LocVerbasTipoProcesso(arrayVerbaSequencia(x).cdVerba), "33") > 0) Then

									arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									Y = -1

								ElseIf ((glcTipoCalculo = 1) Or (glcTipoCalculo = 2)) And (InStr(LocVerbasTipoProcesso(arrayVerbaSequencia(x).cdVerba), "34") > 0) Then

									arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									Y = -1

								ElseIf (glcTipoCalculo = 8) And (InStr(LocVerbasTipoProcesso(arrayVerbaSequencia(x).cdVerba), "36") > 0) Then

									arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

									Y = -1

								Else

									' "F" still counts as mandatory, but the label block handles
									' it differently from "S".
									arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F"

									Y = -1

								End If

							End If

						End If

					End If
				End If

				' A second check by code, skipped in type 2 and in rescissions. It runs for every
				' item that gets this far, so it can set Y even when the chain above did not.
				If glcTipoCalculo <> 2 Then

					If Not (glcTipoCalculo = 9 And VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1) Then

						If arrayVerbaSequencia(x).cdVerba = 1005 Then '''H.Extras 50%

							Y = -1
						ElseIf arrayVerbaSequencia(x).cdVerba = 1006 Then '''HE 100%

							Y = -1
						ElseIf arrayVerbaSequencia(x).cdVerba = 1007 Then ''' DSR

							' DSR is not forced when a rescission date exists with glcRegistroResc
							' = -1, in type 10, or in type 7 with locInPagtoFolha13sFinal = "S".
							If Not ((VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1) Or glcTipoCalculo = 10 Or (glcTipoCalculo = 7 And locInPagtoFolha13sFinal = "S")) Then

								Y = -1

							End If
						ElseIf arrayVerbaSequencia(x).cdVerba = 1008 Then ''' Adic.Noturno

							Y = -1

						ElseIf arrayVerbaSequencia(x).cdVerba = 1167 Then ''' Adic.Insalubridade 

							Y = -1

						ElseIf arrayVerbaSequencia(x).cdVerba = 1016 Then '''13º S/Med.H.Extras

							Y = -1

						ElseIf arrayVerbaSequencia(x).cdVerba = 1401 And (glcTipoCalculo = 10 Or glcTipoCalculo = 2) Then '''13 N O R M A  L

							' This branch is reached only in type 10, because the enclosing test
							' already excludes type 2.
							Y = -1

						ElseIf arrayVerbaSequencia(x).cdVerba = 1014 Then

							Y = -1

							If Not (glcTipoCalculo = 10) Then

								' The monthly quantity is calendar entry 3's scale working days
								' minus the working days falling in vacation. For example, 22 − 5
								' = 17. Because the item is marked "I", the label block gives it
								' inGravaFicha "S" and inHabilitadoProcesso "N".
								arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).QtMensal = (MatrizInstalacaoCalendario(3).nrDiasUteisEscala - locDiasUteisTrabEscalaFer)
								arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).qtIntegral = locDiasUteisTrabEscala
								arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).vlIntegral = locDiasUteisTrabEscala
								arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).InHabilitadoMovto.Value = "I"
								arrayVerbaFicha(arrayVerbaApontador(1014).Apontador).vlAuxiliar = 0.99999

							End If

						ElseIf arrayVerbaSequencia(x).cdVerba = 1015 Then

							Y = -1

							If Not (glcTipoCalculo = 10) Then

								' Same as 1014, but using scale rest days instead of working days.
								arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).QtMensal = (MatrizInstalacaoCalendario(3).nrDiasRepousoEscala - locDiasUteisRepouEscalaFer)
								arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).qtIntegral = locDiasUteisRepouEscala
								arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).vlIntegral = locDiasUteisRepouEscala
								arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).InHabilitadoMovto.Value = "I"
								arrayVerbaFicha(arrayVerbaApontador(1015).Apontador).vlAuxiliar = 0.99999

							End If

						Else

							' Any other item flagged as dependent is set to "F" and made
							' mandatory.
							If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaDependente.Value = "S" Then

								arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F"
								Y = -1

							End If
						End If
					End If
				End If
			End If

		End If

VerificaHabilitacao:
		If Y <> 0 Then

			' Only "N" is promoted to "S"; "I" and "F" keep their state.
			If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" Then

				arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S"

			End If

			' Set before the "R" check, so items already marked "R" still receive "B".
			arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).tpHabilitacao.Value = "B"

			' An item whose process flag is already "R" keeps its write and process flags
			' unchanged.
			If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "R" Then

				Exit Sub

			End If

			' An "F" item is marked processed but is written to the ficha only when its incidence
			' is "S".
			If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" Then

				If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value <> "S" Then

					arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"

				End If

				arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S"

			Else

				' Codes 1016 and 1167 are marked processed and never written.
				If (arrayVerbaSequencia(x).cdVerba = 1016 Or arrayVerbaSequencia(x).cdVerba = 1167) Then

					arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S"

				Else
					' Every other mandatory item is written but left unprocessed.
					arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
				End If
			End If

		End If


	End Sub

	''' <summary>
	''' Runs only in type 3 and only when the employee's TemFeriasOutras2Per is 1. It loops x up to
	''' arrayVerbaFicha's upper bound but indexes arrayVerbaSequencia with it, and leaves the shared
	''' x past that bound.
	''' </summary>
	Private Sub subVerificaVerbaMovtoFixoFeriasFracionadas()

		If glcTipoCalculo = 3 Then

			If sncFuncionario("TemFeriasOutras2Per").Value = 1 Then

				For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)

					' Only discount-category items already marked "F" are checked.
					If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "D" Then

						' Looks up type 3 rows with sqHabilitacao > 0 for this contract and
						' competence date. The date is formatted mm/dd/yyyy inside # delimiters,
						' and one query runs per matching item.
						glbSQL = "Select vlMensal From FichaFinanceira"
						glbSQL = glbSQL & " Where cdMatricula = " & sncFuncionario("cdMatricula").Value
						glbSQL = glbSQL & " and sqContrato = " & sncFuncionario("SqContrato").Value
						glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & " and tpCalculo = 3 and sqHabilitacao > 0"

						modSUSQL.supCreateRecordset(glbSQL, 0, _
													glbDataBaseEmpresa, _
													glbDatabaseEmpresaODBC, _
													TipoRecordset.REL_STORE_ROWSET, _
													glbPlataforma)

						' If any such row exists, the item is zeroed and set to "N" so this run
						' does not compute it.
						If Not glbSnapShot.EOF Then

							arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
							arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
							arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N"

						End If

						' The recordset is closed on every pass so the next item's query can reuse
						' glbSnapShot.
						glbSnapShot.Close()

					End If

				Next x

			End If

		End If

	End Sub

End Module
