' Resolves one named report field to its display value, working from the current row of a snapshot
' in the shared glbMatrizSnapShot array, chosen by parnrIndice. Some fields are copied straight
' from that row. Some are reformatted, such as month names, a currency prefix, the dotted category
' codes and the amounts passed to NumeroPorExtenso. The rest are looked up by building SQL in the
' shared glbSQL and reading the first row of an auxiliary recordset. Callers must position the
' snapshot on the wanted record first and read the value from parRetornoCampo only when the return
' is 0; 99 means a query or conversion failed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports Torravo.CP.modRotinas
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFDLIB
Partial Module modPROJCORP
	
	'----------------------------------------------------------------------------------------------------
	'Funcao     : funFDCamposInternos
	'Parametros : parnrIndice - Índice da matriz de snapshots a ser utilizado
	'             parnrQuery - Número da query associada ao snapshot
	'             parnmCampo - Nome do campo
	'             parRetornoCampo - Valor do campo da tabela (Saída)
	'Retorno    : 0 - OK
	'             <>0 - Erro
	'----------------------------------------------------------------------------------------------------
	Public Function funFDCamposInternos(ByVal parnrIndice As Short, ByVal parnrQuery As Short, ByVal parnmCampo As String, ByRef parRetornoCampo As Object) As Short
		
		' Shared by every lookup branch: each branch opens it, reads at most its first row and
		' closes it before leaving the Select.
		Dim rs_aux As DAORecordset
		' Created on each call only to supply NumeroPorExtenso for the dsExtenso branches.
		Dim clsGlobal As New SULibrary.clsGenericas
		' Holds the column name after the CF_ prefix is stripped; it stays empty for every other
		' field name.
		Dim strCampo As String
		' Receives the text from funRetornaDescricaoNaturezaDespesaNivel in the four _Det
		' branches.
		Dim strDescricao As String
		
		' Inicializacoes
		strCampo = ""
		strDescricao = ""
		
		Try
			' This single space is the fallback result for several cases: a missing lookup row, an
			' EOF or Null guard that skips, and a name that matches no Case. Only the AdmDireta,
			' AdmIndireta and TotalAdms branches replace it with an empty string.
			parRetornoCampo = " "
			' Set before any work, so every early exit still returns 99. That covers Exit Function
			' after a failed supCreateRecordset, the GoTo finalizar after a failed supConsultaSQL,
			' and any exception caught below.
			funFDCamposInternos = 99
			
			' Example: "CF_vlOrcado" gives strCampo = "vlOrcado" and reroutes to the ColocaCifrao
			' branch. Because parnmCampo is ByVal, the caller's string is not changed.
			If VB.Left(parnmCampo, 3) = "CF_" Then
				strCampo = VB.Mid(parnmCampo, 4)
				parnmCampo = "ColocaCifrao"
			End If
			
			' A name that matches no Case falls through with the default " " and still returns 0,
			' so an unknown field looks like an empty success.
			Select Case parnmCampo
				Case "ColocaCifrao"
					' Adds "R$ " before the column value formatted by Format6 with the mask
					' ###,###,##0.00. At EOF the default " " is kept.
					If Not glbMatrizSnapShot(parnrIndice).EOF Then
						parRetornoCampo = "R$ " & Format6(glbMatrizSnapShot(parnrIndice).Fields(strCampo).Value, "###,###,##0.00")
					End If
					
				Case "dtAnoLOA" 
					' This and the other direct copies read the current row without an EOF check,
					' so the snapshot must be on a record.
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("anoloa").Value
					
				Case "diaLeiAprovacao" 
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("DiaAprovacaoLei").Value
				Case "mesLeiAprovacao" 
					' The raw month number is stored first and then replaced by its Portuguese
					' name; for example, 3 becomes "Março". A value outside 1 to 12 is returned
					' unchanged as the number. The comparisons against integers on an Object rely
					' on Option Strict Off.
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("MêsAprovacaoLei").Value
					If parRetornoCampo = 1 Then
						parRetornoCampo = "Janeiro"
					ElseIf parRetornoCampo = 2 Then 
						parRetornoCampo = "Fevereiro"
					ElseIf parRetornoCampo = 3 Then 
						parRetornoCampo = "Março"
					ElseIf parRetornoCampo = 4 Then 
						parRetornoCampo = "Abril"
					ElseIf parRetornoCampo = 5 Then 
						parRetornoCampo = "Maio"
					ElseIf parRetornoCampo = 6 Then 
						parRetornoCampo = "Junho"
					ElseIf parRetornoCampo = 7 Then 
						parRetornoCampo = "Julho"
					ElseIf parRetornoCampo = 8 Then 
						parRetornoCampo = "Agosto"
					ElseIf parRetornoCampo = 9 Then 
						parRetornoCampo = "Setembro"
					ElseIf parRetornoCampo = 10 Then 
						parRetornoCampo = "Outubro"
					ElseIf parRetornoCampo = 11 Then 
						parRetornoCampo = "Novembro"
					ElseIf parRetornoCampo = 12 Then 
						parRetornoCampo = "Dezembro"
					End If
				Case "anoLeiAprovacao" 
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("AnoAprovacaoLei").Value
				Case "diaAtual" 
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("DiaAtual").Value
				Case "MesAtual" 
					' Same mapping as the approval-month branch, written out separately, so a
					' change to one list does not reach the other.
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("MêsAtual").Value
					If parRetornoCampo = 1 Then
						parRetornoCampo = "Janeiro"
					ElseIf parRetornoCampo = 2 Then 
						parRetornoCampo = "Fevereiro"
					ElseIf parRetornoCampo = 3 Then 
						parRetornoCampo = "Março"
					ElseIf parRetornoCampo = 4 Then 
						parRetornoCampo = "Abril"
					ElseIf parRetornoCampo = 5 Then 
						parRetornoCampo = "Maio"
					ElseIf parRetornoCampo = 6 Then 
						parRetornoCampo = "Junho"
					ElseIf parRetornoCampo = 7 Then 
						parRetornoCampo = "Julho"
					ElseIf parRetornoCampo = 8 Then 
						parRetornoCampo = "Agosto"
					ElseIf parRetornoCampo = 9 Then 
						parRetornoCampo = "Setembro"
					ElseIf parRetornoCampo = 10 Then 
						parRetornoCampo = "Outubro"
					ElseIf parRetornoCampo = 11 Then 
						parRetornoCampo = "Novembro"
					ElseIf parRetornoCampo = 12 Then 
						parRetornoCampo = "Dezembro"
					End If
				Case "AnoAtual" 
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("AnoAtual").Value
					
				Case "dsExtensoFiscal" 
					' A Null amount leaves the default " ". Otherwise the value goes through CDec
					' and then to NumeroPorExtenso with True.
					If Not IsNull(glbMatrizSnapShot(parnrIndice)("vlOrcadoFiscal").Value) Then
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlOrcadoFiscal").Value), True)
					End If
					
				Case "dsExtensoSeguridade" 
					If Not IsNull(glbMatrizSnapShot(parnrIndice)("vlOrcadoSeguridade").Value) Then
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlOrcadoSeguridade").Value), True)
					End If
					
				Case "dsExtensoInvestimento" 
					If Not IsNull(glbMatrizSnapShot(parnrIndice)("vlOrcadoInvestimento").Value) Then
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlOrcadoInvestimento").Value), True)
					End If
					
				Case "dsExtensoReceitaLiquida" 
					If Not IsNull(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaLiquida").Value) Then
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaLiquida").Value), True)
					End If
					
				Case "dsExtensoReceitaBruta" 
					If Not IsNull(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaBruta").Value) Then
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaBruta").Value), True)
					End If
					
				Case "dsExtensoAdmDireta" 
					' These three branches also treat EOF as empty and return "" rather than the
					' single-space default.
					If (glbMatrizSnapShot(parnrIndice).EOF) Or (IsNull(glbMatrizSnapShot(parnrIndice)("vlAdmDireta").Value)) Then
						parRetornoCampo = ""
					Else
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlAdmDireta").Value), True)
					End If
				Case "dsExtensoAdmIndireta" 
					If (glbMatrizSnapShot(parnrIndice).EOF) Or (IsNull(glbMatrizSnapShot(parnrIndice)("vlAdmIndireta").Value)) Then
						parRetornoCampo = ""
					Else
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlAdmIndireta").Value), True)
					End If
					
				Case "dsExtensoTotalAdms" 
					If (glbMatrizSnapShot(parnrIndice).EOF) Or (IsNull(glbMatrizSnapShot(parnrIndice)("vlTotalAdm").Value)) Then
						parRetornoCampo = ""
					Else
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlTotalAdm").Value), True)
					End If
					
				Case "dsOrgao" 
					glbSQL = "SELECT dsOrgaoUnidade "
					glbSQL = glbSQL & " from ORGAOUNIDADE"
					' The organ code from the snapshot is concatenated directly into the SQL text.
					' The zero unit and department filters select the ORGAOUNIDADE row that
					' carries only the organ code.
					glbSQL = glbSQL & " Where cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = 0 And cdDepartamento = 0"
					' On failure the function leaves at once with 99 and no message.
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					' Only the first returned row is used; an empty result keeps the default " ".
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("dsOrgaoUnidade").Value
					End If
					rs_aux.Close()
					
				Case "cdDsOrgao" 
					glbSQL = "SELECT cdOrgao, dsOrgaoUnidade "
					glbSQL = glbSQL & " from ORGAOUNIDADE"
					glbSQL = glbSQL & " Where cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = 0 And cdDepartamento = 0"
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					If rs_aux.EOF = False Then
						' The organ code is formatted with mask "00" before " - " and the
						' description.
						parRetornoCampo = Format6(rs_aux("cdOrgao").Value, "00") & " - " & rs_aux("dsOrgaoUnidade").Value
					End If
					rs_aux.Close()
					
				Case "cdDsFuncao" 'Função
					glbSQL = "SELECT cdFuncao, dsFuncao"
					glbSQL = glbSQL & " From QueryFuncao"
					' Both function branches apply the same idPortaria42 = 2 filter, so the
					' code-plus-description and description-only outputs come from the same rows.
					glbSQL = glbSQL & " Where (idPortaria42 = 2)"
					glbSQL = glbSQL & " And cdFuncao = " & glbMatrizSnapShot(parnrIndice)("cdFuncao").Value
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					If rs_aux.EOF = False Then
						' The function code is concatenated without any mask, unlike the organ and
						' unit codes.
						parRetornoCampo = rs_aux("cdFuncao").Value & " - " & rs_aux("dsFuncao").Value
					End If
					rs_aux.Close()
					
				Case "dsFuncao" 'Função
					glbSQL = "SELECT cdFuncao, dsFuncao"
					glbSQL = glbSQL & " From QueryFuncao"
					glbSQL = glbSQL & " Where (idPortaria42 = 2)"
					glbSQL = glbSQL & " And cdFuncao = " & glbMatrizSnapShot(parnrIndice)("cdFuncao").Value
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("dsFuncao").Value
					End If
					rs_aux.Close()
					
				Case "cdDsSubFuncao" 'SubFunção
					glbSQL = "SELECT dsPrograma, cdPrograma"
					glbSQL = glbSQL & " From QueryPrograma"
					glbSQL = glbSQL & " WHERE (idPortaria42 = 2)"
					' The SubFuncao branches read QueryPrograma keyed by the snapshot's cdPrograma
					' and return cdPrograma and dsPrograma.
					glbSQL = glbSQL & " And cdPrograma = " & glbMatrizSnapShot(parnrIndice)("cdPrograma").Value
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("cdPrograma").Value & " - " & rs_aux("dsPrograma").Value
					End If
					rs_aux.Close()
					
				Case "dsSubFuncao" 'SubFunção
					glbSQL = "SELECT dsPrograma, cdPrograma"
					glbSQL = glbSQL & " From QueryPrograma"
					glbSQL = glbSQL & " WHERE (idPortaria42 = 2)"
					glbSQL = glbSQL & " And cdPrograma = " & glbMatrizSnapShot(parnrIndice)("cdPrograma").Value
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("dsPrograma").Value
					End If
					rs_aux.Close()
					
				' Three names share one level-2 lookup. There is no snapshot EOF guard here, and
				' CInt on a Null category code throws, which ends in the Catch with return 99.
				Case "cdDsCategoria", "cdDsCatEconomicaPPA", "cdDsCatEconomicaLDO"
					
					glbSQL = FunObterConsultaDadosNatureza(2, CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value), CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel2").Value))
					' supConsultaSQL takes only the ODBC connection. On failure the jump to
					' finalizar returns 99 without a message.
					If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rs_aux) = False Then
						GoTo finalizar
					End If
					If rs_aux.EOF = False Then
						' Example: Nivel1 3 and Nivel2 1 give "3.1 - " followed by dsCatEconomica.
						parRetornoCampo = rs_aux("Nivel1").Value & "." & rs_aux("Nivel2").Value & " - " & rs_aux("dsCatEconomica").Value
					End If
					rs_aux.Close()
					
				Case "dsCategoriaNivel1"
					' Exit Select at EOF skips the lookup and still returns 0 with the default "
					' ".
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					' Level 1 passes 0 for the second-level code, so only cdCategoriaNivel1 drives
					' the query.
					glbSQL = FunObterConsultaDadosNatureza(1, CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value), 0)
					If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rs_aux) = False Then
						GoTo finalizar
					End If
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("dsCatEconomica").Value
					End If
					rs_aux.Close()
					
				Case "dsCategoriaNivel2"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = FunObterConsultaDadosNatureza(2, CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value), CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel2").Value))
					If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rs_aux) = False Then
						GoTo finalizar
					End If
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("dsCatEconomica").Value
					End If
					rs_aux.Close()
					
				Case "cdDsCategoriaNivel1"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = FunObterConsultaDadosNatureza(1, CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value), 0)
					If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rs_aux) = False Then
						GoTo finalizar
					End If
					If rs_aux.EOF = False Then
						' Example: Nivel1 3 gives "3 - " followed by the description, with no
						' second-level part.
						parRetornoCampo = rs_aux("Nivel1").Value & " - " & rs_aux("dsCatEconomica").Value
					End If
					rs_aux.Close()
					
				Case "cdDsNaturezaDespesa"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = FunObterConsultaDadosNatureza(2, CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value), CInt(glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel2").Value))
					If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rs_aux) = False Then
						GoTo finalizar
					End If
					If rs_aux.EOF = False Then
						parRetornoCampo = rs_aux("Nivel1").Value & "." & rs_aux("Nivel2").Value & " - " & rs_aux("dsCatEconomica").Value
					End If
					rs_aux.Close()
					
				Case "cdNivel2", "cdCategoriaNivel2" 
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					' Built from the snapshot alone with no lookup; category 4 and subcategory 6
					' give "4.6".
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value & "." & glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel2").Value
					
				Case "cdCategoriaNivel1PPA"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					' The PPA and LDO variants repeat the same two formats: the bare level-1 code,
					' or "level1.level2".
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value
					
				Case "cdCategoriaNivel2PPA"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value & "." & glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel2").Value
					
				Case "cdCategoriaNivel1LDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value
					
				Case "cdCategoriaNivel2LDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value & "." & glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel2").Value
					
				Case "dsDeducao" 'Dedução do rateio.
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					' The deduction description is read from the snapshot itself instead of
					' through FunObterConsultaDadosNatureza.
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("dsCatEconomica").Value
					
				Case "cdDsDeducao" 'Dedução do rateio.
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					' Joins the level-1 code and the snapshot description with " - ".
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdCategoriaNivel1").Value & " - " & glbMatrizSnapShot(parnrIndice)("dsCatEconomica").Value
					
				' Three aliases share one ORGAOUNIDADE lookup keyed by organ and unit with
				' department 0.
				Case "codUnidade", "cdUnidadePPA", "cdUnidadeLDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade"
					glbSQL = glbSQL & " From ORGAOUNIDADE"
					glbSQL = glbSQL & " WHERE cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = " & glbMatrizSnapShot(parnrIndice)("cdUnidade").Value
					glbSQL = glbSQL & " And cdDepartamento = 0"
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					
					If rs_aux.EOF = False Then
						' The output is the code only. The organ always uses mask "00"; the unit
						' uses "00" when glbTamMascaraUnidade is 2 and "000" for any other value,
						' so a setting of 3 selects "000".
						parRetornoCampo = Format6(rs_aux("cdOrgao").Value, "00") & "." & Format6(rs_aux("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"))
					End If
					
					rs_aux.Close()
					
				Case "dsUnidade", "dsUnidadePPA", "dsUnidadeLDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade"
					glbSQL = glbSQL & " From ORGAOUNIDADE"
					glbSQL = glbSQL & " WHERE cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = " & glbMatrizSnapShot(parnrIndice)("cdUnidade").Value
					glbSQL = glbSQL & " And cdDepartamento = 0"
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					
					If rs_aux.EOF = False Then
						' Same lookup as the code branch, but only the description is returned.
						parRetornoCampo = rs_aux("dsOrgaoUnidade").Value
					End If
					
					rs_aux.Close()
					
				Case "cdDsUnidade", "cdDsUnidadePPA", "cdDsUnidadeLDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade "
					glbSQL = glbSQL & " from ORGAOUNIDADE"
					glbSQL = glbSQL & " Where cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = " & glbMatrizSnapShot(parnrIndice)("cdUnidade").Value
					glbSQL = glbSQL & " And cdDepartamento = 0"
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					
					If rs_aux.EOF = False Then
						' Combines the dotted organ.unit code from the codUnidade branch with " -
						' " and the description.
						parRetornoCampo = Format6(rs_aux("cdOrgao").Value, "00") & "." & Format6(rs_aux("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000")) & " - " & rs_aux("dsOrgaoUnidade").Value
					End If
					
					rs_aux.Close()
					
				' Department-level lookup: all three codes from the snapshot key the ORGAOUNIDADE
				' row.
				Case "CodSubUnidade", "cdDepartamentoPPA", "cdDepartamentoLDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade"
					glbSQL = glbSQL & " From ORGAOUNIDADE"
					glbSQL = glbSQL & " WHERE cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = " & glbMatrizSnapShot(parnrIndice)("cdUnidade").Value
					glbSQL = glbSQL & " And cdDepartamento = " & glbMatrizSnapShot(parnrIndice)("cdDepartamento").Value
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					
					If rs_aux.EOF = False Then
						' The department mask is chosen from glbTamMascaraDepartamento: 2 gives
						' "00", 3 gives "000", and any other value gives "0000". For example, a
						' setting of 5 still uses "0000".
						parRetornoCampo = Format6(rs_aux("cdOrgao").Value, "00") & "." & Format6(rs_aux("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000")) & "." & Format6(rs_aux("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")))
					End If
					
					rs_aux.Close()
					
				Case "dsSubUnidade", "dsDepartamentoPPA", "dsDepartamentoLDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade"
					glbSQL = glbSQL & " From ORGAOUNIDADE"
					glbSQL = glbSQL & " WHERE cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = " & glbMatrizSnapShot(parnrIndice)("cdUnidade").Value
					glbSQL = glbSQL & " And cdDepartamento = " & glbMatrizSnapShot(parnrIndice)("cdDepartamento").Value
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					
					If rs_aux.EOF = False Then
						' Description only, from the same three-key row.
						parRetornoCampo = rs_aux("dsOrgaoUnidade").Value
					End If
					
					rs_aux.Close()
					
				Case "cdDsSubUnidade", "cdDsDepartamentoPPA", "cdDsDepartamentoLDO"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade "
					glbSQL = glbSQL & " from ORGAOUNIDADE"
					glbSQL = glbSQL & " Where cdOrgao = " & glbMatrizSnapShot(parnrIndice)("cdOrgao").Value
					glbSQL = glbSQL & " And cdUnidade = " & glbMatrizSnapShot(parnrIndice)("cdUnidade").Value
					glbSQL = glbSQL & " And cdDepartamento = " & glbMatrizSnapShot(parnrIndice)("cdDepartamento").Value
					
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rs_aux) Then
						Exit Function
					End If
					
					If rs_aux.EOF = False Then
						' Full dotted organ.unit.department code, then " - " and the description,
						' using the same mask choices as above.
						parRetornoCampo = Format6(rs_aux("cdOrgao").Value, "00") & "." & Format6(rs_aux("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000")) & "." & Format6(rs_aux("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000"))) & " - " & rs_aux("dsOrgaoUnidade").Value
					End If
					
					rs_aux.Close()
					
				Case "dsExtensoReceitaLiquidaPPA"
					' A Null total skips the conversion and leaves the default " ".
					If IsNull(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaLiquidaPPA").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaLiquidaPPA").Value), True)
					
				Case "dsExtensoReceitaBrutaPPA"
					If IsNull(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaBrutaPPA").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaBrutaPPA").Value), True)
					
				Case "dsExtensoFiscalPPA"
					' This branch and the next two have no Null check. A Null total makes CDec
					' throw, which shows the error message and returns 99.
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vOrcadoFiscalPPATotal").Value), True)
					
				Case "dsExtensoSeguridadePPA"
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vOrcadoSeguridadePPATotal").Value), True)
					
				Case "dsExtensoInvestimentoPPA"
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vOrcadoInvestimentoPPATotal").Value), True)
					
				Case "dsExtensoTotalAdmDiretaPPA"
					If IsNull(glbMatrizSnapShot(parnrIndice)("vlTotalAdmDiretaPPA").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlTotalAdmDiretaPPA").Value), True)
					
				Case "dsExtensoTotalAdmIndiretaPPA"
					If IsNull(glbMatrizSnapShot(parnrIndice)("vlTotalAdmIndiretaPPA").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlTotalAdmIndiretaPPA").Value), True)
					
				Case "cdDsCategoriaEconomicaDespesaCreditoAdicional_Det"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					' The helper receives only the index, so it works from the same snapshot row
					' positioned by the caller.
					strDescricao = funRetornaDescricaoNaturezaDespesaNivel(parnrIndice)
					
					' A blank or whitespace-only description leaves the default " ", and the code
					' column is not shown either.
					If VB.Trim(strDescricao) = "" Then
						Exit Select
					End If
					
					' The code column and the description are joined by a single space, not " - "
					' as in the other code-plus-description fields.
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdDsCategoriaEconomicaDespesaCreditoAdicional").Value & " " & strDescricao
					
				Case "dsCategoriaEconomicaDespesaCreditoAdicional_Det"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					strDescricao = funRetornaDescricaoNaturezaDespesaNivel(parnrIndice)
					
					If VB.Trim(strDescricao) = "" Then
						Exit Select
					End If
					
					' Description-only form of the credit-addition branch; the code column is not
					' read.
					parRetornoCampo = strDescricao
					
				Case "cdDsCategoriaEconomicaDespesaReducaoCredito_Det"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					strDescricao = funRetornaDescricaoNaturezaDespesaNivel(parnrIndice)
					
					If VB.Trim(strDescricao) = "" Then
						Exit Select
					End If
					
					' Same composition as the credit-addition branch, but the code comes from the
					' ReducaoCredito column.
					parRetornoCampo = glbMatrizSnapShot(parnrIndice)("cdDsCategoriaEconomicaDespesaReducaoCredito").Value & " " & strDescricao
					
				Case "dsCategoriaEconomicaDespesaReducaoCredito_Det"
					If glbMatrizSnapShot(parnrIndice).EOF Then
						Exit Select
					End If
					
					strDescricao = funRetornaDescricaoNaturezaDespesaNivel(parnrIndice)
					
					If VB.Trim(strDescricao) = "" Then
						Exit Select
					End If
					
					parRetornoCampo = strDescricao
					
				Case "dsExtensoReceitaLiquidaLDO"
					' The LDO amount branches follow the PPA pattern: Exit Select on Null,
					' otherwise CDec and NumeroPorExtenso with True.
					If IsNull(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaLiquidaLDO").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaLiquidaLDO").Value), True)
					
				Case "dsExtensoReceitaBrutaLDO"
					If IsNull(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaBrutaLDO").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("ReceitaTotalEstimadaBrutaLDO").Value), True)
					
				Case "dsExtensoFiscalLDO"
					If IsNull(glbMatrizSnapShot(parnrIndice)("vOrcadoFiscalLDOTotal").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vOrcadoFiscalLDOTotal").Value), True)
					
				Case "dsExtensoSeguridadeLDO"
					If IsNull(glbMatrizSnapShot(parnrIndice)("vOrcadoSeguridadeLDOTotal").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vOrcadoSeguridadeLDOTotal").Value), True)
					
				Case "dsExtensoInvestimentoLDO"
					If IsNull(glbMatrizSnapShot(parnrIndice)("vOrcadoInvestimentoLDOTotal").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vOrcadoInvestimentoLDOTotal").Value), True)
					
				Case "dsExtensoTotalAdmDiretaLDO"
					If IsNull(glbMatrizSnapShot(parnrIndice)("vlTotalAdmDiretaLDO").Value) Then
						Exit Select
					End If
					
					parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlTotalAdmDiretaLDO").Value), True)
					
				Case "dsExtensoTotalAdmIndiretaLDO"
					' The inverted If gives the same result as the Exit Select guards: " " on
					' Null, the converted value otherwise.
					If Not IsNull(glbMatrizSnapShot(parnrIndice)("vlTotalAdmIndiretaLDO").Value) Then
						parRetornoCampo = clsGlobal.NumeroPorExtenso(CDec(glbMatrizSnapShot(parnrIndice)("vlTotalAdmIndiretaLDO").Value), True)
					End If
					
			End Select
			
			' Reached only when the Select finishes with no exception and no early exit, including
			' EOF guards and unmatched names.
			funFDCamposInternos = 0
			
		Catch ex As Exception
			' Any runtime error, such as CDec or CInt on Null or a missing column, shows the
			' translated error as a critical message and leaves the return at 99.
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
		
' Target of the GoTo jumps from the category branches. It lies after the Try, so the assignment of
' 0 is skipped and no message is shown.
finalizar: 
	End Function
	
End Module
