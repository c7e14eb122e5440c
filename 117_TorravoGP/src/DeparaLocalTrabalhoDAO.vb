' Keeps the mapping between workplaces (lotacao rows) and organ codes in
' SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO, together with the SELLEBEX_CODIGO_ORGAO code list.
' Reads go through supEnumeraSQL into LocalTrabalho or CodigoOrgao objects. Writes build SQL text
' and run it through supCreateRecordset with the shared snpWork recordset. The list overload of
' InserirDeparaLocalTrabalho is the save path: it first deletes mappings tied to other references,
' then inserts or updates each workplace depending on ExistemDadosSalvos. Text values have single
' quotes doubled before they go into SQL.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Public Class DeparaLocalTrabalhoDAO

	Public Function ObterLocalTrabalho() As IEnumerable(Of LocalTrabalho)

		Try

			' Lists every workplace with cdlocal above 0 together with its company organogram
			' mask. The LEFT JOINs keep workplaces that have no mapping yet, with null mapping
			' columns. qtdFuncionarios counts that workplace's employees who have no rescission
			' date. The GROUP BY repeats every non-aggregate column selected.
			Return supEnumeraSQL(Of LocalTrabalho)("	SELECT dlt.CD_INDICADOR_FUNCIONAL as cdIndicadorFuncional,
                                   dlt.ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO as IdCodigoOrgao,
                                   LOT.cdlocal CdLocalTrabalho, 
	                               ORG.dsMascara,     
                                   LOT.cdlotacao,
	                               LOT.nmlotacao,
                                   dlt.codigo_orgao    AS CodigoOrgao, 
                                   CO.ds_codigo_orgao  AS DescricaoOrgao,
                                   (SELECT COUNT(cdMatricula) FROM FUNCIONARIO X
		                            WHERE X.cdLocal = LOT.cdLocal
		                              and X.dtRescisao is null) as qtdFuncionarios,
                                   dlt.referencia_local_contabil as ReferenciaLocalContabil,
                                   dlt.valor_local_contabil as valorLocalContabil
                            FROM   lotacao LOT 
                                   JOIN empresa EMP 
                                     ON emp.cdorganograma = LOT.cdorganograma
	                               JOIN ORGANOGRAMA ORG
	                                 ON ORG.cdOrganograma = emp.CdOrganograma
                                   LEFT JOIN sellebex_depara_local_trabalho_codigo_orgao dlt 
                                          ON dlt.cd_local_trabalho = LOT.cdlocal
                                   LEFT JOIN sellebex_codigo_orgao CO 
                                          ON CO.cd_codigo_orgao = dlt.codigo_orgao
                            where LOT.cdlocal > 0
                            GROUP  BY LOT.cdlocal, 
                                      LOT.cdlotacao, 
                                      LOT.nmlotacao, 
                                      dlt.codigo_orgao, 
                                      CO.ds_codigo_orgao,
		                              ORG.dsMascara,
                                      dlt.referencia_local_contabil,
                                      dlt.valor_local_contabil,
                                      dlt.ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO,
                                      dlt.CD_INDICADOR_FUNCIONAL
                            ORDER  BY LOT.cdlotacao ", 0, glbDatabaseEmpresaODBC)

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Friend Function BuscarReferenciaLocalContabil() As LocalTrabalho
		' Takes one mapping row whose reference is not blank. When there is none, an empty
		' LocalTrabalho is returned instead of Nothing, so callers can read its fields without a
		' null check.
		Dim _locaisTrabalho As IEnumerable(Of LocalTrabalho) = supEnumeraSQL(Of LocalTrabalho)("select  top 1 REFERENCIA_LOCAL_CONTABIL as referenciaLocalContabil, cd_indicador_funcional as cdIndicadorFuncional from SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO where REFERENCIA_LOCAL_CONTABIL <> '' ", 0, glbDatabaseEmpresaODBC)
		If (_locaisTrabalho.Count > 0) Then
			Return _locaisTrabalho(0)
		Else
			Return New LocalTrabalho()
		End If
	End Function

	Public Sub InserirDeparaLocalTrabalho(LocaisTrabalho As IEnumerable(Of LocalTrabalho), referenciaLocalContabil As String, cdIndicadorFuncional As String)
		' An empty list changes nothing.
		If (LocaisTrabalho.Count <> 0) Then

			' The purge keys on the first item's own referenciaLocalContabil, not on the argument,
			' so every mapping stored under a different reference is removed before saving.
			ExcluirDeParaDeOutrasReferencias(LocaisTrabalho(0).referenciaLocalContabil)

			' Each workplace is updated when a row with its IdCodigoOrgao already exists;
			' otherwise it is inserted.
			For Each local As LocalTrabalho In LocaisTrabalho
				If (ExistemDadosSalvos(local) = False) Then
					' Resolves to the single-item overload, chosen by the LocalTrabalho parameter
					' type.
					InserirDeparaLocalTrabalho(local, referenciaLocalContabil, cdIndicadorFuncional)
				Else
					AlterarDeparaLocalTrabalho(local, referenciaLocalContabil, cdIndicadorFuncional)
				End If
			Next

		End If
	End Sub

	Public Function ExistemDadosSalvos(local As LocalTrabalho) As Boolean

		' Writes into the shared glbSQL global, replacing whatever text it held. Existence is
		' tested by mapping id alone.
		glbSQL = "select top 1 ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO from SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO"
		glbSQL = glbSQL + " where ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO = " & local.IdCodigoOrgao

		Dim snp As DAORecordset
		' The Boolean result is not used; the answer comes from the recordset's EOF below.
		If supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma, snp) Then
		End If

		' A row found leaves the recordset off EOF; for example, id 12 present gives True.
		Dim existem As Boolean = Not snp.EOF

		snp.Close()

		Return existem
	End Function

	''' <summary>
	''' When arquivoSalvo is False, nothing changes. When it is True, the whole
	''' SELLEBEX_CODIGO_ORGAO list is deleted and rebuilt from lstCodigosOrgao.
	''' </summary>
	Public Sub InserirCodigoOrgao(lstCodigosOrgao As IEnumerable(Of CodigoOrgao), arquivoSalvo As Boolean)

		If (arquivoSalvo) Then
			ExcluirComboOrgao()

			For Each codigoOrgao As CodigoOrgao In lstCodigosOrgao
				' Each code and description is quoted with embedded quotes doubled; for example,
				' D'Agua is written as 'D''Agua'.
				If supCreateRecordset("INSERT INTO SELLEBEX_CODIGO_ORGAO (CD_CODIGO_ORGAO, DS_CODIGO_ORGAO) VALUES (" & "'" & Replace(codigoOrgao.Codigo, "'", "''") & "'," & "'" & Replace(codigoOrgao.Descricao, "'", "''") & "'" & " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
				End If
			Next

		End If
	End Sub

	Public Function BuscarCodigoOrgao() As IEnumerable(Of CodigoOrgao)
		' The aliases codigo and descricao name the two columns read into CodigoOrgao, ordered by
		' code.
		Return supEnumeraSQL(Of CodigoOrgao)(" select CD_CODIGO_ORGAO codigo ,DS_CODIGO_ORGAO descricao from SELLEBEX_CODIGO_ORGAO order by CD_CODIGO_ORGAO ", 0, glbDatabaseEmpresaODBC)
	End Function

	''' <summary>
	''' This overload answers a different question than the list query: whether a
	''' VinculoEmpregaticio row with that code exists.
	''' </summary>
	Public Function BuscarCodigoOrgao(CdVinculoEmpregaticio As Integer) As Boolean
		Dim recordSetVinculoEmpregaticio As DAORecordset
		supCreateRecordset(" Select top 1 CdVinculoEmpregaticio from VinculoEmpregaticio where CdVinculoEmpregaticio =  " & CdVinculoEmpregaticio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma, recordSetVinculoEmpregaticio)

		If recordSetVinculoEmpregaticio.EOF Then
			Return False
		Else
			Return True
		End If

	End Function

	''' <summary>
	''' Returns dsIndicador from the first matching IndicadorFuncional row, or an empty string when
	''' nothing matches.
	''' </summary>
	Public Function BuscaNomeIndicadorFuncional(cdIndicador As Integer) As String
		Dim recordSetVinculoEmpregaticio As DAORecordset
		supCreateRecordset(" Select dsIndicador from IndicadorFuncional Where cdIndicador = " & cdIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma, recordSetVinculoEmpregaticio)

		If Not recordSetVinculoEmpregaticio.EOF Then
			Return recordSetVinculoEmpregaticio("dsIndicador").Value
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' True when any IndicadorFuncionalSequencia row has that nrSequencia.
	''' </summary>
	Public Function BuscarIndicador(nrSequencia As Integer) As Boolean
		Dim recordSetVinculoEmpregaticio As DAORecordset
		supCreateRecordset(" SELECT top 1 cdIndicador FROM IndicadorFuncionalSequencia where nrSequencia = " & nrSequencia, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma, recordSetVinculoEmpregaticio)

		If recordSetVinculoEmpregaticio.EOF Then
			Return False
		Else
			Return True
		End If

	End Function

	Public Sub InserirDeparaLocalTrabalho(localTrabalho As LocalTrabalho, referenciaLocalContabil As String, cdIndicadorFuncional As String)

		Dim sql As String
		sql = "INSERT INTO SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO (CD_LOCAL_TRABALHO, CODIGO_ORGAO, REFERENCIA_LOCAL_CONTABIL, VALOR_LOCAL_CONTABIL,CD_INDICADOR_FUNCIONAL) VALUES ("
		' CdLocalTrabalho and valorLocalContabil are concatenated unquoted, as numeric values.
		sql = sql & localTrabalho.CdLocalTrabalho & ","
		' Only the first four characters of CodigoOrgao are stored; for example, 'ABCDE' becomes
		' 'ABCD'.
		sql = sql & "'" & Replace(Mid$(localTrabalho.CodigoOrgao, 1, 4), "'", "''") & "',"
		sql = sql & "'" & Replace(referenciaLocalContabil, "'", "''") & "',"
		sql = sql & localTrabalho.valorLocalContabil & ","

		' cdIndicadorFuncional is a String compared with 0, so VB converts it to a number. '7'
		' writes 7, while '0' or a negative value writes NULL. Text that cannot convert throws
		' InvalidCastException.
		If (cdIndicadorFuncional > 0) Then sql = sql & cdIndicadorFuncional Else sql = sql & "null"

		sql = sql & " ) "

		If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
		End If

	End Sub

	''' <summary>
	''' Empties the whole code list; InserirCodigoOrgao calls it before re-inserting.
	''' </summary>
	Public Sub ExcluirComboOrgao()
		If supCreateRecordset("delete from SELLEBEX_CODIGO_ORGAO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
		End If
	End Sub

	''' <summary>
	''' Deletes every mapping row, whatever its reference.
	''' </summary>
	Public Sub ExcluirDePara()
		If supCreateRecordset("delete from SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
		End If
	End Sub

	Public Sub ExcluirDeParaDeOutrasReferencias(referencia As String)
		' In SQL, rows whose reference is NULL fail the != test and are therefore kept, along with
		' rows equal to the given reference.
		If supCreateRecordset("delete from SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO where referencia_local_contabil != '" & Replace(referencia, "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
		End If
	End Sub

	Public Sub ExcluirDePara(lstLocalTrabalho As IEnumerable(Of LocalTrabalho))
		For Each localTrabalho As LocalTrabalho In lstLocalTrabalho
			' One DELETE per item, matched on IdCodigoOrgao.
			If supCreateRecordset("delete from SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO WHERE ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO =" & localTrabalho.IdCodigoOrgao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
			End If
		Next
	End Sub

	Public Sub AlterarDeparaLocalTrabalho(localTrabalho As LocalTrabalho, referenciaLocalContabil As String, cdIndicadorFuncional As String)

		Dim sql As String
		sql = " UPDATE SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO "

		' Follows the same rules as the insert: the code is cut to four characters, and the
		' indicator is NULL unless it converts to a number above 0. The row is located by
		' IdCodigoOrgao, so CD_LOCAL_TRABALHO stays unchanged.
		sql = sql & " SET CODIGO_ORGAO =  " & "'" & Replace(Mid$(localTrabalho.CodigoOrgao, 1, 4), "'", "''") & "',"
		sql = sql & " REFERENCIA_LOCAL_CONTABIL =  " & "'" & Replace(referenciaLocalContabil, "'", "''") & "',"
		sql = sql & " VALOR_LOCAL_CONTABIL = " & localTrabalho.valorLocalContabil & ","

		If (cdIndicadorFuncional > 0) Then
			sql = sql & " CD_INDICADOR_FUNCIONAL = " & cdIndicadorFuncional
		Else
			sql = sql & " CD_INDICADOR_FUNCIONAL = null "
		End If

		sql = sql & " WHERE ID_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO = " & localTrabalho.IdCodigoOrgao

		If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsExec, glbPlataforma, snpWork) Then
		End If

	End Sub

	Public Function ObterDadosPorEmpresa() As LocalTrabalho
		Try
			' There is no filter or ORDER BY, so this is whichever row the database returns first.
			' Unlike BuscarReferenciaLocalContabil, a blank reference can come back here.
			Dim sql As String = "SELECT top 1  REFERENCIA_LOCAL_CONTABIL as referenciaLocalContabil, CD_INDICADOR_FUNCIONAL as cdIndicadorFuncional FROM SELLEBEX_DEPARA_LOCAL_TRABALHO_CODIGO_ORGAO"
			Dim retorno As IEnumerable(Of LocalTrabalho) = supEnumeraSQL(Of LocalTrabalho)(sql, 0, glbDatabaseEmpresaODBC)
			' FirstOrDefault yields Nothing when the table is empty.
			Return (retorno.FirstOrDefault)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
End Class
