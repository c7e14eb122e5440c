Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Math

Partial Public Module modCALCULO


	'####################################################################################
	'#
	'#   Sutma do Verba Origem Fundo de Previdência
	'#
	'####################################################################################
	Public Sub EncargosFundoFolha()
		
		' Dates are compared as yyyy/mm/dd text, which sorts like the dates themselves because the
		' year comes first and every part is zero-padded.
		If (GlcTipoCalculo = 9 And VB6Methods.Format6(modESCALA.glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(modESCALA.glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Or GlcOpcaoCalculo = 1 Then
			' Item 1343 is only filled in when it has not been enabled yet, so a value already set
			' for this employee is kept.
			If arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).InHabilitadoMovto.Value = "N" Then
				arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).QtMensal = 0
				If GlcTipoCalculo = 9 Then
					' For calculation type 9 the value is the sum of the earlier charges found for
					' type 10 and for type 9 itself.
					arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).vlIntegral = modCALCULO.BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 1178, -1, 1343, False, False, True)
					arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).vlIntegral + modCALCULO.BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1178, -1, 1343, False, False, True)
				Else
					arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).vlIntegral = modCALCULO.BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1178, -1, 1343, False, False, True)
				End If
				' This four-flag pattern enables an item for the employee: save it to the record,
				' enable it in the movement, keep it off in the process, and set habilitation "B".
				arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).tpHabilitacao.Value = "B"
			End If
		End If
		
		' Only employees with TpInss "T", "2" or "E" get item 1178 and any pension-fund items;
		' everyone else skips the rest of this routine.
		If sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "2" Or sncFuncionario("TpInss").Value = "E" Then
			
			If arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).InHabilitadoMovto.Value = "N" Then
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).QtMensal = 0
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).vlIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).vlMensal = 0
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).tpHabilitacao.Value = "B"
			End If
			
			
			' When the two link codes differ, the fund periods come from MovimentoFuncao. The
			' start and end dates are renamed dtInicio and dtFim so the loop below reads the same
			' column names as in HistoricoFundoPrevidencia.
			If sncFuncionario("cdVinculoEmpresa").Value <> sncFuncionario("cdVinculoEmpregaticio").Value Then
				glbSQL = "Select cdMatricula,sqContrato,cdFundoPrevidencia,dtinicioFundoPrev as dtInicio,"
				glbSQL = glbSQL & " dtFimFundoPrev as dtFim,nrInscricaoFundoPrev from MovimentoFuncao "
				glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
				glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
				glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"
				' The date literal is written month-first between # signs. The parentheses keep
				' the OR inside the date test, so only funds still open on the calculation date or
				' with no end date are taken, and only for this employee.
				glbSQL = glbSQL & "   and (dtFimFundoPrev >= #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "    or  dtFimFundoPrev is null)"
				glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"
				
			Else
				
				glbSQL = "Select * From HistoricoFundoPrevidencia "
				glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
				glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
				glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"
				glbSQL = glbSQL & "   and (dtFim >= #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "    or  dtFim is null)"
				glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"
			End If
			
			' The branch runs only when the call returns True or -1, because Not of that value is
			' 0.
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork2)) = 0 Then
				' With no active fund the employee is logged to file 1 and no fund items are
				' enabled.
				If snpWork2.EOF Then
					VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & "Sem Fundo de Previdência ")
					Exit Sub
				End If
				Do While Not snpWork2.EOF
					
					' The retroactive table is read for the month and year of the calculation
					' date.
					If locUtilizaTabelasRetroativas Then
						glbSQL = "Select * From TipoFundoPrevidencia_Historico "
					Else
						glbSQL = "Select * From TipoFundoPrevidencia "
					End If
					glbSQL = glbSQL & " Where cdFundoPrevidencia =" & snpWork2("cdFundoPrevidencia").Value
					If locUtilizaTabelasRetroativas Then
						glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
						glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
					End If
					If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork3)) = 0 Then
						If snpWork3.EOF Then
							VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " com Fundo de Previdência " & snpWork2("cdFundoPrevidencia").Value & " não Cadastrado")
						Else
							' Only plan type 1 is stored. Other types leave the module-level value
							' from an earlier fund or employee unchanged.
							If snpWork3("cdTipoPlano").Value = 1 Then
								loccdTipoPlano = snpWork3("cdTipoPlano").Value
							End If
							' The months are counted only while qtIntegral of item 1397 is still
							' 0. With several funds, the first fund that has a start date does the
							' count.
							If VB6Methods.IsDate6(snpWork2("dtInicio").Value) And arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).qtIntegral = 0 Then
								locSQL = "SELECT * from Periodo13SAquisicaoMesesTrab "
								locSQL = locSQL & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
								locSQL = locSQL & " and SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
								' Months are taken from the year of the fund start date, up to the
								' month of the calculation date.
								locSQL = locSQL & " and year(DtCompetencia) = " & Year(CDate(snpWork2("dtInicio").Value))
								locSQL = locSQL & " and month(DtCompetencia) <= " & Month(CDate(glcDataCalculo))
								locSQL = locSQL & " order by DtCompetencia"
								If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
									' The rows are read from glbSnapShot, since no recordset is
									' passed to the call.
									Do While Not glbSnapShot.EOF
										' QtMensal counts the months marked as lost, and
										' qtIntegral counts every month.
										If glbSnapShot("stPerdeAvosMes").Value = "S" Then
											arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).QtMensal + 1
										End If
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).qtIntegral + 1
										glbSnapShot.MoveNext()
									Loop 
									glbSnapShot.Close()
									' If the item was not enabled yet, QtMensal becomes the months
									' kept. For example, 8 months with 2 lost gives qtIntegral 8,
									' QtMensal 6 and vlIntegral 8. If it was already enabled,
									' QtMensal keeps the count of lost months.
									If arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).InHabilitadoMovto.Value = "N" Then
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).qtIntegral - arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).QtMensal
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).qtIntegral
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).vlMensal = 0
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).inGravaFicha.Value = "S"
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).InHabilitadoMovto.Value = "S"
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).inHabilitadoProcesso.Value = "N"
										arrayVerbaFicha(arrayVerbaApontador(CShort(1397)).Apontador).tpHabilitacao.Value = "B"
									End If
								End If
							End If
							If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFolha").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFolha").Value)).Apontador).inGravaFicha.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFolha").Value)).Apontador).InHabilitadoMovto.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFolha").Value)).Apontador).inHabilitadoProcesso.Value = "N"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseFolha").Value)).Apontador).tpHabilitacao.Value = "B"
							End If
							If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseEmpFolFer").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseEmpFolFer").Value)).Apontador).inGravaFicha.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseEmpFolFer").Value)).Apontador).InHabilitadoMovto.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseEmpFolFer").Value)).Apontador).inHabilitadoProcesso.Value = "N"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaBaseEmpFolFer").Value)).Apontador).tpHabilitacao.Value = "B"
							End If
							
							' When the deduction item has an origin item, it is logged and ignored
							' for fund codes above 1. For fund 1 the origin item is enabled
							' instead.
							If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).cdverbaOrigem > 0 Then
								locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).cdverbaOrigem
								If snpWork3("cdFundoPrevidencia").Value > 1 Then
									VB6FileMethods.FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Fundo Prev.(" & snpWork3("cdFundoPrevidencia").Value & ") Verba Desc.Folha (" & snpWork3("cdVerbaDescFolha").Value & ") => Foi Ingnorada")
									VB6FileMethods.FilePrintLine6(1, "          => Pois está Instalada como Destino da Verba Vinculo  (" & locVerbaOrigem & ")")
								Else
									If arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).InHabilitadoMovto.Value = "N" Then
										arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inGravaFicha.Value = "S"
										arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).InHabilitadoMovto.Value = "S"
										arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).inHabilitadoProcesso.Value = "N"
										arrayVerbaFicha(arrayVerbaApontador(CInt(locVerbaOrigem)).Apontador).tpHabilitacao.Value = "B"
									End If
								End If
								
							Else
								' This test differs from the others. Any state except "I" is
								' enabled here, not only "N".
								If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).InHabilitadoMovto.Value <> "I" Then
									arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).inGravaFicha.Value = "S"
									arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).InHabilitadoMovto.Value = "S"
									arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).inHabilitadoProcesso.Value = "N"
									arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescFolha").Value)).Apontador).tpHabilitacao.Value = "B"
								End If
								
							End If
							
							If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescEmpFolFer").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescEmpFolFer").Value)).Apontador).inGravaFicha.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescEmpFolFer").Value)).Apontador).InHabilitadoMovto.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescEmpFolFer").Value)).Apontador).inHabilitadoProcesso.Value = "N"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("cdVerbaDescEmpFolFer").Value)).Apontador).tpHabilitacao.Value = "B"
							End If
							
							If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER").Value)).Apontador).inGravaFicha.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER").Value)).Apontador).InHabilitadoMovto.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER").Value)).Apontador).inHabilitadoProcesso.Value = "N"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER").Value)).Apontador).tpHabilitacao.Value = "B"
							End If
							If arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value)).Apontador).InHabilitadoMovto.Value = "N" Then
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value)).Apontador).inGravaFicha.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value)).Apontador).InHabilitadoMovto.Value = "S"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value)).Apontador).inHabilitadoProcesso.Value = "N"
								arrayVerbaFicha(arrayVerbaApontador(CInt(snpWork3("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value)).Apontador).tpHabilitacao.Value = "B"
							End If
						End If
					End If
					' The fund-type recordset is closed once for each fund row before moving to
					' the next one.
					Call snpWork3.Close()
					snpWork2.MoveNext()
				Loop 
				snpWork2.Close()
				
			End If
		End If
		
	End Sub
	
End Module
