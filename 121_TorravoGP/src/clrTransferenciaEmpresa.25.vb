' Supports moving an employee's records from the current company database to a destination company
' database. It looks up transport lines and lotacao codes, and deletes the employee's existing
' rows in the destination before a copy. It also checks grid cells that map locations and street
' addresses between the two companies, builds INSERT statements from source recordsets, and resets
' the form between runs. The methods share state through glf-prefixed fields. glfMsg holds the
' text to report if a step fails, glfDatabaseEmpresaDestino is the destination connection,
' glfNrProcedimento selects date handling, and glfLocalCorr and glfLogradCorr back the mapping
' grids.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUERRO
Imports VBLibrary
Imports VBLibrary.modROTCRIPTO
Imports SULibrary.modSUPARAMETRO
Imports SULibrary.modSUGRID
Imports LayoutsESocial
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modRotinas
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
	Inherits SUControlador

	''' <summary>
	''' Returns cdLinhaTransp when a LinhaTransporte row matches both the company and the line
	''' number, using the current company database globals for the query. It returns an empty string
	''' when there is no match.
	''' </summary>
	Private Function LeituraLinhaTransporteLinha(ByVal PEmpresa As Short, ByVal pLinha As Short, ByVal PDataBase As DAODatabase) As String

		Dim snpLinhaTransp As DAORecordset

		If Not supCreateRecordset($"SELECT cdLinhaTransp
            FROM LinhaTransporte
            WHERE cdEmpresaTransp = {PEmpresa}
            	AND cdLinhaTransp = {pLinha}", 0,
								glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
								TipoRecordset.Snap, glbPlataforma, snpLinhaTransp) Then
			' A failure to open the recordset gives the same empty result as a missing row, so
			' callers cannot tell the two apart.
			Return ""
		End If

		Try
			If Not snpLinhaTransp.EOF Then
				Return snpLinhaTransp("cdLinhaTransp").Value
			End If
		Finally
			' Finally closes the recordset even when the Return inside the Try has already chosen
			' the result.
			snpLinhaTransp.Close()
		End Try

		Return ""

	End Function

	''' <summary>
	''' Like LeituraLinhaTransporteLinha, but the row must also carry the given lotacao. The lotacao
	''' goes through supDuplicaAspas before it is placed inside the quoted literal, while the
	''' numeric keys are put in directly.
	''' </summary>
	Private Function LeituraLinhaTransporteLotacao(ByVal PEmpresa As Short, ByVal pLinha As Short, ByVal PLotacao As String, ByVal PDataBase As DAODatabase) As String

		Dim snpLinhaTransp As DAORecordset

		If Not supCreateRecordset($"SELECT cdLotacao
            FROM LinhaTransporte
            WHERE cdEmpresaTransp = {PEmpresa}
            	AND cdLinhaTransp = {pLinha}
            	AND cdLotacao = '{supDuplicaAspas(PLotacao)}'", 0,
								glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
								TipoRecordset.Snap, glbPlataforma, snpLinhaTransp) Then
			Return ""
		End If

		Try
			If Not snpLinhaTransp.EOF Then
				Return snpLinhaTransp("cdLotacao").Value
			End If
		Finally
			snpLinhaTransp.Close()
		End Try

		Return ""

	End Function

	''' <summary>
	''' Deletes the employee's rows from one table in the destination database. The method sets
	''' glfMsg first so that error handling can name the table.
	''' </summary>
	Private Function LimpaDestino2(ByVal parTabela As String, ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal pPessoa As Double) As Short

		Dim Comando As String

		On Error Resume Next

		' The Short return follows VB conversion: False becomes 0 and True becomes -1. Under On
		' Error Resume Next, execution goes on to the final True assignment even if the delete
		' raises an error.
		LimpaDestino2 = False

		glfMsg = "Erro de Exclusão " & parTabela
		Comando = "DELETE FROM " & parTabela
		' Person-level tables are keyed by CdPessoa, and every other table by matricula plus
		' contract. For example, with table X, matricula 500 and contract 1, the command is
		' "DELETE FROM X WHERE CdMatricula = 500 and sqContrato = 1".
		If parTabela = "Pessoa" Or parTabela = "EnderecoPessoa" Or parTabela = "Dependente" Or parTabela = "Foto" Then
			Comando = Comando & " WHERE CdPessoa = " & pPessoa
		Else
			Comando = Comando & " WHERE CdMatricula = " & PMatricula & " and sqContrato = " & PContrato
		End If
		supCreateRecordset(Comando, 128,
						  glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
						  TipoRecordset.Dynaset, glbPlataforma)

		LimpaDestino2 = True

	End Function

	''' <summary>
	''' Same deletion as LimpaDestino2, with an extra case for HISTORICOTEMPOSERVICO, whose rows may
	''' be keyed either way.
	''' </summary>
	Private Function LimpaDestino(ByVal parTabela As String, ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal pPessoa As Double) As Short

		Dim Comando As String

		On Error Resume Next

		LimpaDestino = False

		glfMsg = $"Erro de Exclusão {parTabela}"
		Comando = $"DELETE FROM {parTabela} WHERE "
		If parTabela = "Pessoa" Or _
		   parTabela = "EnderecoPessoa" Or _
		   parTabela = "Dependente" Or _
		   parTabela = "Foto" Then
			Comando += $"CdPessoa = {pPessoa}"
		ElseIf parTabela = "HISTORICOTEMPOSERVICO" Then
			' Removes rows that match the person or the matricula/contract pair. With pessoa 7,
			' matricula 500 and contract 1, the WHERE clause becomes "CdPessoa = 7 OR (CdMatricula
			' = 500 AND sqContrato = 1)".
			Comando += $"CdPessoa = {pPessoa} OR (CdMatricula = {PMatricula} AND sqContrato = {PContrato})"
		Else
			Comando += $"CdMatricula = {PMatricula} AND sqContrato = {PContrato}"
		End If
		supCreateRecordset(Comando, 128,
						  glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
						  TipoRecordset.Dynaset, glbPlataforma)

		LimpaDestino = True

	End Function

	'##################################################################################
	' LimpaForm
	'
	' LIMPA A FORMA
	' ************************************************************************************

	Private Sub LimpaForm()

		' Resets the controls and the flags that track errors and cancellation, then clears only
		' the fields that belong to the active tab.
		Screen6.MousePointer = 0
		chkcarrega.Visible = False
		chkcarrega.Enabled = True
		cmdCancela.Visible = False
		cmdCancela.Enabled = False

		glfIdTeveOcorrencia = False
		glfAbandona = False
		glfErroDuranteProcessoMatricula = False

		chkAssumirTranferenciaCargo.Checked = False
		chkAssumirTranferenciaNivel.Checked = False
		chkAssumirTranferenciaFaixa.Checked = False
		chkAssumirTranferenciaSalario.Checked = False
		chkEmitir.Checked = False

		If picTabs.Tab = 0 Then
			mskcdEmpresa.Clear()
			glfCdEmpresa = 0
			If Not OptMatricula.Value Then
				txtCdMatriculaIni.Clear()
			End If
			MskCdTipoAdmissao.Clear()
			MskCdTipoDesligamento.Clear()
			' The transfer date defaults to the first day of the reference month, in the form
			' "01/mm/yyyy".
			glfDtTrans = "01/" & Format6(glbDtRef, "mm/yyyy")
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			sbbButtonBar.Buttons("Transfere").Enabled = False
		End If

		If picTabs.Tab = 1 Then
			If FraSelecao.Visible Then
				If OptMatricula.Enabled Then
					If OptMatricula.Value Then
						' The array is cut back to index 0, and one blank line is added. The
						' grid's Rows value then follows the array's upper bound so the grid and
						' the array stay in step. The grid is positioned on the last line only
						' when a line exists.
						ReDim glfMatricula(0)
						TrgMatricula.Clear()
						IncluiNovaLinhaMatricula()
						TrgMatricula.Rows = UBound6(glfMatricula)
						If UBound6(glfMatricula) > 0 Then
							supTGPosicionaUltimaLinha(TrgMatricula)
						End If
					End If
				End If
				If OptFilial.Enabled Then
					If OptFilial.Value Then
						ReDim glfFilial(0)
						TrgFilial.Clear()
						IncluiNovaLinhaFilial()
						TrgFilial.Rows = UBound6(glfFilial)
						If UBound6(glfFilial) > 0 Then
							supTGPosicionaUltimaLinha(TrgFilial)
						End If
					End If
				End If
				If optLotacao.Enabled Then
					If optLotacao.Value Then
						ReDim glfLotacao(0)
						trgLotacao.Clear()
						IncluiNovaLinhaLotacao()
						trgLotacao.Rows = UBound6(glfLotacao)
						If UBound6(glfLotacao) > 0 Then
							supTGPosicionaUltimaLinha(trgLotacao)
						End If
						txtCdMatriculaIni.Enabled = True
					End If
				End If
				' Re-enables each selection option after its list has been cleared, so the user
				' can choose a mode again.
				If OptFilial.Enabled = False Then
					OptFilial.Enabled = True
				End If
				If OptMatricula.Enabled = False Then
					OptMatricula.Enabled = True
				End If
				If optLotacao.Enabled = False Then
					optLotacao.Enabled = True
				End If
			End If

			' The filial list is cleared here even when FraSelecao is hidden.
			If OptFilial.Value Then
				ReDim glfFilial(0)
				TrgFilial.Clear()
				IncluiNovaLinhaFilial()
				TrgFilial.Rows = UBound6(glfFilial)
				If UBound6(glfFilial) > 0 Then
					supTGPosicionaUltimaLinha(TrgFilial)
				End If
				txtCdMatriculaIni.Enabled = True
			End If
			OptGeral.Enabled = True
			OptFilial.Enabled = True
			OptMatricula.Enabled = True
		End If

		' Taken together, these lines leave txtCdMatriculaIni enabled and empty, and the matricula
		' grid reset, whatever tab is active.
		If OptMatricula.Value = False Then
			txtCdMatriculaIni.Enabled = True
		End If
		txtCdMatriculaIni.Enabled = True
		txtCdMatriculaIni.Clear()
		ReDim glfMatricula(0)
		TrgMatricula.Clear()
		IncluiNovaLinhaMatricula()
		TrgMatricula.Rows = UBound6(glfMatricula)

		If picTabs.Tab = 2 Then
			InicializaArrays()
			mskcdFiltro.Clear()
			txtnmFiltro.Clear()
			chkGravaFiltro.Checked = False
			glfCarga = False
		End If

		If picTabs.Tab = 3 Then
			mskCdFilial.Clear()
			mskCdLocal.Clear()
			mskCdCargo.Clear()
			mskCdVinculo.Clear()
			mskCdFuncao.Clear()
		End If

		mskcdFiltro.Enabled = True
		txtnmFiltro.Enabled = True
		cboTabelas.Enabled = True
		' chkGravaFiltro starts disabled after a reset.
		chkGravaFiltro.Enabled = False

	End Sub

	''' <summary>
	''' Validates one cell edit in the location correspondence grid TrgCorr. Setting Cancel to True
	''' rejects the value. Column 1 is looked up through the current company database globals.
	''' Column 3 is looked up through the glfDatabaseEmpresaDestino connection.
	''' </summary>
	Private Sub Valida_Locais(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

		'Esta função valida a informação do usuário.

		Dim i As Integer

		Try

			Select Case Col

				Case 1
					'Local da Empresa de Destino
					If Value <> "" Then
						' An empty lookup result means the location was not found. The description
						' goes into campo2, and the code goes into campo1 only after every check
						' passes.
						glfLocalCorr(Row).campo2 = ProcuraLocal1(Value, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
						'Como deve ser sempre um local existente na empresa de DESTINO.
						If glfLocalCorr(Row).campo2 = "" Then
							supSMsgBox("Local não cadastrado!", vbExclamation)
							Cancel = True
							Exit Sub
						Else
							' The array is walked from index 1, and rows are compared by Val. "05"
							' and "5" therefore count as the same location, while the row being
							' edited is skipped.
							For i = 1 To UBound6(glfLocalCorr, 1)
								If glfLocalCorr(i).campo1 <> "" Then
									If Val(glfLocalCorr(i).campo1) = Val(Value) And i <> Row Then
										supSMsgBox("Local já informado!", vbExclamation)
										Cancel = True
										Exit Sub
									End If
								End If
							Next
							glfLocalCorr(Row).campo1 = Value
							TrgCorr.Refresh()
						End If
					End If


				Case 3
					'Local da Empresa de Origem
					If Value <> "" Then
						' Column 3 has no duplicate check, so the same location may appear on
						' several rows.
						glfLocalCorr(Row).campo4 = ProcuraLocal1(Value, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
						'Como deve ser sempre um local existente na empresa de origem.
						If glfLocalCorr(Row).campo4 = "" Then
							supSMsgBox("Local não cadastrado!", vbExclamation)
							Cancel = True
							Exit Sub
						Else
							glfLocalCorr(Row).campo3 = Value
							TrgCorr.Refresh()
						End If
					End If


			End Select

		Catch ex As Exception
			' Any exception is passed to supTrataErro. The edit is then left uncancelled.
			supTrataErro(Err)
		End Try

	End Sub

	''' <summary>
	''' Validates street codes in trgCorr1. Column 4 uses campo1 to campo5 with
	''' modGPLIB.ProcuraLogradouro. Column 9 uses campo6 to campo10 with ProcuraLogradouroDestino.
	''' </summary>
	Private Sub Logradouro(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

		Dim i As Integer

		Select Case Col

			Case 4
				'Logradouro
				If Value <> "" Then
					' The country, state and municipality checks read the row at
					' trgCorr1.RowIndex, while the lookup and the storing use Row. The two are
					' expected to be the same grid row.
					If Val(glfLogradCorr(trgCorr1.RowIndex).campo1) = 0 Then
						supSMsgBox("País deve ser Informado!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If Val(glfLogradCorr(trgCorr1.RowIndex).campo2) = 0 Then
						supSMsgBox("UF deve ser Informada!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If Val(glfLogradCorr(trgCorr1.RowIndex).campo3) = 0 Then
						supSMsgBox("Município deve ser Informado!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					glfLogradCorr(Row).campo5 = modGPLIB.ProcuraLogradouro(glfLogradCorr(Row).campo1, glfLogradCorr(Row).campo2, glfLogradCorr(Row).campo3, Value)
					If glfLogradCorr(Row).campo5 = "" Then
						supSMsgBox("Logradouro não cadastrado!", vbExclamation)
						Cancel = True
						Exit Sub
					Else
						For i = 1 To UBound6(glfLogradCorr, 1)
							If glfLogradCorr(i).campo4 <> "" Then
								' A street counts as a duplicate only when its code, country,
								' state and municipality all match another row. The same code
								' under a different municipality is accepted.
								If Val(glfLogradCorr(i).campo4) = Val(Value) And Val(glfLogradCorr(i).campo1) = Val(glfLogradCorr(trgCorr1.RowIndex).campo1) And Val(glfLogradCorr(i).campo2) = Val(glfLogradCorr(trgCorr1.RowIndex).campo2) And Val(glfLogradCorr(i).campo3) = Val(glfLogradCorr(trgCorr1.RowIndex).campo3) And i <> Row Then
									supSMsgBox("Logradouro já informado!", vbExclamation)
									Cancel = True
									Exit Sub
								End If
							End If
						Next
						glfLogradCorr(Row).campo4 = Value
						trgCorr1.Refresh()
					End If
				End If


			Case 9
				'Logradouro da Empresa de Origem
				If Value <> "" Then
					If Val(glfLogradCorr(trgCorr1.RowIndex).campo6) = 0 Then
						supSMsgBox("País deve ser Informado!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If Val(glfLogradCorr(trgCorr1.RowIndex).campo7) = 0 Then
						supSMsgBox("UF deve ser Informada!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If Val(glfLogradCorr(trgCorr1.RowIndex).campo8) = 0 Then
						supSMsgBox("Município deve ser Informado!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					' Column 9 stores the description in campo10 and the code in campo9. It runs
					' no duplicate check.
					glfLogradCorr(Row).campo10 = ProcuraLogradouroDestino(glfLogradCorr(Row).campo6, glfLogradCorr(Row).campo7, glfLogradCorr(Row).campo8, Value)
					If glfLogradCorr(Row).campo10 = "" Then
						supSMsgBox("Logradouro não cadastrado!", vbExclamation)
						Cancel = True
						Exit Sub
					Else
						glfLogradCorr(Row).campo9 = Value
						trgCorr1.Refresh()
					End If
				End If


		End Select

	End Sub

	''' <summary>
	''' Formats a cargo and salary range pairing. ProcuraCargoFaixaForm returns an empty string when
	''' there is no pairing, or "faixa@text". A non-empty result must contain "@". For example,
	''' "12@Analista" splits into faixa "12" and text "Analista". A nonzero POpcao then gives
	''' EditaFaixaSalarial(...) &amp; " - Analista", while zero gives only the formatted range.
	''' </summary>
	Private Function MontaCargoFaixaForm(ByVal pCargo As String, ByVal PNivelCargo As String, ByVal PEstrutura As Short, ByVal PGrupoFaixaSalarial As String, ByVal PSequenciaFaixa As Short, ByVal POpcao As Short, ByVal PEmpresa As DAODatabase, ByVal PEmpresaODBC As DAODatabase) As String


		Dim wEstrutura As Short
		Dim wCdFaixa As String
		Dim Retorno As String

		Retorno = ProcuraCargoFaixaForm(pCargo, PNivelCargo, PEstrutura, PGrupoFaixaSalarial, PSequenciaFaixa, PEmpresa, PEmpresaODBC)
		If Retorno = "" Then
			'Não existe um relacionamento entre faixa e cargo
			MontaCargoFaixaForm = ""
		Else
			wEstrutura = PEstrutura
			wCdFaixa = Mid(Retorno, 1, InStr(Retorno, "@") - 1)
			Retorno = Mid(Retorno, InStr(Retorno, "@") + 1)
			If POpcao <> 0 Then
				MontaCargoFaixaForm = EditaFaixaSalarial(wEstrutura, wCdFaixa, PEmpresa, PEmpresaODBC) & " - " & Retorno
			Else
				MontaCargoFaixaForm = EditaFaixaSalarial(wEstrutura, wCdFaixa, PEmpresa, PEmpresaODBC)
			End If
		End If

	End Function

	''' <summary>
	''' Builds an INSERT that copies the current row of snpTabelaOrigem into a table with the same
	''' name. It turns each field into a SQL literal according to the field's name or type code.
	''' </summary>
	Private Function MontaInsert(snpTabelaOrigem As DAORecordset, _
						parNomeTabela As String) As String

		'# Monta cláusula insert de uma tabela genérica
		'# snp_tabela_origem:  recordset

		Dim iColuna As Integer
		Dim lMontaInsert() As String
		Dim lDataHoje As String

		' Each value slot is indexed by the field's OrdinalPosition, so the array holds one entry
		' per field.
		ReDim lMontaInsert(snpTabelaOrigem.Fields.Count - 1)

		'Pega a data de hoje
		lDataHoje = String.Format("'{0:MM-dd-yyyy}'", DateTime.Now)

		For Each lCampoTabela As DAOField In snpTabelaOrigem.Fields

			' Columns named in the first Select Case get fixed values and skip the handling by
			' type code. IdCalculoRetroFuncionarioPagto is written as null only when it is 0.
			iColuna = lCampoTabela.OrdinalPosition
			Select Case lCampoTabela.Name
				Case "ID_FILIAL_ENTIDADEEDUCATIVA"
					lMontaInsert(iColuna) = "NULL"
					Continue For

				Case "incFisMen"
					lMontaInsert(iColuna) = "''"
					Continue For

				Case "CD_MATRICULA_ESOCIAL"
					lMontaInsert(iColuna) = $"'{supDuplicaAspas(RecuperarMatriculaEsocial())}'"
					Continue For

				Case "IdCalculoRetroFuncionarioPagto"
					If lCampoTabela.Value = 0 Then
						lMontaInsert(iColuna) = "null"
					End If
					Continue For

			End Select

			'# Trata dependendo do tipo de campos
			Select Case lCampoTabela.Type
				Case 1
					' For code 1 the value is placed unquoted, with NULL for a null value.
					lMontaInsert(iColuna) = If(IsNull(lCampoTabela.Value), "NULL", lCampoTabela.Value)
				Case 2, 3, 4, 5, 6, 7, 20, 21
					' Number codes go through supConverteNumeroFormatoAmericano, and a null value
					' becomes 0.
					lMontaInsert(iColuna) = modSUSQL.supConverteNumeroFormatoAmericano(If(IsNull(lCampoTabela.Value), 0, lCampoTabela.Value))
				Case 10, 12, 18
					' Text codes are quoted after supDuplicaAspas, and a null value becomes a
					' single space rather than NULL.
					lMontaInsert(iColuna) = $"'{supDuplicaAspas(If(IsNull(lCampoTabela.Value), " ", lCampoTabela.Value))}'"
				Case 15
					' For code 15, both null and empty values become NULL.
					If modComum.IsNullOrEmpty(lCampoTabela.Value) Then
						lMontaInsert(iColuna) = "NULL"
					Else
						lMontaInsert(iColuna) = $"'{supDuplicaAspas(lCampoTabela.Value)}'"
					End If
				Case 11
					If snpTabelaOrigem.Fields(lCampoTabela.Name).FieldSize = 0 Then
						' A zero-size field of code 11 is written as the literal marker
						' "%$Binario:0/0$%".
						lMontaInsert(iColuna) = "%$Binario:0/0$%"
					End If
				Case 8, 23
					Dim lNomeCampo As String = UCase(lCampoTabela.Name)

					' For procedures 2010, 2080 and 76, the start-date columns and DTVALIDADE are
					' replaced by today's date, built as 'MM-dd-yyyy', when the matching Assumir
					' checkbox is ticked. DTVALIDADE follows the salary checkbox under 2080 and
					' the cargo checkbox under 2010. Under 76 it is treated like any other date.
					If glfNrProcedimento = 2010 Or glfNrProcedimento = 2080 Or glfNrProcedimento = 76 Then

						If lNomeCampo = "DTVALIDADE" And glfNrProcedimento = 2080 Then
							If chkAssumirTranferenciaSalario.Checked Then
								lMontaInsert(iColuna) = lDataHoje
							Else
								lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
							End If
						ElseIf lNomeCampo = "DTVALIDADE" And glfNrProcedimento = 2010 Then
							If chkAssumirTranferenciaCargo.Checked Then
								lMontaInsert(iColuna) = lDataHoje
							Else
								lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
							End If
						ElseIf lNomeCampo = "DTINICIOCARGO" Then
							If chkAssumirTranferenciaCargo.Checked Then
								lMontaInsert(iColuna) = lDataHoje
							Else
								lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
							End If
						ElseIf lNomeCampo = "DTINICIONIVEL" Then
							If chkAssumirTranferenciaNivel.Checked Then
								lMontaInsert(iColuna) = lDataHoje
							Else
								lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
							End If
						ElseIf lNomeCampo = "DTINICIOFAIXA" Then
							If chkAssumirTranferenciaFaixa.Checked Then
								lMontaInsert(iColuna) = lDataHoje
							Else
								lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
							End If
						ElseIf IsNull(lCampoTabela.Value) Then
							lMontaInsert(iColuna) = "NULL"
						Else
							lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
						End If

					ElseIf IsNull(lCampoTabela.Value) Then
						lMontaInsert(iColuna) = "NULL"
					ElseIf (lNomeCampo = "DTGERACAO") Or (lNomeCampo = "DTGRAVACAO") Then
						lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy hh:mm:ss}'"
					Else
						lMontaInsert(iColuna) = $"'{lCampoTabela.Value:MM/dd/yyyy}'"
					End If
				Case Else
					' An unhandled type code is recorded through CarregaOcorrencia against the
					' current matricula and contract. Its slot is left unset and the loop goes on.
					glfMsg = $"ERRO - Tabela {parNomeTabela}: Não foi possível processar o campo '{lCampoTabela.Name}', que possui tipo de dado '{lCampoTabela.Type}'."
					CarregaOcorrencia(glfCdMatricula, glfSqContrato)
			End Select
		Next lCampoTabela

		'Popula a global com o nome da tabela, foi colocado aqui para evitar passagem de parametros
		glfNomeTabela = parNomeTabela

		' Column names come from enumerating Fields, and values come from the array ordered by
		' ordinal. Fields A and B therefore give "INSERT INTO T (A,B) VALUES (...)".
		MontaInsert = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", parNomeTabela, String.Join(",", snpTabelaOrigem.Fields.Select(Function(f) f.Name)), String.Join(",", lMontaInsert))

	End Function

	'##################################################################################
	' mskCdCargo_Leave
	'
	' VALIDA CARGO DESTINO
	' ************************************************************************************
	Public Sub mskCdCargo_Leave()


		' Validates the destination cargo when the field loses focus. An empty entry becomes "0",
		' and zero is accepted with no description. Any other code needs glfCdEmpresa to be set
		' and must exist in the destination database. Otherwise a message is shown and
		' supVoltaCampo returns the user to the field.
		Try

			'Se o foco foi para as abas não faz nada
			If MyBase.Form.ActiveControl6 Is picTabs Then Exit Sub
			If Not supValidaCampo(mskCdCargo) Then Exit Sub

			'Verifica se foi digitado algum numero
			If mskCdCargo.Text = "" Then
				mskCdCargo.Text = "0"
			End If

			'Limpa a descrição do Cargo
			mskCdCargo.Description = ""

			'verifica se foi informado algum numero
			If Val(mskCdCargo.Text) = 0 Then Exit Sub

			'Verifica se empresa está preenchido
			If glfCdEmpresa = 0 Then
				supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
				Exit Sub
			End If

			mskCdCargo.Description = LeituraCargo(mskCdCargo.Text, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)

			If mskCdCargo.Description = "" Then
				supSMsgBox("Cargo não cadastrado!", vbExclamation)
				supVoltaCampo(mskCdCargo)
				Exit Sub
			End If

		Catch ex As Exception
			supTrataErro(Err)
		End Try

	End Sub

End Class
