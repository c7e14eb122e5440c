' Builds the SQL behind report data for the employee row that snpFuncionarioHabilita currently
' points at, and runs it. Each query routine assembles its text in the shared global glbSQL, runs
' it, and on success stores the recordset in glbMatrizSnapShot at index UBoundGlbMatrizSnapShot.
' Callers must position snpFuncionarioHabilita and set that index before calling. If a query
' fails, the slot is left as it was. CriaTabelaTemp and ExcluiTabelaTemp create and drop the
' TempFD31 work table, and only for type 31.
Option Strict Off
Option Explicit On


Imports GARMETIX.eSocial.Model
Imports GP.Dominio
Imports GP.Calculo
Imports VBLibrary


Imports GARMETIX.eSocial.eSocialFila
Imports GP.Global
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils

Imports GP.DAO
Imports SULibrary
Partial Public Module modDOCUMENT
	
	''' <summary>
	''' Lists the functional events of the current employee's contract, with event, occurrence and
	''' level descriptions, ordered by event date.
	''' </summary>
	Private Sub Query_32(ByVal pardtInicio As String, ByVal PardtFim As String)
		Dim rs As DAORecordset
		
		glbSQL = "SELECT EventoFuncional.dtEventoOcorrencia, EventoFuncional.cdEvento, Evento.dsEvento, EventoFuncional.cdOcorrencia, EventoOcorrencia.dsOcorrencia, EventoFuncional.cdNivel, EventoOcorrenciaNivel.dsNivel"
		' The CASE turns the nature flag into a label: 'P' becomes Pessoa, and any other value,
		' including null, becomes Contrato.
		glbSQL = glbSQL & ", (CASE Evento.inNaturezaEvento WHEN 'P' THEN 'Pessoa' ELSE 'Contrato' END) AS dsNatureza, EventoFuncional.dsObservacao "
		glbSQL = glbSQL & " From EventoFuncional, Evento, EventoOcorrencia, EventoOcorrenciaNivel"
		glbSQL = glbSQL & " Where EventoFuncional.cdEvento = Evento.cdEvento"
		glbSQL = glbSQL & " AND EventoFuncional.cdEvento = EventoOcorrencia.cdEvento"
		glbSQL = glbSQL & " AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
		glbSQL = glbSQL & " AND EventoFuncional.cdEvento = EventoOcorrenciaNivel.cdEvento"
		glbSQL = glbSQL & " AND EventoFuncional.cdOcorrencia = EventoOcorrenciaNivel.cdOcorrencia"
		glbSQL = glbSQL & " AND EventoFuncional.cdNivel = EventoOcorrenciaNivel.cdNivel"
		
		' Matricula and contract values are concatenated unquoted. They are wrapped in parentheses
		' so that both conditions stay grouped.
		glbSQL = glbSQL & " AND (cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value & ")"
		
		' The date filter is applied only when both bounds are given. If one of them is empty, all
		' events of the contract are returned.
		If pardtInicio <> "" And PardtFim <> "" Then
			' Dates are rewritten month-first and enclosed in # as date literals, so the SQL reads
			' the same whatever the local day/month order.
			glbSQL = glbSQL & " AND (dtEventoOcorrencia >= #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND dtEventoOcorrencia <= #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#)"
		End If
		glbSQL = glbSQL & " ORDER BY dtEventoOcorrencia"
		
		' Wrapping glbSQL in parentheses passes a copy, so the callee cannot change the shared
		' global through a ByRef parameter.
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapshot, glbPlataforma, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
		
	End Sub
	
	'Cria a tabela Temporária usada para obter as Movimentações do Funcionário
	Private Function CriaTabelaTemp(ByVal PTipo As Short) As Boolean

		' Starts as True, so any PTipo other than 31 reports success without touching the
		' database.
		CriaTabelaTemp = True
		On Error GoTo LB_ERRO

		Select Case PTipo
			Case 31
				
				' Drops any leftover table first. A False result from the drop is ignored, so a
				' missing table does not block creation.
				glbSQL = "Drop Table TempFD31"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
				End If
				
				glbSQL = "CREATE TABLE TempFD31 ("
				glbSQL = glbSQL & "dtInicio DATETIME,"
				glbSQL = glbSQL & "dtFim DATETIME,"
				glbSQL = glbSQL & "cdLotacao VARCHAR(50),"
				glbSQL = glbSQL & "dsLotacao VARCHAR(50))"
				
				' A successful create exits and keeps True. A False result falls through to
				' LB_ERRO.
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
				Else
					Exit Function
				End If
			Case Else
				Exit Function
		End Select

