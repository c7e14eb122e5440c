Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSysaliaMovimento
	Inherits frmBase
	
	
	''' <summary>
	''' Writes the current record of snpEmpresasAgrupadas into the work table named by
	''' locTabelaClassifica, keyed by cdSysalia and cdMatricula. snpEmpresasAgrupadas must be on a
	''' record and locTabelaClassifica must be set before the call. A matching row gets its
	''' vlMovimento replaced; otherwise a full row is inserted. In the INSERT, dtAdmissao is the
	''' value that fills dtIngresso, and cdSexo is copied as it is, with no mapping. The value list
	''' must stay in the same order as the column list.
	''' </summary>
	Private Sub subAtualizaTabelaClassifica()
		
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B4BC6788-20C6-43D8-A786-0961DD437F4A"'
		glbSQL = "Select * from " & locTabelaClassifica
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B4BC6788-20C6-43D8-A786-0961DD437F4A"'
		glbSQL = glbSQL & " Where cdSysalia = " & snpEmpresasAgrupadas("cdSysalia").Value & " And cdMatricula = " & snpEmpresasAgrupadas("cdMatricula").Value
		' Used only to test for an existing row with the same keys.
		Dim rstRecordset As DAORecordset
		' Opened as a dynaset only to test whether a matching row already exists; none of its
		' fields are read. If the query cannot be opened, nothing is updated or inserted for this
		' record.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma, rstRecordset) Then
			Exit Sub
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object rstRecordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not rstRecordset.EOF And snpEmpresasAgrupadas("cdSysalia").Value <> 0 Then
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locvlBaseEmpresa = funBuscaValorMatriculaDuplicada(snpEmpresasAgrupadas("cdSysalia").Value)
			' locvlBaseEmpresa is a form field, so the amount set just above outlives this sub.
			' subAtualizaTabelaEmpresaAgrupadas writes whatever the field holds as vlMovimento, so
			' the order the two subs run in decides that amount. The new vlMovimento is this
			' grouped record's own vlMovimento plus the amount returned for its cdSysalia. The
			' value already stored in the matching row is not read. With 1500.00 on the record and
			' 300.00 returned, the row ends with 1800.00.
			glbSQL = "UPDATE " & locTabelaClassifica
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			glbSQL = glbSQL & " set vlMovimento = " & supConverteNumeroFormatoAmericano(snpEmpresasAgrupadas("vlMovimento").Value + locvlBaseEmpresa)
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B4BC6788-20C6-43D8-A786-0961DD437F4A"'
			glbSQL = glbSQL & " Where cdSysalia = " & snpEmpresasAgrupadas("cdSysalia").Value
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B4BC6788-20C6-43D8-A786-0961DD437F4A"'
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			glbSQL = glbSQL & " And cdMatricula = " & snpEmpresasAgrupadas("cdMatricula").Value
			' Runs the UPDATE against the work database. The empty If discards the return value.
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma) Then : End If
			' Leaving here means a row is inserted only when no row with the same cdSysalia and
			' cdMatricula exists, or when cdSysalia is 0. A zero code never takes the update path,
			' so each such record adds another row. The sub stops here whether or not the UPDATE
			' succeeded.
			Exit Sub
		End If
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = "INSERT INTO " & locTabelaClassifica & "("
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdMatricula, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "sqContrato, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdSysalia, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdSituacao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtSituacao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nmFuncionario, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dsEndereco, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdCep, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtIngresso, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdEstadoCivil, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtNascimento, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdSexo, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nrIdentidade, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nrCpf, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "vlMovimento "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ") VALUES ("
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & snpEmpresasAgrupadas("cdMatricula").Value
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & snpEmpresasAgrupadas("sqContrato").Value
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & CDbl(snpEmpresasAgrupadas("cdSysalia").Value)
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If IsNull(snpEmpresasAgrupadas("dtRescisao").Value) Then
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			If snpEmpresasAgrupadas("inSituacaoFuncional").Value = 2 Then
				'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
				glbSQL = glbSQL & ", 11 "
			ElseIf snpEmpresasAgrupadas("inSituacaoFuncional").Value = 3 Then
				'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
				glbSQL = glbSQL & ", 39 "
			Else
				'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
				glbSQL = glbSQL & ", 10 "
			End If
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'

			glbSQL = glbSQL & ", " & "#" & Format6(snpEmpresasAgrupadas("dtSituacao").Value, "mm/dd/yyyy", 0, 0) & "#"
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'

			glbSQL = glbSQL & ", " & Val(ProcuraSituacao(snpEmpresasAgrupadas("cdMatricula").Value, snpEmpresasAgrupadas("sqContrato").Value, "N"))
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & "#" & Format6(snpEmpresasAgrupadas("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpEmpresasAgrupadas("nmFuncionario").Value) & Chr(34)
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpEmpresasAgrupadas("dsEndereco").Value) & Chr(34)
		If Trim(locCep) = "" Then
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & 0
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & CDbl(snpEmpresasAgrupadas("cdCep").Value)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & "#" & Format6(snpEmpresasAgrupadas("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & ProcuraEstadoCivil(snpEmpresasAgrupadas("cdEstadoCivil").Value)
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & "#" & Format6(snpEmpresasAgrupadas("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & snpEmpresasAgrupadas("cdSexo").Value
		' A blank identity number is stored as 0. Otherwise the loop below keeps only the
		' characters IsNumeric6 accepts, and the result goes into the SQL unquoted.
		If Trim(snpEmpresasAgrupadas("nrIdentidade").Value) = "" Then
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & 0
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locString = snpEmpresasAgrupadas("nrIdentidade").Value
			' The length is taken once. The For limit below keeps this value even as characters
			' are removed.
			locTamanho = Len6(locString)
			' The index is moved by hand inside the body, so this is not a plain left-to-right
			' scan. After each removal the index stays on the same position.
			For locPosicao = 1 To locTamanho
				If Not IsNumeric6(Mid(locString, locPosicao, 1)) Then
					' Removes the one character at locPosicao by joining what lies before it with
					' what lies after it. Only characters IsNumeric6 rejects are taken out, and
					' what remains is written into the SQL.
					locString = Mid(locString, 1, locPosicao - 1) & Mid(locString, locPosicao + 1)
					' The For limit was fixed at the original length when the loop began and does
					' not shrink with the string. Once removals pull the end of the string back
					' past the current position, the loop must stop here rather than test
					' characters that no longer exist.
					If locPosicao > Len6(locString) Then
						Exit For
					End If
					' Steps the index back so that, after Next adds one, the same position is
					' tested again. It now holds the character that followed the removed one.
					' Without this, two neighbouring rejected characters would leave the second in
					' place. If IsNumeric6 rejects "." and "-", then "12.-3" becomes "12-3" after
					' the first removal, the retry at position 3 removes "-", and "123" remains.
					locPosicao = locPosicao - 1
				End If
			Next 
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & Trim(locString)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object snpEmpresasAgrupadas().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & snpEmpresasAgrupadas("nrCPF").Value
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpEmpresasAgrupadas("vlMovimento").Value)
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ")"
		' Runs the INSERT against glbDatabaseWork. The empty If discards the return value.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma) Then : End If
	End Sub
	''' <summary>
	''' Inserts one row into SYSALIAAgrupada in the database held by LocDataBaseEmpresaPrinc. The row
	''' is built from the current rows of snpFuncionario and snpHistorico, plus locEndereco, locCep,
	''' LocEmpresa, LocInscricao and locvlBaseEmpresa, all of which must be set first. The number
	''' stored as cdSysalia is snpHistorico's nrInscricaoFundoPrev. dtAdmissao is written twice, as
	''' dtIngresso and as dtAdmissao. dtRescisao both picks the status and is stored in its own
	''' column, as null when absent. tpSexo "M" is stored as 1 and any other value as 2. Nothing
	''' here checks for an existing row, so a second call for the same contract inserts a second row
	''' unless the table rejects it. The value list must stay in the same order as the column list.
	''' </summary>
	Private Sub subAtualizaTabelaEmpresaAgrupadas()
			
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B4BC6788-20C6-43D8-A786-0961DD437F4A"'
		glbSQL = "INSERT INTO SYSALIAAgrupada ("
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdMatricula, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "sqContrato, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdEmpresa, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nrInscricao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdSysalia, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdSituacao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtSituacao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nmFuncionario, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dsEndereco, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdCep, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtIngresso, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdEstadoCivil, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtNascimento, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtRescisao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "dtAdmissao, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "inSituacaoFuncional, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "cdSexo, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nrIdentidade, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "nrCpf, "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & "vlMovimento "
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ") VALUES ("
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & LocEmpresa
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & LocInscricao
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & CDbl(snpHistorico("nrInscricaoFundoPrev").Value)
		' Without a dismissal date, the status comes from inSituacaoFuncional and the date from
		' snpHistorico's dtInicio. With a dismissal date, the status comes from ProcuraSituacao
		' with "N" and the date is dtRescisao. Val turns a non-numeric result from ProcuraSituacao
		' into 0. Dates are put into the SQL as #mm/dd/yyyy# literals, which Jet SQL reads month
		' first.
		If IsNull(snpFuncionario("dtRescisao").Value) Then
			' The same mapping, 2 to 11, 3 to 39 and anything else to 10, is repeated in
			' subAtualizaTabelaClassifica. Changing one without the other makes the two tables
			' disagree for the same employee.
			If snpFuncionario("inSituacaoFuncional").Value = 2 Then
				glbSQL = glbSQL & ", 11 "
			ElseIf snpFuncionario("inSituacaoFuncional").Value = 3 Then
				'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
				glbSQL = glbSQL & ", 39 "
			Else
				'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
				glbSQL = glbSQL & ", 10 "
			End If
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			'UPGRADE_WARNING: Couldn't resolve default property of object snpHistorico.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbSQL = glbSQL & ", " & "#" & Format6(snpHistorico("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'

			glbSQL = glbSQL & ", " & Val(ProcuraSituacao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "N"))
			'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & "#" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
		End If
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34)
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locEndereco) & Chr(34)
		' A blank locCep is stored as 0. Any other text goes through CDbl, so a CEP that CDbl
		' cannot convert raises an error before the INSERT runs and before the recordsets below
		' are closed.
		If Trim(locCep) = "" Then
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & 0
		Else
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & CDbl(locCep)
		End If
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & ProcuraEstadoCivil(snpFuncionario("cdEstadoCivil").Value)
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & "#" & Format6(snpFuncionario("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If IsNull(snpFuncionario("dtRescisao").Value) Then
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", null"
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'

			glbSQL = glbSQL & ", " & "#" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & "#" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & ", " & snpFuncionario("inSituacaoFuncional").Value
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If snpFuncionario("tpSexo").Value = "M" Then
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & 1
		Else
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & 2
		End If
		' A blank identity number is stored as 0. Otherwise only the characters kept by the loop
		' below are written, unquoted, as a number.
		If Trim(snpFuncionario("nrIdentidade").Value) = "" Then
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & 0
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			locString = snpFuncionario("nrIdentidade").Value
			' Same cleanup as in subAtualizaTabelaClassifica. locString, locTamanho and locPosicao
			' are form fields shared by both subs and keep their last values after the call.
			locTamanho = Len6(locString)
			For locPosicao = 1 To locTamanho
				If Not IsNumeric6(Mid(locString, locPosicao, 1)) Then
					locString = Mid(locString, 1, locPosicao - 1) & Mid(locString, locPosicao + 1)
					If locPosicao > Len6(locString) Then
						Exit For
					End If
					locPosicao = locPosicao - 1
				End If
			Next 
			'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
			glbSQL = glbSQL & ", " & Trim(locString)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object snpFuncionario().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(locvlBaseEmpresa))
		'UPGRADE_WARNING: Dependency of variable glbSql may have changed. Ensure that all related code is re-executed. Click for details: ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6C4AF62B-0A8F-4382-AE30-3D6524A9CA59"'
		glbSQL = glbSQL & ")"
		' Unlike subAtualizaTabelaClassifica, which writes to glbDatabaseWork, this INSERT goes to
		' LocDataBaseEmpresaPrinc. The empty If discards the return value, so the two Close calls
		' below run whether or not the row was written.
		If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaPrinc, LocDataBaseEmpresaODBCPrinc, TipoRecordset.Snapshot, glbPlataforma) Then : End If
		' This sub closes snpHistorico and snpEndereco, so the caller has to open them again
		' before the next call. snpFuncionario is left open.
		snpHistorico.Close()
		snpEndereco.Close()
	End Sub
End Class
