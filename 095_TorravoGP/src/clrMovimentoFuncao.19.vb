' Validates each cell edit in the employee function-movement grid and, when the value passes,
' writes it into the matching field of the in-memory row array LocMovimento. The grid's
' CellValidate event hands in the row, column and typed text, and a Select Case on the column
' picks the checks: lookups against company tables through supCreateRecordset and the shared
' glbSnapShot/snpWork recordsets, or helper searches such as ProcuraLocal and ProcuraSalarioFaixa.
' A rejected value shows a message and sets Cancel. Rows whose contract situation is flagged for
' substitution use a different set of editable columns. ArrayAnterior holds the row values from
' before editing, and changes to rows dated before the payroll reference glbDtRef only raise
' warnings.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports Torravo.GP.modComum
Imports SULibrary.VBException.VBException

Partial Public Class clrMovimentoFuncao
	Inherits SULibrary.SUControlador
	''' <summary>
	''' Every case follows the same pattern: on success the value goes into
	''' LocMovimento(Row).campoN, and on failure a message is shown and Cancel is returned True so
	''' the grid refuses the edit. Most cases return at once when focus has moved to sbbButtonBar,
	''' so clicking a toolbar button is not blocked by a half-typed cell. Numeric conversions such
	''' as CShort(value) throw on non-numeric text, and that exception ends in the Catch block.
	''' </summary>
	Public Sub trgMovimentoFuncao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgMovimentoFuncao.CellValidate
		Dim i As Short
		Dim X As String = ""
		Dim locNLotacao As String = ""
		Dim locCdVinculo As Short
		' Only the TCVinculo case uses this object, to check eSocial rules for a change of
		' employment link.
		Dim seSocialValida As clseSocialValida
		seSocialValida = New clseSocialValida
		
		Try 
			
			If supValidaCampo(trgMovimentoFuncao) = False Then
				Exit Sub
			End If
			
			If supValidaCampo(trgMovimentoFuncao) = False Then
				Exit Sub
			End If
			
			Select Case Col
				Case TCSituacao 
					' Leaving the cell for the button bar or the value option skips validation of
					' the situation code.
					If Form.ActiveControl6 Is sbbButtonBar Or Form.ActiveControl6 Is optValor Then Exit Sub
					
					' An unchanged situation code skips the lookup and the reconfiguration of the
					' columns below.
					If LocMovimento(Row).campo7 = value Then Exit Sub
					
					If Val(value) > 0 Then
						glbSQL = "SELECT * from SituacaoContrato" & " where cdSituacaoContrato = " & Val(value)
						' If the recordset cannot be opened, the mouse pointer is reset and the
						' handler returns without cancelling the edit.
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
							Screen6.MousePointer = MousePointerConstants.vbDefault
							Exit Sub
						End If
						
						If glbSnapShot.EOF = True Then
							Call supSMsgBox("Situação do Contrato não cadastrado.", vbExclamation)
							Cancel = True
							glbSnapShot.Close()
							Exit Sub
						End If
						
						glbSQL = glbSnapShot("cdSituacaoContrato").Value
						glbSnapShot.Close()
						LocMovimento(Row).campo7 = value
					Else
						' locMensagem is set to -1 (True) after the first warning, so an empty or
						' zero situation shows the "mandatory" message only once, although the
						' edit is cancelled every time.
						If Not locMensagem Then
							Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
							locMensagem = -1
						End If
						
						LocMovimento(Row).campo7 = ""
						Cancel = True
						Exit Sub
					End If
					
					' The situation's inSubstitui flag, read by the code in campo7 from
					' ArraySituacaoContrato, decides the row layout. When it is "-1" the row is a
					' substitution: the value lists of columns 2 and 3 offer N/O, and situation,
					' matrícula, contract and column 4 become editable while columns 5 and 6 are
					' locked.
					If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then
						trgMovimentoFuncao.VListColumn = 2
						trgMovimentoFuncao.VListData(1) = "N"
						trgMovimentoFuncao.VListData(2) = "O"
						
						trgMovimentoFuncao.VListColumn = 3
						trgMovimentoFuncao.VListData(1) = "N"
						trgMovimentoFuncao.VListData(2) = "O"
						
						trgMovimentoFuncao.ColumnIndex = 1
						trgMovimentoFuncao.Column(TCSituacao).Editable = True
						trgMovimentoFuncao.Column(TCMatricula).Editable = True
						trgMovimentoFuncao.Column(TCContrato).Editable = True
						trgMovimentoFuncao.Column(4).Editable = True
						trgMovimentoFuncao.Column(5).Editable = False
						trgMovimentoFuncao.Column(6).Editable = False
						
						trgMovimentoFuncao.Refresh()
					Else 
						' For a situation that is not a substitution, the substitute's matrícula,
						' contract and name (campo15, campo16, campo21) are cleared. Then the
						' substitution columns are locked, column 5 is opened for editing and the
						' handler returns.
						LocMovimento(Row).campo15 = ""
						LocMovimento(Row).campo16 = ""
						LocMovimento(Row).campo21 = ""
						
						trgMovimentoFuncao.Refresh(trgMovimentoFuncao.RowIndex)
						
						trgMovimentoFuncao.VListColumn = 2
						trgMovimentoFuncao.VListData(1) = "N"
						trgMovimentoFuncao.VListData(2) = " "
						
						trgMovimentoFuncao.VListColumn = 3
						trgMovimentoFuncao.VListData(1) = "N"
						trgMovimentoFuncao.VListData(2) = " "
						
						trgMovimentoFuncao.ColumnIndex = 4
						trgMovimentoFuncao.Column(TCSituacao).Editable = False
						trgMovimentoFuncao.Column(TCMatricula).Editable = False
						trgMovimentoFuncao.Column(TCContrato).Editable = False
						trgMovimentoFuncao.Column(4).Editable = False
						trgMovimentoFuncao.Column(5).Editable = True
						
						trgMovimentoFuncao.Refresh()
						Exit Sub
					End If
				' The substitute's matrícula is only validated on substitution rows; on any other
				' row this case clears the substitute fields and accepts the value.
				Case TCMatricula
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
						LocMovimento(Row).campo15 = ""
						LocMovimento(Row).campo16 = ""
						LocMovimento(Row).campo21 = ""
						Exit Sub
					End If
					
					' An empty matrícula is accepted without a lookup on every row except the last
					' one (UBound6 of LocMovimento). On the last row it leaves the Select without
					' storing anything.
					If value = "" Then
						If Row < UBound6(LocMovimento, 1) Then
							Cancel = False
							Exit Sub
						End If
						Exit Select
					ElseIf InStr(value, "-") Then 
						' Removes the separator before the check digit, e.g. "1234-5" gives
						' Mid("1234-5",1,4) & "5" = "12345".
						locCdMatriculaSubstituto = Mid(value, 1, Len6(value) - 2) & Mid(value, Len6(value), 1)
					Else
						locCdMatriculaSubstituto = CInt(value)
					End If
					
					glbSQL = ""
					glbSQL = glbSQL & "Select P.NmPessoa, P.cdPessoa, F.nrNivelCargo, F.cdFuncaoCargo, F.tpPagamento, F.cdEstruturaSalarial, "
					glbSQL = glbSQL & "       F.cdGrupoFaixaSalarial , F.nrSequenciaFaixa, F.nrSequenciaFaixaLimite, F.cdMatricula "
					glbSQL = glbSQL & " from Pessoa P, Funcionario F "
					glbSQL = glbSQL & " Where F.cdMatricula = " & Val(locCdMatriculaSubstituto) & " And P.cdPessoa = F.cdPessoa"
					
					' Reads the substitute's name and current pay data by joining Funcionario to
					' Pessoa on cdPessoa. If the open fails, the handler exits without cancelling.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
					
					If snpWork.EOF = False Then
						' A found substitute copies level, function, payment type, salary
						' structure, group and the two faixa values into the row. The name and
						' matrícula go into campo21 and campo15 for display.
						locNomeSubstituto = snpWork("NmPessoa").Value
						LocMovimento(Row).campo18 = snpWork("nrNivelCargo").Value
						LocMovimento(Row).campo10 = snpWork("cdFuncaoCargo").Value
						LocMovimento(Row).campo3 = snpWork("tpPagamento").Value
						LocMovimento(Row).campo14 = snpWork("cdEstruturaSalarial").Value
						LocMovimento(Row).campo11 = snpWork("cdGrupoFaixaSalarial").Value
						LocMovimento(Row).campo5 = snpWork("nrSequenciaFaixa").Value
						LocMovimento(Row).campo6 = snpWork("nrSequenciaFaixaLimite").Value
						LocMovimento(Row).campo21 = locNomeSubstituto
						LocMovimento(Row).campo15 = locCdMatriculaSubstituto
						snpWork.Close()
					Else
						snpWork.Close()
						Call supSMsgBox("Matrícula não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
				Case TCContrato
					
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					' A contract equal to the one already stored is accepted with no further work.
					If Val(LocMovimento(Row).campo16) = Val(value) Then Exit Sub
					If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui <> "-1" Then
						LocMovimento(Row).campo15 = ""
						LocMovimento(Row).campo16 = ""
						LocMovimento(Row).campo21 = ""
						Exit Sub
					End If
					
					If value <> "" Then
						
						' The matrícula saved in campo15 may still carry its check-digit dash, so
						' it is removed the same way as in the TCMatricula case before the lookup.
						If InStr(LocMovimento(Row).campo15, "-") Then 
							locCdMatriculaSubstituto = Mid(LocMovimento(Row).campo15, 1, Len6(LocMovimento(Row).campo15) - 2) & Mid(LocMovimento(Row).campo15, Len6(LocMovimento(Row).campo15), 1)
						Else
							locCdMatriculaSubstituto = Val(LocMovimento(Row).campo15)
						End If
						
						' ProcuraFuncionario returning an empty string means no such contract for
						' that matrícula. CShort(value) throws for non-numeric text.
						If ProcuraFuncionario(locCdMatriculaSubstituto, CStr(CShort(value))) = "" Then
							Call supSMsgBox("Contrato não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					
					LocMovimento(Row).campo16 = value
					' CamposTitular runs only after the contract number has been stored in
					' campo16.
					Call CamposTitular(Row)
					
				Case TCCargo
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					If Val(LocMovimento(Row).campo1) = Val(value) Then Exit Sub
					' On substitution rows the cargo comes from the substitute, so edits to this
					' column are ignored.
					If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then Exit Sub
					
					If value = "0" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
					ElseIf value <> "" Then 
						' LeituraCargo returns the cargo description, and blank means the cargo
						' does not exist. On success the description goes into campo2, and the
						' module-level faixa start and limit values are copied into campo5 and
						' campo6.
						X = LeituraCargo(CShort(value))
						
						If Trim(X) <> "" Then
							LocMovimento(Row).campo1 = value
							LocMovimento(Row).campo2 = X
							LocMovimento(Row).campo5 = CStr(Val(locNrSequenciaFaixa))
							LocMovimento(Row).campo6 = CStr(Val(LocNrSequenciaLimite))
							trgMovimentoFuncao.Refresh(trgMovimentoFuncao.RowIndex)
						Else
							Call supSMsgBox("Cargo não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
				Case TCNivel
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					' A level of zero or blank skips the check and is stored as typed. Otherwise
					' the level must exist in CargoSalarioFaixa for the row's cargo in campo1.
					If Val(value) > 0 Then
						glbSQL = "Select * from CargoSalarioFaixa"
						glbSQL = glbSQL & " where cdCargo =" & Val(LocMovimento(Row).campo1)
						glbSQL = glbSQL & "   and nrNivelCargo =" & Val(value)
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
						
						glbParametro = ""
						
						If glbSnapShot.EOF = False Then
							glbParametro = glbSnapShot("dsNivelCargo").Value
						End If
						
						glbSnapShot.Close()
						
						If glbParametro = "" Then
							Call supSMsgBox("Nível não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					
					LocMovimento(Row).campo18 = value
					
				Case TCFuncao
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If Trim(value) <> "" Then
						' A blank function is stored without a check. Otherwise BuscaFuncaoCargo
						' must find it under the row's cargo in campo1.
						If BuscaFuncaoCargo(LocMovimento(Row).campo1, value) = "" Then
							Call supSMsgBox("Função não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					LocMovimento(Row).campo10 = value
					
				Case TCLocal
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then Exit Sub
					' "0" is refused as empty and blank is accepted. Any other code must exist
					' through ProcuraLocal and must not be marked as deactivated.
					If value = "0" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
					ElseIf Trim(value) <> "" Then 
						If ProcuraLocal(value) = "" Then
							Call supSMsgBox("Local não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						ElseIf funLocalDesativado(CShort(value)) = True Then
							Call supSMsgBox("Local desativado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					LocMovimento(Row).campo12 = value
					
				Case TCLoLocalFisico
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					' The zero check comes before the substitution test, so "0" is refused even on
					' substitution rows, while any other value on such rows is accepted without
					' being stored.
					If value = "0" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					ElseIf ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then 
						Exit Sub
					ElseIf Trim(value) <> "" Then 
						If ProcuraLocal(value) = "" Then
							Call supSMsgBox("Local não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						ElseIf funLocalDesativado(CShort(value)) = True Then
							Call supSMsgBox("Local desativado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					LocMovimento(Row).campo17 = value
					
				Case TCLotacao
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If ArraySituacaoContrato(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7)).inSubstitui = "-1" Then Exit Sub
					
					' A blank lotação is stored as is. A non-blank one needs both the cargo
					' (campo1) and the local (campo12) filled on the current grid row.
					If Trim(value) = "" Then
						LocMovimento(Row).campo13 = value
						Exit Sub
					ElseIf Trim(LocMovimento(trgMovimentoFuncao.RowIndex).campo1) = "" Then 
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					ElseIf Trim(LocMovimento(trgMovimentoFuncao.RowIndex).campo12) = "" Then 
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					' The lotação for the row's local under the main organogram is formatted with
					' that organogram's mask and cut to LocnrNivelQuadroLotacao levels. The cell
					' and campo13 are then set to "0".
					LocMascara = BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")
					
					glbSQL = "Select * from Lotacao"
					glbSQL = glbSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
					glbSQL = glbSQL & "   and cdLocal =" & Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo12)
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
					
					If glbSnapShot.EOF = False Then locNLotacao = glbSnapShot("cdLotacao").Value
					glbSnapShot.Close()
					locNLotacao = supRetornaNNiveisMascara(supEditaMascara(locNLotacao, LocMascara), LocnrNivelQuadroLotacao)
					
					value = "0"
					LocMovimento(Row).campo13 = value
				Case TCPagamento
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					' "A" is refused with the "mandatory" message. Any other value is upper-cased
					' before the checks below.
					If value = "A" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					value = UCase(value)
					
					' This warning pattern recurs in several cases. If the row existed before
					' editing and its old start date is earlier than glbDtRef, a changed value
					' only raises a warning and does not cancel.
					If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
						If CDate6(ArrayAnterior(Row).campo8) < CDate6(glbDtRef) Then
							If ArrayAnterior(Row).campo3 <> value Then
								Call supSMsgBox("Atenção: Movimento com Mês/Ano menor que da folha.", vbExclamation)
							End If
						End If
					End If
					
					' Only the first character is tested, so for example "mx" becomes "MX" and is
					' accepted because it starts with M.
					If Mid(value, 1, 1) <> "M" And Mid(value, 1, 1) <> "D" And Mid(value, 1, 1) <> "H" And Mid(value, 1, 1) <> "T" Then
						Call supSMsgBox("Tipo de Pagamento não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					LocMovimento(Row).campo3 = value
				Case TCCategoria
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If value = "0" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
						If CDate6(ArrayAnterior(Row).campo8) < CDate6(glbDtRef) Then
							If ArrayAnterior(Row).campo4 <> value Then
								Call supSMsgBox("Atenção: Movimento Função  com Mês/Ano menor que da folha.", vbExclamation)
							End If
						End If
					End If
					
					If value <> "" Then
						' A category must be a MotivoEvolucao code not marked as a system motive
						' (inSistema <> 'S'). An empty value passes and nothing is stored.
						X = BuscaDescricaoGPG("MotivoEvolucao", CShort(value), "CdMotivo", "DsMotivo", " AND inSistema <> 'S'")
						If Trim(X) <> "" Then
							LocMovimento(Row).campo4 = value
						Else
							Call supSMsgBox("Motivo não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
				Case TCPlanoCargo
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					'---------------------Grid movimento Funcao --------------
					If Val(value) > 0 Then
						' A structure code above zero must exist in SalarioEstrutura. Zero or
						' blank is stored without a check.
						glbSQL = "Select * from SalarioEstrutura"
						glbSQL = glbSQL & " Where cdEstruturaSalarial =" & Val(value)
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
						
						If glbSnapShot.EOF = True Then
							Call supSMsgBox("Estrutura não cadastrada.", vbExclamation)
							Cancel = True
							glbSnapShot.Close()
							Exit Sub
						Else
							glbSnapShot.Close()
						End If
					End If
					LocMovimento(Row).campo14 = value
				Case TCGrupoFaixa
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If Val(value) > 0 Then
						' The group is checked inside the structure already stored in campo14, so
						' the structure column needs to be set first for this check to match.
						glbSQL = "Select * from SalarioFaixa"
						glbSQL = glbSQL & " where cdEstruturaSalarial =" & Val(LocMovimento(Row).campo14)
						glbSQL = glbSQL & " and cdGrupoFaixaSalarial =" & Val(value)
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
						
						If glbSnapShot.EOF = True Then
							Call supSMsgBox("Grupo não cadastrado.", vbExclamation)
							Cancel = True
							glbSnapShot.Close()
							Exit Sub
						Else
							glbSnapShot.Close()
						End If
					End If
					LocMovimento(Row).campo11 = value
				Case TCFaixaInicio
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					' campo2 holds the cargo description filled by the TCCargo case. Without it,
					' neither faixa column can be edited.
					If LocMovimento(Row).campo2 = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
						If CDate6(ArrayAnterior(Row).campo8) < CDate6(glbDtRef) Then
							If ArrayAnterior(Row).campo5 <> value Then
								Call supSMsgBox("Atenção: Movimento com Mês/Ano menor que da folha.", vbExclamation)
							End If
						End If
					End If
					
					' The faixa must exist for the row's structure (campo14) and group (campo11).
					' Empty or "0" is stored as "0".
					If value <> "" And value <> "0" Then
						If ProcuraSalarioFaixa(CShort(Val(LocMovimento(Row).campo14)), CShort(Val(LocMovimento(Row).campo11)), CShort(Val(value)), "") = "" Then
							Call supSMsgBox("Faixa não Cadastrada.", vbExclamation)
							Cancel = True
							Exit Sub
						Else
							LocMovimento(Row).campo5 = value
						End If
					Else
						LocMovimento(Row).campo5 = "0"
					End If
					
					' By this point campo5 already holds the new value, or "0" for empty input.
					If Val(value) > Val(LocMovimento(Row).campo5) Then
						Call supSMsgBox("Faixa Salarial é maior que Faixa Limite.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
				Case TCFaixaFim
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					If LocMovimento(Row).campo2 = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
						If CDate6(ArrayAnterior(Row).campo8) < CDate6(glbDtRef) Then
							If ArrayAnterior(Row).campo6 <> value Then
								Call supSMsgBox("Atenção: Movimento com Mês/Ano menor que da folha.", vbExclamation)
							End If
						End If
					End If
					
					' Same structure and group lookup as the start faixa; an empty or "0" end
					' faixa is stored as "0".
					If value <> "" And value <> "0" Then
						If ProcuraSalarioFaixa(CShort(Val(LocMovimento(Row).campo14)), CShort(Val(LocMovimento(Row).campo11)), CShort(Val(value)), "") = "" Then
							Call supSMsgBox("Faixa não cadastrada.", vbExclamation)
							Cancel = True
							Exit Sub
						Else
							LocMovimento(Row).campo6 = value
						End If
					Else
						LocMovimento(Row).campo6 = "0"
					End If
					' The limit cannot be below the start faixa. For example, a start of 3 and an
					' end of 2 is refused, and so is an empty end (Val 0) whenever campo5 is above
					' zero.
					If Val(value) < Val(LocMovimento(Row).campo5) Then
						Call supSMsgBox("Faixa Limite é menor que Faixa Salarial.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
				Case TCDataInicio
					' Runs before the empty check, so the admission comparison in
					' Verificar_Admissao_Menor_MvtoContrato sees the raw typed value.
					If Verificar_Admissao_Menor_MvtoContrato(value) Then
						Call supSMsgBox("Data de Início do movimento não pode ser menor que a data de admissão.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If value = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					' Day 01 is put in front of the value formatted as month/year, so that a
					' month/year entry is checked as a whole date.
					If Not IsDate6("01/" & Format6(value, "00/0000", 0, 0)) Then
						Call supSMsgBox("M0006 - Data inválida.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If Year(value) < 1753 Then
						Call supSMsgBox("M0006 - Data inválida.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					' The start date is stored before the full-date check below, so a value
					' refused there still stays in campo8.
					LocMovimento(Row).campo8 = value
					
					If Not IsDate6(value) Then
						Call supSMsgBox("Data de início inválida.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					' Two rows with the same cargo (campo1) whose starts fall in the same
					' year/month are refused. For example, rows 1 and 3 both with cargo 12
					' starting in 2024/03 would clash.
					For i = 1 To UBound6(LocMovimento, 1)
						If LocMovimento(i).campo1 = LocMovimento(Row).campo1 And Format6(LocMovimento(i).campo8, "yyyy/mm", 0, 0) = Format6(LocMovimento(Row).campo8, "yyyy/mm", 0, 0) And i <> Row Then
							Call supSMsgBox("Já existe Função com Início neste Mês.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					Next 
					
					' For an existing row already before glbDtRef, a changed date warns. Otherwise
					' a new start earlier than glbDtRef gets its own warning. Both only warn.
					If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
						If CDate6(ArrayAnterior(Row).campo8) < CDate6(glbDtRef) Then
							If ArrayAnterior(Row).campo8 <> value Then
								Call supSMsgBox("Atenção: Movimento com Mês/Ano menor que da folha.", vbExclamation)
							End If
						ElseIf CDate6(LocMovimento(Row).campo8) < CDate6(glbDtRef) Then 
							Call supSMsgBox("Atenção: Data Início menor que a data da folha.", vbExclamation)
						End If
					End If
					
					' Verificar_Intervalos_Grid returns "OK" or the text of the message to show,
					' and any other text cancels the edit.
					X = Verificar_Intervalos_Grid(Row)
					If X <> "OK" Then
						Call supSMsgBox(X, vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
				Case TCDataFim
					' The date checks run before the button-bar test further down, so an invalid
					' end date is reported even when the user clicks the toolbar.
					If Not IsDate6("01/" & Format6(value, "00/0000", 0, 0)) Then
						Call supSMsgBox("M0006 - Data inválida.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If Year(value) < 1753 Then
						Call supSMsgBox("M0006 - Data inválida.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If value = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					' LeituraCargoDesativacao gives the cargo's deactivation date, or a value that
					' is not a date when there is none.
					X = LeituraCargoDesativacao(CShort(Val(LocMovimento(Row).campo1)))
					
					If IsDate6(X) Then
						' And binds tighter than Or, so the edit is refused when the deactivation
						' date falls between start and end, or when the end is on or after it.
						' Dates are compared as yyyy/mm/dd strings, where text order matches date
						' order.
						If Format6(X, "yyyy/mm/dd", 0, 0) >= Format6(LocMovimento(Row).campo8, "yyyy/mm/dd", 0, 0) And Format6(X, "yyyy/mm/dd", 0, 0) <= Format6(value, "yyyy/mm/dd", 0, 0) Or Format6(value, "yyyy/mm/dd", 0, 0) >= Format6(X, "yyyy/mm/dd", 0, 0) Then
							Call supSMsgBox("Cargo com data de desativação em " & X & ".", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					LocMovimento(Row).campo9 = value
					
					If Not IsDate6(value) Then
						Call supSMsgBox("Data de fim inválida.", vbExclamation)
						Cancel = True
						Exit Sub
					ElseIf CDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo9) < CDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo8) Then 
						Call supSMsgBox("A Data Fim não pode ser menor que a Data Início.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					X = Verificar_Intervalos_Grid(Row)
					If X <> "OK" Then
						Call supSMsgBox(X, vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If UBound6(ArrayAnterior, 1) > 0 And Row <= UBound6(ArrayAnterior, 1) Then
						If ArrayAnterior(Row).campo9 <> value Then
							' The limit is the day before glbDtRef. For example, a reference of
							' 01/04/2024 gives 31/03/2024, so an end date in an earlier month
							' warns.
							If CDate6(ArrayAnterior(Row).campo9) < CDate6(DateAdd6("d", -1, glbDtRef)) Then
								Call supSMsgBox("Atenção: Movimento com Mês/Ano menor que da folha.", vbExclamation)
							ElseIf CDate6(LocMovimento(Row).campo9) < CDate6(DateAdd6("d", -1, glbDtRef)) Then 
								Call supSMsgBox("Atenção: Data Fim menor que a data da folha.", vbExclamation)
							End If
						End If
					End If
					
				Case TCLocalizacao
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					' Only S or N is accepted, ignoring case and surrounding spaces, and the value
					' is stored upper-cased.
					If value = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					ElseIf UCase(Trim(value)) <> "S" And UCase(Trim(value)) <> "N" Then 
						Call supSMsgBox("Informe S ou N.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					LocMovimento(Row).campo20 = UCase(value)
					
				Case TCTempoServico
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If value = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					ElseIf UCase(Trim(value)) <> "S" And UCase(Trim(value)) <> "N" Then 
						Call supSMsgBox("Informe S ou N.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					LocMovimento(Row).campo24 = UCase(value)
					
				Case TCTipoFerias
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					
					If value = "0" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					' glbParametro1 holds the tipo de férias currently on the employee's record
					' for glbCdMatricula and glbSqContrato.
					glbParametro1 = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdTipoFerias")
					' The lookup is skipped only when both the new value and the stored one are
					' zero. For example, a blank cell on an employee whose stored type is 0 passes
					' without a check.
					If Not (Val(value) = 0 And Val(glbParametro1) = 0) Then
						glbParametro = BuscaDescricao("InstalacaoFerias", Val(value), "cdTipoFerias", "cdTipoFerias", "")
						If glbParametro = "" Then
							Call supSMsgBox("Tipo de Férias não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
					LocMovimento(Row).campo26 = value
					
				Case TCVinculo
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If Val(value) > 0 Then
						' The new link must differ from the one on the employee's record and must
						' exist in VinculoEmpregaticio.
						locCdVinculo = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdVinculoEmpregaticio")
						If locCdVinculo = Val(value) Then
							Call supSMsgBox("Informe Vínculo Empregatício diferente do cadastro.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
						
						glbParametro = BuscaDescricao("VinculoEmpregaticio", Val(value), "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
						If glbParametro = "" Then
							Call supSMsgBox("Código do Vínculo não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
						
						'Valida vinculo inicial (Evento 2200) e Atualização do Trabalhador(Escopo Individual evento 2204) enviados para o ambiente Produção
						If (funHabilitaeSocial("Eventos", False) And ((eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0)))) Then
							' ValidaMudancaVinculo receives the old and new link codes. A False
							' result blocks the change because earlier worker events have already
							' been sent.
							If (seSocialValida.ValidaMudancaVinculo(locCdVinculo, CShort(Val(value))) = False) Then
								Call supSMsgBox("Existe evento de Trabalhador enviado para o ambiente do eSocial. Só é permitida alteração de Categoria de Trabalhadores de [102, 103, 105, 106, 111] para [101] ou de [101] para [111].", vbExclamation)
								Cancel = True
								Exit Sub
							End If
						End If
					End If
					
					LocMovimento(Row).campo27 = value
					
				Case TCFundo
					If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
					If Val(value) > 0 Then
						' A pension fund is only allowed when the row's link (campo27) has TpINSS
						' E, T or 2. Any other type, including an empty one, is refused.
						glbParametro = BuscaDescricao("VinculoEmpregaticio", Val(LocMovimento(Row).campo27), "cdVinculoEmpregaticio", "TpINSS", "")
						Select Case glbParametro
							Case "E", "T", "2"
							Case Else
								Call supSMsgBox("Vínculo Empresa não é de fundo de previdência.", vbExclamation)
								Cancel = True
								Exit Sub
						End Select
						
						glbParametro = BuscaDescricao("TipoFundoPrevidencia", Val(value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
						If glbParametro = "" Then
							Call supSMsgBox("Código do Fundo Previdência não cadastrado.", vbExclamation)
							Cancel = True
							Exit Sub
						Else
							' A valid fund takes the row's start and end dates (campo8, campo9) as
							' its own period in campo30 and campo31.
							LocMovimento(Row).campo30 = LocMovimento(Row).campo8
							LocMovimento(Row).campo31 = LocMovimento(Row).campo9
							trgMovimentoFuncao.Refresh()
						End If
					Else
						' A fund of zero or blank clears the bank data and the fund period before
						' storing the value.
						LocMovimento(Row).campo29 = "0"
						LocMovimento(Row).campo30 = ""
						LocMovimento(Row).campo31 = ""
						trgMovimentoFuncao.Refresh()
					End If
					LocMovimento(Row).campo28 = value
					
				Case TCDadosBancarios
					' Storing the bank data also makes situation, matrícula, contract and column 4
					' editable again.
					LocMovimento(Row).campo29 = value
					trgMovimentoFuncao.Column(TCSituacao).Editable = True
					trgMovimentoFuncao.Column(TCMatricula).Editable = True
					trgMovimentoFuncao.Column(TCContrato).Editable = True
					trgMovimentoFuncao.Column(4).Editable = True
					
				Case TCDtInicioFundo
					LocMovimento(Row).campo30 = value
					
					
				Case TCDtFimFundo
					LocMovimento(Row).campo31 = value
					
					
			End Select
			
		Catch excSistema As Exception
			
			' Errors from any case, including failed CShort conversions, are passed to
			' supTrataErro. Cancel keeps whatever value it had when the error was raised.
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub
End Class
