' Deletes functional indicator assignments for employees inside one database transaction, and
' closes or removes the matching indicator history. The delete handler chooses one of three paths
' from the option buttons: a value-mode path that hands off to GravaSeleciona, a whole-matricula
' path that removes every indicator row for the matricula and contract, and a per-entry path
' driven by the glfMovimento array. Both database paths then walk glfMovimento again to end open
' history periods, commit, and clear the form. A statement that reports failure rolls back and
' exits without clearing the form; an exception rolls back, is rethrown, and reaches supTrataErro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SUControls


Partial Public Class clrMovimentoIndicadorFuncional
	Inherits SULibrary.SUControlador

	''' <summary>
	''' The delete handler reads these controls: optValor and optMatricula choose the path,
	''' mskSqContrato supplies the contract number, and txtNmFuncionario appears only in the log
	''' text.
	''' </summary>
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents optValor As ISUOptionButton
	Public WithEvents optMatricula As ISUOptionButton
	Public WithEvents mskSqContrato As ISUMask
	Public WithEvents txtNmFuncionario As ISUMask

	Public Sub sbbButtonBar_Exclui()

		Try

			If Not modSULIB.supConfirmaExclusao Then
				Exit Sub
			End If

			' In value mode the deletion goes to GravaSeleciona(False) before the authorization
			' check and without opening a transaction here.
			If optValor.Value Then
				GravaSeleciona(False)
				Exit Sub
			End If

			If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
				Exit Sub
			End If

			' Everything up to supCommitTrans runs in one transaction, so each failure branch
			' calls supRollback before leaving; leaving without it would keep the transaction
			' open.
			supBeginTrans()

			Try

				Dim rs As DAORecordset
				Dim li_i As Integer

				If optMatricula.Value Then

					' Removes every indicator row of the current matricula and contract at once;
					' Val returns 0 for a blank or non-numeric contract field, so the filter then
					' targets contract 0.
					If Not supCreateRecordset("DELETE FROM IndicadorFuncionalFuncionario " &
										  "WHERE cdMatricula = " & glfCdMatricula & " " &
											"AND sqContrato = " & Val(mskSqContrato.Text),
										  0,
										  glbDataBaseEmpresa,
										  glbDatabaseEmpresaODBC,
										  TipoRecordset.Snapshot,
										  glbPlataforma) Then
						supRollback()
						Exit Sub
					End If

					modFILTRO.DeletaFiltroResultadoCod(glfCdMatricula, Val(mskSqContrato.Text), 46)

					glfDescricaoLog = "EXC IndicadorFuncionalFuncionario - Matrícula:" & glfCdMatricula
					glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & mskSqContrato.Text
					glfDescricaoLog = glfDescricaoLog & " ;Pessoa:" & txtNmFuncionario.Text

					If glfViaRegContrato Then
						If Not supLogAtualizacao(True, glfDescricaoLog) Then

						End If
					Else
						supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
					End If

					modLOG.GravaLogCadastroAtualizacao(11, "EXC", 10, glfCdMatricula & " " & mskSqContrato.Text, "", "", "")

				Else

					' Each column of glfMovimento is one entry: row 1 holds the displayed
					' matricula, row 2 the contract, row 3 the person shown in the log, row 6 the
					' indicator and row 8 the sequence. Columns with an empty matricula are
					' skipped.
					For li_i = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)

						If glfMovimento(1, li_i) <> "" Then
							' Drops the second-to-last character of the displayed matricula, e.g.
							' "1234-5" (length 6) becomes "1234" & "5" = "12345". This overwrites
							' the shared glfCdMatricula, and the next line overwrites glbCdPessoa.
							glfCdMatricula = Mid$(glfMovimento(1, li_i), 1, VB6Methods.Len6(glfMovimento(1, li_i)) - 2) & Mid$(glfMovimento(1, li_i), VB6Methods.Len6(glfMovimento(1, li_i)), 1)
							glbCdPessoa = BuscaInformacaoFuncionario(glfCdMatricula, glfMovimento(2, li_i), "cdPessoa")

							' The key includes cdPessoa, indicator and sequence, so only the one
							' selected assignment row is removed.
							If Not supCreateRecordset("DELETE FROM IndicadorFuncionalFuncionario " &
												  "WHERE cdPessoa = " & glbCdPessoa & " " &
													 "AND CdMatricula = " & glfCdMatricula & " " &
													 "AND sqContrato = " & glfMovimento(2, li_i) & " " &
													 "AND cdIndicador = " & glfMovimento(6, li_i) & " " &
													 "AND nrSequencia = " & glfMovimento(8, li_i),
											  0,
											  glbDataBaseEmpresa,
											  glbDatabaseEmpresaODBC,
											  TipoRecordset.Snapshot,
											  glbPlataforma) Then
								supRollback()
								Exit Sub
							End If

							'TRECHO PARA VALIDAR REGISTRO DE FILTRO
							modFILTRO.DeletaFiltroResultadoCod(glfCdMatricula, CShort(glfMovimento(2, li_i)), 46)


							glfDescricaoLog = "EXC IndicadorFuncionalFuncionario - Matrícula:" & glfMovimento(1, li_i)
							glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfMovimento(2, li_i)
							glfDescricaoLog = glfDescricaoLog & " ;Pessoa:" & glfMovimento(3, li_i)
							glfDescricaoLog = glfDescricaoLog & " ;Indicador:" & glfMovimento(6, li_i)
							glfDescricaoLog = glfDescricaoLog & " ;Sequência:" & glfMovimento(8, li_i)

							If glfViaRegContrato Then
								If Not supLogAtualizacao(True, glfDescricaoLog) Then

								End If
							Else
								supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
							End If

							' The audit key uses the contract typed in mskSqContrato, not the
							' entry's own contract from row 2.
							modLOG.GravaLogCadastroAtualizacao(11, "EXC", 9, glfCdMatricula & " " & mskSqContrato.Text, "", "cdIndicador = " & glfMovimento(6, li_i), "")
						End If
					Next

				End If

				'Exclui os registros de historico
				For li_i = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)

					' This history pass runs after either delete path and reads glfMovimento in
					' both, so matricula mode also depends on these entries; entries with a blank
					' sequence (row 8) are skipped.
					If glfMovimento(1, li_i) <> "" Then
						glfCdMatricula = Mid$(glfMovimento(1, li_i), 1, VB6Methods.Len6(glfMovimento(1, li_i)) - 2) & Mid$(glfMovimento(1, li_i), VB6Methods.Len6(glfMovimento(1, li_i)), 1)
						glbCdPessoa = BuscaInformacaoFuncionario(glfCdMatricula, glfMovimento(2, li_i), "cdPessoa")

						If Trim(glfMovimento(8, li_i)) <> "" Then

							' Fetches the entry's open period (dtFim IS NULL); rs is closed in the
							' Finally below only when this call has succeeded.
							If Not supCreateRecordset("SELECT * FROM HistoricoIndicadorFuncional " &
												  "WHERE cdMatricula = " & glfCdMatricula & " " &
												  "AND sqContrato = " & CShort(glfMovimento(2, li_i)) & " " &
												  "AND cdIndicador = " & glfMovimento(6, li_i) & " " &
												  "AND nrSequencia = " & glfMovimento(8, li_i) & " " &
												  "AND dtFim IS NULL",
											   0,
											   glbDataBaseEmpresa,
											   glbDatabaseEmpresaODBC,
											   TipoRecordset.Dynaset,
											   glbPlataforma, rs) Then
								supRollback()
								Exit Sub
							End If

							Try
								If Not rs.EOF Then
									' A period that started on the reference date is deleted
									' outright. An older one is closed on the day before glbDtRef,
									' e.g. a reference date on the 15th writes dtFim for the 14th
									' in mm/dd/yyyy form.
									If rs("dtInicio").Value = VB6Methods.CDate6(glbDtRef) Then
										If Not supCreateRecordset("DELETE FROM HistoricoIndicadorFuncional" &
																" WHERE cdPessoa = " & rs("cdPessoa").Value & "" &
																	" AND cdMatricula = " & rs("cdMatricula").Value & "" &
																	" AND sqContrato = " & rs("Sqcontrato").Value & "" &
																	" AND cdIndicador = " & rs("cdIndicador").Value & "" &
																	" AND nrSequencia = " & rs("nrSequencia").Value & "" &
																	" AND dtInicio = '" & VB6Methods.Format6(rs("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'" &
																	" AND dtFim IS NULL",
														  0,
														  glbDataBaseEmpresa,
														  glbDatabaseEmpresaODBC,
														  TipoRecordset.Snapshot,
														  glbPlataforma) Then
											supRollback()
											Exit Sub
										End If
									Else
										' Only the current row of rs is examined, so if several
										' open periods match, only that one is changed.
										If Not supCreateRecordset("UPDATE HistoricoIndicadorFuncional SET " &
																 "dtFim = '" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "'" &
														 " WHERE cdMatricula = " & rs("cdMatricula").Value & "" &
															 " AND sqContrato = " & rs("Sqcontrato").Value & "" &
															 " AND cdIndicador = " & rs("cdIndicador").Value & "" &
															 " AND nrSequencia = " & rs("nrSequencia").Value & "" &
															 " AND dtInicio = '" & VB6Methods.Format6(rs("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "'",
														 0,
														 glbDataBaseEmpresa,
														 glbDatabaseEmpresaODBC,
														 TipoRecordset.Snapshot,
														 glbPlataforma) Then
											supRollback()
											Exit Sub
										End If

									End If
								End If
							Finally
								rs.Close()
							End Try
						End If
					End If
				Next

				' Commits only after both the delete pass and the history pass have succeeded.
				supCommitTrans()
			Catch ex As Exception
				' Rolls back, then rethrows so the outer handler reports the error through
				' supTrataErro.
				supRollback()
				Throw
			End Try

			' After a successful commit the form is cleared; it is also closed only when opened
			' via contract registration in matricula mode.
			If glfViaRegContrato And optMatricula.Value Then

				Limpa_form()
				supFechaForm()

			Else

				Limpa_form()

			End If

		Catch ex As Exception

			supTrataErro(Err, Nothing)

		End Try

	End Sub

End Class
