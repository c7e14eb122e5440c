' Validates one parsed import record of contract function changes. When every check passes, it
' inserts the record into the table chosen in cboTabela and regenerates the salary history.
' AlimentaTabela walks the field array TabTabelaDBArquivo in layout order, building the insert's
' column list and value list while checking each field against lookup lists and database rows.
' Several checks read values left by earlier fields, so the relative order of the matricula,
' contract, situation, titular, cargo, function, structure, group and band columns matters. A
' failed check writes one line to the error file glfNumeroArquivoErro, adds one to glbTotalErros
' and leaves, so nothing is inserted for that record.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrImportacaoMvContrato
	Inherits SUControlador


	''' <summary>
	''' Works on the record currently loaded in TabTabelaDBArquivo. glbTotalRegistros supplies the
	''' record number printed in every error line, and results of queries opened without an explicit
	''' recordset are read through glbSnapShot.
	''' </summary>
	Private Sub AlimentaTabela()

		' Holds the employee's current placement for the cdfuncao check and, after the loop, the
		' Funcionario row whose cdPessoa is read.
		Dim prsFuncao As DAORecordset
		' The titular matricula and the substitution flag are set by the cdmatriculatitular column
		' and read later by sqcontratotitular. fgnInSubstitui is -1 only when the contract
		' situation allows substitution.
		Dim fgmCdMatriculaTitular As Integer
		Dim fgnInSubstitui As Short
		' The cargo code from the cdfuncao column. The cdfuncaocargo check passes it to
		' BuscaFuncaoCargo, so it is still 0 if cdfuncaocargo comes first in the layout.
		Dim fgnCdCargo As Short
		Dim fgnCdLocal As Short
		Dim fgnCdMotivo As Short
		' The structure check reads the group as it stands at that moment, which is 0 unless the
		' group column was processed earlier. The limit band lookup reads both values.
		Dim fgnCdGrupoFaixaSalarial As Short
		Dim fgnCdEstruturaSalarial As Short
		' Loop index over the field array; TrataErro also uses it to name the field that failed.
		Dim fgcContadorCampo As Short

		' Converted value of the current numeric or date field, appended to the value list after
		' the type switch. Depending on tpCampo it holds a Short, Integer, Decimal, Double or a
		' #mm/dd/yyyy# literal string.
		Dim fgnCValor As Object = Nothing
		Dim fgnNrSequenciaFaixa As Object = Nothing
		' Structure and group as read from their columns, passed through Val when later columns
		' build their SalarioFaixa queries.
		Dim fgfCdEstruturaSalarial As Object = Nothing
		Dim fgfCdGrupoFaixaSalarial As Object = Nothing
		' fgnDtInicio holds the start date as a #mm/dd/yyyy# SQL literal. fgnDtInicioGp and
		' fgnDtFimGp hold the start and end dates as written in the record, for comparison and for
		' GeraHistoricoSalarial.
		Dim fgnDtInicio As Object = Nothing
		Dim fgnDtInicioGp As Object = Nothing
		Dim fgnDtFimGp As Object = Nothing

		Dim fgnDiaInicio As String = ""
		Dim fgnMesInicio As String = ""
		Dim fgnAnoInicio As String = ""

		' Working copy of a field's text while it is padded and cut to its byte window.
		Dim fgcConteudo As String = ""
		Dim fgnCdCampo As String = ""
		' Comma-terminated column list and value list built in step, one entry per field; the last
		' comma of each is removed when the insert is assembled.
		Dim fgcTabelaCampo As String = ""
		Dim fgnValor As String = ""
		' The current date field as originally written, taken from the informed value when that is
		' a date, else from the content.
		Dim fgnDtInicioFunc As String = ""
		Dim fgnNValor As String = ""
		Dim fgcValorCampo As String = ""
		' Situation and function code are kept as text, for splicing into later SQL and for
		' comparing with the employee's current record.
		Dim fgnCdSituacaoContrato As String = ""
		Dim fgnCdFuncaoCargo As String = ""
		Dim fgnTpPagtoFuncao As String = ""

		' Employee's current cargo and function, read for the cdfuncao check.
		Dim fgnCdCargoAtual As Short
		Dim hdnCdFuncaoCargo As String = ""

		Dim fgnSQL As String

		Dim fgmNrLotacao As Integer = Nothing

		' Date mask and start positions of the second and third date parts, derived from the
		' chosen date order and the year width.
		Dim fgnMascaraData As String
		Dim fgnPosicaoSegundo As Short
		Dim fgnPosicaoTerceiro As Short

		' Each code gives the order of day (D), month (M) and year (A). With a four-digit year,
		' DAM gives the mask 00/0000/00 with the third part starting at 7; with two digits it
		' gives 00/00/00 and 5. Orders starting with the year also set the second part's start to
		' 5 or 3.
		Select Case cboFormatoDataO.Text
			Case "DMA"
				fgnMascaraData = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
			Case "DAM"
				fgnMascaraData = "00/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
				fgnPosicaoTerceiro = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "MDA"
				fgnMascaraData = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
			Case "MAD"
				fgnMascaraData = "00/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
				fgnPosicaoTerceiro = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "ADM"
				fgnMascaraData = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00/00"
				fgnPosicaoSegundo = If(chkAno4Digitos.Value <> 0, 5, 3)
				fgnPosicaoTerceiro = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "AMD"
				fgnMascaraData = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00/00"
				fgnPosicaoSegundo = If(chkAno4Digitos.Value <> 0, 5, 3)
				fgnPosicaoTerceiro = If(chkAno4Digitos.Value <> 0, 7, 5)
			Case "AM"
				fgnPosicaoSegundo = If(chkAno4Digitos.Value <> 0, 5, 3)
		End Select

		' From here on, any runtime error jumps to TrataErro, which logs it against the record.
		' The mask setup above runs before this handler is installed.
		On Error GoTo TrataErro

		fgnValor = ""
		fgnCdCampo = ""
		fgcTabelaCampo = ""

		' Matricula and contract are shared fields, filled when the loop meets their columns.
		' Clearing them stops a record without those columns from reusing the previous record's
		' values.
		glfSqMovimento = 0
		glfCdMatricula = 0
		glfSqcontrato = 0

		fgnNValor = ""

		' Start of a MovimentoFuncao lookup whose conditions are appended by the cdmatricula and
		' sqcontrato cases at the end of the loop. cdmatricula must therefore precede sqcontrato,
		' or the text after where would begin with and.
		glfSQL = "Select * from MovimentoFuncao where "

		' Runs over array entries 1 to UBound, so the field table is used one-based and entry 0 is
		' never read.
		For fgcContadorCampo = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
			fgnCdCampo = TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampo
			fgcTabelaCampo = fgcTabelaCampo & fgnCdCampo & ","

			' A missing contract sequence defaults to 01. This later becomes contract 1 in
			' glfSqcontrato and in the MovimentoFuncao lookup.
			If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = "" Then
				If LCase(fgnCdCampo) = "sqcontrato" Then
					TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = "01"
				End If
			End If

			' Empty fields still get a value so the column and value lists stay aligned: null for
			' dates (type 8), a single space for text types 10 and 12, and 0 for every other type.
			If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = "" Then
				Select Case TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo
					Case 8
						fgnValor = fgnValor & "null,"
					Case 10, 12
						fgnValor = fgnValor & "' ',"
					Case Else
						fgnValor = fgnValor & "0,"
				End Select
			Else
				' Slicing by position applies only when a field separator is set and the field has
				' a start position; otherwise the content is used as it stands.
				If Trim(txtSeparadorCampo.Text) <> "" Then
					If CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inPosicaoInicial) > 0 Then
						fgcConteudo = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo

						' Content shorter than the end of its window is padded first so Mid$
						' cannot come up short. Text types get trailing spaces and other types
						' leading zeros. For example, content 12 with start 1 and length 4 becomes
						' 0012 for a numeric field and "12  " for text.
						If Len6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo) < CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inQtdadeBytes) - 1 Then
							If TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo = 10 Or TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo = 12 Then
								fgcConteudo = fgcConteudo & String6(CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inQtdadeBytes) - 1 - Len6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo), " ")
							Else
								fgcConteudo = String6(CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inQtdadeBytes) - 1 - Len6(fgcConteudo), "0") & TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo
							End If
						End If

						' Keeps only the window that starts at inPosicaoInicial and runs for
						' inQtdadeBytes characters.
						TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = Mid$(fgcConteudo, CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inPosicaoInicial), CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).inQtdadeBytes))

						' The payment type instead keeps the whole padded content, trimmed, so it
						' is not cut to its window.
						If LCase(fgnCdCampo) = "tppagamentofuncao" Then
							TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = Trim(fgcConteudo)
						End If
					End If
				End If

				If TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo = 10 Or TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo = 12 Then
					Select Case TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo
						Case 10
							' For cdfuncaocargo, an operator-entered value in dsConteudoInformado
							' overrides the file content. The code 0000 means no function: the
							' content is stored as 0 and every check below is skipped.
							If LCase(fgnCdCampo) = "cdfuncaocargo" Then
								If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
									fgcValorCampo = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado
								Else
									fgcValorCampo = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo
								End If
								If fgcValorCampo = "0000" Then
									TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = "0"
								End If

								If fgcValorCampo <> "0000" Then
									fgnCdFuncaoCargo = fgcValorCampo

									If Trim(fgnCdFuncaoCargo) <> "" Then
										' BuscaFuncaoCargo is given the cargo from the cdfuncao
										' column, so that column must precede cdfuncaocargo for
										' the lookup to use this record's cargo.
										If BuscaFuncaoCargo(fgnCdCargo, fgnCdFuncaoCargo) = "" Then
											' Each error line carries the record number, the
											' translated field name padded and cut to 30
											' characters, the raw content and a message. The
											' rejected record adds one to glbTotalErros and ends
											' the method without inserting.
											FilePrintLine6(glfNumeroArquivoErro, _
																glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Função do Cargo não Cadastrada!")
											glbTotalErros = glbTotalErros + 1
											Exit Sub
										End If
									End If

									' InStr returns 0 when the four-digit form of the code is not
									' found, and that is reported as an invalid function code.
									glfAchouCdFuncao = InStr(1, fgnCdFuncaoCargo, Format6(fgcValorCampo, "0000", 0, 0))

									If glfAchouCdFuncao = "0" Then
										FilePrintLine6(glfNumeroArquivoErro, _
															glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
															 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Código Função Inválido!")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If
							End If

							' Text values are uppercased, wrapped in single quotes and have each
							' single quote doubled; for example, d'avila becomes 'D''AVILA'. The
							' informed value wins over the file content.
							If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
								fgnValor = fgnValor & "'" & UCase(Replace(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado, "'", "''")) & "',"
								fgcValorCampo = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado
							Else
								fgnValor = fgnValor & "'" & UCase(Replace(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "'", "''")) & "',"
								fgcValorCampo = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo
							End If

							' The payment type must be present and be one of M, D, T or H in any
							' letter case. It is kept in fgnTpPagtoFuncao, whose first letter goes
							' to GeraHistoricoSalarial.
							If LCase(fgnCdCampo) = "tppagamentofuncao" Then
								fgnTpPagtoFuncao = fgcValorCampo

								If UCase(fgcValorCampo) = "" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Tipo de pagamento não informado!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If

								If UCase(fgcValorCampo) <> "M" And UCase(fgcValorCampo) <> "D" And UCase(fgcValorCampo) <> "T" And UCase(fgcValorCampo) <> "H" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Tipo de pagamento informado incorreto! (M,D,T,H)")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If

							' Both indicator columns accept only S or N, compared without regard
							' to case.
							If LCase(fgnCdCampo) = "inavaliacao" Then
								If UCase(fgcValorCampo) <> "S" And UCase(fgcValorCampo) <> "N" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Campo Indicador Avaliação informado incorreto! (S ou N)")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If
							If LCase(fgnCdCampo) = "insomentebasetposerv" Then
								If UCase(fgcValorCampo) <> "S" And UCase(fgcValorCampo) <> "N" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Campo Indicador Somente Base informado incorreto! (S ou N)")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If

						' Type 12 text is quoted with quotes doubled, like type 10, but keeps its
						' letter case and ignores the informed value.
						Case 12
							fgnValor = fgnValor & "'" & Replace(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "'", "''") & "',"
					End Select
				Else
					' For numeric and date types, each case converts into fgnCValor and runs the
					' checks tied to the column name. The shared value is appended after the
					' switch.
					Select Case TabTabelaDBArquivo(fgcContadorCampo + 1).tpCampo
						' Type 3 is converted with CShort, so non-numeric or out-of-range content
						' raises an error that goes to TrataErro.
						Case 3
							If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
								fgnCValor = CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)
							Else
								fgnCValor = CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
							End If

							If LCase(fgnCdCampo) = "cdsituacaocontrato" Then
								fgnCdSituacaoContrato = CStr(fgnCValor)

								' Situation 0 is rejected. The code is kept as text because the
								' cdmatriculatitular lookup splices it into SQL.
								If fgnCdSituacaoContrato = "0" Or fgnCdSituacaoContrato = "" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Situação contrato Inválido!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If

							' The titular contract is checked only when the situation allows
							' substitution and a titular matricula was given, and the matching
							' Funcionario row must exist. When substitution does not apply, the
							' stored value is forced to 0.
							If LCase(fgnCdCampo) = "sqcontratotitular" Then
								If fgnInSubstitui Then
									If fgmCdMatriculaTitular Then
										fgnSQL = "Select cdPessoa, cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio,cdEscalaTrabalho from Funcionario"
										fgnSQL = fgnSQL & " where cdMatricula =" & CStr(fgmCdMatriculaTitular)
										fgnSQL = fgnSQL & " and sqContrato =" & fgnCValor

										If Not supCreateRecordset(fgnSQL, _
																							0, _
																							 glbDataBaseEmpresa, _
																							 glbDatabaseEmpresaODBC, _
																							 TipoRecordset.tbDynamic, _
																							 glbPlataforma) Then
											Exit Sub
										End If

										If glbSnapShot.EOF Then
											FilePrintLine6(glfNumeroArquivoErro, _
																		 glbTotalRegistros & Space(6) & "Código da Matrícula Titular " & Space(21) & CStr(fgmCdMatriculaTitular) & "/" & fgnCValor & " Inválida ")
											glbTotalErros = glbTotalErros + 1
											glbSnapShot.Close()
											Exit Sub
										End If

										glbSnapShot.Close()
									End If
								Else
									fgnCValor = 0
								End If
							End If

							' cdfuncao carries the new cargo. The employee's current cargo and
							' function come from Funcionario joined to Lotacao in the main
							' organogram, keyed by glfCdMatricula and glfSqcontrato, so those
							' columns must come earlier. No row means current cargo 0 and an empty
							' function.
							If LCase(fgnCdCampo) = "cdfuncao" Then
								fgnCdCargo = Val(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

								fgnSQL = "SELECT Funcionario.CdLocal,  CdCargo, sqVaga, cdGrupoFaixaSalarial, nrSequenciaFaixa, Lotacao.CdLotacao as CdLotacao, cdFuncaoCargo, cdEstruturaSalarial "

								fgnSQL = fgnSQL & " FROM Funcionario, Lotacao"
								fgnSQL = fgnSQL & " WHERE Funcionario.CdLocal = Lotacao.cdLocal"
								fgnSQL = fgnSQL & " AND cdMatricula = " & glfCdMatricula
								fgnSQL = fgnSQL & " AND SqContrato = " & glfSqcontrato
								fgnSQL = fgnSQL & " AND Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal

								If Not supCreateRecordset(fgnSQL, _
																					0, _
																					 glbDataBaseEmpresa, _
																					 glbDatabaseEmpresaODBC, _
																					 TipoRecordset.tbDynamic, _
																					 glbPlataforma, _
																					 prsFuncao) Then
									Exit Sub
								End If

								If Not prsFuncao.EOF Then
									fgnCdCargoAtual = prsFuncao("cdCargo").Value
									hdnCdFuncaoCargo = prsFuncao("cdFuncaoCargo").Value
								Else
									fgnCdCargoAtual = 0
									hdnCdFuncaoCargo = ""
								End If

								' A movement must change something, so the same cargo combined
								' with the same function code as the current record is rejected.
								If fgnCdCargo = fgnCdCargoAtual And fgnCdFuncaoCargo = hdnCdFuncaoCargo Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Cargo ou Função devem ser diferentes do Cadastro Atual!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If

								' Cargo, motive and local codes are validated by finding their
								' four-digit form inside glfCdCargo, glfCdMotivo and glfCdLocal; a
								' position of 0 means the code is not listed.
								glfAchouCdCargo = InStr(1, glfCdCargo, Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "0000", 0, 0))

								If glfAchouCdCargo = "0" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Código Cargo Inválido!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If

							If LCase(fgnCdCampo) = "cdmotivo" Then
								fgnCdMotivo = Val(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

								glfAchouCdMotivo = InStr(1, glfCdMotivo, Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "0000", 0, 0))

								If glfAchouCdMotivo = "0" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Código Motivo Inválido!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If

							End If

							' A structure or group above zero must form a pair accepted by
							' BuscaCargoSalarioEstGrupo. The structure must also appear in
							' glfCdEstruturaSal.
							If LCase(fgnCdCampo) = "cdestruturasalarial" Then
								fgnCdEstruturaSalarial = Val(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

								If fgnCdEstruturaSalarial > 0 Or fgnCdGrupoFaixaSalarial > 0 Then
									If Not BuscaCargoSalarioEstGrupo(0, fgnCdEstruturaSalarial, fgnCdGrupoFaixaSalarial) Then
										FilePrintLine6(glfNumeroArquivoErro, _
															glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
															 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Estrutura/Grupo Inválido!")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If

								glfAchouEstruturaSal = InStr(1, glfCdEstruturaSal, Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "0000", 0, 0))

								If glfAchouEstruturaSal = "0" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Estrutura Salarial Inválida!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If

								' Kept for the group and band queries of later columns.
								fgfCdEstruturaSalarial = fgnCValor

							End If

							' The group must exist in SalarioFaixa together with the structure
							' read from an earlier column.
							If LCase(fgnCdCampo) = "cdgrupofaixasalarial" Then
								fgnCdGrupoFaixaSalarial = Val(fgnCValor)

								fgnSQL = "Select * from SalarioFaixa"
								fgnSQL = fgnSQL & " where cdEstruturaSalarial =" & Val(fgfCdEstruturaSalarial)
								fgnSQL = fgnSQL & " and cdGrupoFaixaSalarial =" & Val(fgnCValor)
								If Not supCreateRecordset(fgnSQL, _
																					0, _
																					 glbDataBaseEmpresa, _
																					 glbDatabaseEmpresaODBC, _
																					 TipoRecordset.tbDynamic, _
																					 glbPlataforma) Then
									Exit Sub
								End If

								If glbSnapShot.EOF Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Grupo Faixa Inválido!")
									glbTotalErros = glbTotalErros + 1
									glbSnapShot.Close()
									Exit Sub
								Else
									glbSnapShot.Close()
								End If
								fgfCdGrupoFaixaSalarial = fgnCValor
							End If

							' The starting band must exist for the structure and group read
							' earlier. When it is above zero, ProcuraSalarioFaixa must also find
							' it; the query below checks it again, band 0 included.
							If LCase(fgnCdCampo) = "nrsequenciafaixa" Then
								fgnNrSequenciaFaixa = Val(fgnCValor)

								If fgnNrSequenciaFaixa > 0 Then
									If ProcuraSalarioFaixa(CShort(Val(fgfCdEstruturaSalarial)), CShort(Val(fgfCdGrupoFaixaSalarial)), CShort(Val(fgnNrSequenciaFaixa)), "") = "" Then
										FilePrintLine6(glfNumeroArquivoErro, _
															glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
															 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Faixa Salarial Inicial não Cadastrada !")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If

								fgnSQL = "Select SalarioFaixa.* FROM SalarioFaixa "
								fgnSQL = fgnSQL & " Where cdEstruturaSalarial = " & Val(fgfCdEstruturaSalarial)
								fgnSQL = fgnSQL & " and cdGrupoFaixaSalarial = " & Val(fgfCdGrupoFaixaSalarial)
								fgnSQL = fgnSQL & " and nrSequenciaFaixa = " & Val(fgnCValor)

								If Not supCreateRecordset(fgnSQL, _
																					0, _
																					 glbDataBaseEmpresa, _
																					 glbDatabaseEmpresaODBC, _
																					 TipoRecordset.tbDynamic, _
																					 glbPlataforma) Then
									' Restores the default mouse pointer before leaving when the
									' band query cannot be opened.
									Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
									Exit Sub
								End If

								If glbSnapShot.EOF Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Faixa Salarial não Cadastrada !")
									glbTotalErros = glbTotalErros + 1
									glbSnapShot.Close()
									Exit Sub
								Else
									glbSnapShot.Close()
								End If
							End If

							If LCase(fgnCdCampo) = "cdlocal" Then
								fgnCdLocal = Val(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

								glfAchouCdLocal = InStr(1, glfCdLocal, Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "0000", 0, 0))

								If glfAchouCdLocal = "0" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Código Local Inválido!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If

							' A limit band above zero must exist, and no limit may be lower than
							' the starting band. For example, start band 3 with limit 2 is
							' rejected, and a limit of 0 is rejected whenever the start band is
							' above 0.
							If LCase(fgnCdCampo) = "nrsequenciafaixalimite" Then
								If Val(fgnCValor) > 0 Then
									If ProcuraSalarioFaixa(fgnCdEstruturaSalarial, fgnCdGrupoFaixaSalarial, CShort(Val(fgnCValor)), "") = "" Then
										FilePrintLine6(glfNumeroArquivoErro, _
															glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
															 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Faixa Salarial Limite não Cadastrada!")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If

								If Val(fgnCValor) < Val(fgnNrSequenciaFaixa) Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Faixa Limite é menor que Faixa Salarial!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If
							End If

						' Type 4 is converted with CInt, so a non-numeric value goes to TrataErro.
						Case 4
							If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
								fgnCValor = CInt(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)
							Else
								fgnCValor = CInt(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
							End If

							' Reads inSubstitui for the situation from the earlier
							' cdsituacaocontrato column. When it is not -1, the titular is cleared
							' to 0 so the later sqcontratotitular check skips it; this column must
							' sit between the situation and the titular contract.
							If LCase(fgnCdCampo) = "cdmatriculatitular" Then
								fgnSQL = "Select inSubstitui from SituacaoContrato"
								fgnSQL = fgnSQL & " where cdSituacaoContrato =" & fgnCdSituacaoContrato
								If Not supCreateRecordset(fgnSQL, _
																					0, _
																					 glbDataBaseEmpresa, _
																					 glbDatabaseEmpresaODBC, _
																					 TipoRecordset.tbDynamic, _
																					 glbPlataforma) Then
									Exit Sub
								End If

								If glbSnapShot("inSubstitui").Value = -1 Then
									fgnInSubstitui = -1
								Else
									fgnInSubstitui = 0
									fgnCValor = 0
								End If
								fgmCdMatriculaTitular = fgnCValor
							End If
						' Types 5 and 6 convert with CDec and CDbl, which follow the machine's
						' regional decimal separator.
						Case 5
							If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
								fgnCValor = CDec(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)
							Else
								fgnCValor = CDec(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
							End If
						Case 6
							If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
								fgnCValor = CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)
							Else
								fgnCValor = CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
							End If
						' Type 7 holds implied or explicit decimals. Content with a comma is
						' parsed directly. With a dot or colon, the digits before it and at most
						' two after are joined and divided by 100: 12.34 gives 1234/100 = 12.34,
						' and 08:30 gives 830/100 = 8.3. Content without a separator is read as
						' hundredths, so 12345 gives 123.45. An informed value is parsed directly,
						' except in the last case where it is also divided by 100.
						Case 7
							If InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ",") > 0 Then
								If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
									fgnCValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado))
								Else
									fgnCValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo))
								End If
							ElseIf InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ".") > 0 Then
								If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
									fgnCValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado))
								Else
									fgnCValor = supConverteNumeroFormatoAmericano((CDbl(Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ".") - 1) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ".") + 1, 2)) / 100))
								End If
							ElseIf InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ":") > 0 Then
								If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
									fgnCValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado))
								Else
									fgnCValor = supConverteNumeroFormatoAmericano((CDbl(Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ":") - 1) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, ":") + 1, 2)) / 100))
								End If
							Else
								If TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado <> "" Then
									fgnCValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado) / 100)
								Else
									fgnCValor = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo) / 100)
								End If
							End If
							If fgnCValor > 0 Then
								fgnNValor = CStr(fgnCValor)
							End If
							If InStr(fgnNValor, ".") > 0 Then
								Mid(fgnNValor, InStr(fgnNValor, "."), 1) = ","
							End If
						' Blank content only reaches this branch when it held spaces, since empty
						' content was handled earlier; for dtinicio and dtfim it is an error.
						Case 8
							If Trim(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo) = "" Then
								If LCase(fgnCdCampo) = "dtinicio" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Informe a data de início!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If

								If LCase(fgnCdCampo) = "dtfim" Then
									FilePrintLine6(glfNumeroArquivoErro, _
														glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
														 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Informe a data de fim!")
									glbTotalErros = glbTotalErros + 1
									Exit Sub
								End If

							ElseIf IsDate6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo) Then
								' Content already readable as a date is replaced by the informed
								' date when that one is valid. The date is rebuilt as
								' day/month/year without leading zeros, for example 5/3/2024.
								If IsDate6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado) Then
									fgnDiaInicio = Day(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)

									fgnMesInicio = Month(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)

									fgnAnoInicio = Year(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado)

									TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = fgnDiaInicio & "/" & fgnMesInicio & "/" & fgnAnoInicio
									fgnDtInicioFunc = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado
								Else
									fgnDiaInicio = Day(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
									fgnMesInicio = Month(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
									fgnAnoInicio = Year(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

									TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = fgnDiaInicio & "/" & fgnMesInicio & "/" & fgnAnoInicio
									fgnDtInicioFunc = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo
								End If

								' The # delimiters make the value a date literal in the SQL text,
								' in month/day/year order regardless of how the file wrote it.
								fgnCValor = "#" & Format6(fgnDiaInicio & "/" & fgnMesInicio & "/" & fgnAnoInicio, "mm/dd/yyyy", 0, 0) & "#"

								' A start date already present in MovimentoFuncao for the same
								' matricula and contract is rejected as a duplicate function
								' start.
								If LCase(fgnCdCampo) = "dtinicio" Then
									fgnDtInicio = fgnCValor
									fgnDtInicioGp = fgnDtInicioFunc
									fgnSQL = "Select cdMatricula from MovimentoFuncao"
									fgnSQL = fgnSQL & " Where cdMatricula =" & CStr(glfCdMatricula)
									fgnSQL = fgnSQL & " And sqContrato =" & CStr(glfSqcontrato)
									fgnSQL = fgnSQL & " And DtInicio = " & fgnDtInicio

									If Not supCreateRecordset(fgnSQL, _
																		 0, _
																		  glbDataBaseEmpresa, _
																		  glbDatabaseEmpresaODBC, _
																		  TipoRecordset.tbDynamic, _
																		  glbPlataforma) Then
										Exit Sub
									End If

									If Not glbSnapShot.EOF Then
										FilePrintLine6(glfNumeroArquivoErro, _
																	glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																	 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Já existe Função com Início neste Mês!")
										glbTotalErros = glbTotalErros + 1
										glbSnapShot.Close()
										Exit Sub
									Else
										glbSnapShot.Close()
									End If
								End If

								' dtfim may not be earlier than dtinicio. The comparison uses the
								' start kept from the dtinicio column, so that column must come
								' first.
								If LCase(fgnCdCampo) = "dtfim" Then
									fgnDtFimGp = fgnDtInicioFunc

									If CDate6(fgnDtInicioGp) > CDate6(fgnDtFimGp) Then
										FilePrintLine6(glfNumeroArquivoErro, _
																glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  A Data Fim não pode ser menor que a Data Início")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If

									If CDate6(fgnDtFimGp) < CDate6(DateAdd6("d", -1, glbDtRef)) OrElse CDate6(fgnDtFimGp) >= CDate6(DateAdd6("d", -1, glbDtRef)) Then
									Else
										FilePrintLine6(glfNumeroArquivoErro, _
																glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Atenção: Data Fim menor que a Data da Folha!")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If

							ElseIf IsDate6(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "00/00/0000", 0, 0)) Then
								' Content not readable as a date is retried under the 00/00/0000
								' mask, so digits written without separators get them inserted.
								' The rest mirrors the branch above.
								If IsDate6(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado, "00/00/0000", 0, 0)) Then
									fgnDiaInicio = Day(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado, "00/00/0000", 0, 0))

									fgnMesInicio = Month(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado, "00/00/0000", 0, 0))

									fgnAnoInicio = Year(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado, "00/00/0000", 0, 0))

									TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = fgnDiaInicio & "/" & fgnMesInicio & "/" & fgnAnoInicio
									fgnDtInicioFunc = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoInformado
								Else
									fgnDiaInicio = Day(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "00/00/0000", 0, 0))
									fgnMesInicio = Month(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "00/00/0000", 0, 0))
									fgnAnoInicio = Year(Format6(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo, "00/00/0000", 0, 0))

									TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo = fgnDiaInicio & "/" & fgnMesInicio & "/" & fgnAnoInicio
									fgnDtInicioFunc = TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo
								End If

								fgnCValor = "#" & Format6(fgnDiaInicio & "/" & fgnMesInicio & "/" & fgnAnoInicio, "mm/dd/yyyy", 0, 0) & "#"

								If LCase(fgnCdCampo) = "dtinicio" Then
									fgnDtInicio = fgnCValor
									fgnDtInicioGp = fgnDtInicioFunc
									fgnSQL = "Select cdMatricula from MovimentoFuncao"
									fgnSQL = fgnSQL & " Where cdMatricula =" & CStr(glfCdMatricula)
									fgnSQL = fgnSQL & " And sqContrato =" & CStr(glfSqcontrato)
									fgnSQL = fgnSQL & " And DtInicio = " & fgnDtInicio

									If Not supCreateRecordset(fgnSQL, _
																		 0, _
																		  glbDataBaseEmpresa, _
																		  glbDatabaseEmpresaODBC, _
																		  TipoRecordset.tbDynamic, _
																		  glbPlataforma) Then
										Exit Sub
									End If

									If Not glbSnapShot.EOF Then
										FilePrintLine6(glfNumeroArquivoErro, _
																	glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																	 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Já existe Função com Início neste Mês!")
										glbTotalErros = glbTotalErros + 1
										glbSnapShot.Close()
										Exit Sub
									Else
										glbSnapShot.Close()
									End If
								End If

								If LCase(fgnCdCampo) = "dtfim" Then
									fgnDtFimGp = fgnDtInicioFunc

									If CDate6(fgnDtInicioGp) > CDate6(fgnDtFimGp) Then
										FilePrintLine6(glfNumeroArquivoErro, _
																glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  A Data Fim não pode ser menor que a Data Início")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If

									If CDate6(fgnDtFimGp) < CDate6(DateAdd6("d", -1, glbDtRef)) OrElse CDate6(fgnDtFimGp) >= CDate6(DateAdd6("d", -1, glbDtRef)) Then
									Else
										FilePrintLine6(glfNumeroArquivoErro, _
																glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & _
																 TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Atenção: Data Fim menor que a Data da Folha!")
										glbTotalErros = glbTotalErros + 1
										Exit Sub
									End If
								End If
							Else
								' Content not readable as a date in either form is rejected.
								FilePrintLine6(glfNumeroArquivoErro, _
															glbTotalRegistros & Space(19) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo & "  Data invalida!")
								glbTotalErros = glbTotalErros + 1
								Exit Sub
							End If

					End Select

					' Numeric and date values go into the list unquoted, with dates as
					' #mm/dd/yyyy# literals.
					fgnValor = fgnValor & CStr(fgnCValor) & ","
				End If
			End If

			' Runs for every column, empty ones included, so matricula and contract are captured
			' even when their content was defaulted.
			Select Case LCase(fgnCdCampo)

				Case "cdmatricula"
					' CInt and CShort raise an error on non-numeric content, which goes to
					' TrataErro.
					glfSQL &= " cdMatricula =" & CInt(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
					glfCdMatricula = Val(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

				Case "sqcontrato"
					glfSQL &= " and sqContrato =" & CShort(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)
					glfSqcontrato = Val(TabTabelaDBArquivo(fgcContadorCampo + 1).dsConteudoCampo)

			End Select
		Next

		' The matricula and contract must name an existing Funcionario row. A failed query cancels
		' the whole process through glfProcessoCancelado, while a missing row only counts as a
		' record error.
		fgnSQL = "Select cdPessoa, cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio,cdEscalaTrabalho from Funcionario"
		fgnSQL = fgnSQL & " where cdMatricula =" & CStr(glfCdMatricula)
		fgnSQL = fgnSQL & " and sqContrato =" & CStr(glfSqcontrato)

		If Not supCreateRecordset(fgnSQL, _
															0, _
															 glbDataBaseEmpresa, _
															 glbDatabaseEmpresaODBC, _
															 TipoRecordset.tbDynamic, _
															 glbPlataforma, _
															prsFuncao) Then
			glfProcessoCancelado = -1
			Exit Sub
		End If
		If prsFuncao.EOF Then
			FilePrintLine6(glfNumeroArquivoErro, _
										  glbTotalRegistros & Space(6) & "Código da Matrícula " & Space(21) & CStr(glfCdMatricula) & "/" & CStr(glfSqcontrato) & " Inválida ")
			glbTotalErros = glbTotalErros + 1
			prsFuncao.Close()
			Exit Sub
		End If

		' Runs the MovimentoFuncao lookup assembled in the loop; failing to open it also cancels
		' the process.
		fgnSQL = glfSQL
		If Not supCreateRecordset(fgnSQL, _
															0, _
															 glbDataBaseEmpresa, _
															 glbDatabaseEmpresaODBC, _
															 TipoRecordset.tbDynamic, _
															 glbPlataforma) Then
			glfProcessoCancelado = -1
			prsFuncao.Close()
			snpWork.Close()
			Exit Sub
		End If

		If Not glbSnapShot.EOF Then
		End If
		glbSnapShot.Close()

		' fgmNrLotacao receives the employee's cdPessoa before the recordset is closed.
		fgmNrLotacao = prsFuncao("cdPessoa").Value
		prsFuncao.Close()

		' The insert target is the table chosen in cboTabela. Mid$ drops the trailing comma of
		' each list, so cdMatricula,sqContrato, becomes cdMatricula,sqContrato.
		fgnSQL = "Insert Into " & cboTabela.Text & "("
		fgnSQL = fgnSQL & Mid$(fgcTabelaCampo, 1, Len6(fgcTabelaCampo) - 1) & ")"
		fgnSQL = fgnSQL & " values (" & Mid$(fgnValor, 1, Len6(fgnValor) - 1) & ")"

		' Runs in append mode with option 128. On failure, a message containing violada is logged
		' as Registro Duplo and any other error with its own text. The record number is grouped by
		' thousands and right-aligned in 14 characters, and the process is cancelled.
		If Not supCreateRecordset(fgnSQL, _
															128, _
															 glbDataBaseEmpresa, _
															 glbDatabaseEmpresaODBC, _
															 TipoRecordset.tbAppend, _
															 glbPlataforma) Then
			glfNrErro.Value = Str6(Err.Number)
			If InStr(ErrorToString(), "violada") > 0 Then
				glfDsErro = "Registro Duplo"
			Else
				glfDsErro = ErrorToString()
			End If
			glfNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			FilePrintLine6(glfNumeroArquivoErro, _
										  glfNrRegistro.Value & Space(6) & Mid$(Space(30), 1, 30) & Space(3) & glfNrErro.Value & Space(5) & glfDsErro)
			glbTotalErros = glbTotalErros + 1
			glfProcessoCancelado = -1
			Exit Sub
		End If


		' Sets the employee's cdLocalCCheque to the local from the record. The test (Not ok) = 0
		' is true only when the call succeeded, because Not True is False and False equals 0 under
		' Option Strict Off. The same idiom guards the history query and GeraHistoricoSalarial
		' below.
		fgnSQL = "Update Funcionario set cdLocalCCheque = " & fgnCdLocal

		fgnSQL = fgnSQL & " where cdMatricula =" & glfCdMatricula
		fgnSQL = fgnSQL & "   and sqContrato =" & glfSqcontrato

		If (Not supCreateRecordset(fgnSQL, _
															0, _
															 glbDataBaseEmpresa, _
															 glbDatabaseEmpresaODBC, _
															 TipoRecordset.tbAppend, _
															 glbPlataforma)) = 0 Then

			' Looks for a salary history row already created by a function movement (inMovtoFuncao
			' -1) with the same cargo and function code, starting or valid on the movement's start
			' date.
			fgnSQL = "Select * from HistoricoSalarial"
			fgnSQL = fgnSQL & " where cdMatricula =" & glfCdMatricula
			fgnSQL = fgnSQL & "   and sqContrato =" & glfSqcontrato
			fgnSQL = fgnSQL & "   and cdCargo =" & fgnCdCargo
			fgnSQL = fgnSQL & "   and cdFuncaoCargo =" & Chr(34) & supDuplicaAspas(CStr(TrataNulo(fgnCdFuncaoCargo, "S"))) & Chr(34)
			fgnSQL = fgnSQL & "   and inMovtoFuncao = -1"
			fgnSQL = fgnSQL & "   and (dtInicioValidadeSalario =" & Format6(fgnDtInicio, "mm/dd/yyyy", 0, 0)
			fgnSQL = fgnSQL & "    or  dtValidade =" & Format6(fgnDtInicio, "mm/dd/yyyy", 0, 0) & ")"

			If (Not supCreateRecordset(fgnSQL, _
																 0, _
																	glbDataBaseEmpresa, _
																	glbDatabaseEmpresaODBC, _
																	TipoRecordset.tbDynamic, _
																	glbPlataforma)) = 0 Then

				' The history date defaults to the first of the start month, so a start of
				' 15/03/2024 gives 01/03/2024. A matching row whose end date differs from the
				' record's end date supplies its own dtHistorico instead. Which end column is read
				' depends on whether dtValidade holds a date.
				glbParametro = "01/" & Format6(fgnDtInicioGp, "mm/yyyy", 0, 0)

				If Not glbSnapShot.EOF Then
					If IsDate6(glbSnapShot("dtValidade").Value) Then
						If CStr(glbSnapShot("DtFinalValidade").Value) <> fgnDtFimGp Then
							glbParametro = glbSnapShot("dtHistorico").Value
						End If
					Else
						If CStr(glbSnapShot("dtFinalValidadeSalario").Value) <> fgnDtFimGp Then
							glbParametro = glbSnapShot("dtHistorico").Value
						End If
					End If
				End If

				glbSnapShot.Close()

				' Dates are compared as yyyy/mm/dd text so that string order follows date order.
				' The upper bound is the last day of the reference month: glbDtRef 01/03/2024 plus
				' one month minus one day gives 31/03/2024. Within the bound, cdLocalCCheque is
				' rewritten with the value BuscaInformacaoFuncionario returns.
				If (Format6(fgnDtInicio, "yyyy/mm/dd", 0, 0) >= Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Or Format6(fgnDtFimGp, "yyyy/mm/dd", 0, 0) >= Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Or Format6(fgnDtInicio, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0)) And Format6(fgnDtInicio, "yyyy/mm/dd", 0, 0) <= Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "yyyy/mm/dd", 0, 0) Then

					fgnSQL = "Update Funcionario set cdLocalCCheque =" & BuscaInformacaoFuncionario(CStr(glfCdMatricula), CStr(glfSqcontrato), "cdLocalCCheque")

					fgnSQL = fgnSQL & " where cdMatricula =" & glfCdMatricula
					fgnSQL = fgnSQL & "   and sqContrato =" & glfSqcontrato

					If Not supCreateRecordset(fgnSQL, _
																		 0, _
																		  glbDataBaseEmpresa, _
																		  glbDatabaseEmpresaODBC, _
																		  TipoRecordset.tbAppend, _
																		  glbPlataforma) Then
						' A failed update is logged through TrataErro.
						GoTo TrataErro
					End If
				End If

				' Rebuilds the salary history for the new cargo, function, motive, band, group and
				' structure over the start and end dates, using the first letter of the payment
				' type. On success, the matricula's calculation for glbDtRef is deleted and the
				' method ends; on failure, control continues into TrataErro.
				If (Not GeraHistoricoSalarial(glfCdMatricula, _
										 glfSqcontrato, _
										 glbParametro, _
										 fgnCdCargo, _
										 0, _
										 fgnCdFuncaoCargo, _
										 fgnCdMotivo, _
										 0, _
										 fgnNrSequenciaFaixa, _
										 fgnCdGrupoFaixaSalarial, _
										 fgnCdEstruturaSalarial, _
										 Format6(fgnDtInicioGp, "dd/mm/yyyy", 0, 0), _
										 Format6(fgnDtFimGp, "dd/mm/yyyy", 0, 0), _
										 -1, _
										 UCase(Mid$(fgnTpPagtoFuncao, 1, 1)), _
											0, _
											5, _
											False, _
											0, _
											False)) = 0 Then
					DeletaCalculoMatricula(glbCdPessoa, glfCdMatricula, glfSqcontrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
					Exit Sub
				End If
			End If
		End If

' Reached by runtime errors, by the jump above, and by passing out of a failed update, history
' query or history generation. It logs the record number, the name of the field at
' fgcContadorCampo, the error number and its translated text, then counts one error.
TrataErro:

		glfNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
		glfNrErro.Value = Str6(Err.Number)
		glfDsErro = supRetornaErroTraduzido(Err, False)

		FilePrintLine6(glfNumeroArquivoErro, _
									  glfNrRegistro.Value & Space(6) & Mid$(TabTabelaDBArquivo(fgcContadorCampo + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & glfNrErro.Value & Space(5) & glfDsErro)

		glbTotalErros = glbTotalErros + 1

	End Sub

End Class