' Reached either by a runtime error or by a failed CREATE, and both report False.
LB_ERRO:
		CriaTabelaTemp = False
	End Function
	
	'exclui a tabela Temporária usada para obter as Movimentações do Funcionário
	Private Sub ExcluiTabelaTemp(ByVal PTipo As Short)
		
		' Only type 31 has a table to drop. The result is ignored and there is no error handler
		' here.
		Select Case PTipo
			Case 31
				
				glbSQL = "Drop Table TempFD31"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
				End If
				
		End Select
	End Sub
	
	''' <summary>
	''' Returns the employee's dependents that are linked through DependenteVerba to the contract
	''' for the fixed verba code 1158, ordered by birth date.
	''' </summary>
	Private Sub Query_25()
		Dim rs As DAORecordset
		
		' The grade description is aliased DsGrDepIRRF here, unlike the other dependent queries,
		' so consumers read a different column name.
		glbSQL = "SELECT distinct Dependente.*, GrauDependencia.DsGrauDependencia as DsGrDepIRRF, NmPessoa as Nmdependente, DtNascimento, TpSexo as TpSexoDependente, cdTipoDeficiencia, cdDeficiente, dtRegistro, nmCartorio, nrFolha, nrLivro, nrRegistro "
		glbSQL = glbSQL & " From Dependente, Pessoa, GrauDependencia, DependenteVerba,InstalacaoDependente "
		glbSQL = glbSQL & " Where InstalacaoDependente.CdVerba = 1158 "
		glbSQL = glbSQL & " and (DependenteVerba.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
		glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " and DependenteVerba.cdVerba = InstalacaoDependente.CdVerba"
		' Restricts dependents to those registered under the employee's own person code. Without
		' this, the join would admit other people's dependents that share the verba.
		glbSQL = glbSQL & " and Dependente.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value
		glbSQL = glbSQL & " and Dependente.cdDependente = DependenteVerba.cdDependente"
		glbSQL = glbSQL & " and Dependente.CdPessoaDependente = Pessoa.cdPessoa"
		glbSQL = glbSQL & " and Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
		glbSQL = glbSQL & " Order by DtNascimento"
		
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapshot, glbPlataforma, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
	End Sub
	
	Private Sub Query_26()
		Dim rs As DAORecordset
		
		' Same shape as Query_25, for verba code 1004, keeping the plain DsGrauDependencia column
		' name.
		glbSQL = "SELECT distinct Dependente.*, GrauDependencia.DsGrauDependencia, NmPessoa as Nmdependente, DtNascimento, TpSexo as TpSexoDependente, cdTipoDeficiencia, cdDeficiente, dtRegistro, nmCartorio, nrFolha, nrLivro, nrRegistro"
		glbSQL = glbSQL & " From Dependente, Pessoa, GrauDependencia, DependenteVerba,InstalacaoDependente "
		glbSQL = glbSQL & " Where InstalacaoDependente.CdVerba = 1004"
		glbSQL = glbSQL & " and (DependenteVerba.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
		glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " and DependenteVerba.cdVerba = InstalacaoDependente.CdVerba"
		glbSQL = glbSQL & " and Dependente.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value
		glbSQL = glbSQL & " and Dependente.cdDependente = DependenteVerba.cdDependente"
		glbSQL = glbSQL & " and Dependente.CdPessoaDependente = Pessoa.cdPessoa"
		glbSQL = glbSQL & " and Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
		glbSQL = glbSQL & " Order by DtNascimento"
		
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapshot, glbPlataforma, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
	End Sub
	
	Private Sub Query_27()
		Dim rs As DAORecordset
		
		' Also joins Verba so that the verba description comes back as dsSitAbono. DISTINCT
		' collapses rows duplicated by the multi-table join.
		glbSQL = "SELECT distinct Dependente.*, GrauDependencia.DsGrauDependencia, NmPessoa as Nmdependente, DtNascimento, TpSexo as TpSexoDependente, cdTipoDeficiencia, cdDeficiente, dtRegistro, nmCartorio, nrFolha, nrLivro, nrRegistro, Verba.dsVerba as dsSitAbono"
		glbSQL = glbSQL & " From Dependente, Pessoa, GrauDependencia, DependenteVerba,InstalacaoDependente, Verba "
		glbSQL = glbSQL & " Where InstalacaoDependente.CdVerba = 1166"
		glbSQL = glbSQL & " and (DependenteVerba.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
		glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " and DependenteVerba.cdVerba = InstalacaoDependente.CdVerba"
		glbSQL = glbSQL & " and Dependente.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value
		glbSQL = glbSQL & " and Dependente.cdDependente = DependenteVerba.cdDependente"
		glbSQL = glbSQL & " and Dependente.CdPessoaDependente = Pessoa.cdPessoa"
		glbSQL = glbSQL & " and Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
		glbSQL = glbSQL & " AND Verba.cdVerba = InstalacaoDependente.CdVerba"
		glbSQL = glbSQL & " Order by DtNascimento"
		
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapshot, glbPlataforma, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
	End Sub
	
	'Paramêtros de Campos na Ficha Financeira
	Private Sub Query_1000()
		'Paramêtros de Campos na Ficha Financeira
		Dim rs As DAORecordset
		
		' Loads every row of the field-parameter table with no filter.
		glbSQL = "SELECT * from paramCamposFichaFinanceira"
		
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapshot, glbPlataforma, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
	End Sub
	
	'Dados para Ficha Financeira
	Private Sub Query_1001()
		'Dados para Ficha Financeira
		Dim rs As DAORecordset
		
		' The table name is suffixed with the user code, so each user reads a separate work table:
		' user 7 reads FDWORK10017. It runs through supConsultaSQL rather than supCreateRecordset.
		glbSQL = "SELECT * From FDWORK1001" & CStr(glbCdUsuario)
		If supConsultaSQL(glbSQL, 128, glbDatabaseEmpresaODBC, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
		
	End Sub
	
	
	
End Module
