' Computes one kind of average for the current employee and leaves the total in
' glcForm_ValorEtapa. It reads the incidence rows for the average type, taken from the current
' table or from the month-and-year history table. For each verba it either takes a value typed
' into HistoricoMedia or works out a period (GlcDataInicio to GlcDataFim) from the row's
' inMesInicioPeriodo rule and the dates in arrayDataTipoMedia. It then gets the value from the
' verba's ficha slot or from CalculaMediaVerba, adds it to a running total, and may rewrite the
' HistoricoMedia rows. It relies on module state set up beforehand: sncFuncionario on the
' employee, glcDataCalculo, GlcTipoCalculo, arrayDataTipoMedia and
' arrayVerbaFicha/arrayVerbaApontador.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.Utils
Imports GP.Calculo
Imports GP.Dominio
Imports GP.Comum.CalculoFolha
Imports GP.Comum.CalculoFolha.CalculoMediaSalarial
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Partial Public Module modCALCULO
	
	''' <summary>
	''' PtpMedia indexes arrayDataTipoMedia and filters HistoricoMedia. PcdVerba of 0 processes
	''' every verba of the type and maintains history, while a positive value restricts the run to
	''' that one verba. PCalcProvisao is a Short used as a flag in And/Not tests.
	''' dadosSelecaoFuncionario is only passed on to CalculaMediaVerba.
	''' </summary>
	Public Sub CalculaMedia(ByVal PtpMedia As Short, ByVal PCalcProvisao As Short, ByVal PcdVerba As Short, ByVal dadosSelecaoFuncionario As Seleciona)
		
		
		' Single running total for the whole call. Each accepted verba value, informed or
		' computed, is added here and published at the end.
		Dim vlAcumuladoMedia As Double
		' Every early Exit Sub after a failed supCreateRecordset leaves this at zero, because
		' nothing else assigns it until the last line.
		glcForm_ValorEtapa = 0
		Dim glcTipoMediaFerias As Short
		Dim MyDataFerias As String
		Dim MyDataInicioPeriodo As String
		' Defaults to the requested type. The next block may replace it with a substitute type
		' whose incidence list is used instead.
		glcTipoMediaFerias = PtpMedia
		MyDataFerias = ""
		MyDataInicioPeriodo = ""
		
		'---> Início do Tratamento para encontrar o Tipo de Média correspondente
		'---> A Média de Férias será realizada sobre a Média de um Mês antes
		'---> do Mês Referência do Pagamento de Férias (formatado)
		'-------------------------------------------------------------------
		If (PtpMedia = 1 And locFerias2Mes2p) Or (PtpMedia = 2 And locFerias2Mes1p) Then
			' MyDataFerias stays blank unless the two-month flag for types 1/2 is on. It becomes
			' one month before the stored payment date, or two months before glcDataCalculo when
			' no payment date exists; for example, a payment in July gives June. Case 2 below
			' reads it under the same flag test.
			If IsDate6(arrayDataTipoMedia(PtpMedia).dtPagamentoFerias) Then
				MyDataFerias = CStr(DateAdd6("m", -1, arrayDataTipoMedia(PtpMedia).dtPagamentoFerias))
			Else
				MyDataFerias = CStr(DateAdd6("m", -2, glcDataCalculo))
			End If
		End If
		
		' A positive cdTipoMediaFerias makes the incidence query read that type's verbas, while
		' DSR fields still come from PtpMedia.
		If (arrayDataTipoMedia(PtpMedia).cdTipoMediaFerias > 0) Then
			glcTipoMediaFerias = arrayDataTipoMedia(PtpMedia).cdTipoMediaFerias
		End If
		'-------------------------------------------------------------------
		'<--- Fim do Tratamento
		
		glcForm_ValorEtapa = 0
		' The DSR helper value is zeroed once per call, not once per verba.
		glcValorAuxDSR = 0
		
		' With retroactive tables the incidences come from TipoMediaIncidencia_Historico, filtered
		' to the month and year of glcDataCalculo. Otherwise the current TipoMediaIncidencia is
		' used without any date filter.
		If locUtilizaTabelasRetroativas = True Then
			
			' When no substitute type was chosen, a plain join to TipoMedia brings inTipoDSR and
			' cdVerbaMediaDSR. The Else branch fetches those two fields from PtpMedia's TipoMedia
			' row through subqueries, because the incidence rows belong to a different type.
			If glcTipoMediaFerias = PtpMedia Then
				'---> Tratamento para Média de Férias
				
				glbSQL = "SELECT TI.*, TM.inTipoDSR, TM.cdVerbaMediaDSR FROM TipoMediaIncidencia_Historico TI, TipoMedia TM WHERE TI.cdTipoMedia = " & CStr(glcTipoMediaFerias)
				glbSQL = glbSQL & " AND TI.cdTipoMedia = TM.cdTipoMedia "
				glbSQL = glbSQL & "   and nrMes =" & CStr(Month(CDate(glcDataCalculo)))
				glbSQL = glbSQL & "   and nrAno =" & CStr(Year(CDate(glcDataCalculo)))
				
				' A single-verba run also requires inConsMedSalHor = -1, so a verba without that
				' flag yields no rows and the total stays 0.
				If PcdVerba > 0 Then
					glbSQL = glbSQL & " and cdVerba =" & CStr(PcdVerba)
					glbSQL = glbSQL & " and inConsMedSalHor = -1"
				End If
				glbSQL = glbSQL & " Order By TI.cdTipoMedia, TI.cdVerba"
			Else
				' Same column shape as the join query above, so the loop below can read inTipoDSR
				' and cdVerbaMediaDSR whichever branch built the SQL.
				glbSQL = "SELECT TI.*,"
				glbSQL = glbSQL & "        (Select TM.inTipoDSR from TipoMedia TM where  TM.cdTipoMedia = " & CStr(PtpMedia) & ") as inTipoDSR ,"
				glbSQL = glbSQL & "        (Select TM.cdVerbaMediaDSR from TipoMedia TM where  TM.cdTipoMedia = " & CStr(PtpMedia) & ") as cdVerbaMediaDSR"
				glbSQL = glbSQL & " FROM   TipoMediaIncidencia_Historico TI"
				glbSQL = glbSQL & " Where TI.CdTipoMedia = " & CStr(glcTipoMediaFerias)
				glbSQL = glbSQL & "   and nrMes =" & CStr(Month(CDate(glcDataCalculo)))
				glbSQL = glbSQL & "   and nrAno =" & CStr(Year(CDate(glcDataCalculo)))
				If PcdVerba > 0 Then
					glbSQL = glbSQL & " and cdVerba =" & CStr(PcdVerba)
					glbSQL = glbSQL & " and inConsMedSalHor = -1"
				End If
				glbSQL = glbSQL & " ORDER  BY TI.cdTipoMedia,"
				glbSQL = glbSQL & "           TI.cdverba"
			End If
		Else
			
			' Same split as the retroactive branch above, but over the current incidence table.
			If glcTipoMediaFerias = PtpMedia Then
				'---> Tratamento para Média de Férias
				
				glbSQL = "SELECT TI.*, TM.inTipoDSR, TM.cdVerbaMediaDSR FROM TipoMediaIncidencia TI, TipoMedia TM WHERE TI.cdTipoMedia = " & CStr(glcTipoMediaFerias)
				glbSQL = glbSQL & " AND TI.cdTipoMedia = TM.cdTipoMedia "
				If PcdVerba > 0 Then
					glbSQL = glbSQL & " and cdVerba =" & CStr(PcdVerba)
					glbSQL = glbSQL & " and inConsMedSalHor = -1"
				End If
				glbSQL = glbSQL & " Order By TI.cdTipoMedia, TI.cdVerba"
			Else
				glbSQL = "SELECT TI.*,"
				glbSQL = glbSQL & "        (Select TM.inTipoDSR from TipoMedia TM where  TM.cdTipoMedia = " & CStr(PtpMedia) & " ) as inTipoDSR ,"
				glbSQL = glbSQL & "        (Select TM.cdVerbaMediaDSR from TipoMedia TM where  TM.cdTipoMedia = " & CStr(PtpMedia) & ") as cdVerbaMediaDSR"
				glbSQL = glbSQL & " FROM   TipoMediaIncidencia TI"
				glbSQL = glbSQL & " Where TI.CdTipoMedia = " & CStr(glcTipoMediaFerias)
				If PcdVerba > 0 Then
					glbSQL = glbSQL & " and cdVerba =" & CStr(PcdVerba)
					glbSQL = glbSQL & " and inConsMedSalHor = -1"
				End If
				glbSQL = glbSQL & " ORDER  BY TI.cdTipoMedia,"
				glbSQL = glbSQL & "           TI.cdverba"
			End If
		End If
		
		
		' The outer recordset goes into snpWorkCalculo, while every inner query in the loop uses
		' glbSnapShot. That keeps the outer cursor position intact while the inner queries run.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWorkCalculo) Then Exit Sub
		Do While Not snpWorkCalculo.EOF
			
			' For types 1 and 2 with PCalcProvisao set and inBaseIntegralMes 'S', the verba's
			' ficha slot is refilled with monthly (VM), integral (VI) and auxiliary (VX) values
			' from BuscaValorFicha before any average is taken.
			If (PCalcProvisao And (PtpMedia = 1 Or PtpMedia = 2)) And (snpWorkCalculo("inBaseIntegralMes").Value = "S") Then
				arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 9, 1, snpWorkCalculo("cdVerba").Value, locTipoFicha)
				arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral = BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 9, 1, snpWorkCalculo("cdVerba").Value, locTipoFicha)
				arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlAuxiliar = BuscaValorFicha("B", "VX", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 9, 1, snpWorkCalculo("cdVerba").Value, locTipoFicha)
			End If
			
			' Looks for a value typed by hand (vlMediaInformado > 0) for this employee, type,
			' competence and verba. Dates are written as mm/dd/yyyy inside # delimiters.
			glbSQL = "Select * From HistoricoMedia"
			glbSQL = glbSQL & " Where (HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
			glbSQL = glbSQL & "   and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
			glbSQL = glbSQL & "   and cdTipoMedia = " & CStr(PtpMedia)
			glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "   and cdVerbaIncidencia =" & snpWorkCalculo("cdVerba").Value
			glbSQL = glbSQL & "   and vlMediaInformado > 0"
			
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
			
			
			' A hand-typed value is simply added, and the whole period calculation for this verba
			' is skipped. Both branches close glbSnapShot before it is reused.
			If Not glbSnapShot.EOF Then
				vlAcumuladoMedia = vlAcumuladoMedia + glbSnapShot("VlMediaInformado").Value
				glbSnapShot.Close()
			Else
				glbSnapShot.Close()
				
				' Rows with period rule 4 or 6 derive their end from dtFim, so they are processed
				' only when the type's dtFim is a valid date. Rows with any other rule always
				' continue.
				If Not ((snpWorkCalculo("inMesInicioPeriodo").Value = 4) Or (snpWorkCalculo("inMesInicioPeriodo").Value = 6)) OrElse IsDate6(arrayDataTipoMedia(PtpMedia).dtFim) Then
					' funEhVerbaNaBase decides whether this incidence verba takes part in this
					' run, given PcdVerba and the type.
					If funEhVerbaNaBase(PcdVerba, PtpMedia, snpWorkCalculo("cdVerba").Value) = True Then
						If snpWorkCalculo("inMediaMesFerias").Value = "S" Then
							' inMediaMesFerias 'S' sets option slot 2 of the verba's ficha entry
							' to -1 before the period is worked out.
							arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).inOpcoesVerba(2) = -1
						End If
						
						' The period rule picks how GlcDataFim is found, and in some paths also
						' GlcDataInicio. The start is normally derived afterwards as
						' NrMesesPeriodo-1 months before the end.
						Select Case snpWorkCalculo("inMesInicioPeriodo").Value
							Case 1
								' With the two-month flag, the end is one month before the
								' calculation month.
								If (PtpMedia = 1 And locFerias2Mes2p) Or (PtpMedia = 2 And locFerias2Mes1p) Then
									GlcDataFim = CStr(DateAdd6("m", -1, glcDataCalculo))
									
								ElseIf (GlcTipoCalculo = 1 And PtpMedia = 1) Or (GlcTipoCalculo = 2 And (PtpMedia = 1 Or PtpMedia = 3)) Then 
									' Dates are compared as YYYYMMDD strings, so text order
									' matches date order. This path applies only when the
									' rescission date falls inside the type's dtInicio–dtFim
									' range.
									If (Format6(sncFuncionario("dtRescisao").Value, "YYYYMMDD", 0, 0) >= Format6(arrayDataTipoMedia(PtpMedia).dtInicio, "YYYYMMDD", 0, 0)) And (Format6(sncFuncionario("dtRescisao").Value, "YYYYMMDD", 0, 0) <= Format6(arrayDataTipoMedia(PtpMedia).dtFim, "YYYYMMDD", 0, 0)) Then
										MyDataInicioPeriodo = "0"
										' And binds tighter than Or here: (rescission in a 30-day
										' month And start day > 30) Or (February And start day ≥
										' 29). In those cases the start day becomes the last day
										' of the rescission month, so a start day of 31 with an
										' April rescission becomes the 30th.
										If (Month(CDate(sncFuncionario("dtRescisao").Value)) = 4 Or Month(CDate(sncFuncionario("dtRescisao").Value)) = 6 Or Month(CDate(sncFuncionario("dtRescisao").Value)) = 9 Or Month(CDate(sncFuncionario("dtRescisao").Value)) = 11) And (CDbl(Format6(arrayDataTipoMedia(PtpMedia).dtInicio, "DD", 0, 0)) > 30) Or (Month(CDate(sncFuncionario("dtRescisao").Value)) = 2 And CDbl(Format6(arrayDataTipoMedia(PtpMedia).dtInicio, "DD", 0, 0)) >= 29) Then
											MyDataInicioPeriodo = CStr(DateAdd6("D", -1, DateAdd6("M", 1, Format6("01/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0), Nothing, 0, 0))))
										Else
											MyDataInicioPeriodo = arrayDataTipoMedia(PtpMedia).dtInicio
										End If
										' Counts the days from the start day within the rescission
										' month up to the rescission date, inclusive. For example,
										' start day 10 and rescission on the 25th give 16. If that
										' reaches nrDiasMes, the rescission month counts as the
										' end.
										If DateDiff6("d", Format6(MyDataInicioPeriodo, "DD", 0, 0) & "/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0), Format6(sncFuncionario("dtRescisao").Value, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= arrayDataTipoMedia(PtpMedia).nrDiasMes Then
											If GlcTipoCalculo = 2 Then
												GlcDataFim = "01/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0)
											Else
												GlcDataFim = glcDataCalculo
											End If
										Else
											' This branch does not clear GlcDataFim, so a value
											' left by an earlier verba or call is kept. Only a
											' blank value becomes one month before the rescission.
											If Trim(GlcDataFim) = "" Then
												GlcDataFim = CStr(DateAdd6("m", -1, sncFuncionario("dtRescisao").Value))
											ElseIf GlcTipoCalculo = 2 Then 
												GlcDataFim = "01/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0)
											Else
												GlcDataFim = glcDataCalculo
											End If
											
											' The start is NrMesesPeriodo-1 months before the end.
											' With 12 months and an end in March, the start is
											' April of the year before. It is then raised to the
											' first of the admission month if earlier, and the
											' GoTo skips the general start and clamp steps below.
											GlcDataInicio = CStr(DateAdd6("m", (snpWorkCalculo("NrMesesPeriodo").Value - 1) * -1, GlcDataFim))
											If Format6(GlcDataInicio, "YYYYMMDD", 0, 0) < Format6(sncFuncionario("dtAdmissao").Value, "YYYYMMDD", 0, 0) Then
												GlcDataInicio = Format6("01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0), Nothing, 0, 0)
											End If
											GoTo VerificaPeriodo
										End If
									Else
										GlcDataFim = glcDataCalculo
									End If
								Else
									GlcDataFim = glcDataCalculo
								End If
								
							Case 2
								If (PtpMedia = 1 And locFerias2Mes2p) Or (PtpMedia = 2 And locFerias2Mes1p) Then
									' Uses the date prepared at the top of the routine: one month
									' before the holiday payment, or two months before the
									' calculation date.
									GlcDataFim = MyDataFerias
								ElseIf (GlcTipoCalculo = 3) And (CDate6(glcDataCalculo) > CDate6(glbDtRef)) Then 
									' For calculation type 3, when the calculation date is later
									' than glbDtRef, the end is the month before glbDtRef.
									GlcDataFim = CStr(DateAdd6("m", -1, glbDtRef))
								ElseIf (GlcTipoCalculo = 1 And PtpMedia = 1) Then 
									If (Format6(sncFuncionario("dtRescisao").Value, "YYYYMMDD", 0, 0) >= Format6(arrayDataTipoMedia(PtpMedia).dtInicio, "YYYYMMDD", 0, 0)) And (Format6(sncFuncionario("dtRescisao").Value, "YYYYMMDD", 0, 0) <= Format6(arrayDataTipoMedia(PtpMedia).dtFim, "YYYYMMDD", 0, 0)) Then
										' The end is cleared here, so the blank test further down
										' always succeeds on this path.
										GlcDataFim = ""
										MyDataInicioPeriodo = "0"
										If (Month(CDate(sncFuncionario("dtRescisao").Value)) = 4 Or Month(CDate(sncFuncionario("dtRescisao").Value)) = 6 Or Month(CDate(sncFuncionario("dtRescisao").Value)) = 9 Or Month(CDate(sncFuncionario("dtRescisao").Value)) = 11) And (CDbl(Format6(arrayDataTipoMedia(PtpMedia).dtInicio, "DD", 0, 0)) > 30) Or (Month(CDate(sncFuncionario("dtRescisao").Value)) = 2 And CDbl(Format6(arrayDataTipoMedia(PtpMedia).dtInicio, "DD", 0, 0)) >= 29) Then
											MyDataInicioPeriodo = CStr(DateAdd6("D", -1, DateAdd6("M", 1, Format6("01/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0), Nothing, 0, 0))))
										Else
											MyDataInicioPeriodo = arrayDataTipoMedia(PtpMedia).dtInicio
										End If
										' Same day count as in rule 1. A rescission month that
										' reaches nrDiasMes ends the period at the type's dtFim.
										If DateDiff6("d", Format6(MyDataInicioPeriodo, "DD", 0, 0) & "/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0), Format6(sncFuncionario("dtRescisao").Value, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= arrayDataTipoMedia(PtpMedia).nrDiasMes Then
											GlcDataFim = arrayDataTipoMedia(PtpMedia).dtFim
										Else
											If Trim(GlcDataFim) = "" Then
												GlcDataFim = CStr(DateAdd6("m", -1, sncFuncionario("dtRescisao").Value))
											End If
											' The start is counted back from the month before the
											' rescission. The end is then set to that same month,
											' and the jump bypasses the general start and clamp
											' steps.
											GlcDataInicio = CStr(DateAdd6("m", (snpWorkCalculo("NrMesesPeriodo").Value - 1) * -1, GlcDataFim))
											GlcDataFim = CStr(DateAdd6("m", -1, sncFuncionario("dtRescisao").Value))
											GoTo VerificaPeriodo
										End If
									Else
										' Outside the rescission range, the end is the month
										' before dtFim, or the month before the calculation date
										' when dtFim is not a date.
										If IsDate6(arrayDataTipoMedia(PtpMedia).dtFim) Then
											GlcDataFim = CStr(DateAdd6("m", -1, arrayDataTipoMedia(PtpMedia).dtFim))
										Else
											GlcDataFim = CStr(DateAdd6("m", -1, glcDataCalculo))
										End If
									End If
								Else
									GlcDataFim = CStr(DateAdd6("m", -1, glcDataCalculo))
								End If
								
							Case 3
								' inMesesTrabSemAfast with a valid dtFimTrab uses that end
								' directly. Otherwise the end is the month before dtInicio. If
								' neither date is valid, GlcDataFim keeps its old value until the
								' fallback below.
								If IsDate6(arrayDataTipoMedia(PtpMedia).dtFimTrab) And snpWorkCalculo("inMesesTrabSemAfast").Value Then
									GlcDataFim = arrayDataTipoMedia(PtpMedia).dtFimTrab
								ElseIf IsDate6(arrayDataTipoMedia(PtpMedia).dtInicio) Then 
									GlcDataFim = CStr(DateAdd6("m", -1, arrayDataTipoMedia(PtpMedia).dtInicio))
								End If
								
							Case 4
								' Counts the days from the first of dtFim's month to dtFim,
								' inclusive. With nrDiasMes 15, a dtFim on the 20th gives 20 and
								' keeps dtFim as the end. A dtFim on the 10th gives 10, so the end
								' moves to the month before, or to the first of the rescission
								' month for type 1 on calculation type 2.
								If DateDiff6("d", "01/" & Format6(arrayDataTipoMedia(PtpMedia).dtFim, "mm/yyyy", 0, 0), Format6(arrayDataTipoMedia(PtpMedia).dtFim, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= arrayDataTipoMedia(PtpMedia).nrDiasMes Then
									GlcDataFim = arrayDataTipoMedia(PtpMedia).dtFim
								ElseIf GlcTipoCalculo = 2 And PtpMedia = 1 Then 
									GlcDataFim = "01/" & Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0)
								Else
									GlcDataFim = CStr(DateAdd6("m", -1, arrayDataTipoMedia(PtpMedia).dtFim))
								End If
								
							Case 5
								' Rule 5 takes both bounds straight from the type, and the start
								' is not recomputed further down.
								GlcDataInicio = arrayDataTipoMedia(PtpMedia).dtInicio
								GlcDataFim = arrayDataTipoMedia(PtpMedia).dtFim
								
							Case 6
								'NENHUM SERÁ o valor "0"
								If Day(CDate(arrayDataTipoMedia(PtpMedia).dtInicio)) <> 1 Then
									' A dtInicio that does not fall on day 1 means dtFim's month
									' is not counted, so the end moves back one month.
									GlcDataFim = CStr(DateAdd6("m", -1, arrayDataTipoMedia(PtpMedia).dtFim))
								Else
									GlcDataFim = arrayDataTipoMedia(PtpMedia).dtFim
								End If
								
						End Select
						
						' Any path that left no valid end falls back to the calculation date.
						If Not IsDate6(GlcDataFim) Then
							GlcDataFim = glcDataCalculo
						End If
						
						' When inMesesTrabSemAfast is set and dtInicioTrab is a valid date, the
						' start comes from dtInicioTrab. Otherwise, except under rule 5, it is
						' NrMesesPeriodo-1 months before the end.
						If IsDate6(arrayDataTipoMedia(PtpMedia).dtInicioTrab) And snpWorkCalculo("inMesesTrabSemAfast").Value Then
							GlcDataInicio = arrayDataTipoMedia(PtpMedia).dtInicioTrab
						ElseIf snpWorkCalculo("inMesInicioPeriodo").Value <> 5 Then 
							GlcDataInicio = CStr(DateAdd6("m", (snpWorkCalculo("NrMesesPeriodo").Value - 1) * -1, GlcDataFim))
						End If
						
						' The year and admission clamps apply only when there is no dtInicioTrab.
						If Not IsDate6(arrayDataTipoMedia(PtpMedia).dtInicioTrab) Then
							' inAnoCalculo 'S' keeps the period inside one calendar year. For
							' example, with a start in November, an end in February and
							' glcDataCalculo in February's year, the start moves to January 1 of
							' February's year. If the start is already in the calculation year but
							' the end is in a later one, the end is cut to December 31 of the
							' start's year.
							If snpWorkCalculo("inAnoCalculo").Value = "S" Then
								If Format6(GlcDataInicio, "yyyy", 0, 0) < Format6(glcDataCalculo, "yyyy", 0, 0) Then
									If Format6(GlcDataInicio, "yyyy", 0, 0) < Format6(GlcDataFim, "yyyy", 0, 0) Then
										GlcDataInicio = Format6("01/01/" & Format6(GlcDataFim, "yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
									End If
								Else
									If Format6(GlcDataInicio, "yyyy", 0, 0) < Format6(GlcDataFim, "yyyy", 0, 0) Then
										GlcDataFim = Format6("31/12/" & Format6(GlcDataInicio, "yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
									End If
								End If
							End If
							
							' The start never precedes admission. If that pushes it past the end,
							' the next test collapses the start onto the end.
							If Format6(GlcDataInicio, "yyyy/mm/dd", 0, 0) < Format6(sncFuncionario("dtAdmissao").Value, "yyyy/mm/dd", 0, 0) Then
								GlcDataInicio = sncFuncionario("dtAdmissao").Value
							End If
							If Format6(GlcDataFim, "yyyy/mm/dd", 0, 0) < Format6(GlcDataInicio, "yyyy/mm/dd", 0, 0) Then
								GlcDataInicio = GlcDataFim
							End If
						End If
						
VerificaPeriodo:
						' For types 1/2 under rules 4 or 6, a period whose end falls before its
						' start is only logged to file 1 and contributes nothing. For type 3 under
						' rule 2, an end in a year before the calculation year also contributes
						' nothing, because that ElseIf has an empty body.
						If ((PtpMedia = 1) Or (PtpMedia = 2)) And ((snpWorkCalculo("inMesInicioPeriodo").Value = 4) Or (snpWorkCalculo("inMesInicioPeriodo").Value = 6)) AndAlso Format6(GlcDataFim, "yyyy/mm/dd", 0, 0) < Format6(GlcDataInicio, "yyyy/mm/dd", 0, 0) Then
							FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Existe Período de Férias Menor que Data Admissão(Cálculo das Médias) ")
							
						ElseIf (PtpMedia = 3) And (snpWorkCalculo("inMesInicioPeriodo").Value = 2) AndAlso (Format6(GlcDataFim, "yyyy", 0, 0) < Format6(glcDataCalculo, "yyyy", 0, 0)) Then 
							
						Else
							' History rows are read and deleted here only on all-verba runs. A
							' single-verba run goes straight to the value calculation.
							If PcdVerba = 0 Then
								'--------começo
								If (PtpMedia = 1 Or PtpMedia = 2) Then
									' For types 1/2, looks for a hand-typed value stored at the
									' previous competence with the same period start.
									glbSQL = "Select * From HistoricoMedia"
									glbSQL = glbSQL & " Where (HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
									glbSQL = glbSQL & "   and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
									glbSQL = glbSQL & "   and cdTipoMedia = " & CStr(PtpMedia)
									glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(DateAdd6("m", -1, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "#"
									glbSQL = glbSQL & "   and dtInicioPeriodo = #" & Format6(GlcDataInicio, "mm/dd/yyyy", 0, 0) & "#"
									glbSQL = glbSQL & "   and cdVerbaIncidencia =" & snpWorkCalculo("cdVerba").Value
									glbSQL = glbSQL & "   and vlMediaInformado > 0"
									
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
									
									
									' When found, the value is added. The row is then copied
									' forward: any row at the current competence is deleted, and a
									' copy dated glcDataCalculo is inserted. Control then jumps to
									' the next record, skipping the calculation for this verba.
									If Not glbSnapShot.EOF Then
										vlAcumuladoMedia = vlAcumuladoMedia + glbSnapShot("VlMediaInformado").Value
										glbSQL = "Delete From HistoricoMedia"
										glbSQL = glbSQL & " Where (HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
										glbSQL = glbSQL & "   and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
										glbSQL = glbSQL & "   and cdTipoMedia = " & CStr(PtpMedia)
										glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
										glbSQL = glbSQL & "   and cdVerbaIncidencia =" & snpWorkCalculo("cdVerba").Value
										glbSQL = glbSQL & "   and dtInicioPeriodo = #" & Format6(GlcDataInicio, "mm/dd/yyyy", 0, 0) & "#"
										' Statements that change rows are sent with mode 4, while
										' reads use mode 2.
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
										glbSQL = " INSERT INTO HISTORICOMEDIA ("
										glbSQL = glbSQL & " CdMatricula,"
										glbSQL = glbSQL & " SqContrato,"
										glbSQL = glbSQL & " cdTipoMedia,"
										glbSQL = glbSQL & " dtCompetencia,"
										glbSQL = glbSQL & " cdVerbaIncidencia,"
										glbSQL = glbSQL & " dtInicioPeriodo,"
										glbSQL = glbSQL & " dtFimPeriodo,"
										glbSQL = glbSQL & " nrMesesMedia,"
										glbSQL = glbSQL & " vlAcumulado,"
										glbSQL = glbSQL & " vlMedia,"
										glbSQL = glbSQL & " vlHoraReferencia,"
										glbSQL = glbSQL & " vlVerbaMesCalculo,"
										glbSQL = glbSQL & " vlVerbaMesCalculoD,"
										glbSQL = glbSQL & " vlVerbaMesCalculoC,"
										glbSQL = glbSQL & " dsValorAtual,"
										glbSQL = glbSQL & " vl1017MesMedia,"
										glbSQL = glbSQL & " dsVerbaMesComptFech,"
										glbSQL = glbSQL & " dsVerbaMesComptFechC,"
										glbSQL = glbSQL & " dsVerbaMesComptFechD,"
										glbSQL = glbSQL & " vlBaseValorHora,"
										glbSQL = glbSQL & " VlMediaInformado"
										glbSQL = glbSQL & " )"
										glbSQL = glbSQL & " Values ("
										' Values are copied from the previous-competence row still
										' open in glbSnapShot, so it must stay open until this
										' statement is built. Numbers go through
										' supConverteNumeroFormatoAmericano, and text is wrapped
										' in double quotes after supDuplicaAspas.
										glbSQL = glbSQL & glbSnapShot("cdMatricula").Value & ","
										glbSQL = glbSQL & glbSnapShot("Sqcontrato").Value & ","
										glbSQL = glbSQL & glbSnapShot("cdTipoMedia").Value & ","
										glbSQL = glbSQL & "#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#,"
										glbSQL = glbSQL & glbSnapShot("cdVerbaIncidencia").Value & ","
										glbSQL = glbSQL & "#" & Format6(glbSnapShot("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#,"
										glbSQL = glbSQL & "#" & Format6(glbSnapShot("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#,"
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("nrMesesMedia").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlAcumulado").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlMedia").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlHoraReferencia").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlVerbaMesCalculo").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlVerbaMesCalculoD").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlVerbaMesCalculoC").Value) & ","
										glbSQL = glbSQL & """" & supDuplicaAspas(glbSnapShot("dsValorAtual").Value) & ""","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vl1017MesMedia").Value) & ","
										glbSQL = glbSQL & """" & supDuplicaAspas(glbSnapShot("dsVerbaMesComptFech").Value) & ""","
										glbSQL = glbSQL & """" & supDuplicaAspas(glbSnapShot("dsVerbaMesComptFechC").Value) & ""","
										glbSQL = glbSQL & """" & supDuplicaAspas(glbSnapShot("dsVerbaMesComptFechD").Value) & ""","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("vlBaseValorHora").Value) & ","
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("VlMediaInformado").Value)
										glbSQL = glbSQL & ")"
										
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
										' glbSnapShot is closed only after the INSERT text has
										' been built from it.
										glbSnapShot.Close()
										GoTo ProximoRegistro
									Else
										glbSnapShot.Close()
										'--------fim
									End If
								End If
								
								' Outside PCalcProvisao runs, the existing row for this
								' competence, verba and period start is deleted. This lets
								' GravaHistoricoMedia below write a fresh one.
								If Not PCalcProvisao Then
									glbSQL = "Delete From HistoricoMedia"
									glbSQL = glbSQL & " Where (HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
									glbSQL = glbSQL & "   and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
									glbSQL = glbSQL & "   and cdTipoMedia = " & CStr(PtpMedia)
									
									'----------------INICIO--------------------------------------
									If (GlcTipoCalculo = 3) And snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
										If Format6(Format6(locDtCompetFichaDe, "mm/dd/yyyy", 0, 0), "yyyy/mm", 0, 0) < Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
											glbSQL = glbSQL & "   and dtCompetencia = #" & locDtCompetFichaDe & "#"
										Else
											glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
										End If
									Else
										glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
									End If
									'--------------FIM----------------------------------------------
									glbSQL = glbSQL & "   and cdVerbaIncidencia =" & snpWorkCalculo("cdVerba").Value
									glbSQL = glbSQL & "   and dtInicioPeriodo = #" & Format6(GlcDataInicio, "mm/dd/yyyy", 0, 0) & "#"
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
								End If
							End If
							
							' All glcValorAux* globals are zeroed per verba, so nothing from the
							' previous verba carries over. glcValorAux is what is summed and
							' tested after the branch below.
							glcValorAux = 0
							glcValorAuxP = 0
							glcValorAuxPC = 0
							glcValorAuxPD = 0
							glcValorAuxD = 0
							glcValorAuxDC = 0
							glcValorAuxDD = 0
							glcValorAux1 = 0
							glcValorAux2 = 0
							glcValorAux2P = 0
							glcValorAux2PC = 0
							glcValorAux2PD = 0
							glcValorAux2D = 0
							glcValorAux2DC = 0
							glcValorAux2DD = 0
							glcValorAux3P = 0
							glcValorAux3PC = 0
							glcValorAux3PD = 0
							glcValorAux3D = 0
							glcValorAux3DC = 0
							glcValorAux3DD = 0
							glcValorAux4P = 0
							glcValorAux4PC = 0
							glcValorAux4PD = 0
							glcValorAux4D = 0
							glcValorAux4DC = 0
							glcValorAux4DD = 0
							ReDim MatrizMediaValorAtual(0)
							
							' Unless the verba's inMovtoVarNormal is 'M', the current-month
							' integral values and their C/D companions seed the D group when
							' TpCategoria is 'D', and the P group otherwise.
							If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).inMovtoVarNormal.Value <> "M" Then
								If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).TpCategoria.Value = "D" Then
									glcValorAuxD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral
									glcValorAuxDC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
									glcValorAuxDD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
								Else
									glcValorAuxP = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegral
									glcValorAuxPC = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralC
									glcValorAuxPD = arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdVerba").Value).Apontador).vlIntegralD
								End If
							End If
							
							
							' With no seeded value, the average comes from CalculaMediaVerba
							' unless inIgnoraMediaVerba is 'S'. In that case glcValorAux stays 0
							' and nothing is added.
							If (glcValorAuxP + glcValorAuxD = 0) Then
								If (snpWorkCalculo("inIgnoraMediaVerba").Value <> "S") Then
									If snpWorkCalculo("inBaseIntegralMes").Value = "S" Then
										' Both bounds are passed as the first day of their months
										' in dd/mm/yyyy.
										CalculaMediaVerba(snpWorkCalculo("cdVerba").Value, Format6("01" & "/" & Month(CDate(GlcDataInicio)) & "/" & Year(CDate(GlcDataInicio)), "dd/mm/yyyy", 0, 0), Format6("01" & "/" & Month(CDate(GlcDataFim)) & "/" & Year(CDate(GlcDataFim)), "dd/mm/yyyy", 0, 0), PCalcProvisao, dadosSelecaoFuncionario)
									ElseIf snpWorkCalculo("inBaseIntegralMes").Value = "I" Then 
										' 'I' uses only the calculation month: one month, valued P
										' + PC − PD + (D + DD − DC). Since P + D is zero on this
										' path, only the C/D companions remain.
										GlcDataFim = glcDataCalculo
										GlcDataInicio = glcDataCalculo
										glcValorAux1 = 1
										glcValorAux2 = glcValorAuxP + glcValorAuxPC - glcValorAuxPD + (glcValorAuxD + glcValorAuxDD - glcValorAuxDC)
										glcValorAux = glcValorAux2
										
									Else
										If snpWorkCalculo("inConsideraMedia").Value = "N" Then
											'''' Teste de nova regra ao calcular media com um mês só ...
											CalculaMediaVerba(snpWorkCalculo("cdVerba").Value, Format6("01" & "/" & Month(CDate(GlcDataInicio)) & "/" & Year(CDate(GlcDataInicio)), "dd/mm/yyyy", 0, 0), Format6("01" & "/" & Month(CDate(GlcDataFim)) & "/" & Year(CDate(GlcDataFim)), "dd/mm/yyyy", 0, 0), PCalcProvisao, dadosSelecaoFuncionario)
										Else
											CalculaMediaVerba(snpWorkCalculo("cdVerba").Value, Format6("01" & "/" & Month(CDate(GlcDataInicio)) & "/" & Year(CDate(GlcDataInicio)), "dd/mm/yyyy", 0, 0), Format6("01" & "/" & Month(CDate(GlcDataFim)) & "/" & Year(CDate(GlcDataFim)), "dd/mm/yyyy", 0, 0), PCalcProvisao, dadosSelecaoFuncionario)
										End If
									End If
								End If
							Else
								' With a seeded value and 'S', the current value is kept in
								' glcValorAux4P. glcValorAux is left at zero on this path, so this
								' verba adds nothing to the total.
								If snpWorkCalculo("inBaseIntegralMes").Value = "S" Then
									locValorAtual = glcValorAuxP + glcValorAuxD
									glcValorAux4P = locValorAtual
									
								ElseIf snpWorkCalculo("inBaseIntegralMes").Value = "I" Then 
									' Example: P 100, PC 10, PD 5 and a zero D group give
									' glcValorAux2 = 105, which is taken over one month as
									' glcValorAux.
									GlcDataFim = glcDataCalculo
									GlcDataInicio = glcDataCalculo
									glcValorAux1 = 1
									glcValorAux2 = glcValorAuxP + glcValorAuxPC - glcValorAuxPD + (glcValorAuxD + glcValorAuxDD - glcValorAuxDC)
									glcValorAux = glcValorAux2
									locValorAtual = glcValorAuxP + glcValorAuxD
									glcValorAux4P = locValorAtual
									
									
								Else
									If snpWorkCalculo("inConsideraMedia").Value = "N" Then
										'''' Teste de nova regra ao calcular media com um mês só ...
										CalculaMediaVerba(snpWorkCalculo("cdVerba").Value, Format6("01" & "/" & Month(CDate(GlcDataInicio)) & "/" & Year(CDate(GlcDataInicio)), "dd/mm/yyyy", 0, 0), Format6("01" & "/" & Month(CDate(GlcDataFim)) & "/" & Year(CDate(GlcDataFim)), "dd/mm/yyyy", 0, 0), PCalcProvisao, dadosSelecaoFuncionario)
									Else
										CalculaMediaVerba(snpWorkCalculo("cdVerba").Value, Format6("01" & "/" & Month(CDate(GlcDataInicio)) & "/" & Year(CDate(GlcDataInicio)), "dd/mm/yyyy", 0, 0), Format6("01" & "/" & Month(CDate(GlcDataFim)) & "/" & Year(CDate(GlcDataFim)), "dd/mm/yyyy", 0, 0), PCalcProvisao, dadosSelecaoFuncionario)
									End If
								End If
							End If
							
							'Cálculo retroativo? semanalista? mensalista?
							If (sncFuncionario("tpPagamento").Value = "H" And PtpMedia = 8) Then
								vlAcumuladoMedia = vlAcumuladoMedia + glcValorAux
							Else
								glbSQL = "Select cdVerbaDestino From VinculoEmpregaticioVerba"
								glbSQL = glbSQL & " Where cdVerbaOrigem = 2200"
								glbSQL = glbSQL & " and cdVerbaDestino = " & snpWorkCalculo("cdVerba").Value
								If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
								If glbSnapShot.EOF Then
									vlAcumuladoMedia = vlAcumuladoMedia + glcValorAux
								End If
								glbSnapShot.Close()
							End If
							' The Or expression compared with 0 is true only when the run is
							' neither calculation type 9 with locPSimulado nor type 10. History is
							' written only for a positive value outside PCalcProvisao runs and
							' outside the parcel mode of GlfParametrosCalculoPecuniaLicencaPremio.
							If (((GlcTipoCalculo = 9) And locPSimulado) Or (GlcTipoCalculo = 10)) = 0 And glcValorAux > 0 Then
								If Not PCalcProvisao Then
									If Not GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger Then
										If PcdVerba = 0 Then
											' All-verba runs record the month-first period under
											' glcTipoMediaFerias, so a substitute type is the one
											' recorded. Single-verba runs hand off to
											' GravaHistoricoMediaContainer instead.
											GravaHistoricoMedia(Format6("01" & "/" & CStr(Month(CDate(GlcDataInicio))) & "/" & CStr(Year(CDate(GlcDataInicio))), "dd/mm/yyyy", 0, 0), Format6("01" & "/" & CStr(Month(CDate(GlcDataFim))) & "/" & CStr(Year(CDate(GlcDataFim))), "dd/mm/yyyy", 0, 0), glcTipoMediaFerias)
										Else
											CalculoMediaSalarial.GravaHistoricoMediaContainer(PtpMedia, snpWorkCalculo("cdVerba").Value, snpWorkCalculo("inBaseIntegralMes").Value)
										End If
									End If
									
								End If
							End If
						End If
					End If
				End If
			End If
' Target of the jump taken after a hand-typed value is copied forward, so that path also advances
' the cursor.
ProximoRegistro:
			snpWorkCalculo.MoveNext()
		Loop 
		
		snpWorkCalculo.Close()
		
		' For calculation type 10 with option 2, history rows at this competence whose verba is no
		' longer among the type's incidences also add their vlMedia. In retroactive mode,
		' membership is checked against the calculation month and year.
		If (GlcTipoCalculo = 10) And (GlcOpcaoCalculo = 2) Then
			glbSQL = "Select * from HistoricoMedia"
			glbSQL = glbSQL & " Where (HistoricoMedia.cdMatricula = " & sncFuncionario("cdMatricula").Value
			glbSQL = glbSQL & " and HistoricoMedia.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
			glbSQL = glbSQL & " and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and cdTipoMedia =" & CStr(PtpMedia)
			If locUtilizaTabelasRetroativas Then
				glbSQL = glbSQL & " and cdVerbaIncidencia not in(Select cdVerba from TipoMediaIncidencia_Historico"
				glbSQL = glbSQL & " where cdTipoMedia =" & CStr(PtpMedia)
				glbSQL = glbSQL & "   and nrMes =" & CStr(Month(CDate(glcDataCalculo)))
				glbSQL = glbSQL & "   and nrAno =" & CStr(Year(CDate(glcDataCalculo)))
				glbSQL = glbSQL & ")"
			Else
				glbSQL = glbSQL & " and cdVerbaIncidencia not in(Select cdVerba from TipoMediaIncidencia"
				glbSQL = glbSQL & " where cdTipoMedia =" & CStr(PtpMedia) & ")"
			End If
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
			Do While Not glbSnapShot.EOF
				vlAcumuladoMedia = vlAcumuladoMedia + glbSnapShot("vlMedia").Value
				glbSnapShot.MoveNext()
			Loop 
			glbSnapShot.Close()
		End If
		' The total is published only here. Callers read glcForm_ValorEtapa after the call
		' returns.
		glcForm_ValorEtapa = vlAcumuladoMedia
	End Sub
	
End Module
