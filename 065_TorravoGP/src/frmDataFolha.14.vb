Option Strict Off
Option Explicit On

Imports GP.Dao.Modelo
Imports GP.Dominio.Modelo
Imports GP.Extensoes
Imports GP.Dao

Imports VBLibrary
Imports SULibrary
Imports LayoutsESocial

Partial Public Class frmDataFolha
	Inherits frmBase
	
	''' <summary>
	''' Runs for the current sncFuncionario row and the reference month in glbDtRef. Band
	''' progression is checked first, and position promotion only when no band step was applied.
	''' Returns True when nothing applies or a change was written. Returns False when a query or
	''' write fails, when promotion data is zero, or when the target position or band is missing.
	''' Uses and overwrites loc* variables that are not declared in this function.
	''' </summary>
	Private Function TrataProgressaoFaixaCargo(ByVal pDataInicioSuspensao As String, ByVal pDataFimSuspensao As String) As Boolean
		
		' This is the vacancy written on promotion. It stays 0 throughout.
		Dim sqVaga_MOVTO As Short
		Dim locDtUltimaEvolucao As String
		
		sqVaga_MOVTO = 0
		' This is the last day of the reference month when glbDtRef is the first of a month. For
		' example, 01/03/2021 plus one month is 01/04/2021, and minus one day gives 31/03/2021.
		' The month counts below end on this date, so a partly covered reference month counts in
		' full.
		locDtUltimaEvolucao = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
		
		' False is the default result, so every Exit Function reached before an explicit True
		' reports failure.
		TrataProgressaoFaixaCargo = False
		
		'SULIB Habilitado se -1
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = "SELECT * FROM HistoricoSalarial"
		' Numeric keys are concatenated unquoted, so they must hold numbers. Only cdFuncaoCargo is
		' quoted, with its inner quotes doubled by supDuplicaAspas.
		glbSQL = glbSQL & " WHERE (cdMatricula = " & sncFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
		glbSQL = glbSQL & " ) AND inMovtoFuncao = 0"
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & "   AND cdCargo = " & sncFuncionario("cdCargo").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & "   AND cdFuncaoCargo = """ & supDuplicaAspas(sncFuncionario("cdFuncaoCargo").Value) & """"
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdEstruturaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & "   AND cdEstruturaSalarial = " & sncFuncionario("cdEstruturaSalarial").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdGrupoFaixaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & "   AND cdGrupoFaixaSalarial = " & sncFuncionario("cdGrupoFaixaSalarial").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & "   AND nrSequenciaFaixa = " & sncFuncionario("nrSequenciaFaixa").Value
		' Rows are limited to the employee's current band and exclude function-movement and
		' simulated rows. Ascending dtValidade makes the first row the earliest record of the
		' band, which serves as the start date when dtInicioFaixa is not a date.
		glbSQL = glbSQL & "   AND inSimulado = 0"
		'Colocado em 09/07/2008 para tratar situacao de carga de dados de empresas com dados iniciais incompletos ou inexistentes
		glbSQL = glbSQL & " ORDER BY dtValidade "
		
		'Colocado em 25/11/2009 para tratar situacao de carga de dados de empresas com dados iniciais incompletos ou inexistentes
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpHistoricoSalarial) Then Exit Function
		
		' With no matching salary history, a row is generated dated the first of the admission
		' month with the employee's current position and band, and the query is repeated.
		If snpHistoricoSalarial.EOF Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtAdmissao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrNivelCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdGrupoFaixaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdEstruturaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not GeraHistoricoSalarial(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0), sncFuncionario("cdCargo").Value, sncFuncionario("nrNivelCargo").Value, sncFuncionario("cdFuncaoCargo").Value, locMotivoEvolucaoFaixa, 0, sncFuncionario("nrSequenciaFaixa").Value, sncFuncionario("cdGrupoFaixaSalarial").Value, sncFuncionario("cdEstruturaSalarial").Value, "01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0), "", False, sncFuncionario("tpPagamento").Value, 0, 10, False, 0, False) Then
				snpHistoricoSalarial.Close()
				Exit Function
			Else
				snpHistoricoSalarial.Close()
				glbSQL = "SELECT * FROM  HistoricoSalarial"
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & " WHERE (cdMatricula = " & sncFuncionario("cdMatricula").Value
				glbSQL = glbSQL & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
				glbSQL = glbSQL & " ) AND inMovtoFuncao = 0"
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & "   AND cdCargo = " & sncFuncionario("cdCargo").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & "   AND cdFuncaoCargo = """ & supDuplicaAspas(sncFuncionario("cdFuncaoCargo").Value) & """"
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdEstruturaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & "   AND cdEstruturaSalarial = " & sncFuncionario("cdEstruturaSalarial").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdGrupoFaixaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & "   AND cdGrupoFaixaSalarial = " & sncFuncionario("cdGrupoFaixaSalarial").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & "   AND nrSequenciaFaixa = " & sncFuncionario("nrSequenciaFaixa").Value
				glbSQL = glbSQL & "   AND inSimulado = 0"
				'Colocado em 09/07/2008 para tratar situacao de carga de dados de empresas com dados iniciais incompletos ou inexistentes
				glbSQL = glbSQL & " ORDER BY dtValidade "
				'Colocado em 25/11/2009 para tratar situacao de carga de dados de empresas com dados iniciais incompletos ou inexistentes
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpHistoricoSalarial) Then Exit Function
				' If the history is still empty after generating, there is nothing to evaluate,
				' and this counts as success.
				If snpHistoricoSalarial.EOF Then
					snpHistoricoSalarial.Close()
					TrataProgressaoFaixaCargo = True
					Exit Function
				End If
			End If
		End If
		
		
		'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locCargoAtual = snpHistoricoSalarial("cdCargo").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locCargo = snpHistoricoSalarial("cdCargo").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locFuncao.Value = snpHistoricoSalarial("cdFuncaoCargo").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(cdEstruturaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locCdEstruturaSalarial = snpHistoricoSalarial("cdEstruturaSalarial").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(cdGrupoFaixaSalarial). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locCdGrupoFaixaSalarial = snpHistoricoSalarial("cdGrupoFaixaSalarial").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locNrSequenciaFaixa = snpHistoricoSalarial("nrSequenciaFaixa").Value
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtInicioFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If IsDate6(sncFuncionario("dtInicioFaixa").Value) Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtInicioFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locDtInicioProgressao = sncFuncionario("dtInicioFaixa").Value
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoSalarial(dtValidade). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locDtInicioProgressao = snpHistoricoSalarial("dtValidade").Value
		End If
		
		snpHistoricoSalarial.Close()
		
		glbSQL = "SELECT * FROM SalarioFaixa "
		glbSQL = glbSQL & " WHERE cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		glbSQL = glbSQL & " AND nrSequenciaFaixa = " & locNrSequenciaFaixa
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpSalarioFaixa) Then Exit Function
		' A missing band definition is logged as invalid and execution falls through to
		' ProgressaoCargo, so position promotion is still evaluated.
		If snpSalarioFaixa.EOF Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & ") Cargo (" & locCargo & ") Estrutura (" & locCdEstruturaSalarial & ") Grupo (" & locCdGrupoFaixaSalarial & ") Seq.Faixa(" & locNrSequenciaFaixa & ") Inválido")
			snpSalarioFaixa.Close()
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa(nrMesesProgressao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locNrMesesProgressao = snpSalarioFaixa("nrMesesProgressao").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locNrSequenciaFaixaProgressao = snpSalarioFaixa("nrSequenciaFaixa").Value + 1
			snpSalarioFaixa.Close()
			' Zero months means the band has no automatic progression. This returns True before
			' ProgressaoCargo, so position promotion is not evaluated for such a band either.
			If locNrMesesProgressao = 0 Then
				TrataProgressaoFaixaCargo = True
				Exit Function
			End If
			
			' Counts service months inclusively. A DateDiff in months counts calendar-month
			' boundaries and ignores the day, so the +1 includes the starting month. Example: a
			' start of 15/01/2021 and a locDtUltimaEvolucao of 31/03/2021 give 2 + 1 = 3, so a
			' band with nrMesesProgressao 3 progresses in the March run. A start on 31/01 counts
			' the same as one on 01/01. When the test is false, execution falls through to
			' ProgressaoCargo.
			If DateDiff6("m", locDtInicioProgressao, locDtUltimaEvolucao, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1 >= locNrMesesProgressao Then
				
				
				' The suspension check applies only when a valid start date is passed. An empty or
				' invalid one lets progression proceed.
				If IsDate(pDataInicioSuspensao) Then
					
					Dim locDtProgressaoTemp As String
					' This is the nominal due date without suspension: the start plus
					' locNrMesesProgressao months. For example, 15/01/2021 plus 3 gives
					' 15/04/2021. It is passed together with the start, the end of the reference
					' month and the suspension period.
					locDtProgressaoTemp = DateAdd("m", locNrMesesProgressao, locDtInicioProgressao)
					
					' Both sides are formatted as yyyy/mm text, so the string comparison orders by
					' year and then by zero-padded month. When the month returned by
					' MesesSuspensaoLei_173_20 falls before the reference month, the band
					' progression is logged as suspended and skipped.
					If Format6(MesesSuspensaoLei_173_20(locDtInicioProgressao, locDtProgressaoTemp, locDtUltimaEvolucao, pDataInicioSuspensao, pDataFimSuspensao), "yyyy/mm", 0, 0) < Format6(locDtUltimaEvolucao, "yyyy/mm", 0, 0) Then
						'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						FilePrintLine6(1, sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Suspensão de Progressão de Faixa (Lei 173/20): Faixa " & locNrSequenciaFaixa & " Data:" & locDtInicioProgressao & " Meses:" & locNrMesesProgressao)
						
						' Suspension blocks only the band step. Position promotion below is still
						' evaluated in the same run.
						GoTo ProgressaoCargo
						
					End If
					
				End If
				
				
				' Takes the lowest existing band at or above current + 1, so gaps in the sequence
				' are skipped. With bands 3, 5 and 6 and a current band of 3, the result is 5.
				glbSQL = "SELECT TOP 1 * FROM SalarioFaixa "
				glbSQL = glbSQL & " WHERE cdEstruturaSalarial = " & locCdEstruturaSalarial
				glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
				glbSQL = glbSQL & " AND nrSequenciaFaixa >= " & locNrSequenciaFaixaProgressao
				glbSQL = glbSQL & " order by nrSequenciaFaixa "
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpSalarioFaixa) Then Exit Function
				' When no higher band exists, execution continues to ProgressaoCargo.
				If snpSalarioFaixa.EOF Then
					snpSalarioFaixa.Close()
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					locNrSequenciaFaixaProgressao = snpSalarioFaixa("nrSequenciaFaixa").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa(nrSequenciaFaixa). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					locNrSequenciaFaixa = snpSalarioFaixa("nrSequenciaFaixa").Value
					snpSalarioFaixa.Close()
					
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrSequenciaFaixaLimite). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If locNrSequenciaFaixa > sncFuncionario("nrSequenciaFaixaLimite").Value Then
						TrataProgressaoFaixaCargo = True
						Exit Function
					End If
					
					'Progressao de faixa
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrNivelCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(tpPagamento). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If Not GeraHistoricoSalarial(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, DateAdd6("m", 1, glbDtRef), sncFuncionario("cdCargo").Value, sncFuncionario("nrNivelCargo").Value, sncFuncionario("cdFuncaoCargo").Value, locMotivoEvolucaoFaixa, 0, locNrSequenciaFaixa, locCdGrupoFaixaSalarial, locCdEstruturaSalarial, DateAdd6("m", 1, glbDtRef), "", False, sncFuncionario("tpPagamento").Value, 0, 10, False, 0, False) Then Exit Function
					
					'Atualizando Funcionario
					glbSQL = "UPDATE Funcionario SET "
					' The salary history for the new band was written above, dated one month after
					' glbDtRef, before the employee record changes. dtInicioFaixa becomes the
					' nominal due date (start plus locNrMesesProgressao months), not the month the
					' step was applied, so the next period counts from there. For example,
					' 15/01/2021 plus 3 is written as #04/15/2021# in the mm/dd/yyyy literal form.
					glbSQL = glbSQL & "nrSequenciaFaixa = " & locNrSequenciaFaixa
					'UPGRADE_WARNING: Add has a new behavior. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
					glbSQL = glbSQL & ", dtInicioFaixa = #" & Format6(DateAdd("m", locNrMesesProgressao, locDtInicioProgressao), "mm/dd/yyyy", 0, 0) & "#"
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " WHERE (cdMatricula = " & sncFuncionario("cdMatricula").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
					' A failure here returns False with the new salary history row already
					' written.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeExecuteSQL, glbPlataforma) Then Exit Function
					
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					FilePrintLine6(1, sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Progressão Faixa: " & locNrSequenciaFaixa & " Data:" & locDtInicioProgressao & " Meses:" & locNrMesesProgressao)
					
					' After a band step the function returns without checking position promotion,
					' so one run applies at most one change per employee.
					TrataProgressaoFaixaCargo = True
					Exit Function
				End If
			End If
		End If
		
ProgressaoCargo: 
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(inSuspendeCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If sncFuncionario("inSuspendeCargo").Value Then
			' inSuspendeCargo blocks only position promotion. Band progression above has already
			' been evaluated.
			TrataProgressaoFaixaCargo = True
			Exit Function
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		
		glbSQL = "SELECT * FROM Cargo"
		glbSQL = glbSQL & " WHERE Cargo.cdCargo = " & sncFuncionario("cdCargo").Value
		glbSQL = glbSQL & " AND CdCargoPromocao > 0"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, SnpCargo) Then Exit Function
		
		If SnpCargo.EOF Then
			SnpCargo.Close()
			TrataProgressaoFaixaCargo = True
			Exit Function
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object SnpCargo(CdCargoPromocao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locCargo = SnpCargo("CdCargoPromocao").Value
			' The promoted position starts with an empty function code, and this empty value is
			' written to both the position and salary histories.
			locFuncao.Value = ""
			'UPGRADE_WARNING: Couldn't resolve default property of object SnpCargo(cdEstruturaSalarialPromocao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locCdEstruturaSalarial = SnpCargo("cdEstruturaSalarialPromocao").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object SnpCargo(cdGrupoFaixaSalarialPromocao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locCdGrupoFaixaSalarial = SnpCargo("cdGrupoFaixaSalarialPromocao").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object SnpCargo(nrSequenciaFaixaPromocao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locNrSequenciaFaixa = SnpCargo("nrSequenciaFaixaPromocao").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object SnpCargo(NrMesesPromocao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locNrMesesProgressao = SnpCargo("NrMesesPromocao").Value
			SnpCargo.Close()
			
			' Any zero in the promotion target ends the run for this employee with False, unlike
			' the other skip cases, which return True.
			If locCargo = 0 Or locCdEstruturaSalarial = 0 Or locCdGrupoFaixaSalarial = 0 Or locNrSequenciaFaixa = 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & ") Cargo (" & locCargo & ") com Dados Invalidos para Progressão de Cargo")
				Exit Function
				
			End If
			
			glbSQL = "SELECT * FROM HistoricoCargo"
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbSQL = glbSQL & " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
			' Newest history comes first, so the dtValidade of the first row is the fallback start
			' date when dtInicioCargo is not a date.
			glbSQL = glbSQL & " ORDER BY DtHistorico DESC"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpHistoricoCargo) Then Exit Function
			
			
			' With no position history yet, a row for the current position is inserted, dated the
			' first of the admission month, and read back. This gives the promotion start date
			' below a fallback.
			If snpHistoricoCargo.EOF Then
				'INCLUSÃO DO HISTÓRICO DE CARGO - INCLUSÃO CARGO ATUAL
				
				glbSQL = "INSERT INTO HistoricoCargo ("
				glbSQL = glbSQL & "cdMatricula, "
				glbSQL = glbSQL & "sqContrato, "
				glbSQL = glbSQL & "dtHistorico, "
				glbSQL = glbSQL & "dtValidade, "
				glbSQL = glbSQL & "CdMotivo, "
				glbSQL = glbSQL & "CdCargo, "
				glbSQL = glbSQL & "nrNivelCargo,"
				glbSQL = glbSQL & "CdFuncaoCargo, "
				glbSQL = glbSQL & "sqVaga) "
				glbSQL = glbSQL & "VALUES ("
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtAdmissao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", #" & Format6(("01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0)), "dd/mm/yyyy", 0, 0) & "#"
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtAdmissao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", #" & Format6(("01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0)), "dd/mm/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & ", " & locMotivoEvolucaoCargo
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", " & sncFuncionario("cdCargo").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrNivelCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", " & sncFuncionario("nrNivelCargo").Value
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", """ & supDuplicaAspas(sncFuncionario("cdFuncaoCargo").Value) & """"
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(sqVaga). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & ", " & sncFuncionario("sqVaga").Value
				glbSQL = glbSQL & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeExecuteSQL, glbPlataforma) Then Exit Function
				
				glbSQL = "SELECT * FROM HistoricoCargo"
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
				glbSQL = glbSQL & " ORDER BY DtHistorico DESC"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpHistoricoCargo) Then Exit Function
				' If no history exists even after the insert, this counts as success with no
				' promotion.
				If snpHistoricoCargo.EOF Then
					TrataProgressaoFaixaCargo = True
					Exit Function
				Else
					'Gravando HistoricoCargo LOG
					glbSQL = "SELECT * FROM HistoricoCargo"
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtAdmissao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND dtHistorico = #" & Format6(("01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0)), "dd/mm/yyyy", 0, 0) & "#"
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtAdmissao). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND dtValidade = #" & Format6(("01/" & Format6(sncFuncionario("dtAdmissao").Value, "mm/yyyy", 0, 0)), "dd/mm/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & " AND cdMotivo =  " & locMotivoEvolucaoCargo
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND cdCargo =  " & sncFuncionario("cdCargo").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(nrNivelCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND nrNivelCargo =  " & sncFuncionario("nrNivelCargo").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdFuncaoCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbSQL = glbSQL & " AND cdFuncao =  """ & supDuplicaAspas(sncFuncionario("cdFuncaoCargo").Value) & """"
					glbSQL = glbSQL & " ORDER BY DtHistorico DESC"
					
					' With no target recordset, the result is read through glbSnapShot. The row
					' just inserted is logged with code 2 only when it is found.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma) Then Exit Function
					If glbSnapShot.EOF = False Then
						GravaHistoricoCargoFuncaoLOG(glbSnapShot, 2)
					End If
					
				End If
				
			End If
			
			'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtInicioCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If IsDate6(sncFuncionario("dtInicioCargo").Value) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(dtInicioCargo). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				locDtInicioProgressao = sncFuncionario("dtInicioCargo").Value
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object snpHistoricoCargo(dtValidade). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				locDtInicioProgressao = snpHistoricoCargo("dtValidade").Value
			End If
			
			snpHistoricoCargo.Close()
			
			' Uses the same inclusive month count as the band check, this time with
			' NrMesesPromocao. Example: a start of 01/07/2020 and a reference month of March 2021
			' give 8 + 1 = 9. With 12 months required, nothing changes and True is returned.
			If DateDiff6("m", locDtInicioProgressao, DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1 < locNrMesesProgressao Then
				TrataProgressaoFaixaCargo = True
				Exit Function
			Else
				' The target position and its band are checked to exist before anything is
				' written. A missing one is logged and returns False through RotinaPromocao.
				glbSQL = "SELECT * FROM Cargo"
				glbSQL = glbSQL & " WHERE cdCargo = " & locCargo
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, SnpCargo) Then Exit Function
				
				If SnpCargo.EOF Then
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " com Cargo (" & locCargo & ") com Cargo Progressão Inválido")
					SnpCargo.Close()
					GoTo RotinaPromocao
				Else
					SnpCargo.Close()
					
					glbSQL = "SELECT * FROM SalarioFaixa "
					glbSQL = glbSQL & " WHERE cdEstruturaSalarial = " & locCdEstruturaSalarial
					glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
					glbSQL = glbSQL & " AND nrSequenciaFaixa = " & locNrSequenciaFaixa
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma, snpSalarioFaixa) Then Exit Function
					
					If snpSalarioFaixa.EOF Then
						'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " com Cargo (" & locCargoAtual & ") e Progressão p/Cargo (" & locCargo & ") com Estr/Grupo/Fxa Salarial Invalidos")
						snpSalarioFaixa.Close()
						GoTo RotinaPromocao
					Else
						snpSalarioFaixa.Close()
						' Looks for a position history row already dated one month after glbDtRef.
						' If one exists it is updated instead of a second row being inserted, so
						' running the same month again leaves a single row for that date.
						glbSQL = "SELECT * FROM HistoricoCargo"
						'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						glbSQL = glbSQL & " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
						'UPGRADE_WARNING: Add has a new behavior. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
						'UPGRADE_WARNING: Date has a new default property. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
						glbSQL = glbSQL & " AND dtHistorico = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeOpenDynaset, glbPlataforma) Then Exit Function
						
						If glbSnapShot.EOF Then
							glbSQL = "INSERT INTO HistoricoCargo ("
							glbSQL = glbSQL & "cdMatricula, "
							glbSQL = glbSQL & "sqContrato, "
							glbSQL = glbSQL & "dtHistorico, "
							glbSQL = glbSQL & "dtValidade, "
							glbSQL = glbSQL & "CdMotivo, "
							glbSQL = glbSQL & "CdCargo, "
							glbSQL = glbSQL & "nrNivelCargo,"
							glbSQL = glbSQL & "CdFuncaoCargo, "
							glbSQL = glbSQL & "sqVaga) "
							glbSQL = glbSQL & "VALUES ("
							'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
							'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
							'UPGRADE_WARNING: Add has a new behavior. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
							glbSQL = glbSQL & ", #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
							'UPGRADE_WARNING: Add has a new behavior. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
							glbSQL = glbSQL & ", #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", " & locMotivoEvolucaoCargo
							glbSQL = glbSQL & ", " & locCargo
							' The promoted position is recorded with level 0 and vacancy
							' sqVaga_MOVTO, which stays 0 in this function.
							glbSQL = glbSQL & ", " & 0
							glbSQL = glbSQL & ", """ & supDuplicaAspas(locFuncao.Value) & """"
							glbSQL = glbSQL & ", " & sqVaga_MOVTO
							glbSQL = glbSQL & ")"
							' A write failure goes to RotinaPromocao and returns False, and no
							' salary history or employee update follows.
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeExecuteSQL, glbPlataforma) Then GoTo RotinaPromocao
						Else
							glbSQL = "UPDATE HistoricoCargo SET "
							glbSQL = glbSQL & "cdMatricula = " & sncFuncionario("cdMatricula").Value
							glbSQL = glbSQL & ", sqContrato = " & sncFuncionario("Sqcontrato").Value
							glbSQL = glbSQL & ", dtHistorico = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", dtValidade = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", CdMotivo = " & locMotivoEvolucaoCargo
							glbSQL = glbSQL & ", CdCargo = " & locCargo
							glbSQL = glbSQL & ", CdFuncaoCargo = """ & supDuplicaAspas(locFuncao.Value) & """"
							glbSQL = glbSQL & ", sqVaga = " & sqVaga_MOVTO
							glbSQL = glbSQL & " WHERE (cdMatricula = " & sncFuncionario("cdMatricula").Value
							glbSQL = glbSQL & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
							glbSQL = glbSQL & " AND dtHistorico = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeExecuteSQL, glbPlataforma) Then GoTo RotinaPromocao
						End If
						GoTo GravaCargoSalario
					End If
				End If
			End If
		End If
		
		
' This is the failure exit for a missing promotion target or a failed write in the promotion path.
RotinaPromocao: 
		TrataProgressaoFaixaCargo = False
		Exit Function
		
GravaCargoSalario: 
		' glbSnapShot was last opened by the existence check before the insert or update. The LOG
		' call depends on that recordset not being at EOF.
		If Not glbSnapShot.EOF Then
			GravaHistoricoCargoFuncaoLOG(glbSnapShot, 2)
		End If
		glbSnapShot.Close()
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not GeraHistoricoSalarial(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glbDtRef, locCargo, 0, locFuncao.Value, locMotivoEvolucaoFaixa, 0, locNrSequenciaFaixa, locCdGrupoFaixaSalarial, locCdEstruturaSalarial, glbDtRef, "", False, sncFuncionario("tpPagamento").Value, 0, 10, False, 0, False) Then GoTo RotinaPromocao
		
		' The salary history written just above is dated glbDtRef and carries level 0 and the
		' cleared function, while the position history row is dated one month later. The employee
		' record is updated last, so a failed salary history leaves it unchanged but keeps the
		' position history row already written.
		glbSQL = "UPDATE Funcionario SET "
		glbSQL = glbSQL & "cdCargo = " & locCargo
		
		glbSQL = glbSQL & ", cdEstruturaSalarial = " & locCdEstruturaSalarial
		glbSQL = glbSQL & ", cdGrupoFaixaSalarial = " & locCdGrupoFaixaSalarial
		'Nova faixa
		glbSQL = glbSQL & ", nrSequenciaFaixa = " & locNrSequenciaFaixa
		
		' sqVaga_MOVTO is never changed from 0 in this function, so promotion clears the
		' employee's vacancy. dtInicioCargo becomes the first of the reference month, so a
		' glbDtRef of 15/03/2021 gives 01/03/2021. dtInicioFaixa is not reset here.
		glbSQL = glbSQL & ", sqVaga = " & sqVaga_MOVTO
		'UPGRADE_WARNING: Add has a new behavior. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		glbSQL = glbSQL & ", dtInicioCargo = #" & Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0) & "#"
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & " WHERE (cdMatricula = " & sncFuncionario("cdMatricula").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & " AND SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
		
		' A failure here returns False with both new history rows already written.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snTypeExecuteSQL, glbPlataforma) Then Exit Function
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(cdMatricula). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object sncFuncionario(Sqcontrato). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FilePrintLine6(1, sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Progressão Cargo " & locCargoAtual & " para " & locCargo & " Data:" & locDtInicioProgressao & "Meses:" & locNrMesesProgressao)
		TrataProgressaoFaixaCargo = True
		Exit Function
		
	End Function
	
End Class
