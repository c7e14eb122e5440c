' Copies precomputed FGTS amounts from FGTSFuncionarios into the matching FichaFinanceira entries
' (VlMensal) for the current calculation run, driven by the global calculation type GlcTipoCalculo
' and the competence date glcDataCalculo. It first reads the company's FPAS payment indicator to
' decide whether the updates are limited by filial. Unless the run is general, it then builds a
' cdFilial IN list from the employees in the caller's selection table. Type 9 runs four UPDATE
' statements on rescission entries and type 6 runs four on 13th-salary entries; any other type
' only performs the reads. Each statement goes through supCreateRecordset, and the first failure
' ends the routine without undoing the earlier updates.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

	''' <summary>
	''' PGeral chooses a general run, in which no filial list is built. PTabelaSelecaoCalculo is a
	''' table name concatenated straight into the SQL and must hold cdMatricula and sqContrato
	''' columns. PTipoCalculo is used only to filter the filial query when GlcTipoCalculo is 6;
	''' every UPDATE below keys on the global GlcTipoCalculo instead.
	''' </summary>
	Public Sub AtualizaValorCaculadoFGTS(ByVal PGeral As Short, ByVal PTabelaSelecaoCalculo As String, ByVal PTipoCalculo As Short)
		Dim td_InstalacaoFPAS As DAORecordset
		Dim lsSQL As String = ""
		' Holds -1 (True converted to Short under Option Strict Off) or 0, and chooses how the
		' filial query filters tpcalculo.
		Dim FGTS_por_tipocalculo As Short
		Dim lsFilial As String = ""
		' Also a Short used as a flag. It is -1 when the FPAS row pays with "F" and 0 otherwise.
		' When it is non-zero, the filial loop collects codes and lsFilial is appended to each
		' UPDATE.
		Dim lnFilial As Short
		
		'Verifica se irá considerar o FGTS por tipo
		If GlcTipoCalculo = 6 Then
			' Only a 13th-salary run (type 6) filters the filial query by the caller's
			' PTipoCalculo; every other type falls back to tpcalculo 1 or 9.
			FGTS_por_tipocalculo = True
		Else
			FGTS_por_tipocalculo = 0
		End If
		
		'Inicializa variavel que identifica novo processo de recolhimento do FGTS (Credito/Normal)
		lnFilial = 0
		
		'Verifica pagamento FGTS zero(0)
		lsSQL = "SELECT TOP 1 inPagamento FROM instalacaofpas WITH(NOLOCK),Empresa WITH(NOLOCK) "
		' The join ties each FPAS installation to its company by inscription number and type, and
		' TOP 1 means a single row decides the flag.
		lsSQL = lsSQL & " WHERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
		lsSQL = lsSQL & " AND Empresa.tpInscricao = InstalacaoFPAS.tpInscricao"
		lsSQL = lsSQL & " AND tpAtividade = " & "'N'"
		
		' The read-mode recordset is returned through the last argument. If it cannot be opened,
		' nothing is updated.
		If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, td_InstalacaoFPAS) Then
			Exit Sub
		End If
		
		If Not td_InstalacaoFPAS.EOF Then
			' Only the exact value "F" sets the flag. An empty result or any other value leaves
			' lnFilial at 0, so no filial restriction reaches the updates.
			If td_InstalacaoFPAS("inPagamento").Value = "F" Then
				lnFilial = True
			End If
		End If
		' The same recordset variable is reused for the filial query, so it is closed here first.
		td_InstalacaoFPAS.Close()
		
		' Not on a Short is bitwise. PGeral 0 becomes -1 and enters the block, while -1 becomes 0
		' and skips it; any other value, such as 1 (Not 1 = -2), also enters. When the block is
		' skipped, lsFilial stays empty and the updates carry no filial filter.
		If Not PGeral Then
			
			'Filtra apenas para as filiais contidas na seleção
			lsSQL = "SELECT DISTINCT cdfilial FROM FGTSFuncionarios WITH(NOLOCK), " & PTabelaSelecaoCalculo
			' Joining on both cdMatricula and sqContrato limits the filial list to contracts
			' present in the caller's selection table.
			lsSQL = lsSQL & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = FGTSFuncionarios.cdMatricula"
			lsSQL = lsSQL & " AND " & PTabelaSelecaoCalculo & ".sqContrato = FGTSFuncionarios.sqContrato"
			If FGTS_por_tipocalculo Then
				' CStr gives the Short's decimal text, so a PTipoCalculo of 6 adds "tpcalculo =
				' 6".
				lsSQL = lsSQL & " AND FGTSFuncionarios.tpcalculo = " & CStr(PTipoCalculo)
			Else
				lsSQL = lsSQL & " AND FGTSFuncionarios.tpcalculo IN(1,9)"
			End If

			' A failure here ends the routine before any update runs.
			If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, td_InstalacaoFPAS) Then Exit Sub
			
			' The list starts with 0 so it is never empty. With no rows, or with lnFilial at 0, it
			' ends up as " AND cdFilial IN(0)".
			lsFilial = " AND cdFilial IN(0,"
			
			Do While Not td_InstalacaoFPAS.EOF
				' Codes are added only when the FPAS flag is set; otherwise the rows are walked
				' and ignored.
				If lnFilial Then
					lsFilial = lsFilial & (td_InstalacaoFPAS("cdFilial").Value & ",")
				End If
				td_InstalacaoFPAS.MoveNext()
			Loop
			td_InstalacaoFPAS.Close()
			' Drops the final comma and closes the list. For filiais 3 and 5, " AND cdFilial
			' IN(0,3,5," becomes " AND cdFilial IN(0,3,5)".
			lsFilial = Mid(lsFilial, 1, VB6Methods.Len6(lsFilial) - 1) & ")"
		End If
		
		' Every update below has the same shape. It sets VlMensal from one FGTSFuncionarios column
		' for the same matricula, contract and tpCalculo. It touches only FichaFinanceira rows of
		' this type and competence, and only contracts that have no FGTS row of type 1 or 2 and do
		' have one of this type.
		If GlcTipoCalculo = 9 Then 'Cálculo Rescisão
			'Altera FGTS Remuneratório do rescidendo
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			' This is a scalar subquery. FGTSFuncionarios must hold at most one row per matricula,
			' contract and type, or the server rejects the statement.
			glbSQL = glbSQL & " (Select vlFGTSFolha from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			' These two NOT EXISTS guards leave untouched any contract that also has FGTS computed
			' under type 1 or type 2.
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			
			' glcDataCalculo is written as month/day/year between # delimiters, so only entries of
			' exactly that competence date change.
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			' This verba pair receives the remunerative FGTS value (vlFGTSFolha) in a rescission.
			glbSQL = glbSQL & " and cdVerba in (1117, 1129)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			' Without this EXISTS guard, a contract lacking a FGTS row of this type would make the
			' scalar subquery return nothing and set VlMensal to NULL.
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				' lsFilial is placed inside the EXISTS subquery, before its closing parenthesis,
				' so cdFilial is matched against the FGTSFuncionarios row. When lsFilial is empty,
				' as in a general run, nothing is added.
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			' Execution mode returns no recordset. A failure stops the routine, and the later
			' updates do not run.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
		'So atualiza tipo 9(rescisão)
		If GlcTipoCalculo = 9 Then 'Cálculo Rescisão
			'Altera FGTS Indenizatório
			glbSQL = "Update FichaFinanceira  WITH(ROWLOCK) set VlMensal = "
			' Uses the same filters as the previous statement but reads the indemnity column
			' vlFGTSFolhaIndeniz.
			glbSQL = glbSQL & " (Select vlFGTSFolhaIndeniz from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			' Verbas 1240 and 1175 take the indemnity amount.
			glbSQL = glbSQL & " and cdVerba in (1240, 1175)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				' Adds the same filial restriction as the first rescission update.
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			' A failure here skips the two remaining rescission updates.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
		
		' The third rescission update writes vlFGTSFolha8 into verbas 1382 and 1384, with the same
		' guards.
		If GlcTipoCalculo = 9 Then 'Cálculo Rescisão
			'Altera FGTS Remuneratório (8% + multa)
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			glbSQL = glbSQL & " (Select vlFGTSFolha8 from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and cdVerba in (1382, 1384)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
		
		' The fourth rescission update writes vlFGTSFolha8Indeniz into verbas 1386 and 1388.
		If GlcTipoCalculo = 9 Then 'Cálculo Rescisão
			'Altera FGTS Indenizatório (8% + multa)
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			glbSQL = glbSQL & " (Select vlFGTSFolha8Indeniz from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and cdVerba in (1386, 1388)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				' The routine exits here even though the type 6 blocks would not match a type 9
				' run anyway.
				Exit Sub
			End If
		End If

		'FGTS referente ao 13 Salário
		If GlcTipoCalculo = 6 Then
			'Altera FGTS Remuneratório
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			' The 13th-salary blocks repeat the rescission pattern with tpCalculo 6.
			' GlcTipoCalculo cannot be both 6 and 9, so at most one group of four updates runs per
			' call.
			glbSQL = glbSQL & " (Select vlFGTS13Slr from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			' Verbas 1118 and 1130 receive vlFGTS13Slr for the competence date.
			glbSQL = glbSQL & " and cdVerba in (1118, 1130)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				' Uses the same filial list as the rescission updates, built with the tpcalculo
				' filter from PTipoCalculo because this is a type 6 run.
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
		
		If GlcTipoCalculo = 6 Then
			'Altera FGTS Remuneratório (8% + multa)
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			' vlFGTS13Slr8 goes to verbas 1383 and 1385 under the same guards.
			glbSQL = glbSQL & " (Select vlFGTS13Slr8 from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and cdVerba in (1383, 1385)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
		
		If GlcTipoCalculo = 6 Then
			'Altera FGTS 13 Salário Indenizatório
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			' vlFGTS13SlrIndeniz goes to verbas 1237 and 1238.
			glbSQL = glbSQL & " (Select vlFGTS13SlrIndeniz from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and cdVerba in (1237, 1238)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK) "
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
		
		If GlcTipoCalculo = 6 Then
			'Altera FGTS 13 Salário Indenizatório (8% + multa)
			glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
			' vlFGTS13Slr8Indeniz goes to verbas 1387 and 1389. The fragments here end without a
			' trailing space, but the next fragment begins with one, so the SQL still parses.
			glbSQL = glbSQL & " (Select vlFGTS13Slr8Indeniz from FGTSFuncionarios WITH(NOLOCK)"
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " )"
			glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK)"
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 1)"
			glbSQL = glbSQL & " and not exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK)"
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = 2)"
			
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and cdVerba in (1387, 1389)"
			
			'incluído em 03/04/07
			glbSQL = glbSQL & " and exists(Select cdMatricula from FGTSFuncionarios WITH(NOLOCK)"
			' The EXISTS guard again keeps VlMensal from becoming NULL for contracts with no type
			' 6 FGTS row.
			glbSQL = glbSQL & " where FGTSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
			glbSQL = glbSQL & " and FGTSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
			glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
			
			'So atualiza filial que possui FGTS zero(0)
			If lnFilial Then
				glbSQL = glbSQL & lsFilial
			End If
			
			glbSQL = glbSQL & " )"
			' As the last statement, a failure here skips nothing further, and the earlier updates
			' from this call are not reverted by this routine.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
				Exit Sub
			End If
		End If
	End Sub
End Module
