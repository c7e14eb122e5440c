' Reloads the shared glbFerias array for one registration and contract. Each acquisition period
' becomes one element, joined to the concession that starts latest, and database nulls become
' empty text or zero. One loop over the left-join result keeps the first row of each period, fills
' that element's A_ acquisition fields, calls RefazPeriodosFeriasCarregaArray_CarregaGrupo, and
' then fills its C_ concession fields. A last step per element compares the concession start with
' the shared glfdtFechamentoColetivo and may overwrite both the element's dates and that shared
' value, so later periods in the same run are compared against what earlier periods wrote. Slot 0
' of glbFerias is left as a default element, and loaded periods start at index 1.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Public Module modCALCULO
	
	''' <summary>
	''' Takes a registration, a contract sequence and a holiday type code. The type code fills
	''' A_cdTipoFerias whenever the stored one is null or zero, and it is passed to
	''' RefazPeriodosFeriasCarregaArray_CarregaGrupo for each kept element. There is no return
	''' value: the result is the rebuilt glbFerias and possibly a changed glfdtFechamentoColetivo.
	''' </summary>
	Private Sub RefazPeriodosFeriasCarregaArray(PMatricula As Integer, pSqContrato As Short, parTipoFerias As Short)
		Dim vSql As String
		Dim vRdo As DAORecordset
		' Holds the number of the last period copied into glbFerias. It starts at 0, and both
		' parts of the test below must hold, so a leading row whose NrPeriodo is 0 is never
		' copied.
		Dim I As Short
		Dim vInicio As String
		
		vInicio = ""
		
		' The left join keeps periods that have no concession: their concession columns come back
		' null and end up as empty text or zero in the C_ fields below.
		vSql = "Select * from PeriodoAquisicao"
		vSql = vSql & " left join PeriodoConcessao On"
		vSql = vSql & " PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
		vSql = vSql & " And PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato"
		vSql = vSql & " And PeriodoAquisicao.NrPeriodo = PeriodoConcessao.nrPeriodo"
		' Both keys are numeric parameters concatenated straight into the SQL text, so no quoting
		' is involved.
		vSql = vSql & " Where (PeriodoAquisicao.CdMatricula = " & PMatricula & " And PeriodoAquisicao.sqContrato = " & pSqContrato & ")"
		' Ordering by period and then by concession start descending puts each period's latest
		' concession first, and the loop copies only that first row. For example, a period with
		' concessions starting on the 5th and on the 20th of a month yields only the element built
		' from the row for the 20th.
		vSql = vSql & " Order By PeriodoAquisicao.nrPeriodo, PeriodoConcessao.dtInicioConcessao desc"
		
		' When the query fails, glbFerias is not touched and keeps whatever it held before this
		' call, and glfdtFechamentoColetivo is left unchanged.
		If funConsultaSQLEx(vSql, 0, glbDatabaseEmpresaODBC, vRdo) Then
			I = 0
			' Clears the array down to a single default element at index 0. Every period is
			' appended after it, so reading from 1 to UBound gives exactly the loaded periods, and
			' a contract with no periods leaves UBound at 0.
			ReDim glbFerias(0)
			Do While Not vRdo.EOF
				' A row opens a new element only when both its period number and its start date
				' text differ from the last copied row. Later rows of the same period fail the
				' first test and are skipped. Example: rows for periods 1, 1, 2 give one element
				' for the first period-1 row and one for the period-2 row.
				If I <> vRdo("NrPeriodo").Value And vInicio <> vRdo("dtInicioPeriodo").Value & "" Then
					' Records the copied period before its fields are filled, so the next rows of
					' this period are recognised and skipped.
					I = vRdo("NrPeriodo").Value
					vInicio = vRdo("dtInicioPeriodo").Value & ""
					' Grows the array by one while keeping earlier elements; every assignment
					' below targets this new last element through UBound6.
					ReDim Preserve glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1) + 1)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_CdMatricula = vRdo("cdMatricula").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_SqContrato = vRdo("Sqcontrato").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrPeriodo = vRdo("NrPeriodo").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtInicioPeriodo = vRdo("dtInicioPeriodo").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtFimPeriodo = vRdo("dtFimPeriodo").Value
					' Null dates become empty text, while null counts and amounts below become 0;
					' code reading these fields must treat an empty string as "no date".
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtInicioSuspensao = IIf(IsNull(vRdo("DtInicioSuspensao").Value), "", vRdo("DtInicioSuspensao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtFimSuspensao = IIf(IsNull(vRdo("DtFimSuspensao").Value), "", vRdo("DtFimSuspensao").Value)
					' A null count becomes 0, so a missing value and a stored zero look the same
					' to anything reading glbFerias afterwards.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAdquiridos = IIf(IsNull(vRdo("NrDiasAdquiridos").Value), 0, vRdo("NrDiasAdquiridos").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasSaldoAquisicao = IIf(IsNull(vRdo("NrDiasSaldoAquisicao").Value), 0, vRdo("NrDiasSaldoAquisicao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasFeriasDireito = IIf(IsNull(vRdo("NrDiasFeriasDireito").Value), 0, vRdo("NrDiasFeriasDireito").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAbonoDireito = IIf(IsNull(vRdo("NrDiasAbonoDireito").Value), 0, vRdo("NrDiasAbonoDireito").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAusencia = IIf(IsNull(vRdo("NrDiasAusencia").Value), 0, vRdo("NrDiasAusencia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasPerdeAusencia = IIf(IsNull(vRdo("nrDiasPerdeAusencia").Value), 0, vRdo("nrDiasPerdeAusencia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAfastamento = IIf(IsNull(vRdo("NrDiasAfastamento").Value), 0, vRdo("NrDiasAfastamento").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasPerdeAfastamento = IIf(IsNull(vRdo("nrDiasPerdeAfastamento").Value), 0, vRdo("nrDiasPerdeAfastamento").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasFeriasCalculadas = IIf(IsNull(vRdo("NrDiasFeriasCalculadas").Value), 0, vRdo("NrDiasFeriasCalculadas").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAbonoCalculadas = IIf(IsNull(vRdo("NrDiasAbonoCalculadas").Value), 0, vRdo("NrDiasAbonoCalculadas").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasSaldoFeriasPeriodo = IIf(IsNull(vRdo("NrDiasSaldoFeriasPeriodo").Value), 0, vRdo("NrDiasSaldoFeriasPeriodo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasSaldoAbonoPeriodo = IIf(IsNull(vRdo("NrDiasSaldoAbonoPeriodo").Value), 0, vRdo("NrDiasSaldoAbonoPeriodo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasFeriasProgramadas = IIf(IsNull(vRdo("nrDiasFeriasProgramadas").Value), 0, vRdo("nrDiasFeriasProgramadas").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAbonoProgramadas = IIf(IsNull(vRdo("nrDiasAbonoProgramadas").Value), 0, vRdo("nrDiasAbonoProgramadas").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAbonoAusencia = IIf(IsNull(vRdo("NrDiasAbonoAusencia").Value), 0, vRdo("NrDiasAbonoAusencia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_NrDiasAbonoAfastamento = IIf(IsNull(vRdo("NrDiasAbonoAfastamento").Value), 0, vRdo("NrDiasAbonoAfastamento").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlBaseFeriasProv = IIf(IsNull(vRdo("vlBaseFeriasProv").Value), 0, vRdo("vlBaseFeriasProv").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFeriasMaisTerco = IIf(IsNull(vRdo("vlProvFeriasMaisTerco").Value), 0, vRdo("vlProvFeriasMaisTerco").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlBaseMediaProv = IIf(IsNull(vRdo("vlBaseMediaProv").Value), 0, vRdo("vlBaseMediaProv").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_dtUltimaProvisao = IIf(IsNull(vRdo("dtUltimaProvisao").Value), "", vRdo("dtUltimaProvisao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqAnt = IIf(IsNull(vRdo("vlProvFerAdqAnt").Value), 0, vRdo("vlProvFerAdqAnt").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqAntFGTS = IIf(IsNull(vRdo("vlProvFerAdqAntFGTS").Value), 0, vRdo("vlProvFerAdqAntFGTS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqAntINSS = IIf(IsNull(vRdo("vlProvFerAdqAntINSS").Value), 0, vRdo("vlProvFerAdqAntINSS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerPerdAnt = IIf(IsNull(vRdo("vlProvFerPerdAnt").Value), 0, vRdo("vlProvFerPerdAnt").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqAno = IIf(IsNull(vRdo("vlProvFerAdqAno").Value), 0, vRdo("vlProvFerAdqAno").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqAnoFGTS = IIf(IsNull(vRdo("vlProvFerAdqAnoFGTS").Value), 0, vRdo("vlProvFerAdqAnoFGTS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqAnoINSS = IIf(IsNull(vRdo("vlProvFerAdqAnoINSS").Value), 0, vRdo("vlProvFerAdqAnoINSS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqMes = IIf(IsNull(vRdo("vlProvFerAdqMes").Value), 0, vRdo("vlProvFerAdqMes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqMesFGTS = IIf(IsNull(vRdo("vlProvFerAdqMesFGTS").Value), 0, vRdo("vlProvFerAdqMesFGTS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerAdqMesINSS = IIf(IsNull(vRdo("vlProvFerAdqMesINSS").Value), 0, vRdo("vlProvFerAdqMesINSS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerPerdAno = IIf(IsNull(vRdo("vlProvFerPerdAno").Value), 0, vRdo("vlProvFerPerdAno").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerPerdMes = IIf(IsNull(vRdo("vlProvFerPerdMes").Value), 0, vRdo("vlProvFerPerdMes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerGozMes = IIf(IsNull(vRdo("vlProvFerGozMes").Value), 0, vRdo("vlProvFerGozMes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerGozMesFGTS = IIf(IsNull(vRdo("vlProvFerGozMesFGTS").Value), 0, vRdo("vlProvFerGozMesFGTS").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_vlProvFerGozMesINSS = IIf(IsNull(vRdo("vlProvFerGozMesINSS").Value), 0, vRdo("vlProvFerGozMesINSS").Value)
					' Like the counts, a null holiday type becomes 0 first, so the next line can
					' treat null and zero the same way.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_cdTipoFerias = IIf(IsNull(vRdo("cdTipoFerias").Value), 0, vRdo("cdTipoFerias").Value)
					' A missing or zero type is replaced by the caller's parTipoFerias. Every kept
					' element therefore carries a nonzero type whenever parTipoFerias is nonzero.
					If glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_cdTipoFerias = 0 Then glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_cdTipoFerias = parTipoFerias
					
					'BUG000027221 - 2017-0015675 - [Ferias] processo 1599611 - Erro ao replicar apontamentos da vida funcional:
					'Campos criados para validação da propriedade "inSituacaoAnalitico"
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_inSituacaoOrigem = IIf(IsNull(vRdo("inSituacaoOrigem").Value), "", vRdo("inSituacaoOrigem").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_nrDiasSaldoSemRemuner = IIf(IsNull(vRdo("nrDiasSaldoSemRemuner").Value), 0, vRdo("nrDiasSaldoSemRemuner").Value)
					' dtPrescricao follows the date convention: null becomes empty text, not 0.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_dtPrescricao = IIf(IsNull(vRdo("dtPrescricao").Value), "", vRdo("dtPrescricao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_nrSaldoPrescritoAquisicao = IIf(IsNull(vRdo("nrSaldoPrescritoAquisicao").Value), 0, vRdo("nrSaldoPrescritoAquisicao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_nrSaldoPrescritoPeriodo = IIf(IsNull(vRdo("nrSaldoPrescritoPeriodo").Value), 0, vRdo("nrSaldoPrescritoPeriodo").Value)
					
					' Called once per kept element with the same parTipoFerias: after every A_
					' field, including the defaulted A_cdTipoFerias, is set on the new last
					' element, and before any C_ field of that element is filled.
					RefazPeriodosFeriasCarregaArray_CarregaGrupo(parTipoFerias)
					
					' The concession keys are read from the same recordset columns as the A_ keys
					' above, so they are filled even for a period that has no concession row.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_CdMatricula = vRdo("cdMatricula").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_SqContrato = vRdo("Sqcontrato").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_NrPeriodo = vRdo("NrPeriodo").Value
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtInicioPeriodo = vRdo("dtInicioPeriodo").Value
					' For a period without a concession these dates stay empty text; the IsDate
					' test at the end then fails, and the collective-closing fields of the element
					' are left at their defaults.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtInicioConcessao = IIf(IsNull(vRdo("dtInicioConcessao").Value), "", vRdo("dtInicioConcessao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtFimConcessao = IIf(IsNull(vRdo("dtFimConcessao").Value), "", vRdo("dtFimConcessao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_NrDiasFeriasConcedidas = IIf(IsNull(vRdo("NrDiasFeriasConcedidas").Value), 0, vRdo("NrDiasFeriasConcedidas").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_NrDiasAbonoConcedidas = IIf(IsNull(vRdo("NrDiasAbonoConcedidas").Value), 0, vRdo("NrDiasAbonoConcedidas").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_NrDiasConcedidasPeriodo = IIf(IsNull(vRdo("NrDiasConcedidasPeriodo").Value), 0, vRdo("NrDiasConcedidasPeriodo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inTipoConcessao = IIf(IsNull(vRdo("InTipoConcessao").Value), "", vRdo("InTipoConcessao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_InSituacaoConcessao = IIf(IsNull(vRdo("InSituacaoConcessao").Value), "", vRdo("InSituacaoConcessao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtPagamento = IIf(IsNull(vRdo("DtPagamento").Value), "", vRdo("DtPagamento").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPgto13Salario = IIf(IsNull(vRdo("inPgto13Salario").Value), "", vRdo("inPgto13Salario").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPgtoFerias = IIf(IsNull(vRdo("inPgtoFerias").Value), "", vRdo("inPgtoFerias").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPgtoAbono = IIf(IsNull(vRdo("inPgtoAbono").Value), "", vRdo("inPgtoAbono").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPgtoMediaFerias = IIf(IsNull(vRdo("inPgtoMediaFerias").Value), "", vRdo("inPgtoMediaFerias").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPgtoSalarioMesFerias = IIf(IsNull(vRdo("inPgtoSalarioMesFerias").Value), "", vRdo("inPgtoSalarioMesFerias").Value)
					' Null percentages and amounts on the concession side also become 0, exactly
					' as on the acquisition side.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlPercTercoFerias = IIf(IsNull(vRdo("VlPercTercoFerias").Value), 0, vRdo("VlPercTercoFerias").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlPercTercoAbono = IIf(IsNull(vRdo("vlPercTercoAbono").Value), 0, vRdo("vlPercTercoAbono").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlPercTercoMedia = IIf(IsNull(vRdo("vlPercTercoMedia").Value), 0, vRdo("vlPercTercoMedia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlPerc13Salario = IIf(IsNull(vRdo("VlPerc13Salario").Value), 0, vRdo("VlPerc13Salario").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseFerias = IIf(IsNull(vRdo("vlBaseFerias").Value), 0, vRdo("vlBaseFerias").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseMedia = IIf(IsNull(vRdo("vlBaseMedia").Value), 0, vRdo("vlBaseMedia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_SqHabilitacaoFicha = IIf(IsNull(vRdo("sqhabilitacaoficha").Value), 0, vRdo("sqhabilitacaoficha").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_CdTipoMedia = IIf(IsNull(vRdo("cdTipoMedia").Value), 0, vRdo("cdTipoMedia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_InPagtoFolha = IIf(IsNull(vRdo("InPagtoFolha").Value), "", vRdo("InPagtoFolha").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtPgtoFolha = IIf(IsNull(vRdo("DtPgtoFolha").Value), "", vRdo("DtPgtoFolha").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inTransicaoVerbas = IIf(IsNull(vRdo("InTransicaoVerbas").Value), "", vRdo("InTransicaoVerbas").Value)
					' A null inColetivo becomes 0. It is then used as a condition in the
					' collective-closing test, where any nonzero value counts as set.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_InColetivo = IIf(IsNull(vRdo("inColetivo").Value), 0, vRdo("inColetivo").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseFeriasRecibo = IIf(IsNull(vRdo("vlBaseFeriasRecibo").Value), 0, vRdo("vlBaseFeriasRecibo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseFerias1Mes = IIf(IsNull(vRdo("vlBaseFerias1Mes").Value), 0, vRdo("vlBaseFerias1Mes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseFeriasPeriodo = IIf(IsNull(vRdo("vlBaseFeriasPeriodo").Value), 0, vRdo("vlBaseFeriasPeriodo").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseMediaRecibo = IIf(IsNull(vRdo("vlBaseMediaRecibo").Value), 0, vRdo("vlBaseMediaRecibo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseMedia1Mes = IIf(IsNull(vRdo("vlBaseMedia1Mes").Value), 0, vRdo("vlBaseMedia1Mes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlBaseMediaPeriodo = IIf(IsNull(vRdo("vlBaseMediaPeriodo").Value), 0, vRdo("vlBaseMediaPeriodo").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlFerias = IIf(IsNull(vRdo("vlFerias").Value), 0, vRdo("vlFerias").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlFeriasTerco = IIf(IsNull(vRdo("vlFeriasTerco").Value), 0, vRdo("vlFeriasTerco").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlAbono = IIf(IsNull(vRdo("vlAbono").Value), 0, vRdo("vlAbono").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlAbonoTerco = IIf(IsNull(vRdo("vlAbonoTerco").Value), 0, vRdo("vlAbonoTerco").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlMedia = IIf(IsNull(vRdo("vlMedia").Value), 0, vRdo("vlMedia").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlMediaTerco = IIf(IsNull(vRdo("vlMediaTerco").Value), 0, vRdo("vlMediaTerco").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalFerRecibo = IIf(IsNull(vRdo("vlTotalFerRecibo").Value), 0, vRdo("vlTotalFerRecibo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalFer1Mes = IIf(IsNull(vRdo("vlTotalFer1Mes").Value), 0, vRdo("vlTotalFer1Mes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalFerPeriodo = IIf(IsNull(vRdo("vlTotalFerPeriodo").Value), 0, vRdo("vlTotalFerPeriodo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalFerAnterior = IIf(IsNull(vRdo("vlTotalFerAnterior").Value), 0, vRdo("vlTotalFerAnterior").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalAbonoRecibo = IIf(IsNull(vRdo("vlTotalAbonoRecibo").Value), 0, vRdo("vlTotalAbonoRecibo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalAbono1Mes = IIf(IsNull(vRdo("vlTotalAbono1Mes").Value), 0, vRdo("vlTotalAbono1Mes").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalAbonoPeriodo = IIf(IsNull(vRdo("vlTotalAbonoPeriodo").Value), 0, vRdo("vlTotalAbonoPeriodo").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlTotalAbonoAnterior = IIf(IsNull(vRdo("vlTotalAbonoAnterior").Value), 0, vRdo("vlTotalAbonoAnterior").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlDiferencaFerias = IIf(IsNull(vRdo("vlDiferencaFerias").Value), 0, vRdo("vlDiferencaFerias").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_vlDiferencaAbono = IIf(IsNull(vRdo("vlDiferencaAbono").Value), 0, vRdo("vlDiferencaAbono").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inVerbasProcesso20 = IIf(IsNull(vRdo("InVerbasProcesso20").Value), 0, vRdo("InVerbasProcesso20").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPagarComoAdto = IIf(IsNull(vRdo("inPagarComoAdto").Value), 0, vRdo("inPagarComoAdto").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inFeriasProporcional = IIf(IsNull(vRdo("inFeriasProporcional").Value), 0, vRdo("inFeriasProporcional").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inMediaProporcional = IIf(IsNull(vRdo("inMediaProporcional").Value), 0, vRdo("inMediaProporcional").Value)
					
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPgtoMediaAbono = IIf(IsNull(vRdo("inPgtoMediaAbono").Value), 0, vRdo("inPgtoMediaAbono").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inMediaAbonoSeparado = IIf(IsNull(vRdo("inMediaAbonoSeparado").Value), 0, vRdo("inMediaAbonoSeparado").Value)
					
					' Unlike the other fields, this one goes through TrataNulo with "V" as its
					' second argument instead of the IIf pattern.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inPagaAdtoAnalitico = TrataNulo(vRdo("inPagaAdtoAnalitico").Value, "V")
					' A null inSituacaoAnalitico becomes 0, whereas inSituacaoOrigem just below
					' becomes empty text, matching the A_ copy filled earlier from the same
					' column.
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inSituacaoAnalitico = IIf(IsNull(vRdo("inSituacaoAnalitico").Value), 0, vRdo("inSituacaoAnalitico").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inSituacaoOrigem = IIf(IsNull(vRdo("inSituacaoOrigem").Value), "", vRdo("inSituacaoOrigem").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_dtinterrupcao = IIf(IsNull(vRdo("DtInterrupcao").Value), "", vRdo("DtInterrupcao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_dsMotivointerrupcao = IIf(IsNull(vRdo("dsMotivoInterrupcao").Value), "", vRdo("dsMotivoInterrupcao").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inReciboFeriasEmitido = IIf(IsNull(vRdo("InReciboFeriasEmitido").Value), "", vRdo("InReciboFeriasEmitido").Value)
					glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_inTipoPeriodo = IIf(IsNull(vRdo("inTipoPeriodo").Value), "", vRdo("inTipoPeriodo").Value)
					
					' The collective-closing step runs only when the concession has a start date
					' and the shared glfdtFechamentoColetivo holds a date. Otherwise
					' C_DtFechamentoColetivo keeps the new element's default.
					If IsDate(glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtInicioConcessao) And IsDate(glfdtFechamentoColetivo) Then
						' Matches when the concession starts exactly one day before the shared
						' closing date and is flagged collective. Both sides are formatted as
						' YYYYMMDD, so any time part is ignored. Example: a closing on the 10th
						' matches a concession starting on the 9th of the same month, and a
						' closing on the 1st matches one starting on the last day of the previous
						' month.
						If (VB6Methods.IsDate6(glfdtFechamentoColetivo) And VB6Methods.Format6(glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtInicioConcessao, "YYYYMMDD", 0, 0) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glfdtFechamentoColetivo), "YYYYMMDD", 0, 0)) And glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_InColetivo Then
							' On a match the element is tied to the shared closing date: the flag
							' is forced to True, and suspension start, suspension end and period
							' end are all set to that same date, overwriting what was read from
							' the database.
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtFechamentoColetivo = glfdtFechamentoColetivo
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_InColetivo = True
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtInicioSuspensao = glfdtFechamentoColetivo
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtFimSuspensao = glfdtFechamentoColetivo
							
							' Only the in-memory period end changes here; nothing in this method
							' writes it back to PeriodoAquisicao.
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtFimPeriodo = glfdtFechamentoColetivo
						ElseIf glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_InColetivo Then 
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtFechamentoColetivo = glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtFimPeriodo
							
							' Also replaces the shared closing date. Later periods in this loop,
							' and any code that runs after this method, are then compared against
							' this period's end instead of the earlier value.
							glfdtFechamentoColetivo = glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).A_DtFimPeriodo
						Else
							' A concession that is not collective gets an explicitly empty closing
							' date.
							glbFerias(VB6ArrayMethods.UBound6(glbFerias, 1)).C_DtFechamentoColetivo = ""
						End If
					End If
				End If
				' Advances on every row, including skipped ones, so the older concessions of a
				' copied period are read without effect.
				vRdo.MoveNext()
			Loop 
			' Reached only on the success path, after the last row has been read.
			vRdo.Close()
		End If
	End Sub
End Module
